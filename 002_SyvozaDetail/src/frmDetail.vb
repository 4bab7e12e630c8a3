' Declares part of a form derived from slCommun.frmMain: the designer-held ribbon controls for
' stock orders from suppliers and customers, internal order entry and lookup, loyalty cards,
' merging sellers, visit and revenue-target statistics, and customer invoices and credit notes,
' plus private references to a password form and an options panel. The WithEvents fields let event
' handlers bind to these controls by name.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDetail
    Inherits slCommun.frmMain

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend scope makes each control reachable from other code in the same assembly, and
    ''' WithEvents lets a method take its Click event through a Handles clause, which stops working
    ''' if the field is renamed.
    ''' </summary>
    Friend WithEvents cmd_StockComFournConsultDetail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComFournRepart As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComFournRepartMag As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' A RibbonSplitButton pairs a default action with a drop-down of further items, so it can
    ''' raise its own click besides the items it holds.
    ''' </summary>
    Friend WithEvents cmd_MenuStockComClient As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_StockComClientConsultDetail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComClientRepart As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComClientRepartMag As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_SaisieRetroBCI As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ConsBCInterneGroupe As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelNouvelCarte As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Separators raise no commands; they only divide groups of items visually in the ribbon.
    ''' </summary>
    Friend WithEvents RibbonSeparator16 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator26 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_MergeVendeurs As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatPassageEvolution As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatObjMenu As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_StatCAObj As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatCACompObj As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatCAObjRAZ As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The invoice and credit-note entries are split buttons, giving each a default action beside
    ''' the delivery-based and free-form buttons declared after them.
    ''' </summary>
    Friend WithEvents cmd_ClientSaisieFacture As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_ClientFactLivr As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientFactLibre As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientSaisieAvoir As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_ClientAvoirRetour As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientAvoirLibre As C1.Win.C1Ribbon.RibbonButton
#End Region

    ' ------ managing files after CxMax quit
    ' -----------------------------------

    ' --------------------- Table de bord caisses -------------------------

    ' ----------------------- Trace Info Panel -------------------------
    ' panel list
    Private frmPass As frmPassword
    ' info
    ' data
    ' error handling
    ' background workers
    ' refresh timeout
    ' options
    Private panelOptions As panelOpt
    ' ----------------------- Trace Info Panel -------------------------


    ' ----------------------- Table de bord caisses -------------------------
    ' timer
End Class
