Imports C1.Win.C1FlexGrid

Partial Public Class frmDetail
    Inherits slCommun.frmMain

    Friend WithEvents cMnuConfigInfos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuConfigTopPanels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstEvents As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lstInfos As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmd_CaisseRech As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cMnuTBCaissesGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuRefreshInfos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rbGrpInterneCommande As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_SaisieCommandeRetroManuel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ConsBCInterne As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbGrpFidelPrint As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rbGrpFidelNewPrint As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents rbGrpFidelMisc As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_FidelNouvelVisuCartes As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelRechVisuCartes As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelRechPrint As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelRechDelete As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelNouvelPrint As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator17 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator18 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_Pointeuse As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_CaisseReassort As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_SaisieCommandeRetroCB As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator19 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_ClientCommandeCB As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_CaisseVentesDiff As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator20 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rbGrpStockHistorique As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_StockHistArt As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockHistMod As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents mnu_SaisieFactureInterne As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents cmd_SaisieFactureInterne_BLI As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_SaisieFactureInterne_Auto As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents mnu_SaisieAvoirInterne As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents cmd_SaisieAvoirInterne_BLI As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_SaisieAvoirInterne_Auto As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockSeuilSaisie As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockSeuilVerif As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator22 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator23 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator24 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_FicheArtSpec As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator25 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_StatVMiscMenu As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_StatVRemises As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatVArtSpe As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_CaisseServices As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents mnuOptTeamViewer As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_MenuStockComFourn As C1.Win.C1Ribbon.RibbonSplitButton
End Class
