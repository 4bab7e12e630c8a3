Partial Class cImportMagasin
    Inherits cBaseImport
    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DSImportMag As C1.Data.C1DataSet
    Friend WithEvents dvImpMag As C1.Data.C1DataView

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dvImpMag = New C1.Data.C1DataView()
        Me.DSImportMag = New C1.Data.C1DataSet()
        CType(Me.dvImpMag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSImportMag, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dvImpMag
        '
        Me.dvImpMag.BindingContextCtrl = Me
        Me.dvImpMag.DataSet = Me.DSImportMag
        Me.dvImpMag.TableName = ""
        Me.dvImpMag.TableViewName = "CTImportMag"
        '
        'DSImportMag
        '
        Me.DSImportMag.BindingContextCtrl = Me
        Me.DSImportMag.DataLibrary = "slDataLibrary"
        Me.DSImportMag.DataLibraryUrl = ""
        Me.DSImportMag.DataSetDef = "DSImportMag2"
        Me.DSImportMag.EnforceConstraints = False
        Me.DSImportMag.FillOnRequest = False
        Me.DSImportMag.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSImportMag.Name = "DSImportMag"
        Me.DSImportMag.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSImportMag.SchemaDef = Nothing
        '
        'cImportMagasin
        '
        CType(Me.dvImpMag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSImportMag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Name = "cImportMagasin"

    End Sub

End Class
