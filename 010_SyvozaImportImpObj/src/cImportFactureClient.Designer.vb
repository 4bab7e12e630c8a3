<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cImportFactureClient
    Inherits cBaseImport

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DSFact As C1.Data.C1DataSet
    Friend WithEvents dvImportFact As C1.Data.C1DataView

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DSFact = New C1.Data.C1DataSet
        Me.dvImportFact = New C1.Data.C1DataView
        CType(Me.DSFact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImportFact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DSFact
        '
        Me.DSFact.BindingContextCtrl = Me
        Me.DSFact.DataLibrary = "slDataLibrary"
        Me.DSFact.DataLibraryUrl = ""
        Me.DSFact.DataSetDef = "DSImportFact"
        Me.DSFact.EnforceConstraints = False
        Me.DSFact.FillOnRequest = False
        Me.DSFact.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSFact.Name = "DSFact"
        Me.DSFact.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSFact.SchemaDef = Nothing
        '
        'dvImportFact
        '
        Me.dvImportFact.BindingContextCtrl = Me
        Me.dvImportFact.DataSet = Me.DSFact
        Me.dvImportFact.TableName = ""
        Me.dvImportFact.TableViewName = "ImportFact"
        '
        'cImportFactureClient
        '
        Me.Name = "cImportFactureClient"
        CType(Me.DSFact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImportFact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
