Imports System.ComponentModel
Imports System.Data.SqlClient
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDetail
    Inherits slCommun.frmMain

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmd_StockComFournConsultDetail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComFournRepart As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComFournRepartMag As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_MenuStockComClient As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_StockComClientConsultDetail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComClientRepart As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StockComClientRepartMag As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_SaisieRetroBCI As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ConsBCInterneGroupe As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_FidelNouvelCarte As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator16 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator26 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_MergeVendeurs As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatPassageEvolution As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatObjMenu As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_StatCAObj As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatCACompObj As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_StatCAObjRAZ As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientSaisieFacture As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_ClientFactLivr As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientFactLibre As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientSaisieAvoir As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents cmd_ClientAvoirRetour As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_ClientAvoirLibre As C1.Win.C1Ribbon.RibbonButton
#End Region

    ' ------ managing files after CxMax quit
    ' -----------------------------------
    ''' <summary>
    ''' A form opened with Show and then closed is disposed and cannot be shown again. This field
    ''' keeps pointing at it until it is reassigned, so IsDisposed has to be checked before the form
    ''' is reused.
    ''' </summary>
    Private frmTableauBord As frmCaisseTB

    ' --------------------- Table de bord caisses -------------------------

    ' ----------------------- Trace Info Panel -------------------------
    ' panel list
    Private frmPass As frmPassword
    ' info
    ' data
    ' error handling
    ' background workers
    ''' <summary>
    ''' Calling RunWorkerAsync on a worker whose IsBusy is True throws InvalidOperationException. A
    ''' timer that restarts a worker must therefore test IsBusy first or skip that tick. Having one
    ''' worker per panel lets the left and right panels refresh independently of each other.
    ''' </summary>
    Private WithEvents workerPanelLeft As BackgroundWorker
    ''' <summary>
    ''' DoWork runs on a thread-pool thread and must not touch controls. RunWorkerCompleted and
    ''' ProgressChanged are raised on the UI thread when the worker was started from it. An
    ''' exception thrown in DoWork is not rethrown there but shows up in e.Error of
    ''' RunWorkerCompleted. Reading e.Result while Error is set throws, so Error has to be checked
    ''' first.
    ''' </summary>
    Private WithEvents workerInfo As BackgroundWorker
    ''' <summary>
    ''' CancelAsync only sets CancellationPending, so DoWork has to poll that flag for cancellation
    ''' to take effect. CancelAsync also throws unless WorkerSupportsCancellation is True.
    ''' </summary>
    Private WithEvents workerTraces As BackgroundWorker
    ' refresh timeout
    ' options
    Private panelOptions As panelOpt
    ' ----------------------- Trace Info Panel -------------------------


    ' ----------------------- Table de bord caisses -------------------------
    ' timer
End Class
