<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cImportBCClient
    Inherits cBaseImport

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DSCom = New C1.Data.C1DataSet
        Me.dvCom = New C1.Data.C1DataView
        Me.dvLigCom = New C1.Data.C1DataView
        CType(Me.DSCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLigCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DSCom
        '
        Me.DSCom.BindingContextCtrl = Me
        Me.DSCom.DataLibrary = "slDataLibrary"
        Me.DSCom.DataLibraryUrl = ""
        Me.DSCom.DataSetDef = "DSImportCom2"
        Me.DSCom.EnforceConstraints = False
        Me.DSCom.FillOnRequest = False
        Me.DSCom.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSCom.Name = "DSCom"
        Me.DSCom.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSCom.SchemaDef = Nothing
        '
        'dvCom
        '
        Me.dvCom.BindingContextCtrl = Me
        Me.dvCom.DataSet = Me.DSCom
        Me.dvCom.TableName = "Commande"
        Me.dvCom.TableViewName = ""
        '
        'dvLigCom
        '
        Me.dvLigCom.BindingContextCtrl = Me
        Me.dvLigCom.DataSet = Me.DSCom
        Me.dvLigCom.TableName = "LigneCom"
        Me.dvLigCom.TableViewName = ""
        '
        'cImportBCClient
        '
        Me.Name = "cImportBCClient"
        CType(Me.DSCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLigCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DSCom As C1.Data.C1DataSet
    Friend WithEvents dvCom As C1.Data.C1DataView
    Friend WithEvents dvLigCom As C1.Data.C1DataView

End Class
