Partial Class cBaseImportStatAV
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
    Friend WithEvents dvImportTail As C1.Data.C1DataView
    Friend WithEvents DSImportArt As C1.Data.C1DataSet
    Friend WithEvents dvImportCoul As C1.Data.C1DataView
    Friend WithEvents dvImportCat As C1.Data.C1DataView

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dvImportTail = New C1.Data.C1DataView
        Me.DSImportArt = New C1.Data.C1DataSet
        Me.dvImportCoul = New C1.Data.C1DataView
        Me.dvImportCat = New C1.Data.C1DataView
        CType(Me.dvImportTail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSImportArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImportCoul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvImportCat, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dvImportTail
        '
        Me.dvImportTail.AllowAddNew = False
        Me.dvImportTail.AllowDelete = False
        Me.dvImportTail.BindingContextCtrl = Me
        Me.dvImportTail.DataSet = Me.DSImportArt
        Me.dvImportTail.ReadOnly = True
        Me.dvImportTail.TableName = "ImportTail"
        Me.dvImportTail.TableViewName = ""
        '
        'DSImportArt
        '
        Me.DSImportArt.BindingContextCtrl = Me
        Me.DSImportArt.DataLibrary = "slDataLibrary"
        Me.DSImportArt.DataLibraryUrl = ""
        Me.DSImportArt.DataSetDef = "DSImportArt2"
        Me.DSImportArt.FillOnRequest = False
        Me.DSImportArt.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSImportArt.Name = "DSImportArt"
        Me.DSImportArt.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSImportArt.SchemaDef = Nothing
        '
        'dvImportCoul
        '
        Me.dvImportCoul.AllowAddNew = False
        Me.dvImportCoul.AllowDelete = False
        Me.dvImportCoul.BindingContextCtrl = Me
        Me.dvImportCoul.DataSet = Me.DSImportArt
        Me.dvImportCoul.ReadOnly = True
        Me.dvImportCoul.TableName = "ImportCoul"
        Me.dvImportCoul.TableViewName = ""
        '
        'dvImportCat
        '
        Me.dvImportCat.AllowAddNew = False
        Me.dvImportCat.AllowDelete = False
        Me.dvImportCat.BindingContextCtrl = Me
        Me.dvImportCat.DataSet = Me.DSImportArt
        Me.dvImportCat.ReadOnly = True
        Me.dvImportCat.TableName = "ImportCat"
        Me.dvImportCat.TableViewName = ""
        '
        'cBaseImportStatAV
        '
        Me.Name = "cBaseImportStatAV"
        CType(Me.dvImportTail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSImportArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImportCoul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvImportCat, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
