<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            caisseOpt = Nothing
            posteOpt = Nothing
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.dtOptions = New C1.Win.C1Command.C1DockingTab()
        Me.dtpGeneral = New C1.Win.C1Command.C1DockingTabPage()
        Me.UcFormatInventaire1 = New Syvoza.slCommun.ucFormatInventaire()
        Me.tbIdCodeEAN = New C1.Win.C1Input.C1TextBox()
        Me.tbImageDir = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btBrowseImageDir = New System.Windows.Forms.Button()
        Me.gbPA = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbPAParCoul = New System.Windows.Forms.RadioButton()
        Me.rbPALibre = New System.Windows.Forms.RadioButton()
        Me.chkUseEAN = New System.Windows.Forms.CheckBox()
        Me.chkUseLong = New System.Windows.Forms.CheckBox()
        Me.tbServerName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpCaisses1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.UcMaxRemise1 = New Syvoza.slCommun.ucMaxRemise()
        Me.chkAcompteGlobal = New System.Windows.Forms.CheckBox()
        Me.chkShareFidelMag = New System.Windows.Forms.CheckBox()
        Me.cbArrondi = New System.Windows.Forms.ComboBox()
        Me.chkAvoirGlobal = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkUseFidel = New System.Windows.Forms.CheckBox()
        Me.chkShowFourn = New System.Windows.Forms.CheckBox()
        Me.UcFormuleFidel1 = New Syvoza.slFidele.ucFormuleFidel()
        Me.dtpCaisses2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btAddTaux = New System.Windows.Forms.Button()
        Me.lstTauxFidelFixes = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btAddTypeRemise = New System.Windows.Forms.Button()
        Me.fgRemise = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dvTypeRemise = New C1.Data.C1DataView()
        Me.DSOptions = New C1.Data.C1DataSet()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.fgDevises = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dvDevise = New C1.Data.C1DataView()
        Me.btAddDevise = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.fgTVA = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dvTVA = New C1.Data.C1DataView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btAddCreditCard = New System.Windows.Forms.Button()
        Me.lstCreditCard = New System.Windows.Forms.ListBox()
        Me.dtpCaisseAccess = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgCaisseOpt = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dtpPosteAccess = New C1.Win.C1Command.C1DockingTabPage()
        Me.chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande = New System.Windows.Forms.CheckBox()
        Me.fgPosteOpt = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dtpRevente = New C1.Win.C1Command.C1DockingTabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbDepot = New System.Windows.Forms.ComboBox()
        Me.btPR5 = New System.Windows.Forms.Button()
        Me.tbPR5 = New System.Windows.Forms.TextBox()
        Me.chkPR5 = New System.Windows.Forms.CheckBox()
        Me.btPR4 = New System.Windows.Forms.Button()
        Me.tbPR4 = New System.Windows.Forms.TextBox()
        Me.chkPR4 = New System.Windows.Forms.CheckBox()
        Me.btPR3 = New System.Windows.Forms.Button()
        Me.tbPR3 = New System.Windows.Forms.TextBox()
        Me.chkPR3 = New System.Windows.Forms.CheckBox()
        Me.btPR2 = New System.Windows.Forms.Button()
        Me.tbPR2 = New System.Windows.Forms.TextBox()
        Me.chkPR2 = New System.Windows.Forms.CheckBox()
        Me.btPR1 = New System.Windows.Forms.Button()
        Me.tbPR1 = New System.Windows.Forms.TextBox()
        Me.chkPR1 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpLicence = New C1.Win.C1Command.C1DockingTabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbIPhone = New System.Windows.Forms.TextBox()
        Me.tbMachineID = New System.Windows.Forms.TextBox()
        Me.btValidateLicense = New System.Windows.Forms.Button()
        Me.lblLicInfo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbLicense = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.fbImage = New System.Windows.Forms.FolderBrowserDialog()
        Me.DSPoste = New C1.Data.C1DataSet()
        Me.dvOptPrixRevente = New C1.Data.C1DataView()
        Me.dvPoste = New C1.Data.C1DataView()
        CType(Me.dtOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtOptions.SuspendLayout()
        Me.dtpGeneral.SuspendLayout()
        CType(Me.tbIdCodeEAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPA.SuspendLayout()
        Me.dtpCaisses1.SuspendLayout()
        Me.dtpCaisses2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.fgRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvTypeRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.fgDevises, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvDevise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.fgTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.dtpCaisseAccess.SuspendLayout()
        CType(Me.fgCaisseOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtpPosteAccess.SuspendLayout()
        CType(Me.fgPosteOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtpRevente.SuspendLayout()
        Me.dtpLicence.SuspendLayout()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvOptPrixRevente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtOptions
        '
        Me.dtOptions.Controls.Add(Me.dtpGeneral)
        Me.dtOptions.Controls.Add(Me.dtpCaisses1)
        Me.dtOptions.Controls.Add(Me.dtpCaisses2)
        Me.dtOptions.Controls.Add(Me.dtpCaisseAccess)
        Me.dtOptions.Controls.Add(Me.dtpPosteAccess)
        Me.dtOptions.Controls.Add(Me.dtpRevente)
        Me.dtOptions.Controls.Add(Me.dtpLicence)
        resources.ApplyResources(Me.dtOptions, "dtOptions")
        Me.dtOptions.Name = "dtOptions"
        Me.dtOptions.SelectedIndex = 6
        Me.dtOptions.SelectedTabBold = True
        Me.dtOptions.TabsSpacing = 5
        Me.dtOptions.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.dtOptions.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2003
        '
        'dtpGeneral
        '
        Me.dtpGeneral.Controls.Add(Me.UcFormatInventaire1)
        Me.dtpGeneral.Controls.Add(Me.tbIdCodeEAN)
        Me.dtpGeneral.Controls.Add(Me.tbImageDir)
        Me.dtpGeneral.Controls.Add(Me.Label7)
        Me.dtpGeneral.Controls.Add(Me.btBrowseImageDir)
        Me.dtpGeneral.Controls.Add(Me.gbPA)
        Me.dtpGeneral.Controls.Add(Me.chkUseEAN)
        Me.dtpGeneral.Controls.Add(Me.chkUseLong)
        Me.dtpGeneral.Controls.Add(Me.tbServerName)
        Me.dtpGeneral.Controls.Add(Me.Label6)
        Me.dtpGeneral.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.dtpGeneral, "dtpGeneral")
        Me.dtpGeneral.Name = "dtpGeneral"
        '
        'UcFormatInventaire1
        '
        resources.ApplyResources(Me.UcFormatInventaire1, "UcFormatInventaire1")
        Me.UcFormatInventaire1.Name = "UcFormatInventaire1"
        '
        'tbIdCodeEAN
        '
        resources.ApplyResources(Me.tbIdCodeEAN, "tbIdCodeEAN")
        Me.tbIdCodeEAN.Name = "tbIdCodeEAN"
        Me.tbIdCodeEAN.NumericInputKeys = C1.Win.C1Input.NumericInputKeyFlags.None
        '
        'tbImageDir
        '
        resources.ApplyResources(Me.tbImageDir, "tbImageDir")
        Me.tbImageDir.Name = "tbImageDir"
        Me.tTip.SetToolTip(Me.tbImageDir, resources.GetString("tbImageDir.ToolTip"))
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btBrowseImageDir
        '
        resources.ApplyResources(Me.btBrowseImageDir, "btBrowseImageDir")
        Me.btBrowseImageDir.Name = "btBrowseImageDir"
        Me.btBrowseImageDir.UseVisualStyleBackColor = True
        '
        'gbPA
        '
        Me.gbPA.Controls.Add(Me.Label3)
        Me.gbPA.Controls.Add(Me.rbPAParCoul)
        Me.gbPA.Controls.Add(Me.rbPALibre)
        Me.gbPA.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbPA, "gbPA")
        Me.gbPA.Name = "gbPA"
        Me.gbPA.TabStop = False
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'rbPAParCoul
        '
        resources.ApplyResources(Me.rbPAParCoul, "rbPAParCoul")
        Me.rbPAParCoul.Name = "rbPAParCoul"
        '
        'rbPALibre
        '
        resources.ApplyResources(Me.rbPALibre, "rbPALibre")
        Me.rbPALibre.Name = "rbPALibre"
        '
        'chkUseEAN
        '
        resources.ApplyResources(Me.chkUseEAN, "chkUseEAN")
        Me.chkUseEAN.Name = "chkUseEAN"
        '
        'chkUseLong
        '
        resources.ApplyResources(Me.chkUseLong, "chkUseLong")
        Me.chkUseLong.Name = "chkUseLong"
        '
        'tbServerName
        '
        resources.ApplyResources(Me.tbServerName, "tbServerName")
        Me.tbServerName.Name = "tbServerName"
        Me.tTip.SetToolTip(Me.tbServerName, resources.GetString("tbServerName.ToolTip"))
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpCaisses1
        '
        Me.dtpCaisses1.Controls.Add(Me.UcMaxRemise1)
        Me.dtpCaisses1.Controls.Add(Me.chkAcompteGlobal)
        Me.dtpCaisses1.Controls.Add(Me.chkShareFidelMag)
        Me.dtpCaisses1.Controls.Add(Me.cbArrondi)
        Me.dtpCaisses1.Controls.Add(Me.chkAvoirGlobal)
        Me.dtpCaisses1.Controls.Add(Me.Label2)
        Me.dtpCaisses1.Controls.Add(Me.chkUseFidel)
        Me.dtpCaisses1.Controls.Add(Me.chkShowFourn)
        Me.dtpCaisses1.Controls.Add(Me.UcFormuleFidel1)
        resources.ApplyResources(Me.dtpCaisses1, "dtpCaisses1")
        Me.dtpCaisses1.Name = "dtpCaisses1"
        '
        'UcMaxRemise1
        '
        resources.ApplyResources(Me.UcMaxRemise1, "UcMaxRemise1")
        Me.UcMaxRemise1.Name = "UcMaxRemise1"
        '
        'chkAcompteGlobal
        '
        resources.ApplyResources(Me.chkAcompteGlobal, "chkAcompteGlobal")
        Me.chkAcompteGlobal.Name = "chkAcompteGlobal"
        '
        'chkShareFidelMag
        '
        resources.ApplyResources(Me.chkShareFidelMag, "chkShareFidelMag")
        Me.chkShareFidelMag.Name = "chkShareFidelMag"
        Me.tTip.SetToolTip(Me.chkShareFidelMag, resources.GetString("chkShareFidelMag.ToolTip"))
        '
        'cbArrondi
        '
        Me.cbArrondi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbArrondi.Items.AddRange(New Object() {resources.GetString("cbArrondi.Items"), resources.GetString("cbArrondi.Items1"), resources.GetString("cbArrondi.Items2")})
        resources.ApplyResources(Me.cbArrondi, "cbArrondi")
        Me.cbArrondi.Name = "cbArrondi"
        '
        'chkAvoirGlobal
        '
        resources.ApplyResources(Me.chkAvoirGlobal, "chkAvoirGlobal")
        Me.chkAvoirGlobal.Name = "chkAvoirGlobal"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkUseFidel
        '
        resources.ApplyResources(Me.chkUseFidel, "chkUseFidel")
        Me.chkUseFidel.Name = "chkUseFidel"
        Me.tTip.SetToolTip(Me.chkUseFidel, resources.GetString("chkUseFidel.ToolTip"))
        '
        'chkShowFourn
        '
        resources.ApplyResources(Me.chkShowFourn, "chkShowFourn")
        Me.chkShowFourn.Name = "chkShowFourn"
        '
        'UcFormuleFidel1
        '
        resources.ApplyResources(Me.UcFormuleFidel1, "UcFormuleFidel1")
        Me.UcFormuleFidel1.Name = "UcFormuleFidel1"
        '
        'dtpCaisses2
        '
        Me.dtpCaisses2.Controls.Add(Me.GroupBox5)
        Me.dtpCaisses2.Controls.Add(Me.Label5)
        Me.dtpCaisses2.Controls.Add(Me.GroupBox2)
        Me.dtpCaisses2.Controls.Add(Me.GroupBox1)
        Me.dtpCaisses2.Controls.Add(Me.GroupBox3)
        Me.dtpCaisses2.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.dtpCaisses2, "dtpCaisses2")
        Me.dtpCaisses2.Name = "dtpCaisses2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btAddTaux)
        Me.GroupBox5.Controls.Add(Me.lstTauxFidelFixes)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'btAddTaux
        '
        resources.ApplyResources(Me.btAddTaux, "btAddTaux")
        Me.btAddTaux.Name = "btAddTaux"
        '
        'lstTauxFidelFixes
        '
        resources.ApplyResources(Me.lstTauxFidelFixes, "lstTauxFidelFixes")
        Me.lstTauxFidelFixes.Name = "lstTauxFidelFixes"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btAddTypeRemise)
        Me.GroupBox2.Controls.Add(Me.fgRemise)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btAddTypeRemise
        '
        resources.ApplyResources(Me.btAddTypeRemise, "btAddTypeRemise")
        Me.btAddTypeRemise.Name = "btAddTypeRemise"
        '
        'fgRemise
        '
        Me.fgRemise.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgRemise.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgRemise, "fgRemise")
        Me.fgRemise.DataSource = Me.dvTypeRemise
        Me.fgRemise.ExtendLastCol = True
        Me.fgRemise.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgRemise.Name = "fgRemise"
        Me.fgRemise.Rows.Count = 1
        Me.fgRemise.Rows.DefaultSize = 17
        Me.fgRemise.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRemise.ShowSort = False
        '
        'dvTypeRemise
        '
        Me.dvTypeRemise.DataSet = Me.DSOptions
        Me.dvTypeRemise.Sort = "nom"
        Me.dvTypeRemise.TableName = "TypeRemise"
        Me.dvTypeRemise.TableViewName = ""
        '
        'DSOptions
        '
        Me.DSOptions.DataLibrary = "slDataLibrary"
        Me.DSOptions.DataLibraryUrl = ""
        Me.DSOptions.DataSetDef = "DSAdminOptions"
        Me.DSOptions.FillOnRequest = False
        Me.DSOptions.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSOptions.Name = "DSOptions"
        Me.DSOptions.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSOptions.SchemaDef = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.fgDevises)
        Me.GroupBox1.Controls.Add(Me.btAddDevise)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'fgDevises
        '
        Me.fgDevises.AllowDelete = True
        Me.fgDevises.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgDevises.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgDevises, "fgDevises")
        Me.fgDevises.DataSource = Me.dvDevise
        Me.fgDevises.ExtendLastCol = True
        Me.fgDevises.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgDevises.Name = "fgDevises"
        Me.fgDevises.Rows.Count = 1
        Me.fgDevises.Rows.DefaultSize = 17
        Me.fgDevises.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgDevises.ShowSort = False
        '
        'dvDevise
        '
        Me.dvDevise.DataSet = Me.DSOptions
        Me.dvDevise.Sort = "nom"
        Me.dvDevise.TableName = "Devises"
        Me.dvDevise.TableViewName = ""
        '
        'btAddDevise
        '
        resources.ApplyResources(Me.btAddDevise, "btAddDevise")
        Me.btAddDevise.Name = "btAddDevise"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.fgTVA)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'fgTVA
        '
        Me.fgTVA.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgTVA.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgTVA, "fgTVA")
        Me.fgTVA.DataSource = Me.dvTVA
        Me.fgTVA.ExtendLastCol = True
        Me.fgTVA.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgTVA.Name = "fgTVA"
        Me.fgTVA.Rows.Count = 1
        Me.fgTVA.Rows.DefaultSize = 17
        Me.fgTVA.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgTVA.ShowSort = False
        '
        'dvTVA
        '
        Me.dvTVA.DataSet = Me.DSOptions
        Me.dvTVA.Sort = "id"
        Me.dvTVA.TableName = "TVA"
        Me.dvTVA.TableViewName = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btAddCreditCard)
        Me.GroupBox4.Controls.Add(Me.lstCreditCard)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'btAddCreditCard
        '
        resources.ApplyResources(Me.btAddCreditCard, "btAddCreditCard")
        Me.btAddCreditCard.Name = "btAddCreditCard"
        '
        'lstCreditCard
        '
        resources.ApplyResources(Me.lstCreditCard, "lstCreditCard")
        Me.lstCreditCard.Name = "lstCreditCard"
        '
        'dtpCaisseAccess
        '
        Me.dtpCaisseAccess.Controls.Add(Me.fgCaisseOpt)
        resources.ApplyResources(Me.dtpCaisseAccess, "dtpCaisseAccess")
        Me.dtpCaisseAccess.Name = "dtpCaisseAccess"
        '
        'fgCaisseOpt
        '
        Me.fgCaisseOpt.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgCaisseOpt, "fgCaisseOpt")
        Me.fgCaisseOpt.Name = "fgCaisseOpt"
        Me.fgCaisseOpt.Rows.Count = 1
        Me.fgCaisseOpt.Rows.DefaultSize = 17
        Me.fgCaisseOpt.StyleInfo = resources.GetString("fgCaisseOpt.StyleInfo")
        '
        'dtpPosteAccess
        '
        Me.dtpPosteAccess.Controls.Add(Me.chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande)
        Me.dtpPosteAccess.Controls.Add(Me.fgPosteOpt)
        resources.ApplyResources(Me.dtpPosteAccess, "dtpPosteAccess")
        Me.dtpPosteAccess.Name = "dtpPosteAccess"
        '
        'chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande
        '
        resources.ApplyResources(Me.chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande, "chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande")
        Me.chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande.Name = "chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande"
        Me.chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande.UseVisualStyleBackColor = True
        '
        'fgPosteOpt
        '
        Me.fgPosteOpt.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgPosteOpt, "fgPosteOpt")
        Me.fgPosteOpt.Name = "fgPosteOpt"
        Me.fgPosteOpt.Rows.Count = 1
        Me.fgPosteOpt.Rows.DefaultSize = 17
        Me.fgPosteOpt.StyleInfo = resources.GetString("fgPosteOpt.StyleInfo")
        '
        'dtpRevente
        '
        Me.dtpRevente.Controls.Add(Me.Label10)
        Me.dtpRevente.Controls.Add(Me.cbDepot)
        Me.dtpRevente.Controls.Add(Me.btPR5)
        Me.dtpRevente.Controls.Add(Me.tbPR5)
        Me.dtpRevente.Controls.Add(Me.chkPR5)
        Me.dtpRevente.Controls.Add(Me.btPR4)
        Me.dtpRevente.Controls.Add(Me.tbPR4)
        Me.dtpRevente.Controls.Add(Me.chkPR4)
        Me.dtpRevente.Controls.Add(Me.btPR3)
        Me.dtpRevente.Controls.Add(Me.tbPR3)
        Me.dtpRevente.Controls.Add(Me.chkPR3)
        Me.dtpRevente.Controls.Add(Me.btPR2)
        Me.dtpRevente.Controls.Add(Me.tbPR2)
        Me.dtpRevente.Controls.Add(Me.chkPR2)
        Me.dtpRevente.Controls.Add(Me.btPR1)
        Me.dtpRevente.Controls.Add(Me.tbPR1)
        Me.dtpRevente.Controls.Add(Me.chkPR1)
        Me.dtpRevente.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.dtpRevente, "dtpRevente")
        Me.dtpRevente.Name = "dtpRevente"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cbDepot
        '
        Me.cbDepot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbDepot, "cbDepot")
        Me.cbDepot.Name = "cbDepot"
        '
        'btPR5
        '
        resources.ApplyResources(Me.btPR5, "btPR5")
        Me.btPR5.Name = "btPR5"
        '
        'tbPR5
        '
        resources.ApplyResources(Me.tbPR5, "tbPR5")
        Me.tbPR5.Name = "tbPR5"
        Me.tbPR5.ReadOnly = True
        '
        'chkPR5
        '
        resources.ApplyResources(Me.chkPR5, "chkPR5")
        Me.chkPR5.Name = "chkPR5"
        '
        'btPR4
        '
        resources.ApplyResources(Me.btPR4, "btPR4")
        Me.btPR4.Name = "btPR4"
        '
        'tbPR4
        '
        resources.ApplyResources(Me.tbPR4, "tbPR4")
        Me.tbPR4.Name = "tbPR4"
        Me.tbPR4.ReadOnly = True
        '
        'chkPR4
        '
        resources.ApplyResources(Me.chkPR4, "chkPR4")
        Me.chkPR4.Name = "chkPR4"
        '
        'btPR3
        '
        resources.ApplyResources(Me.btPR3, "btPR3")
        Me.btPR3.Name = "btPR3"
        '
        'tbPR3
        '
        resources.ApplyResources(Me.tbPR3, "tbPR3")
        Me.tbPR3.Name = "tbPR3"
        Me.tbPR3.ReadOnly = True
        '
        'chkPR3
        '
        resources.ApplyResources(Me.chkPR3, "chkPR3")
        Me.chkPR3.Name = "chkPR3"
        '
        'btPR2
        '
        resources.ApplyResources(Me.btPR2, "btPR2")
        Me.btPR2.Name = "btPR2"
        '
        'tbPR2
        '
        resources.ApplyResources(Me.tbPR2, "tbPR2")
        Me.tbPR2.Name = "tbPR2"
        Me.tbPR2.ReadOnly = True
        '
        'chkPR2
        '
        resources.ApplyResources(Me.chkPR2, "chkPR2")
        Me.chkPR2.Name = "chkPR2"
        '
        'btPR1
        '
        resources.ApplyResources(Me.btPR1, "btPR1")
        Me.btPR1.Name = "btPR1"
        '
        'tbPR1
        '
        resources.ApplyResources(Me.tbPR1, "tbPR1")
        Me.tbPR1.Name = "tbPR1"
        Me.tbPR1.ReadOnly = True
        '
        'chkPR1
        '
        resources.ApplyResources(Me.chkPR1, "chkPR1")
        Me.chkPR1.Name = "chkPR1"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'dtpLicence
        '
        Me.dtpLicence.Controls.Add(Me.Label11)
        Me.dtpLicence.Controls.Add(Me.tbIPhone)
        Me.dtpLicence.Controls.Add(Me.tbMachineID)
        Me.dtpLicence.Controls.Add(Me.btValidateLicense)
        Me.dtpLicence.Controls.Add(Me.lblLicInfo)
        Me.dtpLicence.Controls.Add(Me.Label1)
        Me.dtpLicence.Controls.Add(Me.tbLicense)
        Me.dtpLicence.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.dtpLicence, "dtpLicence")
        Me.dtpLicence.Name = "dtpLicence"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'tbIPhone
        '
        resources.ApplyResources(Me.tbIPhone, "tbIPhone")
        Me.tbIPhone.Name = "tbIPhone"
        Me.tTip.SetToolTip(Me.tbIPhone, resources.GetString("tbIPhone.ToolTip"))
        '
        'tbMachineID
        '
        resources.ApplyResources(Me.tbMachineID, "tbMachineID")
        Me.tbMachineID.Name = "tbMachineID"
        Me.tbMachineID.ReadOnly = True
        Me.tTip.SetToolTip(Me.tbMachineID, resources.GetString("tbMachineID.ToolTip"))
        '
        'btValidateLicense
        '
        resources.ApplyResources(Me.btValidateLicense, "btValidateLicense")
        Me.btValidateLicense.Name = "btValidateLicense"
        '
        'lblLicInfo
        '
        Me.lblLicInfo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblLicInfo, "lblLicInfo")
        Me.lblLicInfo.Name = "lblLicInfo"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbLicense
        '
        resources.ApplyResources(Me.tbLicense, "tbLicense")
        Me.tbLicense.Name = "tbLicense"
        Me.tTip.SetToolTip(Me.tbLicense, resources.GetString("tbLicense.ToolTip"))
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'fbImage
        '
        Me.fbImage.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'DSPoste
        '
        Me.DSPoste.CaseSensitive = False
        Me.DSPoste.DataLibrary = "slDataLibrary"
        Me.DSPoste.DataLibraryUrl = ""
        Me.DSPoste.DataSetDef = "DSPoste"
        Me.DSPoste.FillOnRequest = False
        Me.DSPoste.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSPoste.Name = "DSPoste"
        Me.DSPoste.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSPoste.SchemaDef = Nothing
        '
        'dvOptPrixRevente
        '
        Me.dvOptPrixRevente.DataSet = Me.DSOptions
        Me.dvOptPrixRevente.Sort = "id"
        Me.dvOptPrixRevente.TableName = "OptPrixRevente"
        Me.dvOptPrixRevente.TableViewName = ""
        '
        'dvPoste
        '
        Me.dvPoste.DataSet = Me.DSPoste
        Me.dvPoste.TableName = ""
        Me.dvPoste.TableViewName = "Poste"
        '
        'frmOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.dtOptions)
        Me.Name = "frmOptions"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dtOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtOptions.ResumeLayout(False)
        Me.dtpGeneral.ResumeLayout(False)
        Me.dtpGeneral.PerformLayout()
        CType(Me.tbIdCodeEAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPA.ResumeLayout(False)
        Me.dtpCaisses1.ResumeLayout(False)
        Me.dtpCaisses2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.fgRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvTypeRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.fgDevises, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvDevise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.fgTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvTVA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.dtpCaisseAccess.ResumeLayout(False)
        CType(Me.fgCaisseOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtpPosteAccess.ResumeLayout(False)
        Me.dtpPosteAccess.PerformLayout()
        CType(Me.fgPosteOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtpRevente.ResumeLayout(False)
        Me.dtpRevente.PerformLayout()
        Me.dtpLicence.ResumeLayout(False)
        Me.dtpLicence.PerformLayout()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvOptPrixRevente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtOptions As C1.Win.C1Command.C1DockingTab
    Friend WithEvents dtpGeneral As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents UcFormatInventaire1 As Syvoza.slCommun.ucFormatInventaire
    Friend WithEvents tbIdCodeEAN As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbImageDir As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btBrowseImageDir As System.Windows.Forms.Button
    Friend WithEvents gbPA As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbPAParCoul As System.Windows.Forms.RadioButton
    Friend WithEvents rbPALibre As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseEAN As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseLong As System.Windows.Forms.CheckBox
    Friend WithEvents tbServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpCaisses1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents UcMaxRemise1 As Syvoza.slCommun.ucMaxRemise
    Friend WithEvents chkAcompteGlobal As System.Windows.Forms.CheckBox
    Friend WithEvents UcFormuleFidel1 As Syvoza.slFidele.ucFormuleFidel
    Friend WithEvents chkShareFidelMag As System.Windows.Forms.CheckBox
    Friend WithEvents cbArrondi As System.Windows.Forms.ComboBox
    Friend WithEvents chkAvoirGlobal As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkUseFidel As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowFourn As System.Windows.Forms.CheckBox
    Friend WithEvents dtpCaisses2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btAddTypeRemise As System.Windows.Forms.Button
    Friend WithEvents fgRemise As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents fgDevises As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btAddDevise As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents fgTVA As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btAddCreditCard As System.Windows.Forms.Button
    Friend WithEvents lstCreditCard As System.Windows.Forms.ListBox
    Friend WithEvents dtpCaisseAccess As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgCaisseOpt As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtpPosteAccess As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgPosteOpt As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtpRevente As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbDepot As System.Windows.Forms.ComboBox
    Friend WithEvents btPR5 As System.Windows.Forms.Button
    Friend WithEvents tbPR5 As System.Windows.Forms.TextBox
    Friend WithEvents chkPR5 As System.Windows.Forms.CheckBox
    Friend WithEvents btPR4 As System.Windows.Forms.Button
    Friend WithEvents tbPR4 As System.Windows.Forms.TextBox
    Friend WithEvents chkPR4 As System.Windows.Forms.CheckBox
    Friend WithEvents btPR3 As System.Windows.Forms.Button
    Friend WithEvents tbPR3 As System.Windows.Forms.TextBox
    Friend WithEvents chkPR3 As System.Windows.Forms.CheckBox
    Friend WithEvents btPR2 As System.Windows.Forms.Button
    Friend WithEvents tbPR2 As System.Windows.Forms.TextBox
    Friend WithEvents chkPR2 As System.Windows.Forms.CheckBox
    Friend WithEvents btPR1 As System.Windows.Forms.Button
    Friend WithEvents tbPR1 As System.Windows.Forms.TextBox
    Friend WithEvents chkPR1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtpLicence As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tbMachineID As System.Windows.Forms.TextBox
    Friend WithEvents btValidateLicense As System.Windows.Forms.Button
    Friend WithEvents lblLicInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbLicense As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents fbImage As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DSOptions As C1.Data.C1DataSet
    Friend WithEvents DSPoste As C1.Data.C1DataSet
    Friend WithEvents dvTVA As C1.Data.C1DataView
    Friend WithEvents dvTypeRemise As C1.Data.C1DataView
    Friend WithEvents dvDevise As C1.Data.C1DataView
    Friend WithEvents dvOptPrixRevente As C1.Data.C1DataView
    Friend WithEvents dvPoste As C1.Data.C1DataView
    Friend WithEvents chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btAddTaux As System.Windows.Forms.Button
    Friend WithEvents lstTauxFidelFixes As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbIPhone As System.Windows.Forms.TextBox
End Class
