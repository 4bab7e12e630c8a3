Partial Class cBaseImportCat

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.DSImportCat2 = New C1.Data.C1DataSet()
    Me.dvImportCat = New C1.Data.C1DataView()
    Me.dvImportCoul = New C1.Data.C1DataView()
    Me.dvImportSCat = New C1.Data.C1DataView()
    Me.dvImportGam = New C1.Data.C1DataView()
    Me.dvCoul = New C1.Data.C1DataView()
    Me.dvImportGri = New C1.Data.C1DataView()
    Me.dvTail = New C1.Data.C1DataView()
    Me.dvImportTail = New C1.Data.C1DataView()
    Me.dvGriTail = New C1.Data.C1DataView()
    Me.dvGamCoul = New C1.Data.C1DataView()
    CType(Me.DSImportCat2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportCat, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportCoul, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportSCat, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportGam, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportGri, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvTail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvImportTail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvGriTail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvGamCoul, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DSImportCat2
    '
    CType(Me.DSImportCat2, C1.Data.BaseFormAwareMarshalByValueComponent).BindingContextCtrl = Me
    Me.DSImportCat2.DataLibrary = "slDataLibrary"
    Me.DSImportCat2.DataLibraryUrl = ""
    Me.DSImportCat2.DataSetDef = "DSImportCat2"
    Me.DSImportCat2.EnforceConstraints = False
    Me.DSImportCat2.FillOnRequest = False
    Me.DSImportCat2.Locale = New System.Globalization.CultureInfo("fr-FR")
    Me.DSImportCat2.Name = "DSImportCat2"
    Me.DSImportCat2.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
    Me.DSImportCat2.SchemaDef = Nothing
    '
    'dvImportCat
    '
    CType(Me.dvImportCat, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportCat.DataSet = Me.DSImportCat2
    Me.dvImportCat.TableName = ""
    Me.dvImportCat.TableViewName = "CTImportCat"
    '
    'dvImportCoul
    '
    CType(Me.dvImportCoul, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportCoul.DataSet = Me.DSImportCat2
    Me.dvImportCoul.TableName = ""
    Me.dvImportCoul.TableViewName = "CTImportCoul"
    '
    'dvImportSCat
    '
    CType(Me.dvImportSCat, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportSCat.DataSet = Me.DSImportCat2
    Me.dvImportSCat.TableName = ""
    Me.dvImportSCat.TableViewName = "CTImportSCat"
    '
    'dvImportGam
    '
    CType(Me.dvImportGam, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportGam.DataSet = Me.DSImportCat2
    Me.dvImportGam.TableName = ""
    Me.dvImportGam.TableViewName = "CTImportGam"
    '
    'dvCoul
    '
    CType(Me.dvCoul, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvCoul.DataSet = Me.DSImportCat2
    Me.dvCoul.TableName = "couleur"
    Me.dvCoul.TableViewName = ""
    '
    'dvImportGri
    '
    CType(Me.dvImportGri, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportGri.DataSet = Me.DSImportCat2
    Me.dvImportGri.TableName = ""
    Me.dvImportGri.TableViewName = "CTImportGri"
    '
    'dvTail
    '
    CType(Me.dvTail, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvTail.DataSet = Me.DSImportCat2
    Me.dvTail.TableName = "Taille"
    Me.dvTail.TableViewName = ""
    '
    'dvImportTail
    '
    CType(Me.dvImportTail, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvImportTail.DataSet = Me.DSImportCat2
    Me.dvImportTail.TableName = ""
    Me.dvImportTail.TableViewName = "CTImportTail"
    '
    'dvGriTail
    '
    CType(Me.dvGriTail, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvGriTail.DataSet = Me.DSImportCat2
    Me.dvGriTail.TableName = "Gri_Tail"
    Me.dvGriTail.TableViewName = ""
    '
    'dvGamCoul
    '
    CType(Me.dvGamCoul, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
    Me.dvGamCoul.DataSet = Me.DSImportCat2
    Me.dvGamCoul.TableName = "gam_coul"
    Me.dvGamCoul.TableViewName = ""
    '
    'cBaseImportCat
    '
    Me.Name = "cBaseImportCat"
    CType(Me.DSImportCat2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportCat, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportCoul, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportSCat, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportGam, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportGri, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvTail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvImportTail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvGriTail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvGamCoul, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub

    Protected Friend WithEvents DSImportCat2 As C1.Data.C1DataSet
    Protected Friend WithEvents dvImportCat As C1.Data.C1DataView
    Protected Friend WithEvents dvImportCoul As C1.Data.C1DataView
    Protected Friend WithEvents dvImportSCat As C1.Data.C1DataView
    Protected Friend WithEvents dvImportGam As C1.Data.C1DataView
    Protected Friend WithEvents dvCoul As C1.Data.C1DataView
    Protected Friend WithEvents dvImportGri As C1.Data.C1DataView
    Protected Friend WithEvents dvTail As C1.Data.C1DataView
    Protected Friend WithEvents dvImportTail As C1.Data.C1DataView
    Protected Friend WithEvents dvGriTail As C1.Data.C1DataView
    Protected Friend WithEvents dvGamCoul As C1.Data.C1DataView

End Class
