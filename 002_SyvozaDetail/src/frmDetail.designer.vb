Partial Class frmDetail
    Inherits slCommun.frmMain

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetail))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlDownRight = New System.Windows.Forms.Panel
        Me.ContextMenuInfos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMnuRefreshInfos = New System.Windows.Forms.ToolStripMenuItem
        Me.cMnuConfigInfos = New System.Windows.Forms.ToolStripMenuItem
        Me.lstInfos = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlTopRight = New System.Windows.Forms.Panel
        Me.contextMenuTopPanels = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMnuRepartStockFourn = New System.Windows.Forms.ToolStripMenuItem
        Me.cMnuStatVenteModMois = New System.Windows.Forms.ToolStripMenuItem
        Me.cMnuTBCaissesGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.cMnuTBCaissesGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cMnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.cMnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cMnuConfigTopPanels = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlTopLeft = New System.Windows.Forms.Panel
        Me.pnlDownLeft = New System.Windows.Forms.Panel
        Me.lstEvents = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.rbTabTools = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpOutils = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ToolsConfig = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator12 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ToolsPurge = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonStyleMenu = New C1.Win.C1Ribbon.RibbonMenu
        Me.ribbonToggleGroup2 = New C1.Win.C1Ribbon.RibbonToggleGroup
        Me.Office2007BlueStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.Office2007SilverStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.Office2007BlackStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.rbGrpMessage = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ToolsMail = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ToolsNewMail = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpAide = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_HelpContents = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_HelpAbout = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator14 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_HelpWebSyvoza = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_HelpMailSupport = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator15 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.mnuOptTeamViewer = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_HelpTrace = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabCaisses = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpCaisseConsult = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_CaisseRech = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CsValidMultiMag = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CaisseTB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator23 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_CaisseReassort = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpCaisseManagement = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_CaisseAvoirs = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CaisseAcomptes = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CaisseVentesDiff = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CaisseSortie = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_CaisseChequeDiff = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator18 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_CaisseServices = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator26 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_Pointeuse = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_MergeVendeurs = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabStats = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpStatAchat = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StatAConsultation = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatARepartition = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatAHitParade = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatAHistorique = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStatVente = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StatVConsultation = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatVRepartition = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatVHitParade = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatVHistorique = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator24 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_StatVMiscMenu = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_StatVRemises = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatVArtSpe = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStatComp = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StatCompBaseA = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatCompBaseV = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStatCA = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StatCASyntVente = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatCAVendeur = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatCAEvolution = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator8 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_StatPassageEvolution = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatObjMenu = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_StatCAObj = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatCACompObj = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StatCAObjRAZ = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabStocks = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpStockConsult = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StockConsultDetail = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockConsultArt = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockConsultMod = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockRepart = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStockComm = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StockComConsultDetail = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComRepart = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComRepartMag = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_MenuStockComFourn = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_StockComFournConsultDetail = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComFournRepart = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComFournRepartMag = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_MenuStockComClient = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_StockComClientConsultDetail = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComClientRepart = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockComClientRepartMag = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStockSeuil = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StockSeuilVerif = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockSeuilSaisie = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator22 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_StockSeuilRAZ = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStockInvent = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StockInventPrepare = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockInventEdit = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator13 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_StockInventSaisie = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockInventCompare = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpStockHistorique = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_StockHistArt = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_StockHistMod = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFournCom = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieCommandeModele = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieCommandeCB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsBC = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabFiches = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpFiches = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_FicheFourn = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FicheClient = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator9 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FicheCat = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FicheGammes = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FicheGrilles = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator10 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FicheModel = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator25 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FicheArtSpec = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
        Me.btHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat
        Me.cmd_ConsOperations = New C1.Win.C1Ribbon.RibbonButton
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.rbTabFourn = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpFournBL = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieLivrManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieLivrCB = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieLivrBC = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_SaisieRetourManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieRetourCB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsBL = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFournFact = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieFactSBL = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieFactBL = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_SaisieAvoir = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsFact = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator11 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsEcheancier = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFournDivers = New C1.Win.C1Ribbon.RibbonGroup
        Me.mnu_SaisieBonAtyp = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_SaisieAtypLivr = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieAtypRetour = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieAtypFact = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieAtypAvoir = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabInterne = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpInterneCommande = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieCommandeRetroManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieCommandeRetroCB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator19 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsBCInterne = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ConsBCInterneGroupe = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpInterneRetro = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieRetroManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieRetroCB = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieRetroBCI = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsBLInterne = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieLivrRetro = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpInterneCreaStock = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieCreaStockManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieCreaStockCB = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpInterneSortieStock = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_SaisieSortieStockManuel = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieSortieStockCB = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpInterneFacture = New C1.Win.C1Ribbon.RibbonGroup
        Me.mnu_SaisieFactureInterne = New C1.Win.C1Ribbon.RibbonMenu
        Me.cmd_SaisieFactureInterne_BLI = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieFactureInterne_Auto = New C1.Win.C1Ribbon.RibbonButton
        Me.mnu_SaisieAvoirInterne = New C1.Win.C1Ribbon.RibbonMenu
        Me.cmd_SaisieAvoirInterne_BLI = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_SaisieAvoirInterne_Auto = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ConsFactInterne = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabGC = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpClientCom = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ClientCommandeMod = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientCommandeCB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator21 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ClientComConsult = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpClientBL = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ClientLivrModele = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientLivrCB = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientLivrCom = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator31 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ClientLivrConsult = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpClientRet = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ClientRetModele = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientRetCB = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator41 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ClientRetConsult = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpClientFact = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_ClientSaisieFacture = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_ClientFactLivr = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientFactLibre = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientSaisieAvoir = New C1.Win.C1Ribbon.RibbonSplitButton
        Me.cmd_ClientAvoirRetour = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_ClientAvoirLibre = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator51 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_ClientFactAvoirConsult = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabEtiq = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpEtiq = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_EtiqOptions = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator20 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_EtiqPrint = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_EtiqPreview = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1211 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_EtiqEditList = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_EtiqClear = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1311 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_EtiqChoose = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1111 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_EtiqEdit = New C1.Win.C1Ribbon.RibbonButton
        Me.rbTabFidel = New C1.Win.C1Ribbon.RibbonTab
        Me.rbGrpFidelRecherche = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_FidelRechExt = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FidelRech = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFidelPrint = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_FidelRechVisuCartes = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FidelRechPrint = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator17 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FidelRechDelete = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFidelNewPrint = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_FidelNouvelCarte = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator16 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FidelNouvelVisuCartes = New C1.Win.C1Ribbon.RibbonButton
        Me.cmd_FidelNouvelPrint = New C1.Win.C1Ribbon.RibbonButton
        Me.rbGrpFidelMisc = New C1.Win.C1Ribbon.RibbonGroup
        Me.cmd_FidelDefaultModel = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator141 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.cmd_FidelEditor = New C1.Win.C1Ribbon.RibbonButton
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlDownRight.SuspendLayout()
        Me.ContextMenuInfos.SuspendLayout()
        CType(Me.lstInfos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuTopPanels.SuspendLayout()
        Me.pnlDownLeft.SuspendLayout()
        CType(Me.lstEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        ' Row and column styles in code: Mono cannot read a TableLayoutPanel's LayoutSettings from resources.
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlDownRight, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlTopRight, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlTopLeft, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlDownLeft, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'pnlDownRight
        '
        Me.pnlDownRight.ContextMenuStrip = Me.ContextMenuInfos
        Me.pnlDownRight.Controls.Add(Me.lstInfos)
        resources.ApplyResources(Me.pnlDownRight, "pnlDownRight")
        Me.pnlDownRight.Name = "pnlDownRight"
        '
        'ContextMenuInfos
        '
        Me.ContextMenuInfos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuRefreshInfos, Me.cMnuConfigInfos})
        Me.ContextMenuInfos.Name = "ContextMenuInfos"
        Me.ContextMenuInfos.ShowImageMargin = False
        resources.ApplyResources(Me.ContextMenuInfos, "ContextMenuInfos")
        '
        'cMnuRefreshInfos
        '
        Me.cMnuRefreshInfos.Name = "cMnuRefreshInfos"
        resources.ApplyResources(Me.cMnuRefreshInfos, "cMnuRefreshInfos")
        '
        'cMnuConfigInfos
        '
        Me.cMnuConfigInfos.Name = "cMnuConfigInfos"
        resources.ApplyResources(Me.cMnuConfigInfos, "cMnuConfigInfos")
        '
        'lstInfos
        '
        Me.lstInfos.AllowEditing = False
        Me.lstInfos.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.lstInfos.BackColor = System.Drawing.Color.DarkGray
        Me.lstInfos.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        resources.ApplyResources(Me.lstInfos, "lstInfos")
        Me.lstInfos.ExtendLastCol = True
        Me.lstInfos.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.lstInfos.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.lstInfos.Name = "lstInfos"
        Me.lstInfos.Rows.Count = 5
        Me.lstInfos.Rows.DefaultSize = 15
        Me.lstInfos.Rows.Fixed = 0
        Me.lstInfos.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.lstInfos.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.lstInfos.ShowSort = False
        Me.lstInfos.StyleInfo = resources.GetString("lstInfos.StyleInfo")
        Me.tTip.SetToolTip(Me.lstInfos, resources.GetString("lstInfos.ToolTip"))
        '
        'pnlTopRight
        '
        Me.pnlTopRight.ContextMenuStrip = Me.contextMenuTopPanels
        resources.ApplyResources(Me.pnlTopRight, "pnlTopRight")
        Me.pnlTopRight.Name = "pnlTopRight"
        '
        'contextMenuTopPanels
        '
        Me.contextMenuTopPanels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuRepartStockFourn, Me.cMnuStatVenteModMois, Me.cMnuTBCaissesGraph, Me.cMnuTBCaissesGrid, Me.ToolStripSeparator1, Me.cMnuDelete, Me.cMnuRefresh, Me.ToolStripSeparator2, Me.cMnuConfigTopPanels})
        Me.contextMenuTopPanels.Name = "ContextMenuStrip1"
        Me.contextMenuTopPanels.ShowImageMargin = False
        resources.ApplyResources(Me.contextMenuTopPanels, "contextMenuTopPanels")
        '
        'cMnuRepartStockFourn
        '
        Me.cMnuRepartStockFourn.Name = "cMnuRepartStockFourn"
        resources.ApplyResources(Me.cMnuRepartStockFourn, "cMnuRepartStockFourn")
        '
        'cMnuStatVenteModMois
        '
        Me.cMnuStatVenteModMois.Name = "cMnuStatVenteModMois"
        resources.ApplyResources(Me.cMnuStatVenteModMois, "cMnuStatVenteModMois")
        '
        'cMnuTBCaissesGraph
        '
        Me.cMnuTBCaissesGraph.Name = "cMnuTBCaissesGraph"
        resources.ApplyResources(Me.cMnuTBCaissesGraph, "cMnuTBCaissesGraph")
        '
        'cMnuTBCaissesGrid
        '
        Me.cMnuTBCaissesGrid.Name = "cMnuTBCaissesGrid"
        resources.ApplyResources(Me.cMnuTBCaissesGrid, "cMnuTBCaissesGrid")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'cMnuDelete
        '
        Me.cMnuDelete.Name = "cMnuDelete"
        resources.ApplyResources(Me.cMnuDelete, "cMnuDelete")
        '
        'cMnuRefresh
        '
        Me.cMnuRefresh.Name = "cMnuRefresh"
        resources.ApplyResources(Me.cMnuRefresh, "cMnuRefresh")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'cMnuConfigTopPanels
        '
        Me.cMnuConfigTopPanels.Name = "cMnuConfigTopPanels"
        resources.ApplyResources(Me.cMnuConfigTopPanels, "cMnuConfigTopPanels")
        '
        'pnlTopLeft
        '
        Me.pnlTopLeft.ContextMenuStrip = Me.contextMenuTopPanels
        resources.ApplyResources(Me.pnlTopLeft, "pnlTopLeft")
        Me.pnlTopLeft.Name = "pnlTopLeft"
        '
        'pnlDownLeft
        '
        Me.pnlDownLeft.ContextMenuStrip = Me.ContextMenuInfos
        Me.pnlDownLeft.Controls.Add(Me.lstEvents)
        resources.ApplyResources(Me.pnlDownLeft, "pnlDownLeft")
        Me.pnlDownLeft.Name = "pnlDownLeft"
        '
        'lstEvents
        '
        Me.lstEvents.AllowEditing = False
        Me.lstEvents.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.lstEvents.BackColor = System.Drawing.Color.DarkGray
        Me.lstEvents.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        resources.ApplyResources(Me.lstEvents, "lstEvents")
        Me.lstEvents.ExtendLastCol = True
        Me.lstEvents.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.lstEvents.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.lstEvents.Name = "lstEvents"
        Me.lstEvents.Rows.Count = 5
        Me.lstEvents.Rows.DefaultSize = 15
        Me.lstEvents.Rows.Fixed = 0
        Me.lstEvents.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.lstEvents.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.lstEvents.ShowSort = False
        Me.lstEvents.StyleInfo = resources.GetString("lstEvents.StyleInfo")
        Me.tTip.SetToolTip(Me.lstEvents, resources.GetString("lstEvents.ToolTip"))
        '
        'rbTabTools
        '
        Me.rbTabTools.Groups.Add(Me.rbGrpOutils)
        Me.rbTabTools.Groups.Add(Me.rbGrpMessage)
        Me.rbTabTools.Groups.Add(Me.rbGrpAide)
        Me.rbTabTools.Image = My.Resources.Resources.Options_32
        Me.rbTabTools.Name = "rbTabTools"
        resources.ApplyResources(Me.rbTabTools, "rbTabTools")
        '
        'rbGrpOutils
        '
        Me.rbGrpOutils.Items.Add(Me.cmd_ToolsConfig)
        Me.rbGrpOutils.Items.Add(Me.RibbonSeparator12)
        Me.rbGrpOutils.Items.Add(Me.cmd_ToolsPurge)
        Me.rbGrpOutils.Items.Add(Me.RibbonStyleMenu)
        Me.rbGrpOutils.Name = "rbGrpOutils"
        resources.ApplyResources(Me.rbGrpOutils, "rbGrpOutils")
        '
        'cmd_ToolsConfig
        '
        Me.cmd_ToolsConfig.LargeImage = My.Resources.Resources.Options_32
        Me.cmd_ToolsConfig.Name = "cmd_ToolsConfig"
        Me.cmd_ToolsConfig.SmallImage = My.Resources.Resources.Options_16
        resources.ApplyResources(Me.cmd_ToolsConfig, "cmd_ToolsConfig")
        '
        'RibbonSeparator12
        '
        Me.RibbonSeparator12.Name = "RibbonSeparator12"
        '
        'cmd_ToolsPurge
        '
        Me.cmd_ToolsPurge.LargeImage = My.Resources.Resources.purge_32
        Me.cmd_ToolsPurge.Name = "cmd_ToolsPurge"
        resources.ApplyResources(Me.cmd_ToolsPurge, "cmd_ToolsPurge")
        '
        'RibbonStyleMenu
        '
        Me.RibbonStyleMenu.Items.Add(Me.ribbonToggleGroup2)
        Me.RibbonStyleMenu.LargeImage = CType(resources.GetObject("RibbonStyleMenu.LargeImage"), System.Drawing.Image)
        Me.RibbonStyleMenu.Name = "RibbonStyleMenu"
        resources.ApplyResources(Me.RibbonStyleMenu, "RibbonStyleMenu")
        '
        'ribbonToggleGroup2
        '
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007BlueStyleButton)
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007SilverStyleButton)
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007BlackStyleButton)
        Me.ribbonToggleGroup2.Name = "ribbonToggleGroup2"
        '
        'Office2007BlueStyleButton
        '
        Me.Office2007BlueStyleButton.Name = "Office2007BlueStyleButton"
        Me.Office2007BlueStyleButton.Pressed = True
        resources.ApplyResources(Me.Office2007BlueStyleButton, "Office2007BlueStyleButton")
        '
        'Office2007SilverStyleButton
        '
        Me.Office2007SilverStyleButton.Name = "Office2007SilverStyleButton"
        resources.ApplyResources(Me.Office2007SilverStyleButton, "Office2007SilverStyleButton")
        '
        'Office2007BlackStyleButton
        '
        Me.Office2007BlackStyleButton.Name = "Office2007BlackStyleButton"
        resources.ApplyResources(Me.Office2007BlackStyleButton, "Office2007BlackStyleButton")
        '
        'rbGrpMessage
        '
        Me.rbGrpMessage.Items.Add(Me.cmd_ToolsMail)
        Me.rbGrpMessage.Items.Add(Me.cmd_ToolsNewMail)
        Me.rbGrpMessage.Name = "rbGrpMessage"
        resources.ApplyResources(Me.rbGrpMessage, "rbGrpMessage")
        '
        'cmd_ToolsMail
        '
        Me.cmd_ToolsMail.LargeImage = My.Resources.Resources.mail_read_32
        Me.cmd_ToolsMail.Name = "cmd_ToolsMail"
        Me.cmd_ToolsMail.SmallImage = My.Resources.Resources.mail_loupe_16
        resources.ApplyResources(Me.cmd_ToolsMail, "cmd_ToolsMail")
        '
        'cmd_ToolsNewMail
        '
        Me.cmd_ToolsNewMail.LargeImage = My.Resources.Resources.mail_write_32
        Me.cmd_ToolsNewMail.Name = "cmd_ToolsNewMail"
        Me.cmd_ToolsNewMail.SmallImage = My.Resources.Resources.mail_write_16
        resources.ApplyResources(Me.cmd_ToolsNewMail, "cmd_ToolsNewMail")
        '
        'rbGrpAide
        '
        Me.rbGrpAide.Items.Add(Me.cmd_HelpContents)
        Me.rbGrpAide.Items.Add(Me.cmd_HelpAbout)
        Me.rbGrpAide.Items.Add(Me.RibbonSeparator14)
        Me.rbGrpAide.Items.Add(Me.cmd_HelpWebSyvoza)
        Me.rbGrpAide.Items.Add(Me.cmd_HelpMailSupport)
        Me.rbGrpAide.Items.Add(Me.RibbonSeparator15)
        Me.rbGrpAide.Items.Add(Me.mnuOptTeamViewer)
        Me.rbGrpAide.Items.Add(Me.cmd_HelpTrace)
        Me.rbGrpAide.Name = "rbGrpAide"
        resources.ApplyResources(Me.rbGrpAide, "rbGrpAide")
        '
        'cmd_HelpContents
        '
        Me.cmd_HelpContents.LargeImage = My.Resources.Resources.help_32
        Me.cmd_HelpContents.Name = "cmd_HelpContents"
        resources.ApplyResources(Me.cmd_HelpContents, "cmd_HelpContents")
        Me.cmd_HelpContents.SmallImage = My.Resources.Resources.help_16
        '
        'cmd_HelpAbout
        '
        Me.cmd_HelpAbout.LargeImage = My.Resources.Resources.about_32
        Me.cmd_HelpAbout.Name = "cmd_HelpAbout"
        resources.ApplyResources(Me.cmd_HelpAbout, "cmd_HelpAbout")
        '
        'RibbonSeparator14
        '
        Me.RibbonSeparator14.Name = "RibbonSeparator14"
        '
        'cmd_HelpWebSyvoza
        '
        Me.cmd_HelpWebSyvoza.LargeImage = My.Resources.Resources.Iexplore_Syvoza_32
        Me.cmd_HelpWebSyvoza.Name = "cmd_HelpWebSyvoza"
        resources.ApplyResources(Me.cmd_HelpWebSyvoza, "cmd_HelpWebSyvoza")
        '
        'cmd_HelpMailSupport
        '
        Me.cmd_HelpMailSupport.LargeImage = My.Resources.Resources.mail_syvoza_32
        Me.cmd_HelpMailSupport.Name = "cmd_HelpMailSupport"
        resources.ApplyResources(Me.cmd_HelpMailSupport, "cmd_HelpMailSupport")
        '
        'RibbonSeparator15
        '
        Me.RibbonSeparator15.Name = "RibbonSeparator15"
        '
        'mnuOptTeamViewer
        '
        Me.mnuOptTeamViewer.LargeImage = My.Resources.Resources.TeamViewer_32
        Me.mnuOptTeamViewer.Name = "mnuOptTeamViewer"
        Me.mnuOptTeamViewer.SmallImage = My.Resources.Resources.TeamViewer_16
        resources.ApplyResources(Me.mnuOptTeamViewer, "mnuOptTeamViewer")
        '
        'cmd_HelpTrace
        '
        Me.cmd_HelpTrace.LargeImage = CType(resources.GetObject("cmd_HelpTrace.LargeImage"), System.Drawing.Image)
        Me.cmd_HelpTrace.Name = "cmd_HelpTrace"
        resources.ApplyResources(Me.cmd_HelpTrace, "cmd_HelpTrace")
        '
        'rbTabCaisses
        '
        Me.rbTabCaisses.Groups.Add(Me.rbGrpCaisseConsult)
        Me.rbTabCaisses.Groups.Add(Me.rbGrpCaisseManagement)
        Me.rbTabCaisses.Image = My.Resources.Resources.Caisse_32
        Me.rbTabCaisses.Name = "rbTabCaisses"
        resources.ApplyResources(Me.rbTabCaisses, "rbTabCaisses")
        '
        'rbGrpCaisseConsult
        '
        Me.rbGrpCaisseConsult.Items.Add(Me.cmd_CaisseRech)
        Me.rbGrpCaisseConsult.Items.Add(Me.cmd_CsValidMultiMag)
        Me.rbGrpCaisseConsult.Items.Add(Me.cmd_CaisseTB)
        Me.rbGrpCaisseConsult.Items.Add(Me.RibbonSeparator23)
        Me.rbGrpCaisseConsult.Items.Add(Me.cmd_CaisseReassort)
        Me.rbGrpCaisseConsult.Name = "rbGrpCaisseConsult"
        resources.ApplyResources(Me.rbGrpCaisseConsult, "rbGrpCaisseConsult")
        '
        'cmd_CaisseRech
        '
        Me.cmd_CaisseRech.LargeImage = My.Resources.Resources.Caisse_Rech_32
        Me.cmd_CaisseRech.Name = "cmd_CaisseRech"
        Me.cmd_CaisseRech.SmallImage = My.Resources.Resources.Caisse_Rech_16
        resources.ApplyResources(Me.cmd_CaisseRech, "cmd_CaisseRech")
        '
        'cmd_CsValidMultiMag
        '
        Me.cmd_CsValidMultiMag.LargeImage = My.Resources.Resources.CaisseMulti_32
        Me.cmd_CsValidMultiMag.Name = "cmd_CsValidMultiMag"
        resources.ApplyResources(Me.cmd_CsValidMultiMag, "cmd_CsValidMultiMag")
        '
        'cmd_CaisseTB
        '
        Me.cmd_CaisseTB.LargeImage = My.Resources.Resources.Caisse_TB_32
        Me.cmd_CaisseTB.Name = "cmd_CaisseTB"
        Me.cmd_CaisseTB.SmallImage = My.Resources.Resources.Caisse_TB_16
        resources.ApplyResources(Me.cmd_CaisseTB, "cmd_CaisseTB")
        '
        'RibbonSeparator23
        '
        Me.RibbonSeparator23.Name = "RibbonSeparator23"
        '
        'cmd_CaisseReassort
        '
        Me.cmd_CaisseReassort.LargeImage = My.Resources.Resources.CaisseArtVendus_32
        Me.cmd_CaisseReassort.Name = "cmd_CaisseReassort"
        resources.ApplyResources(Me.cmd_CaisseReassort, "cmd_CaisseReassort")
        '
        'rbGrpCaisseManagement
        '
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseAvoirs)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseAcomptes)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseVentesDiff)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseSortie)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseChequeDiff)
        Me.rbGrpCaisseManagement.Items.Add(Me.RibbonSeparator18)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_CaisseServices)
        Me.rbGrpCaisseManagement.Items.Add(Me.RibbonSeparator26)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_Pointeuse)
        Me.rbGrpCaisseManagement.Items.Add(Me.cmd_MergeVendeurs)
        Me.rbGrpCaisseManagement.Name = "rbGrpCaisseManagement"
        resources.ApplyResources(Me.rbGrpCaisseManagement, "rbGrpCaisseManagement")
        '
        'cmd_CaisseAvoirs
        '
        Me.cmd_CaisseAvoirs.LargeImage = My.Resources.Resources.CaisseAvoir_32
        Me.cmd_CaisseAvoirs.Name = "cmd_CaisseAvoirs"
        resources.ApplyResources(Me.cmd_CaisseAvoirs, "cmd_CaisseAvoirs")
        '
        'cmd_CaisseAcomptes
        '
        Me.cmd_CaisseAcomptes.LargeImage = My.Resources.Resources.CaisseAcompte_32
        Me.cmd_CaisseAcomptes.Name = "cmd_CaisseAcomptes"
        resources.ApplyResources(Me.cmd_CaisseAcomptes, "cmd_CaisseAcomptes")
        '
        'cmd_CaisseVentesDiff
        '
        Me.cmd_CaisseVentesDiff.LargeImage = My.Resources.Resources.Caisse_Vente_Diff_32
        Me.cmd_CaisseVentesDiff.Name = "cmd_CaisseVentesDiff"
        resources.ApplyResources(Me.cmd_CaisseVentesDiff, "cmd_CaisseVentesDiff")
        '
        'cmd_CaisseSortie
        '
        Me.cmd_CaisseSortie.LargeImage = My.Resources.Resources.SortieCaisse_32
        Me.cmd_CaisseSortie.Name = "cmd_CaisseSortie"
        resources.ApplyResources(Me.cmd_CaisseSortie, "cmd_CaisseSortie")
        '
        'cmd_CaisseChequeDiff
        '
        Me.cmd_CaisseChequeDiff.LargeImage = My.Resources.Resources.CaisseChequeDiff_32
        Me.cmd_CaisseChequeDiff.Name = "cmd_CaisseChequeDiff"
        resources.ApplyResources(Me.cmd_CaisseChequeDiff, "cmd_CaisseChequeDiff")
        '
        'RibbonSeparator18
        '
        Me.RibbonSeparator18.Name = "RibbonSeparator18"
        '
        'cmd_CaisseServices
        '
        Me.cmd_CaisseServices.LargeImage = My.Resources.Resources.Retouche_32
        Me.cmd_CaisseServices.Name = "cmd_CaisseServices"
        Me.cmd_CaisseServices.SmallImage = CType(resources.GetObject("cmd_CaisseServices.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_CaisseServices, "cmd_CaisseServices")
        '
        'RibbonSeparator26
        '
        Me.RibbonSeparator26.Name = "RibbonSeparator26"
        '
        'cmd_Pointeuse
        '
        Me.cmd_Pointeuse.LargeImage = My.Resources.Resources.Green_32
        Me.cmd_Pointeuse.Name = "cmd_Pointeuse"
        resources.ApplyResources(Me.cmd_Pointeuse, "cmd_Pointeuse")
        '
        'cmd_MergeVendeurs
        '
        Me.cmd_MergeVendeurs.LargeImage = My.Resources.Resources.CaisseMergeVendeurs_32
        Me.cmd_MergeVendeurs.Name = "cmd_MergeVendeurs"
        resources.ApplyResources(Me.cmd_MergeVendeurs, "cmd_MergeVendeurs")
        '
        'rbTabStats
        '
        Me.rbTabStats.Groups.Add(Me.rbGrpStatAchat)
        Me.rbTabStats.Groups.Add(Me.rbGrpStatVente)
        Me.rbTabStats.Groups.Add(Me.rbGrpStatComp)
        Me.rbTabStats.Groups.Add(Me.rbGrpStatCA)
        Me.rbTabStats.Image = My.Resources.Resources.Stats_32
        Me.rbTabStats.Name = "rbTabStats"
        resources.ApplyResources(Me.rbTabStats, "rbTabStats")
        '
        'rbGrpStatAchat
        '
        Me.rbGrpStatAchat.Items.Add(Me.cmd_StatAConsultation)
        Me.rbGrpStatAchat.Items.Add(Me.cmd_StatARepartition)
        Me.rbGrpStatAchat.Items.Add(Me.cmd_StatAHitParade)
        Me.rbGrpStatAchat.Items.Add(Me.cmd_StatAHistorique)
        Me.rbGrpStatAchat.Name = "rbGrpStatAchat"
        resources.ApplyResources(Me.rbGrpStatAchat, "rbGrpStatAchat")
        '
        'cmd_StatAConsultation
        '
        Me.cmd_StatAConsultation.LargeImage = My.Resources.Resources.StatA_32
        Me.cmd_StatAConsultation.Name = "cmd_StatAConsultation"
        resources.ApplyResources(Me.cmd_StatAConsultation, "cmd_StatAConsultation")
        '
        'cmd_StatARepartition
        '
        Me.cmd_StatARepartition.LargeImage = My.Resources.Resources.StatARepart_32
        Me.cmd_StatARepartition.Name = "cmd_StatARepartition"
        resources.ApplyResources(Me.cmd_StatARepartition, "cmd_StatARepartition")
        '
        'cmd_StatAHitParade
        '
        Me.cmd_StatAHitParade.LargeImage = My.Resources.Resources.StatAHitP_32
        Me.cmd_StatAHitParade.Name = "cmd_StatAHitParade"
        resources.ApplyResources(Me.cmd_StatAHitParade, "cmd_StatAHitParade")
        '
        'cmd_StatAHistorique
        '
        Me.cmd_StatAHistorique.LargeImage = My.Resources.Resources.StatAHist_32
        Me.cmd_StatAHistorique.Name = "cmd_StatAHistorique"
        resources.ApplyResources(Me.cmd_StatAHistorique, "cmd_StatAHistorique")
        '
        'rbGrpStatVente
        '
        Me.rbGrpStatVente.Items.Add(Me.cmd_StatVConsultation)
        Me.rbGrpStatVente.Items.Add(Me.cmd_StatVRepartition)
        Me.rbGrpStatVente.Items.Add(Me.cmd_StatVHitParade)
        Me.rbGrpStatVente.Items.Add(Me.cmd_StatVHistorique)
        Me.rbGrpStatVente.Items.Add(Me.RibbonSeparator24)
        Me.rbGrpStatVente.Items.Add(Me.cmd_StatVMiscMenu)
        Me.rbGrpStatVente.Name = "rbGrpStatVente"
        resources.ApplyResources(Me.rbGrpStatVente, "rbGrpStatVente")
        '
        'cmd_StatVConsultation
        '
        Me.cmd_StatVConsultation.LargeImage = My.Resources.Resources.StatV_32
        Me.cmd_StatVConsultation.Name = "cmd_StatVConsultation"
        resources.ApplyResources(Me.cmd_StatVConsultation, "cmd_StatVConsultation")
        '
        'cmd_StatVRepartition
        '
        Me.cmd_StatVRepartition.LargeImage = My.Resources.Resources.StatVRepart_32
        Me.cmd_StatVRepartition.Name = "cmd_StatVRepartition"
        resources.ApplyResources(Me.cmd_StatVRepartition, "cmd_StatVRepartition")
        '
        'cmd_StatVHitParade
        '
        Me.cmd_StatVHitParade.LargeImage = My.Resources.Resources.StatVHitP_32
        Me.cmd_StatVHitParade.Name = "cmd_StatVHitParade"
        resources.ApplyResources(Me.cmd_StatVHitParade, "cmd_StatVHitParade")
        '
        'cmd_StatVHistorique
        '
        Me.cmd_StatVHistorique.LargeImage = My.Resources.Resources.StatVHist_32
        Me.cmd_StatVHistorique.Name = "cmd_StatVHistorique"
        resources.ApplyResources(Me.cmd_StatVHistorique, "cmd_StatVHistorique")
        '
        'RibbonSeparator24
        '
        Me.RibbonSeparator24.Name = "RibbonSeparator24"
        '
        'cmd_StatVMiscMenu
        '
        Me.cmd_StatVMiscMenu.Items.Add(Me.cmd_StatVRemises)
        Me.cmd_StatVMiscMenu.Items.Add(Me.cmd_StatVArtSpe)
        Me.cmd_StatVMiscMenu.LargeImage = My.Resources.Resources.StatV_32
        Me.cmd_StatVMiscMenu.Name = "cmd_StatVMiscMenu"
        Me.cmd_StatVMiscMenu.SmallImage = CType(resources.GetObject("cmd_StatVMiscMenu.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_StatVMiscMenu, "cmd_StatVMiscMenu")
        '
        'cmd_StatVRemises
        '
        Me.cmd_StatVRemises.Name = "cmd_StatVRemises"
        Me.cmd_StatVRemises.SmallImage = My.Resources.Resources.StatVRemises_16
        resources.ApplyResources(Me.cmd_StatVRemises, "cmd_StatVRemises")
        '
        'cmd_StatVArtSpe
        '
        Me.cmd_StatVArtSpe.Name = "cmd_StatVArtSpe"
        Me.cmd_StatVArtSpe.SmallImage = My.Resources.Resources.StatVService_16
        resources.ApplyResources(Me.cmd_StatVArtSpe, "cmd_StatVArtSpe")
        '
        'rbGrpStatComp
        '
        Me.rbGrpStatComp.Items.Add(Me.cmd_StatCompBaseA)
        Me.rbGrpStatComp.Items.Add(Me.cmd_StatCompBaseV)
        Me.rbGrpStatComp.Name = "rbGrpStatComp"
        resources.ApplyResources(Me.rbGrpStatComp, "rbGrpStatComp")
        '
        'cmd_StatCompBaseA
        '
        Me.cmd_StatCompBaseA.LargeImage = My.Resources.Resources.StatAV_32
        Me.cmd_StatCompBaseA.Name = "cmd_StatCompBaseA"
        resources.ApplyResources(Me.cmd_StatCompBaseA, "cmd_StatCompBaseA")
        '
        'cmd_StatCompBaseV
        '
        Me.cmd_StatCompBaseV.LargeImage = My.Resources.Resources.statVA_32
        Me.cmd_StatCompBaseV.Name = "cmd_StatCompBaseV"
        resources.ApplyResources(Me.cmd_StatCompBaseV, "cmd_StatCompBaseV")
        '
        'rbGrpStatCA
        '
        Me.rbGrpStatCA.Items.Add(Me.cmd_StatCASyntVente)
        Me.rbGrpStatCA.Items.Add(Me.cmd_StatCAVendeur)
        Me.rbGrpStatCA.Items.Add(Me.cmd_StatCAEvolution)
        Me.rbGrpStatCA.Items.Add(Me.RibbonSeparator8)
        Me.rbGrpStatCA.Items.Add(Me.cmd_StatPassageEvolution)
        Me.rbGrpStatCA.Items.Add(Me.cmd_StatObjMenu)
        Me.rbGrpStatCA.Name = "rbGrpStatCA"
        resources.ApplyResources(Me.rbGrpStatCA, "rbGrpStatCA")
        '
        'cmd_StatCASyntVente
        '
        Me.cmd_StatCASyntVente.Name = "cmd_StatCASyntVente"
        Me.cmd_StatCASyntVente.SmallImage = My.Resources.Resources.SynthV_16
        resources.ApplyResources(Me.cmd_StatCASyntVente, "cmd_StatCASyntVente")
        '
        'cmd_StatCAVendeur
        '
        Me.cmd_StatCAVendeur.Name = "cmd_StatCAVendeur"
        Me.cmd_StatCAVendeur.SmallImage = My.Resources.Resources.SynthV_16
        resources.ApplyResources(Me.cmd_StatCAVendeur, "cmd_StatCAVendeur")
        '
        'cmd_StatCAEvolution
        '
        Me.cmd_StatCAEvolution.Name = "cmd_StatCAEvolution"
        Me.cmd_StatCAEvolution.SmallImage = My.Resources.Resources.EvolCA_16
        resources.ApplyResources(Me.cmd_StatCAEvolution, "cmd_StatCAEvolution")
        '
        'RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"
        '
        'cmd_StatPassageEvolution
        '
        Me.cmd_StatPassageEvolution.Name = "cmd_StatPassageEvolution"
        Me.cmd_StatPassageEvolution.SmallImage = CType(resources.GetObject("cmd_StatPassageEvolution.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_StatPassageEvolution, "cmd_StatPassageEvolution")
        '
        'cmd_StatObjMenu
        '
        Me.cmd_StatObjMenu.Items.Add(Me.cmd_StatCAObj)
        Me.cmd_StatObjMenu.Items.Add(Me.cmd_StatCACompObj)
        Me.cmd_StatObjMenu.Items.Add(Me.cmd_StatCAObjRAZ)
        Me.cmd_StatObjMenu.Name = "cmd_StatObjMenu"
        Me.cmd_StatObjMenu.SmallImage = My.Resources.Resources.obj_16
        resources.ApplyResources(Me.cmd_StatObjMenu, "cmd_StatObjMenu")
        '
        'cmd_StatCAObj
        '
        Me.cmd_StatCAObj.Name = "cmd_StatCAObj"
        Me.cmd_StatCAObj.SmallImage = My.Resources.Resources.obj_16
        resources.ApplyResources(Me.cmd_StatCAObj, "cmd_StatCAObj")
        '
        'cmd_StatCACompObj
        '
        Me.cmd_StatCACompObj.Name = "cmd_StatCACompObj"
        Me.cmd_StatCACompObj.SmallImage = My.Resources.Resources.CA_Obj_16
        resources.ApplyResources(Me.cmd_StatCACompObj, "cmd_StatCACompObj")
        '
        'cmd_StatCAObjRAZ
        '
        Me.cmd_StatCAObjRAZ.Name = "cmd_StatCAObjRAZ"
        Me.cmd_StatCAObjRAZ.SmallImage = My.Resources.Resources.objRAZ_16
        resources.ApplyResources(Me.cmd_StatCAObjRAZ, "cmd_StatCAObjRAZ")
        '
        'rbTabStocks
        '
        Me.rbTabStocks.Groups.Add(Me.rbGrpStockConsult)
        Me.rbTabStocks.Groups.Add(Me.rbGrpStockComm)
        Me.rbTabStocks.Groups.Add(Me.rbGrpStockSeuil)
        Me.rbTabStocks.Groups.Add(Me.rbGrpStockInvent)
        Me.rbTabStocks.Groups.Add(Me.rbGrpStockHistorique)
        Me.rbTabStocks.Image = My.Resources.Resources.Stock_32
        Me.rbTabStocks.Name = "rbTabStocks"
        resources.ApplyResources(Me.rbTabStocks, "rbTabStocks")
        '
        'rbGrpStockConsult
        '
        Me.rbGrpStockConsult.Items.Add(Me.cmd_StockConsultDetail)
        Me.rbGrpStockConsult.Items.Add(Me.cmd_StockConsultArt)
        Me.rbGrpStockConsult.Items.Add(Me.cmd_StockConsultMod)
        Me.rbGrpStockConsult.Items.Add(Me.cmd_StockRepart)
        Me.rbGrpStockConsult.Name = "rbGrpStockConsult"
        resources.ApplyResources(Me.rbGrpStockConsult, "rbGrpStockConsult")
        '
        'cmd_StockConsultDetail
        '
        Me.cmd_StockConsultDetail.LargeImage = My.Resources.Resources.StockDetail_32
        Me.cmd_StockConsultDetail.Name = "cmd_StockConsultDetail"
        Me.cmd_StockConsultDetail.SmallImage = My.Resources.Resources.StockDetail_16
        resources.ApplyResources(Me.cmd_StockConsultDetail, "cmd_StockConsultDetail")
        '
        'cmd_StockConsultArt
        '
        Me.cmd_StockConsultArt.LargeImage = My.Resources.Resources.StockCodeBarre_32
        Me.cmd_StockConsultArt.Name = "cmd_StockConsultArt"
        resources.ApplyResources(Me.cmd_StockConsultArt, "cmd_StockConsultArt")
        '
        'cmd_StockConsultMod
        '
        Me.cmd_StockConsultMod.LargeImage = My.Resources.Resources.StockMod_32
        Me.cmd_StockConsultMod.Name = "cmd_StockConsultMod"
        resources.ApplyResources(Me.cmd_StockConsultMod, "cmd_StockConsultMod")
        '
        'cmd_StockRepart
        '
        Me.cmd_StockRepart.LargeImage = My.Resources.Resources.StockRepart_32
        Me.cmd_StockRepart.Name = "cmd_StockRepart"
        resources.ApplyResources(Me.cmd_StockRepart, "cmd_StockRepart")
        '
        'rbGrpStockComm
        '
        Me.rbGrpStockComm.Items.Add(Me.cmd_StockComConsultDetail)
        Me.rbGrpStockComm.Items.Add(Me.cmd_StockComRepart)
        Me.rbGrpStockComm.Items.Add(Me.cmd_StockComRepartMag)
        Me.rbGrpStockComm.Items.Add(Me.cmd_MenuStockComFourn)
        Me.rbGrpStockComm.Items.Add(Me.cmd_MenuStockComClient)
        Me.rbGrpStockComm.Name = "rbGrpStockComm"
        resources.ApplyResources(Me.rbGrpStockComm, "rbGrpStockComm")
        '
        'cmd_StockComConsultDetail
        '
        Me.cmd_StockComConsultDetail.LargeImage = My.Resources.Resources.StockComDetail_32
        Me.cmd_StockComConsultDetail.Name = "cmd_StockComConsultDetail"
        resources.ApplyResources(Me.cmd_StockComConsultDetail, "cmd_StockComConsultDetail")
        '
        'cmd_StockComRepart
        '
        Me.cmd_StockComRepart.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComRepart.Name = "cmd_StockComRepart"
        resources.ApplyResources(Me.cmd_StockComRepart, "cmd_StockComRepart")
        '
        'cmd_StockComRepartMag
        '
        Me.cmd_StockComRepartMag.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComRepartMag.Name = "cmd_StockComRepartMag"
        resources.ApplyResources(Me.cmd_StockComRepartMag, "cmd_StockComRepartMag")
        '
        'cmd_MenuStockComFourn
        '
        Me.cmd_MenuStockComFourn.Items.Add(Me.cmd_StockComFournConsultDetail)
        Me.cmd_MenuStockComFourn.Items.Add(Me.cmd_StockComFournRepart)
        Me.cmd_MenuStockComFourn.Items.Add(Me.cmd_StockComFournRepartMag)
        Me.cmd_MenuStockComFourn.LargeImage = My.Resources.Resources.StockComFourn_32
        Me.cmd_MenuStockComFourn.Name = "cmd_MenuStockComFourn"
        resources.ApplyResources(Me.cmd_MenuStockComFourn, "cmd_MenuStockComFourn")
        '
        'cmd_StockComFournConsultDetail
        '
        Me.cmd_StockComFournConsultDetail.LargeImage = My.Resources.Resources.StockComDetail_32
        Me.cmd_StockComFournConsultDetail.Name = "cmd_StockComFournConsultDetail"
        resources.ApplyResources(Me.cmd_StockComFournConsultDetail, "cmd_StockComFournConsultDetail")
        '
        'cmd_StockComFournRepart
        '
        Me.cmd_StockComFournRepart.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComFournRepart.Name = "cmd_StockComFournRepart"
        resources.ApplyResources(Me.cmd_StockComFournRepart, "cmd_StockComFournRepart")
        '
        'cmd_StockComFournRepartMag
        '
        Me.cmd_StockComFournRepartMag.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComFournRepartMag.Name = "cmd_StockComFournRepartMag"
        resources.ApplyResources(Me.cmd_StockComFournRepartMag, "cmd_StockComFournRepartMag")
        '
        'cmd_MenuStockComClient
        '
        Me.cmd_MenuStockComClient.Items.Add(Me.cmd_StockComClientConsultDetail)
        Me.cmd_MenuStockComClient.Items.Add(Me.cmd_StockComClientRepart)
        Me.cmd_MenuStockComClient.Items.Add(Me.cmd_StockComClientRepartMag)
        Me.cmd_MenuStockComClient.LargeImage = My.Resources.Resources.StockComClient_32
        Me.cmd_MenuStockComClient.Name = "cmd_MenuStockComClient"
        resources.ApplyResources(Me.cmd_MenuStockComClient, "cmd_MenuStockComClient")
        '
        'cmd_StockComClientConsultDetail
        '
        Me.cmd_StockComClientConsultDetail.LargeImage = My.Resources.Resources.StockComDetail_32
        Me.cmd_StockComClientConsultDetail.Name = "cmd_StockComClientConsultDetail"
        resources.ApplyResources(Me.cmd_StockComClientConsultDetail, "cmd_StockComClientConsultDetail")
        '
        'cmd_StockComClientRepart
        '
        Me.cmd_StockComClientRepart.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComClientRepart.Name = "cmd_StockComClientRepart"
        resources.ApplyResources(Me.cmd_StockComClientRepart, "cmd_StockComClientRepart")
        '
        'cmd_StockComClientRepartMag
        '
        Me.cmd_StockComClientRepartMag.LargeImage = My.Resources.Resources.StockComRepart_32
        Me.cmd_StockComClientRepartMag.Name = "cmd_StockComClientRepartMag"
        resources.ApplyResources(Me.cmd_StockComClientRepartMag, "cmd_StockComClientRepartMag")
        '
        'rbGrpStockSeuil
        '
        Me.rbGrpStockSeuil.Items.Add(Me.cmd_StockSeuilVerif)
        Me.rbGrpStockSeuil.Items.Add(Me.cmd_StockSeuilSaisie)
        Me.rbGrpStockSeuil.Items.Add(Me.RibbonSeparator22)
        Me.rbGrpStockSeuil.Items.Add(Me.cmd_StockSeuilRAZ)
        Me.rbGrpStockSeuil.Name = "rbGrpStockSeuil"
        resources.ApplyResources(Me.rbGrpStockSeuil, "rbGrpStockSeuil")
        '
        'cmd_StockSeuilVerif
        '
        Me.cmd_StockSeuilVerif.LargeImage = CType(resources.GetObject("cmd_StockSeuilVerif.LargeImage"), System.Drawing.Image)
        Me.cmd_StockSeuilVerif.Name = "cmd_StockSeuilVerif"
        resources.ApplyResources(Me.cmd_StockSeuilVerif, "cmd_StockSeuilVerif")
        '
        'cmd_StockSeuilSaisie
        '
        Me.cmd_StockSeuilSaisie.LargeImage = My.Resources.Resources.StockSeuilSaisie_32
        Me.cmd_StockSeuilSaisie.Name = "cmd_StockSeuilSaisie"
        resources.ApplyResources(Me.cmd_StockSeuilSaisie, "cmd_StockSeuilSaisie")
        '
        'RibbonSeparator22
        '
        Me.RibbonSeparator22.Name = "RibbonSeparator22"
        '
        'cmd_StockSeuilRAZ
        '
        Me.cmd_StockSeuilRAZ.LargeImage = My.Resources.Resources.StockSeuilRAZ_32
        Me.cmd_StockSeuilRAZ.Name = "cmd_StockSeuilRAZ"
        resources.ApplyResources(Me.cmd_StockSeuilRAZ, "cmd_StockSeuilRAZ")
        '
        'rbGrpStockInvent
        '
        Me.rbGrpStockInvent.Items.Add(Me.cmd_StockInventPrepare)
        Me.rbGrpStockInvent.Items.Add(Me.cmd_StockInventEdit)
        Me.rbGrpStockInvent.Items.Add(Me.RibbonSeparator13)
        Me.rbGrpStockInvent.Items.Add(Me.cmd_StockInventSaisie)
        Me.rbGrpStockInvent.Items.Add(Me.cmd_StockInventCompare)
        Me.rbGrpStockInvent.Name = "rbGrpStockInvent"
        resources.ApplyResources(Me.rbGrpStockInvent, "rbGrpStockInvent")
        '
        'cmd_StockInventPrepare
        '
        Me.cmd_StockInventPrepare.LargeImage = My.Resources.Resources.Invent_Prepare_32
        Me.cmd_StockInventPrepare.Name = "cmd_StockInventPrepare"
        resources.ApplyResources(Me.cmd_StockInventPrepare, "cmd_StockInventPrepare")
        '
        'cmd_StockInventEdit
        '
        Me.cmd_StockInventEdit.LargeImage = My.Resources.Resources.Invent_Edit_32
        Me.cmd_StockInventEdit.Name = "cmd_StockInventEdit"
        resources.ApplyResources(Me.cmd_StockInventEdit, "cmd_StockInventEdit")
        '
        'RibbonSeparator13
        '
        Me.RibbonSeparator13.Name = "RibbonSeparator13"
        '
        'cmd_StockInventSaisie
        '
        Me.cmd_StockInventSaisie.LargeImage = My.Resources.Resources.Invent_Saisie_32
        Me.cmd_StockInventSaisie.Name = "cmd_StockInventSaisie"
        resources.ApplyResources(Me.cmd_StockInventSaisie, "cmd_StockInventSaisie")
        '
        'cmd_StockInventCompare
        '
        Me.cmd_StockInventCompare.LargeImage = My.Resources.Resources.Invent_Compare_32
        Me.cmd_StockInventCompare.Name = "cmd_StockInventCompare"
        resources.ApplyResources(Me.cmd_StockInventCompare, "cmd_StockInventCompare")
        '
        'rbGrpStockHistorique
        '
        Me.rbGrpStockHistorique.Items.Add(Me.cmd_StockHistArt)
        Me.rbGrpStockHistorique.Items.Add(Me.cmd_StockHistMod)
        Me.rbGrpStockHistorique.Name = "rbGrpStockHistorique"
        resources.ApplyResources(Me.rbGrpStockHistorique, "rbGrpStockHistorique")
        '
        'cmd_StockHistArt
        '
        Me.cmd_StockHistArt.LargeImage = My.Resources.Resources.StockHistArt_32
        Me.cmd_StockHistArt.Name = "cmd_StockHistArt"
        resources.ApplyResources(Me.cmd_StockHistArt, "cmd_StockHistArt")
        '
        'cmd_StockHistMod
        '
        Me.cmd_StockHistMod.LargeImage = CType(resources.GetObject("cmd_StockHistMod.LargeImage"), System.Drawing.Image)
        Me.cmd_StockHistMod.Name = "cmd_StockHistMod"
        resources.ApplyResources(Me.cmd_StockHistMod, "cmd_StockHistMod")
        '
        'rbGrpFournCom
        '
        Me.rbGrpFournCom.Items.Add(Me.cmd_SaisieCommandeModele)
        Me.rbGrpFournCom.Items.Add(Me.cmd_SaisieCommandeCB)
        Me.rbGrpFournCom.Items.Add(Me.RibbonSeparator2)
        Me.rbGrpFournCom.Items.Add(Me.cmd_ConsBC)
        Me.rbGrpFournCom.Name = "rbGrpFournCom"
        resources.ApplyResources(Me.rbGrpFournCom, "rbGrpFournCom")
        '
        'cmd_SaisieCommandeModele
        '
        Me.cmd_SaisieCommandeModele.LargeImage = My.Resources.Resources.BC_Mod_32
        Me.cmd_SaisieCommandeModele.Name = "cmd_SaisieCommandeModele"
        resources.ApplyResources(Me.cmd_SaisieCommandeModele, "cmd_SaisieCommandeModele")
        '
        'cmd_SaisieCommandeCB
        '
        Me.cmd_SaisieCommandeCB.LargeImage = My.Resources.Resources.BC_CodeBarre_32
        Me.cmd_SaisieCommandeCB.Name = "cmd_SaisieCommandeCB"
        resources.ApplyResources(Me.cmd_SaisieCommandeCB, "cmd_SaisieCommandeCB")
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'cmd_ConsBC
        '
        Me.cmd_ConsBC.LargeImage = My.Resources.Resources.BC_Rech_32
        Me.cmd_ConsBC.Name = "cmd_ConsBC"
        resources.ApplyResources(Me.cmd_ConsBC, "cmd_ConsBC")
        '
        'rbTabFiches
        '
        Me.rbTabFiches.Groups.Add(Me.rbGrpFiches)
        Me.rbTabFiches.Image = My.Resources.Resources.fiche_32
        Me.rbTabFiches.Name = "rbTabFiches"
        resources.ApplyResources(Me.rbTabFiches, "rbTabFiches")
        '
        'rbGrpFiches
        '
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheFourn)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheClient)
        Me.rbGrpFiches.Items.Add(Me.RibbonSeparator9)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheCat)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheGammes)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheGrilles)
        Me.rbGrpFiches.Items.Add(Me.RibbonSeparator10)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheModel)
        Me.rbGrpFiches.Items.Add(Me.RibbonSeparator25)
        Me.rbGrpFiches.Items.Add(Me.cmd_FicheArtSpec)
        Me.rbGrpFiches.Name = "rbGrpFiches"
        resources.ApplyResources(Me.rbGrpFiches, "rbGrpFiches")
        '
        'cmd_FicheFourn
        '
        Me.cmd_FicheFourn.LargeImage = My.Resources.Resources.fourn_32
        Me.cmd_FicheFourn.Name = "cmd_FicheFourn"
        resources.ApplyResources(Me.cmd_FicheFourn, "cmd_FicheFourn")
        '
        'cmd_FicheClient
        '
        Me.cmd_FicheClient.LargeImage = My.Resources.Resources.Client_Base_32
        Me.cmd_FicheClient.Name = "cmd_FicheClient"
        resources.ApplyResources(Me.cmd_FicheClient, "cmd_FicheClient")
        '
        'RibbonSeparator9
        '
        Me.RibbonSeparator9.Name = "RibbonSeparator9"
        '
        'cmd_FicheCat
        '
        Me.cmd_FicheCat.LargeImage = My.Resources.Resources.categ_32
        Me.cmd_FicheCat.Name = "cmd_FicheCat"
        resources.ApplyResources(Me.cmd_FicheCat, "cmd_FicheCat")
        '
        'cmd_FicheGammes
        '
        Me.cmd_FicheGammes.LargeImage = My.Resources.Resources.color_32
        Me.cmd_FicheGammes.Name = "cmd_FicheGammes"
        resources.ApplyResources(Me.cmd_FicheGammes, "cmd_FicheGammes")
        '
        'cmd_FicheGrilles
        '
        Me.cmd_FicheGrilles.LargeImage = My.Resources.Resources.taille_32
        Me.cmd_FicheGrilles.Name = "cmd_FicheGrilles"
        resources.ApplyResources(Me.cmd_FicheGrilles, "cmd_FicheGrilles")
        '
        'RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"
        '
        'cmd_FicheModel
        '
        Me.cmd_FicheModel.LargeImage = My.Resources.Resources.model_32
        Me.cmd_FicheModel.Name = "cmd_FicheModel"
        resources.ApplyResources(Me.cmd_FicheModel, "cmd_FicheModel")
        '
        'RibbonSeparator25
        '
        Me.RibbonSeparator25.Name = "RibbonSeparator25"
        '
        'cmd_FicheArtSpec
        '
        Me.cmd_FicheArtSpec.LargeImage = My.Resources.Resources.Article_Hors_Stock_32
        Me.cmd_FicheArtSpec.Name = "cmd_FicheArtSpec"
        resources.ApplyResources(Me.cmd_FicheArtSpec, "cmd_FicheArtSpec")
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Items.Add(Me.btHelp)
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'btHelp
        '
        Me.btHelp.Name = "btHelp"
        resources.ApplyResources(Me.btHelp, "btHelp")
        Me.btHelp.SmallImage = My.Resources.Resources.help_16
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.LargeImage = My.Resources.Resources.Syvoza_32
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.SmallImage = My.Resources.Resources.Syvoza_16
        '
        'RibbonQat1
        '
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_StockConsultDetail)
        Me.RibbonQat1.HotItemLinks.Add(Me.RibbonSeparator23)
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_CaisseRech)
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_CaisseTB)
        Me.RibbonQat1.HotItemLinks.Add(Me.RibbonSeparator14)
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_ToolsMail)
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_ToolsNewMail)
        Me.RibbonQat1.HotItemLinks.Add(Me.RibbonSeparator15)
        Me.RibbonQat1.HotItemLinks.Add(Me.mnuOptTeamViewer)
        Me.RibbonQat1.HotItemLinks.Add(Me.cmd_HelpContents)
        Me.RibbonQat1.Name = "RibbonQat1"
        resources.ApplyResources(Me.RibbonQat1, "RibbonQat1")
        '
        'cmd_ConsOperations
        '
        Me.cmd_ConsOperations.LargeImage = My.Resources.Resources.Operations_32
        Me.cmd_ConsOperations.Name = "cmd_ConsOperations"
        Me.cmd_ConsOperations.SmallImage = My.Resources.Resources.Operations_16
        resources.ApplyResources(Me.cmd_ConsOperations, "cmd_ConsOperations")
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.AllowMinimize = False
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Tabs.Add(Me.rbTabFiches)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabFourn)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabInterne)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabGC)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabStocks)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabCaisses)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabStats)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabEtiq)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabFidel)
        Me.C1Ribbon1.Tabs.Add(Me.rbTabTools)
        '
        'rbTabFourn
        '
        Me.rbTabFourn.Groups.Add(Me.rbGrpFournCom)
        Me.rbTabFourn.Groups.Add(Me.rbGrpFournBL)
        Me.rbTabFourn.Groups.Add(Me.rbGrpFournFact)
        Me.rbTabFourn.Groups.Add(Me.rbGrpFournDivers)
        Me.rbTabFourn.Image = My.Resources.Resources.BL_Base_32
        Me.rbTabFourn.Name = "rbTabFourn"
        resources.ApplyResources(Me.rbTabFourn, "rbTabFourn")
        '
        'rbGrpFournBL
        '
        Me.rbGrpFournBL.Items.Add(Me.cmd_SaisieLivrManuel)
        Me.rbGrpFournBL.Items.Add(Me.cmd_SaisieLivrCB)
        Me.rbGrpFournBL.Items.Add(Me.cmd_SaisieLivrBC)
        Me.rbGrpFournBL.Items.Add(Me.RibbonSeparator3)
        Me.rbGrpFournBL.Items.Add(Me.cmd_SaisieRetourManuel)
        Me.rbGrpFournBL.Items.Add(Me.cmd_SaisieRetourCB)
        Me.rbGrpFournBL.Items.Add(Me.RibbonSeparator4)
        Me.rbGrpFournBL.Items.Add(Me.cmd_ConsBL)
        Me.rbGrpFournBL.Name = "rbGrpFournBL"
        resources.ApplyResources(Me.rbGrpFournBL, "rbGrpFournBL")
        '
        'cmd_SaisieLivrManuel
        '
        Me.cmd_SaisieLivrManuel.LargeImage = My.Resources.Resources.BL_Mod_32
        Me.cmd_SaisieLivrManuel.Name = "cmd_SaisieLivrManuel"
        resources.ApplyResources(Me.cmd_SaisieLivrManuel, "cmd_SaisieLivrManuel")
        '
        'cmd_SaisieLivrCB
        '
        Me.cmd_SaisieLivrCB.LargeImage = My.Resources.Resources.BL_CodeBarre_32
        Me.cmd_SaisieLivrCB.Name = "cmd_SaisieLivrCB"
        resources.ApplyResources(Me.cmd_SaisieLivrCB, "cmd_SaisieLivrCB")
        '
        'cmd_SaisieLivrBC
        '
        Me.cmd_SaisieLivrBC.LargeImage = My.Resources.Resources.BL_BC_32
        Me.cmd_SaisieLivrBC.Name = "cmd_SaisieLivrBC"
        resources.ApplyResources(Me.cmd_SaisieLivrBC, "cmd_SaisieLivrBC")
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'cmd_SaisieRetourManuel
        '
        Me.cmd_SaisieRetourManuel.LargeImage = My.Resources.Resources.BR_Mod_32
        Me.cmd_SaisieRetourManuel.Name = "cmd_SaisieRetourManuel"
        resources.ApplyResources(Me.cmd_SaisieRetourManuel, "cmd_SaisieRetourManuel")
        '
        'cmd_SaisieRetourCB
        '
        Me.cmd_SaisieRetourCB.LargeImage = My.Resources.Resources.BR_CodeBarre_32
        Me.cmd_SaisieRetourCB.Name = "cmd_SaisieRetourCB"
        resources.ApplyResources(Me.cmd_SaisieRetourCB, "cmd_SaisieRetourCB")
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'cmd_ConsBL
        '
        Me.cmd_ConsBL.LargeImage = My.Resources.Resources.BL_Rech_32
        Me.cmd_ConsBL.Name = "cmd_ConsBL"
        resources.ApplyResources(Me.cmd_ConsBL, "cmd_ConsBL")
        '
        'rbGrpFournFact
        '
        Me.rbGrpFournFact.Items.Add(Me.cmd_SaisieFactSBL)
        Me.rbGrpFournFact.Items.Add(Me.cmd_SaisieFactBL)
        Me.rbGrpFournFact.Items.Add(Me.RibbonSeparator5)
        Me.rbGrpFournFact.Items.Add(Me.cmd_SaisieAvoir)
        Me.rbGrpFournFact.Items.Add(Me.RibbonSeparator6)
        Me.rbGrpFournFact.Items.Add(Me.cmd_ConsFact)
        Me.rbGrpFournFact.Items.Add(Me.RibbonSeparator11)
        Me.rbGrpFournFact.Items.Add(Me.cmd_ConsEcheancier)
        Me.rbGrpFournFact.Name = "rbGrpFournFact"
        resources.ApplyResources(Me.rbGrpFournFact, "rbGrpFournFact")
        '
        'cmd_SaisieFactSBL
        '
        Me.cmd_SaisieFactSBL.LargeImage = My.Resources.Resources.Fact_Mod_32
        Me.cmd_SaisieFactSBL.Name = "cmd_SaisieFactSBL"
        resources.ApplyResources(Me.cmd_SaisieFactSBL, "cmd_SaisieFactSBL")
        '
        'cmd_SaisieFactBL
        '
        Me.cmd_SaisieFactBL.LargeImage = My.Resources.Resources.Fact_BL_32
        Me.cmd_SaisieFactBL.Name = "cmd_SaisieFactBL"
        resources.ApplyResources(Me.cmd_SaisieFactBL, "cmd_SaisieFactBL")
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'cmd_SaisieAvoir
        '
        Me.cmd_SaisieAvoir.LargeImage = My.Resources.Resources.Avoir_Mod_32
        Me.cmd_SaisieAvoir.Name = "cmd_SaisieAvoir"
        resources.ApplyResources(Me.cmd_SaisieAvoir, "cmd_SaisieAvoir")
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'cmd_ConsFact
        '
        Me.cmd_ConsFact.LargeImage = My.Resources.Resources.Fact_Rech_32
        Me.cmd_ConsFact.Name = "cmd_ConsFact"
        resources.ApplyResources(Me.cmd_ConsFact, "cmd_ConsFact")
        '
        'RibbonSeparator11
        '
        Me.RibbonSeparator11.Name = "RibbonSeparator11"
        '
        'cmd_ConsEcheancier
        '
        Me.cmd_ConsEcheancier.LargeImage = My.Resources.Resources.Ech_32
        Me.cmd_ConsEcheancier.Name = "cmd_ConsEcheancier"
        Me.cmd_ConsEcheancier.SmallImage = My.Resources.Resources.Ech_16
        resources.ApplyResources(Me.cmd_ConsEcheancier, "cmd_ConsEcheancier")
        '
        'rbGrpFournDivers
        '
        Me.rbGrpFournDivers.Items.Add(Me.mnu_SaisieBonAtyp)
        Me.rbGrpFournDivers.Items.Add(Me.cmd_ConsOperations)
        Me.rbGrpFournDivers.Name = "rbGrpFournDivers"
        resources.ApplyResources(Me.rbGrpFournDivers, "rbGrpFournDivers")
        '
        'mnu_SaisieBonAtyp
        '
        Me.mnu_SaisieBonAtyp.Items.Add(Me.cmd_SaisieAtypLivr)
        Me.mnu_SaisieBonAtyp.Items.Add(Me.cmd_SaisieAtypRetour)
        Me.mnu_SaisieBonAtyp.Items.Add(Me.cmd_SaisieAtypFact)
        Me.mnu_SaisieBonAtyp.Items.Add(Me.cmd_SaisieAtypAvoir)
        Me.mnu_SaisieBonAtyp.LargeImage = My.Resources.Resources.BaseBon_Atyp_32
        Me.mnu_SaisieBonAtyp.Name = "mnu_SaisieBonAtyp"
        Me.mnu_SaisieBonAtyp.SmallImage = My.Resources.Resources.BaseBon_Atyp_16
        resources.ApplyResources(Me.mnu_SaisieBonAtyp, "mnu_SaisieBonAtyp")
        '
        'cmd_SaisieAtypLivr
        '
        Me.cmd_SaisieAtypLivr.Name = "cmd_SaisieAtypLivr"
        Me.cmd_SaisieAtypLivr.SmallImage = My.Resources.Resources.BL_Atyp_16
        resources.ApplyResources(Me.cmd_SaisieAtypLivr, "cmd_SaisieAtypLivr")
        '
        'cmd_SaisieAtypRetour
        '
        Me.cmd_SaisieAtypRetour.Name = "cmd_SaisieAtypRetour"
        Me.cmd_SaisieAtypRetour.SmallImage = My.Resources.Resources.BR_Atyp_16
        resources.ApplyResources(Me.cmd_SaisieAtypRetour, "cmd_SaisieAtypRetour")
        '
        'cmd_SaisieAtypFact
        '
        Me.cmd_SaisieAtypFact.Name = "cmd_SaisieAtypFact"
        Me.cmd_SaisieAtypFact.SmallImage = My.Resources.Resources.Fact_Atyp_16
        resources.ApplyResources(Me.cmd_SaisieAtypFact, "cmd_SaisieAtypFact")
        '
        'cmd_SaisieAtypAvoir
        '
        Me.cmd_SaisieAtypAvoir.Name = "cmd_SaisieAtypAvoir"
        Me.cmd_SaisieAtypAvoir.SmallImage = My.Resources.Resources.Avoir_Atyp_16
        resources.ApplyResources(Me.cmd_SaisieAtypAvoir, "cmd_SaisieAtypAvoir")
        '
        'rbTabInterne
        '
        Me.rbTabInterne.Groups.Add(Me.rbGrpInterneCommande)
        Me.rbTabInterne.Groups.Add(Me.rbGrpInterneRetro)
        Me.rbTabInterne.Groups.Add(Me.rbGrpInterneCreaStock)
        Me.rbTabInterne.Groups.Add(Me.rbGrpInterneSortieStock)
        Me.rbTabInterne.Groups.Add(Me.rbGrpInterneFacture)
        Me.rbTabInterne.Image = My.Resources.Resources.BI_Base_32
        Me.rbTabInterne.Name = "rbTabInterne"
        resources.ApplyResources(Me.rbTabInterne, "rbTabInterne")
        '
        'rbGrpInterneCommande
        '
        Me.rbGrpInterneCommande.Items.Add(Me.cmd_SaisieCommandeRetroManuel)
        Me.rbGrpInterneCommande.Items.Add(Me.cmd_SaisieCommandeRetroCB)
        Me.rbGrpInterneCommande.Items.Add(Me.RibbonSeparator19)
        Me.rbGrpInterneCommande.Items.Add(Me.cmd_ConsBCInterne)
        Me.rbGrpInterneCommande.Items.Add(Me.cmd_ConsBCInterneGroupe)
        Me.rbGrpInterneCommande.Name = "rbGrpInterneCommande"
        resources.ApplyResources(Me.rbGrpInterneCommande, "rbGrpInterneCommande")
        '
        'cmd_SaisieCommandeRetroManuel
        '
        Me.cmd_SaisieCommandeRetroManuel.LargeImage = My.Resources.Resources.BCI_Mod_32
        Me.cmd_SaisieCommandeRetroManuel.Name = "cmd_SaisieCommandeRetroManuel"
        resources.ApplyResources(Me.cmd_SaisieCommandeRetroManuel, "cmd_SaisieCommandeRetroManuel")
        '
        'cmd_SaisieCommandeRetroCB
        '
        Me.cmd_SaisieCommandeRetroCB.LargeImage = My.Resources.Resources.BCI_CodeBarre_32
        Me.cmd_SaisieCommandeRetroCB.Name = "cmd_SaisieCommandeRetroCB"
        resources.ApplyResources(Me.cmd_SaisieCommandeRetroCB, "cmd_SaisieCommandeRetroCB")
        '
        'RibbonSeparator19
        '
        Me.RibbonSeparator19.Name = "RibbonSeparator19"
        '
        'cmd_ConsBCInterne
        '
        Me.cmd_ConsBCInterne.LargeImage = My.Resources.Resources.BCI_Rech_32
        Me.cmd_ConsBCInterne.Name = "cmd_ConsBCInterne"
        resources.ApplyResources(Me.cmd_ConsBCInterne, "cmd_ConsBCInterne")
        '
        'cmd_ConsBCInterneGroupe
        '
        Me.cmd_ConsBCInterneGroupe.LargeImage = CType(resources.GetObject("cmd_ConsBCInterneGroupe.LargeImage"), System.Drawing.Image)
        Me.cmd_ConsBCInterneGroupe.Name = "cmd_ConsBCInterneGroupe"
        resources.ApplyResources(Me.cmd_ConsBCInterneGroupe, "cmd_ConsBCInterneGroupe")
        '
        'rbGrpInterneRetro
        '
        Me.rbGrpInterneRetro.Items.Add(Me.cmd_SaisieRetroManuel)
        Me.rbGrpInterneRetro.Items.Add(Me.cmd_SaisieRetroCB)
        Me.rbGrpInterneRetro.Items.Add(Me.cmd_SaisieRetroBCI)
        Me.rbGrpInterneRetro.Items.Add(Me.RibbonSeparator1)
        Me.rbGrpInterneRetro.Items.Add(Me.cmd_ConsBLInterne)
        Me.rbGrpInterneRetro.Items.Add(Me.cmd_SaisieLivrRetro)
        Me.rbGrpInterneRetro.Name = "rbGrpInterneRetro"
        resources.ApplyResources(Me.rbGrpInterneRetro, "rbGrpInterneRetro")
        '
        'cmd_SaisieRetroManuel
        '
        Me.cmd_SaisieRetroManuel.LargeImage = My.Resources.Resources.BI_Mod_32
        Me.cmd_SaisieRetroManuel.Name = "cmd_SaisieRetroManuel"
        resources.ApplyResources(Me.cmd_SaisieRetroManuel, "cmd_SaisieRetroManuel")
        '
        'cmd_SaisieRetroCB
        '
        Me.cmd_SaisieRetroCB.LargeImage = My.Resources.Resources.BI_CodeBarre_32
        Me.cmd_SaisieRetroCB.Name = "cmd_SaisieRetroCB"
        resources.ApplyResources(Me.cmd_SaisieRetroCB, "cmd_SaisieRetroCB")
        '
        'cmd_SaisieRetroBCI
        '
        Me.cmd_SaisieRetroBCI.LargeImage = CType(resources.GetObject("cmd_SaisieRetroBCI.LargeImage"), System.Drawing.Image)
        Me.cmd_SaisieRetroBCI.Name = "cmd_SaisieRetroBCI"
        resources.ApplyResources(Me.cmd_SaisieRetroBCI, "cmd_SaisieRetroBCI")
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'cmd_ConsBLInterne
        '
        Me.cmd_ConsBLInterne.LargeImage = My.Resources.Resources.BI_Rech_32
        Me.cmd_ConsBLInterne.Name = "cmd_ConsBLInterne"
        resources.ApplyResources(Me.cmd_ConsBLInterne, "cmd_ConsBLInterne")
        '
        'cmd_SaisieLivrRetro
        '
        Me.cmd_SaisieLivrRetro.LargeImage = My.Resources.Resources.BI_Pointe_32
        Me.cmd_SaisieLivrRetro.Name = "cmd_SaisieLivrRetro"
        resources.ApplyResources(Me.cmd_SaisieLivrRetro, "cmd_SaisieLivrRetro")
        '
        'rbGrpInterneCreaStock
        '
        Me.rbGrpInterneCreaStock.Items.Add(Me.cmd_SaisieCreaStockManuel)
        Me.rbGrpInterneCreaStock.Items.Add(Me.cmd_SaisieCreaStockCB)
        Me.rbGrpInterneCreaStock.Name = "rbGrpInterneCreaStock"
        resources.ApplyResources(Me.rbGrpInterneCreaStock, "rbGrpInterneCreaStock")
        '
        'cmd_SaisieCreaStockManuel
        '
        Me.cmd_SaisieCreaStockManuel.LargeImage = My.Resources.Resources.BI_CreaStock_32
        Me.cmd_SaisieCreaStockManuel.Name = "cmd_SaisieCreaStockManuel"
        resources.ApplyResources(Me.cmd_SaisieCreaStockManuel, "cmd_SaisieCreaStockManuel")
        '
        'cmd_SaisieCreaStockCB
        '
        Me.cmd_SaisieCreaStockCB.LargeImage = My.Resources.Resources.BI_CreaStockCB_32
        Me.cmd_SaisieCreaStockCB.Name = "cmd_SaisieCreaStockCB"
        resources.ApplyResources(Me.cmd_SaisieCreaStockCB, "cmd_SaisieCreaStockCB")
        '
        'rbGrpInterneSortieStock
        '
        Me.rbGrpInterneSortieStock.Items.Add(Me.cmd_SaisieSortieStockManuel)
        Me.rbGrpInterneSortieStock.Items.Add(Me.cmd_SaisieSortieStockCB)
        Me.rbGrpInterneSortieStock.Name = "rbGrpInterneSortieStock"
        resources.ApplyResources(Me.rbGrpInterneSortieStock, "rbGrpInterneSortieStock")
        '
        'cmd_SaisieSortieStockManuel
        '
        Me.cmd_SaisieSortieStockManuel.LargeImage = My.Resources.Resources.BI_SortieStock_32
        Me.cmd_SaisieSortieStockManuel.Name = "cmd_SaisieSortieStockManuel"
        resources.ApplyResources(Me.cmd_SaisieSortieStockManuel, "cmd_SaisieSortieStockManuel")
        '
        'cmd_SaisieSortieStockCB
        '
        Me.cmd_SaisieSortieStockCB.LargeImage = My.Resources.Resources.BI_SortieStockCB_32
        Me.cmd_SaisieSortieStockCB.Name = "cmd_SaisieSortieStockCB"
        resources.ApplyResources(Me.cmd_SaisieSortieStockCB, "cmd_SaisieSortieStockCB")
        '
        'rbGrpInterneFacture
        '
        Me.rbGrpInterneFacture.Items.Add(Me.mnu_SaisieFactureInterne)
        Me.rbGrpInterneFacture.Items.Add(Me.mnu_SaisieAvoirInterne)
        Me.rbGrpInterneFacture.Items.Add(Me.RibbonSeparator7)
        Me.rbGrpInterneFacture.Items.Add(Me.cmd_ConsFactInterne)
        Me.rbGrpInterneFacture.Name = "rbGrpInterneFacture"
        resources.ApplyResources(Me.rbGrpInterneFacture, "rbGrpInterneFacture")
        '
        'mnu_SaisieFactureInterne
        '
        Me.mnu_SaisieFactureInterne.Items.Add(Me.cmd_SaisieFactureInterne_BLI)
        Me.mnu_SaisieFactureInterne.Items.Add(Me.cmd_SaisieFactureInterne_Auto)
        Me.mnu_SaisieFactureInterne.LargeImage = My.Resources.Resources.Fact_Int_32
        Me.mnu_SaisieFactureInterne.Name = "mnu_SaisieFactureInterne"
        Me.mnu_SaisieFactureInterne.SmallImage = My.Resources.Resources.Fact_Int_16
        resources.ApplyResources(Me.mnu_SaisieFactureInterne, "mnu_SaisieFactureInterne")
        '
        'cmd_SaisieFactureInterne_BLI
        '
        Me.cmd_SaisieFactureInterne_BLI.LargeImage = My.Resources.Resources.Fact_Int_32
        Me.cmd_SaisieFactureInterne_BLI.Name = "cmd_SaisieFactureInterne_BLI"
        Me.cmd_SaisieFactureInterne_BLI.SmallImage = My.Resources.Resources.Fact_Int_16
        resources.ApplyResources(Me.cmd_SaisieFactureInterne_BLI, "cmd_SaisieFactureInterne_BLI")
        '
        'cmd_SaisieFactureInterne_Auto
        '
        Me.cmd_SaisieFactureInterne_Auto.LargeImage = My.Resources.Resources.Fact_Int_32
        Me.cmd_SaisieFactureInterne_Auto.Name = "cmd_SaisieFactureInterne_Auto"
        Me.cmd_SaisieFactureInterne_Auto.SmallImage = My.Resources.Resources.Fact_Int_16
        resources.ApplyResources(Me.cmd_SaisieFactureInterne_Auto, "cmd_SaisieFactureInterne_Auto")
        '
        'mnu_SaisieAvoirInterne
        '
        Me.mnu_SaisieAvoirInterne.Items.Add(Me.cmd_SaisieAvoirInterne_BLI)
        Me.mnu_SaisieAvoirInterne.Items.Add(Me.cmd_SaisieAvoirInterne_Auto)
        Me.mnu_SaisieAvoirInterne.LargeImage = My.Resources.Resources.Avoir_Int_32
        Me.mnu_SaisieAvoirInterne.Name = "mnu_SaisieAvoirInterne"
        Me.mnu_SaisieAvoirInterne.SmallImage = My.Resources.Resources.Avoir_Int_16
        resources.ApplyResources(Me.mnu_SaisieAvoirInterne, "mnu_SaisieAvoirInterne")
        '
        'cmd_SaisieAvoirInterne_BLI
        '
        Me.cmd_SaisieAvoirInterne_BLI.LargeImage = My.Resources.Resources.Avoir_Int_32
        Me.cmd_SaisieAvoirInterne_BLI.Name = "cmd_SaisieAvoirInterne_BLI"
        Me.cmd_SaisieAvoirInterne_BLI.SmallImage = My.Resources.Resources.Avoir_Int_16
        resources.ApplyResources(Me.cmd_SaisieAvoirInterne_BLI, "cmd_SaisieAvoirInterne_BLI")
        '
        'cmd_SaisieAvoirInterne_Auto
        '
        Me.cmd_SaisieAvoirInterne_Auto.LargeImage = My.Resources.Resources.Avoir_Int_32
        Me.cmd_SaisieAvoirInterne_Auto.Name = "cmd_SaisieAvoirInterne_Auto"
        Me.cmd_SaisieAvoirInterne_Auto.SmallImage = My.Resources.Resources.Avoir_Int_16
        resources.ApplyResources(Me.cmd_SaisieAvoirInterne_Auto, "cmd_SaisieAvoirInterne_Auto")
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'cmd_ConsFactInterne
        '
        Me.cmd_ConsFactInterne.LargeImage = My.Resources.Resources.FactAvoirIntRech_32
        Me.cmd_ConsFactInterne.Name = "cmd_ConsFactInterne"
        resources.ApplyResources(Me.cmd_ConsFactInterne, "cmd_ConsFactInterne")
        '
        'rbTabGC
        '
        Me.rbTabGC.Groups.Add(Me.rbGrpClientCom)
        Me.rbTabGC.Groups.Add(Me.rbGrpClientBL)
        Me.rbTabGC.Groups.Add(Me.rbGrpClientRet)
        Me.rbTabGC.Groups.Add(Me.rbGrpClientFact)
        Me.rbTabGC.Image = My.Resources.Resources.Client_Base_32
        Me.rbTabGC.Name = "rbTabGC"
        resources.ApplyResources(Me.rbTabGC, "rbTabGC")
        '
        'rbGrpClientCom
        '
        Me.rbGrpClientCom.Items.Add(Me.cmd_ClientCommandeMod)
        Me.rbGrpClientCom.Items.Add(Me.cmd_ClientCommandeCB)
        Me.rbGrpClientCom.Items.Add(Me.RibbonSeparator21)
        Me.rbGrpClientCom.Items.Add(Me.cmd_ClientComConsult)
        Me.rbGrpClientCom.Name = "rbGrpClientCom"
        resources.ApplyResources(Me.rbGrpClientCom, "rbGrpClientCom")
        '
        'cmd_ClientCommandeMod
        '
        Me.cmd_ClientCommandeMod.LargeImage = My.Resources.Resources.BC_Mod_32
        Me.cmd_ClientCommandeMod.Name = "cmd_ClientCommandeMod"
        resources.ApplyResources(Me.cmd_ClientCommandeMod, "cmd_ClientCommandeMod")
        '
        'cmd_ClientCommandeCB
        '
        Me.cmd_ClientCommandeCB.LargeImage = My.Resources.Resources.BC_CodeBarre_32
        Me.cmd_ClientCommandeCB.Name = "cmd_ClientCommandeCB"
        resources.ApplyResources(Me.cmd_ClientCommandeCB, "cmd_ClientCommandeCB")
        '
        'RibbonSeparator21
        '
        Me.RibbonSeparator21.Name = "RibbonSeparator21"
        '
        'cmd_ClientComConsult
        '
        Me.cmd_ClientComConsult.LargeImage = My.Resources.Resources.BC_Rech_32
        Me.cmd_ClientComConsult.Name = "cmd_ClientComConsult"
        resources.ApplyResources(Me.cmd_ClientComConsult, "cmd_ClientComConsult")
        '
        'rbGrpClientBL
        '
        Me.rbGrpClientBL.Items.Add(Me.cmd_ClientLivrModele)
        Me.rbGrpClientBL.Items.Add(Me.cmd_ClientLivrCB)
        Me.rbGrpClientBL.Items.Add(Me.cmd_ClientLivrCom)
        Me.rbGrpClientBL.Items.Add(Me.RibbonSeparator31)
        Me.rbGrpClientBL.Items.Add(Me.cmd_ClientLivrConsult)
        Me.rbGrpClientBL.Name = "rbGrpClientBL"
        resources.ApplyResources(Me.rbGrpClientBL, "rbGrpClientBL")
        '
        'cmd_ClientLivrModele
        '
        Me.cmd_ClientLivrModele.LargeImage = My.Resources.Resources.BL_Mod_32
        Me.cmd_ClientLivrModele.Name = "cmd_ClientLivrModele"
        resources.ApplyResources(Me.cmd_ClientLivrModele, "cmd_ClientLivrModele")
        '
        'cmd_ClientLivrCB
        '
        Me.cmd_ClientLivrCB.LargeImage = My.Resources.Resources.BL_CodeBarre_32
        Me.cmd_ClientLivrCB.Name = "cmd_ClientLivrCB"
        resources.ApplyResources(Me.cmd_ClientLivrCB, "cmd_ClientLivrCB")
        '
        'cmd_ClientLivrCom
        '
        Me.cmd_ClientLivrCom.LargeImage = My.Resources.Resources.BL_BC_32
        Me.cmd_ClientLivrCom.Name = "cmd_ClientLivrCom"
        resources.ApplyResources(Me.cmd_ClientLivrCom, "cmd_ClientLivrCom")
        '
        'RibbonSeparator31
        '
        Me.RibbonSeparator31.Name = "RibbonSeparator31"
        '
        'cmd_ClientLivrConsult
        '
        Me.cmd_ClientLivrConsult.LargeImage = My.Resources.Resources.BL_Rech_32
        Me.cmd_ClientLivrConsult.Name = "cmd_ClientLivrConsult"
        resources.ApplyResources(Me.cmd_ClientLivrConsult, "cmd_ClientLivrConsult")
        '
        'rbGrpClientRet
        '
        Me.rbGrpClientRet.Items.Add(Me.cmd_ClientRetModele)
        Me.rbGrpClientRet.Items.Add(Me.cmd_ClientRetCB)
        Me.rbGrpClientRet.Items.Add(Me.RibbonSeparator41)
        Me.rbGrpClientRet.Items.Add(Me.cmd_ClientRetConsult)
        Me.rbGrpClientRet.Name = "rbGrpClientRet"
        resources.ApplyResources(Me.rbGrpClientRet, "rbGrpClientRet")
        '
        'cmd_ClientRetModele
        '
        Me.cmd_ClientRetModele.LargeImage = My.Resources.Resources.BR_Mod_32
        Me.cmd_ClientRetModele.Name = "cmd_ClientRetModele"
        resources.ApplyResources(Me.cmd_ClientRetModele, "cmd_ClientRetModele")
        '
        'cmd_ClientRetCB
        '
        Me.cmd_ClientRetCB.LargeImage = My.Resources.Resources.BR_CodeBarre_32
        Me.cmd_ClientRetCB.Name = "cmd_ClientRetCB"
        resources.ApplyResources(Me.cmd_ClientRetCB, "cmd_ClientRetCB")
        '
        'RibbonSeparator41
        '
        Me.RibbonSeparator41.Name = "RibbonSeparator41"
        '
        'cmd_ClientRetConsult
        '
        Me.cmd_ClientRetConsult.LargeImage = My.Resources.Resources.BR_Rech_32
        Me.cmd_ClientRetConsult.Name = "cmd_ClientRetConsult"
        resources.ApplyResources(Me.cmd_ClientRetConsult, "cmd_ClientRetConsult")
        '
        'rbGrpClientFact
        '
        Me.rbGrpClientFact.Items.Add(Me.cmd_ClientSaisieFacture)
        Me.rbGrpClientFact.Items.Add(Me.cmd_ClientSaisieAvoir)
        Me.rbGrpClientFact.Items.Add(Me.RibbonSeparator51)
        Me.rbGrpClientFact.Items.Add(Me.cmd_ClientFactAvoirConsult)
        Me.rbGrpClientFact.Name = "rbGrpClientFact"
        resources.ApplyResources(Me.rbGrpClientFact, "rbGrpClientFact")
        '
        'cmd_ClientSaisieFacture
        '
        Me.cmd_ClientSaisieFacture.Items.Add(Me.cmd_ClientFactLivr)
        Me.cmd_ClientSaisieFacture.Items.Add(Me.cmd_ClientFactLibre)
        Me.cmd_ClientSaisieFacture.LargeImage = My.Resources.Resources.Fact_Base_32
        Me.cmd_ClientSaisieFacture.Name = "cmd_ClientSaisieFacture"
        resources.ApplyResources(Me.cmd_ClientSaisieFacture, "cmd_ClientSaisieFacture")
        '
        'cmd_ClientFactLivr
        '
        Me.cmd_ClientFactLivr.LargeImage = My.Resources.Resources.Fact_BL_32
        Me.cmd_ClientFactLivr.Name = "cmd_ClientFactLivr"
        resources.ApplyResources(Me.cmd_ClientFactLivr, "cmd_ClientFactLivr")
        '
        'cmd_ClientFactLibre
        '
        Me.cmd_ClientFactLibre.LargeImage = My.Resources.Resources.Fact_Base_32
        Me.cmd_ClientFactLibre.Name = "cmd_ClientFactLibre"
        resources.ApplyResources(Me.cmd_ClientFactLibre, "cmd_ClientFactLibre")
        '
        'cmd_ClientSaisieAvoir
        '
        Me.cmd_ClientSaisieAvoir.Items.Add(Me.cmd_ClientAvoirRetour)
        Me.cmd_ClientSaisieAvoir.Items.Add(Me.cmd_ClientAvoirLibre)
        Me.cmd_ClientSaisieAvoir.LargeImage = My.Resources.Resources.Avoir_Base_32
        Me.cmd_ClientSaisieAvoir.Name = "cmd_ClientSaisieAvoir"
        resources.ApplyResources(Me.cmd_ClientSaisieAvoir, "cmd_ClientSaisieAvoir")
        '
        'cmd_ClientAvoirRetour
        '
        Me.cmd_ClientAvoirRetour.LargeImage = My.Resources.Resources.Avoir_BR_32
        Me.cmd_ClientAvoirRetour.Name = "cmd_ClientAvoirRetour"
        Me.cmd_ClientAvoirRetour.SupportedGroupSizing = C1.Win.C1Ribbon.SupportedGroupSizing.LargeImageOnly
        resources.ApplyResources(Me.cmd_ClientAvoirRetour, "cmd_ClientAvoirRetour")
        Me.cmd_ClientAvoirRetour.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_ClientAvoirLibre
        '
        Me.cmd_ClientAvoirLibre.LargeImage = My.Resources.Resources.Avoir_Base_32
        Me.cmd_ClientAvoirLibre.Name = "cmd_ClientAvoirLibre"
        Me.cmd_ClientAvoirLibre.SupportedGroupSizing = C1.Win.C1Ribbon.SupportedGroupSizing.LargeImageOnly
        resources.ApplyResources(Me.cmd_ClientAvoirLibre, "cmd_ClientAvoirLibre")
        Me.cmd_ClientAvoirLibre.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonSeparator51
        '
        Me.RibbonSeparator51.Name = "RibbonSeparator51"
        '
        'cmd_ClientFactAvoirConsult
        '
        Me.cmd_ClientFactAvoirConsult.LargeImage = My.Resources.Resources.Fact_Rech_32
        Me.cmd_ClientFactAvoirConsult.Name = "cmd_ClientFactAvoirConsult"
        resources.ApplyResources(Me.cmd_ClientFactAvoirConsult, "cmd_ClientFactAvoirConsult")
        '
        'rbTabEtiq
        '
        Me.rbTabEtiq.Groups.Add(Me.rbGrpEtiq)
        Me.rbTabEtiq.Image = My.Resources.Resources.Etiq_32
        Me.rbTabEtiq.Name = "rbTabEtiq"
        resources.ApplyResources(Me.rbTabEtiq, "rbTabEtiq")
        '
        'rbGrpEtiq
        '
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqOptions)
        Me.rbGrpEtiq.Items.Add(Me.RibbonSeparator20)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqPrint)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqPreview)
        Me.rbGrpEtiq.Items.Add(Me.RibbonSeparator1211)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqEditList)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqClear)
        Me.rbGrpEtiq.Items.Add(Me.RibbonSeparator1311)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqChoose)
        Me.rbGrpEtiq.Items.Add(Me.RibbonSeparator1111)
        Me.rbGrpEtiq.Items.Add(Me.cmd_EtiqEdit)
        Me.rbGrpEtiq.Name = "rbGrpEtiq"
        resources.ApplyResources(Me.rbGrpEtiq, "rbGrpEtiq")
        '
        'cmd_EtiqOptions
        '
        Me.cmd_EtiqOptions.LargeImage = My.Resources.Resources.EtiqOpt_32
        Me.cmd_EtiqOptions.Name = "cmd_EtiqOptions"
        resources.ApplyResources(Me.cmd_EtiqOptions, "cmd_EtiqOptions")
        '
        'RibbonSeparator20
        '
        Me.RibbonSeparator20.Name = "RibbonSeparator20"
        '
        'cmd_EtiqPrint
        '
        Me.cmd_EtiqPrint.LargeImage = My.Resources.Resources.EtiqPrint_32
        Me.cmd_EtiqPrint.Name = "cmd_EtiqPrint"
        resources.ApplyResources(Me.cmd_EtiqPrint, "cmd_EtiqPrint")
        '
        'cmd_EtiqPreview
        '
        Me.cmd_EtiqPreview.LargeImage = My.Resources.Resources.EtiqPrintPrev_32
        Me.cmd_EtiqPreview.Name = "cmd_EtiqPreview"
        resources.ApplyResources(Me.cmd_EtiqPreview, "cmd_EtiqPreview")
        '
        'RibbonSeparator1211
        '
        Me.RibbonSeparator1211.Name = "RibbonSeparator1211"
        '
        'cmd_EtiqEditList
        '
        Me.cmd_EtiqEditList.LargeImage = My.Resources.Resources.EtiqList_32
        Me.cmd_EtiqEditList.Name = "cmd_EtiqEditList"
        resources.ApplyResources(Me.cmd_EtiqEditList, "cmd_EtiqEditList")
        '
        'cmd_EtiqClear
        '
        Me.cmd_EtiqClear.LargeImage = My.Resources.Resources.EtiqListDelete_32
        Me.cmd_EtiqClear.Name = "cmd_EtiqClear"
        resources.ApplyResources(Me.cmd_EtiqClear, "cmd_EtiqClear")
        '
        'RibbonSeparator1311
        '
        Me.RibbonSeparator1311.Name = "RibbonSeparator1311"
        '
        'cmd_EtiqChoose
        '
        Me.cmd_EtiqChoose.LargeImage = My.Resources.Resources.EtiqDef_32
        Me.cmd_EtiqChoose.Name = "cmd_EtiqChoose"
        resources.ApplyResources(Me.cmd_EtiqChoose, "cmd_EtiqChoose")
        '
        'RibbonSeparator1111
        '
        Me.RibbonSeparator1111.Name = "RibbonSeparator1111"
        '
        'cmd_EtiqEdit
        '
        Me.cmd_EtiqEdit.LargeImage = My.Resources.Resources.EtiqEdit_32
        Me.cmd_EtiqEdit.Name = "cmd_EtiqEdit"
        resources.ApplyResources(Me.cmd_EtiqEdit, "cmd_EtiqEdit")
        '
        'rbTabFidel
        '
        Me.rbTabFidel.Groups.Add(Me.rbGrpFidelRecherche)
        Me.rbTabFidel.Groups.Add(Me.rbGrpFidelPrint)
        Me.rbTabFidel.Groups.Add(Me.rbGrpFidelNewPrint)
        Me.rbTabFidel.Groups.Add(Me.rbGrpFidelMisc)
        Me.rbTabFidel.Image = My.Resources.Resources.Fidel_32
        Me.rbTabFidel.Name = "rbTabFidel"
        resources.ApplyResources(Me.rbTabFidel, "rbTabFidel")
        '
        'rbGrpFidelRecherche
        '
        Me.rbGrpFidelRecherche.Items.Add(Me.cmd_FidelRechExt)
        Me.rbGrpFidelRecherche.Items.Add(Me.cmd_FidelRech)
        Me.rbGrpFidelRecherche.Name = "rbGrpFidelRecherche"
        resources.ApplyResources(Me.rbGrpFidelRecherche, "rbGrpFidelRecherche")
        '
        'cmd_FidelRechExt
        '
        Me.cmd_FidelRechExt.LargeImage = My.Resources.Resources.FidelRechEtend_32
        Me.cmd_FidelRechExt.Name = "cmd_FidelRechExt"
        resources.ApplyResources(Me.cmd_FidelRechExt, "cmd_FidelRechExt")
        '
        'cmd_FidelRech
        '
        Me.cmd_FidelRech.LargeImage = My.Resources.Resources.FidelRechSimple_32
        Me.cmd_FidelRech.Name = "cmd_FidelRech"
        resources.ApplyResources(Me.cmd_FidelRech, "cmd_FidelRech")
        '
        'rbGrpFidelPrint
        '
        Me.rbGrpFidelPrint.Items.Add(Me.cmd_FidelRechVisuCartes)
        Me.rbGrpFidelPrint.Items.Add(Me.cmd_FidelRechPrint)
        Me.rbGrpFidelPrint.Items.Add(Me.RibbonSeparator17)
        Me.rbGrpFidelPrint.Items.Add(Me.cmd_FidelRechDelete)
        Me.rbGrpFidelPrint.Name = "rbGrpFidelPrint"
        resources.ApplyResources(Me.rbGrpFidelPrint, "rbGrpFidelPrint")
        '
        'cmd_FidelRechVisuCartes
        '
        Me.cmd_FidelRechVisuCartes.LargeImage = My.Resources.Resources.FidelPrintPreview_32
        Me.cmd_FidelRechVisuCartes.Name = "cmd_FidelRechVisuCartes"
        Me.cmd_FidelRechVisuCartes.SmallImage = CType(resources.GetObject("cmd_FidelRechVisuCartes.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelRechVisuCartes, "cmd_FidelRechVisuCartes")
        '
        'cmd_FidelRechPrint
        '
        Me.cmd_FidelRechPrint.LargeImage = My.Resources.Resources.FidelPrintRech_32
        Me.cmd_FidelRechPrint.Name = "cmd_FidelRechPrint"
        Me.cmd_FidelRechPrint.SmallImage = CType(resources.GetObject("cmd_FidelRechPrint.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelRechPrint, "cmd_FidelRechPrint")
        '
        'RibbonSeparator17
        '
        Me.RibbonSeparator17.Name = "RibbonSeparator17"
        '
        'cmd_FidelRechDelete
        '
        Me.cmd_FidelRechDelete.LargeImage = My.Resources.Resources.FidelPrintDelete_32
        Me.cmd_FidelRechDelete.Name = "cmd_FidelRechDelete"
        Me.cmd_FidelRechDelete.SmallImage = CType(resources.GetObject("cmd_FidelRechDelete.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelRechDelete, "cmd_FidelRechDelete")
        '
        'rbGrpFidelNewPrint
        '
        Me.rbGrpFidelNewPrint.Items.Add(Me.cmd_FidelNouvelCarte)
        Me.rbGrpFidelNewPrint.Items.Add(Me.RibbonSeparator16)
        Me.rbGrpFidelNewPrint.Items.Add(Me.cmd_FidelNouvelVisuCartes)
        Me.rbGrpFidelNewPrint.Items.Add(Me.cmd_FidelNouvelPrint)
        Me.rbGrpFidelNewPrint.Name = "rbGrpFidelNewPrint"
        resources.ApplyResources(Me.rbGrpFidelNewPrint, "rbGrpFidelNewPrint")
        '
        'cmd_FidelNouvelCarte
        '
        Me.cmd_FidelNouvelCarte.LargeImage = My.Resources.Resources.FidelNouvCartes_32
        Me.cmd_FidelNouvelCarte.Name = "cmd_FidelNouvelCarte"
        Me.cmd_FidelNouvelCarte.SmallImage = CType(resources.GetObject("cmd_FidelNouvelCarte.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelNouvelCarte, "cmd_FidelNouvelCarte")
        '
        'RibbonSeparator16
        '
        Me.RibbonSeparator16.Name = "RibbonSeparator16"
        '
        'cmd_FidelNouvelVisuCartes
        '
        Me.cmd_FidelNouvelVisuCartes.LargeImage = My.Resources.Resources.FidelNouvPrintPreview_32
        Me.cmd_FidelNouvelVisuCartes.Name = "cmd_FidelNouvelVisuCartes"
        Me.cmd_FidelNouvelVisuCartes.SmallImage = CType(resources.GetObject("cmd_FidelNouvelVisuCartes.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelNouvelVisuCartes, "cmd_FidelNouvelVisuCartes")
        '
        'cmd_FidelNouvelPrint
        '
        Me.cmd_FidelNouvelPrint.LargeImage = My.Resources.Resources.FidelNouvPrint_32
        Me.cmd_FidelNouvelPrint.Name = "cmd_FidelNouvelPrint"
        Me.cmd_FidelNouvelPrint.SmallImage = CType(resources.GetObject("cmd_FidelNouvelPrint.SmallImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FidelNouvelPrint, "cmd_FidelNouvelPrint")
        '
        'rbGrpFidelMisc
        '
        Me.rbGrpFidelMisc.Items.Add(Me.cmd_FidelDefaultModel)
        Me.rbGrpFidelMisc.Items.Add(Me.RibbonSeparator141)
        Me.rbGrpFidelMisc.Items.Add(Me.cmd_FidelEditor)
        Me.rbGrpFidelMisc.Name = "rbGrpFidelMisc"
        resources.ApplyResources(Me.rbGrpFidelMisc, "rbGrpFidelMisc")
        '
        'cmd_FidelDefaultModel
        '
        Me.cmd_FidelDefaultModel.LargeImage = My.Resources.Resources.FidelDef_32
        Me.cmd_FidelDefaultModel.Name = "cmd_FidelDefaultModel"
        resources.ApplyResources(Me.cmd_FidelDefaultModel, "cmd_FidelDefaultModel")
        '
        'RibbonSeparator141
        '
        Me.RibbonSeparator141.Name = "RibbonSeparator141"
        '
        'cmd_FidelEditor
        '
        Me.cmd_FidelEditor.LargeImage = My.Resources.Resources.FidelEditor_32
        Me.cmd_FidelEditor.Name = "cmd_FidelEditor"
        resources.ApplyResources(Me.cmd_FidelEditor, "cmd_FidelEditor")
        '
        'frmDetail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Name = "frmDetail"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.Controls.SetChildIndex(Me.stBar, 0)
        Me.Controls.SetChildIndex(Me.C1Ribbon1, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlDownRight.ResumeLayout(False)
        Me.ContextMenuInfos.ResumeLayout(False)
        CType(Me.lstInfos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuTopPanels.ResumeLayout(False)
        Me.pnlDownLeft.ResumeLayout(False)
        CType(Me.lstEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
