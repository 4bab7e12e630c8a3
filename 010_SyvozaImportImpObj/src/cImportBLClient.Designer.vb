Partial Public Class cImportBLClient
    Inherits cBaseImport

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dvImportLiv As C1.Data.C1DataView
    Friend WithEvents DSLivr As C1.Data.C1DataSet

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DSLivr = New C1.Data.C1DataSet()
        Me.dvImportLiv = New C1.Data.C1DataView()
        CType(Me.DSLivr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImportLiv, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'DSLivr
        '
        Me.DSLivr.BindingContextCtrl = Me
        Me.DSLivr.DataLibrary = "slDataLibrary"
        Me.DSLivr.DataLibraryUrl = ""
        Me.DSLivr.DataSetDef = "DSImportLiv2"
        Me.DSLivr.EnforceConstraints = False
        Me.DSLivr.FillOnRequest = False
        Me.DSLivr.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSLivr.Name = "DSLivr"
        Me.DSLivr.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSLivr.SchemaDef = Nothing
        '
        'dvImportLiv
        '
        Me.dvImportLiv.BindingContextCtrl = Me
        Me.dvImportLiv.DataSet = Me.DSLivr
        Me.dvImportLiv.TableName = "ImportLivr"
        Me.dvImportLiv.TableViewName = ""
        '
        'cBaseImportBL
        '
        Me.Name = "cBaseImportBL"
        CType(Me.DSLivr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImportLiv, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
