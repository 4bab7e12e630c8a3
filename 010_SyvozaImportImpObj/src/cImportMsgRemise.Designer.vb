Partial Class cImportMsgRemise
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

    Friend WithEvents dvTypeRemise As C1.Data.C1DataView
    Friend WithEvents DSRemise As C1.Data.C1DataSet

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dvTypeRemise = New C1.Data.C1DataView()
        Me.DSRemise = New C1.Data.C1DataSet()
        CType(Me.dvTypeRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dvTypeRemise
        '
        Me.dvTypeRemise.BindingContextCtrl = Me
        Me.dvTypeRemise.DataSet = Me.DSRemise
        Me.dvTypeRemise.TableName = "TypeRemise"
        Me.dvTypeRemise.TableViewName = ""
        '
        'DSRemise
        '
        Me.DSRemise.BindingContextCtrl = Me
        Me.DSRemise.DataLibrary = "slDataLibrary"
        Me.DSRemise.DataLibraryUrl = ""
        Me.DSRemise.DataSetDef = "DSImportRemise"
        Me.DSRemise.EnforceConstraints = False
        Me.DSRemise.FillOnRequest = False
        Me.DSRemise.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRemise.Name = "DSRemise"
        Me.DSRemise.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRemise.SchemaDef = Nothing
        '
        'cImportMsgRemise
        '
        CType(Me.dvTypeRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRemise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Name = "cImportMsgRemise"

    End Sub

End Class
