Option Strict Off
Option Explicit On

Partial Public Class cImportFournisseur
    Inherits cBaseImport

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    Friend WithEvents DSImportFourn As C1.Data.C1DataSet
    Friend WithEvents dvImpFourn As C1.Data.C1DataView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DSImportFourn = New C1.Data.C1DataSet
        Me.dvImpFourn = New C1.Data.C1DataView
        CType(Me.DSImportFourn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImpFourn, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'DSImportFourn
        '
        Me.DSImportFourn.BindingContextCtrl = CType(Me, System.Windows.Forms.Control)
        Me.DSImportFourn.DataLibrary = "slDataLibrary"
        Me.DSImportFourn.DataLibraryUrl = ""
        Me.DSImportFourn.DataSetDef = "DSImportFourn2"
        Me.DSImportFourn.EnforceConstraints = False
        Me.DSImportFourn.FillOnRequest = False
        Me.DSImportFourn.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSImportFourn.Name = "DSImportFourn"
        Me.DSImportFourn.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSImportFourn.SchemaDef = Nothing
        '
        'dvImpFourn
        '
        Me.dvImpFourn.BindingContextCtrl = CType(Me, System.Windows.Forms.Control)
        Me.dvImpFourn.DataSet = Me.DSImportFourn
        Me.dvImpFourn.TableName = ""
        Me.dvImpFourn.TableViewName = "CTImportFourn"
        '
        'cImportFournisseur
        '
        Me.Name = "cImportFournisseur"
        CType(Me.DSImportFourn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImpFourn, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
