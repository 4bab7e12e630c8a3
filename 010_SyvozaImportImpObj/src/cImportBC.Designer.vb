Partial Class cImportBC
    Inherits cBaseImport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents DSCom As C1.Data.C1DataSet
    Friend WithEvents dvCom As C1.Data.C1DataView
    Friend WithEvents dvLigCom As C1.Data.C1DataView

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DSCom = New C1.Data.C1DataSet
        Me.dvCom = New C1.Data.C1DataView
        Me.dvLigCom = New C1.Data.C1DataView
        CType(Me.DSCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLigCom, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'cImportBC
        '
        Me.Name = "cImportBC"
        CType(Me.DSCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLigCom, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
