' Runs the main form's startup and teardown. The constructor shows the password splash (frmPass)
' before the designer controls are built. frmDetail_Load then works through a fixed sequence: it
' loads options, reads the command line, connects to the database and loops on the password
' prompt. It goes on to build the global managers, checks the database version and store access,
' syncs and checks the backup, and builds the interface. Each failure path hides the splash, calls
' Application.Exit and returns. HideSplashScreen closes and clears frmPass, so any later
' SetSplashScreenMessage call does nothing.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid
Imports Syvoza.slCommun
Imports Syvoza.slCaisse
Imports Syvoza.slConnect
Imports Syvoza.slEtiq
Imports System.Threading

Partial Public Class frmDetail
    Inherits Syvoza.slCommun.frmMain

#Region "Menu Stock"
#Region "Menu Com/Fourn"
#End Region
#Region "Menu Com/Client"
#End Region
#Region "Bon de Consignation Interne"
#End Region
#End Region

#Region "Menu Vendeurs"

#End Region

#Region "Menu Stat"

#End Region

#Region "Menu Client"

#End Region

    ''' <summary>
    ''' CheckFirstDayLaunch compares this file's last write time with now to decide whether to sync.
    ''' </summary>
    Dim lastCxFile As String = System.Windows.Forms.Application.StartupPath & "\lastRun.tmp"

    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

#Region "Thread stuff"
    Private WithEvents backupBackgroundWorker As New BackgroundWorker

#End Region

#Region "Panel Handling"

    Private panelList As New Dictionary(Of PanelPosition, cPanelHandler)

#Region "Info Panel"
    Private displayInfoList As New Collections.ArrayList
    Private WithEvents timerInfoPanel As New System.Windows.Forms.Timer
    Private WithEvents traceInfoPanel As New System.Windows.Forms.Timer

    Private infoList As New Dictionary(Of SupportedInfos, cInfoData)

#End Region

    Private lastPanelError As String = ""
#End Region

#Region "panel display stuff"

    ''' <summary>
    ''' All four workers, with backupBackgroundWorker, are released in Dispose.
    ''' </summary>
    Private WithEvents workerPanelRight, workerPanelLeft, workerInfo, workerTraces As New BackgroundWorker

#End Region

    Private refreshTimout As Integer = 300

#Region "tableau de bord caisses"
    Private WithEvents timerTBCaissesGraph As New System.Windows.Forms.Timer
    Private WithEvents timerTBCaissesGrid As New System.Windows.Forms.Timer

#End Region

    ''' <summary>
    ''' The splash is created and shown before InitializeComponent, so it is already visible while
    ''' the form's controls are built.
    ''' </summary>
    Sub New()
        frmPass = New frmPassword
        frmPass.Show()
        InitializeComponent()
        ' Unhandled exceptions on the UI thread are passed on to the application's shared
        ' exception handler.
        AddHandler Application.ThreadException, AddressOf OnThreadException
        tbNotifier.SetBackgroundBitmap(My.Resources.TaskBarSkinDetail, Color.FromArgb(255, 0, 255))
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The workers are disposed only when components exists.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                    workerPanelRight.Dispose()
                    workerPanelLeft.Dispose()
                    workerTraces.Dispose()
                    workerInfo.Dispose()
                    backupBackgroundWorker.Dispose()
                End If
            End If
        Finally
            ' Finally makes sure the base form is disposed even if releasing a worker throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        My.Application.exceptionHandler.OnThreadException(t)
    End Sub

    Private Sub frmDetail_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Closes the splash if the form is disposed before Load has hidden it.
        HideSplashScreen()
    End Sub

    Private Sub frmDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gDetailOptMgr = New cDetailOptMgr
        gDetailOptMgr.LoadOptions()
        gHelpFileName = "SyvozaDetail.chm"

        ' Master mode is later shown in the title by SetTitle.
        If My.Application.CommandLineArgs.Contains("-x") Then gMasterMode = True

        ' Both flags must be present, and each value is the argument that follows its flag; for
        ' example "-S srv -d db" gives server "srv" and database "db".
        If My.Application.CommandLineArgs.Contains("-S") AndAlso My.Application.CommandLineArgs.Contains("-d") Then
            gDBConfigMgr.saveOptionsToFile = False
            Dim p As Integer = My.Application.CommandLineArgs.IndexOf("-S")
            commandLineServerName = My.Application.CommandLineArgs.Item(p + 1)

            p = My.Application.CommandLineArgs.IndexOf("-d")
            commandLineDatabaseName = My.Application.CommandLineArgs.Item(p + 1)
        End If

        ' The splash shows the connecting state only for the length of Connect; on failure the
        ' application exits.
        frmPass.Connecting(True)
        If Not Connect(gDetailOptMgr.PosteId, False) Then
            HideSplashScreen()
            Application.Exit()
            Return
        End If
        frmPass.Connecting(False)
        ' The date shortcuts are read from the database, so only once connected.
        gDateShortcutMgr.Initialize()

        sbpImage.Visible = False
        slCommun.Utils.LoadAccessRights()
        ' The level callback is registered before the password loop, so it is in place when
        ' ChangeLevel runs.
        gAccessRights.LevelChangesCallback = New LevelChanges(AddressOf LevelChangesHandler)

        Dim pass As String
        ' Loops until ChangeLevel accepts a password, with no limit on attempts; a Nothing result
        ' ends the application.
        Do
            pass = frmPass.EnterPassword()
            If pass Is Nothing Then
                HideSplashScreen()
                Application.Exit()
                Return
            End If
            If gAccessRights.ChangeLevel(pass) Then Exit Do
            frmPass.WrongPassword()
        Loop
        SetSplashScreenMessage(My.Resources.TxtChargementDesOptions)
        gGlobalOptions = New cGlobalOptions
        gPrixReventeMgr = New cPrixReventeMgr
        ' Needs gGlobalOptions first, because the server name is read from it.
        myTransferMgr = New Syvoza.slConnect.cTransferMgr(gGlobalOptions.ServerName, Syvoza.slCommun.Utils.ImageDirectory)
        ' A True result from CheckForUpdate ends this instance.
        If Me.CheckForUpdate Then
            HideSplashScreen()
            Application.Exit()
            Return
        End If

        gCaisseRecap = New cBaseCaisseRecap

        'version control
        Dim version As Integer = slCommun.Utils.DBVersion
        ' The expected database version is 98; a mismatch only warns, through a message box and
        ' the status text, and startup carries on.
        If version <> 98 Then
            SyvozaMessage.Show(My.Resources.TxtAttentionProblemeDeVersionDeLaBase, _
                                My.Resources.TxtLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible, _
                                My.Resources.TxtContactezLeCentralPourQuIlEffectueUneNotificationDe, _
                                My.Resources.TitleSyvozaDetail)

            DisplayStatusText(My.Resources.TxtAttentionProblemeDeVersionDeLaBase, _
                              My.Resources.TxtLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible & vbCrLf & _
                              My.Resources.TxtVersionDeLaBase & version & vbCrLf & _
                              My.Resources.TxtVersionAttendue & 98)
        End If

        gMagSelector = New cMagSel
        ' With no reachable store the application stops here, after closing the splash so the
        ' message is not hidden behind it.
        If gMagSelector.ElemCount = 0 Then
            HideSplashScreen()
            SyvozaMessage.Show(My.Resources.TxtCePosteNAAccesAAucunMagasin, My.Resources.TxtContactezLAdministrateurPourQuIlModifieLeFiltrageDes, _
                          My.Resources.TxtLApplicationVaMaintenantSeTerminer, My.Resources.TitleErreurDeConfiguration, , MessageBoxIcon.Stop)

            Application.Exit()
            Return
        End If

        gAdminOptMgr = New cDetailAdminOptMgr(gDetailOptMgr.PosteId)
        caisseBackup = New cBaseCaisseBackup
        gModInfo = New cModInfo
        gImageViewer = New slBaseGrid.cModelImageViewer

        gEtiqPageMgr = New cEtiqPageManager
        gEtiqPageMgr.Load()
        ' The client selectors are created only when CanUsePR is set; otherwise this code leaves
        ' them unset.
        If gGlobalOptions.CanUsePR Then
            gClientSelector = New cClientSel
            gCliMagSelector = New cCliMagSel
        End If
        gArtSpecialDataMgr = New slCaisse.cArticleSpecialMgr

        InitListMagBloques()

        ' The data sync runs before the backup check.
        CheckFirstDayLaunch()
        CheckBackup()

        SetSplashScreenMessage(My.Resources.TxtMiseEnPlaceDeLInterface)
        gDialogOptMgr.LoadOptions()
        LoadDialogState()
        LoadDialogOptions()

        SetVisualStyle()
        RefreshMenu()
        CheckEtiq()
        SetStatusMessage(myTransferMgr.CheckMessage)
        InitPanels()
        InitQAT()
        DisplayBackgroundLogo()

        C1Ribbon1.ApplicationMenu.DropDownWidth = 0
        ' The control exists only to call InitStore and is disposed straight away.
        Using dr As New ucDateRange
            dr.InitStore()
        End Using

        ' The splash is closed before the extended modules are loaded into the ribbon.
        HideSplashScreen()
        LoadExtendedModules(C1Ribbon1)
        ' Framework detection runs on its own thread, so Load does not wait for it.
        Dim ThreadFrameworkTest = New Thread(AddressOf Syvoza.slCommun.Utils.DetectFramework)
        ThreadFrameworkTest.Start()
    End Sub

    Private Sub CheckFirstDayLaunch()
        ' Only distant posts sync at startup.
        If Not MyPoste.IsDistant Then Exit Sub

        If System.IO.File.Exists(lastCxFile) Then
            ' Example: a file last written 30 hours ago gives 1.25 days, which is more than one
            ' day, so SyncData runs. At 23 hours nothing happens, and at exactly 24 hours
            ' CompareTo returns 0 and there is no sync either.
            Dim diff As TimeSpan = Now.Subtract(System.IO.File.GetLastWriteTime(lastCxFile))
            Dim span As New TimeSpan(1, 0, 0, 0)
            If diff.CompareTo(span) > 0 Then
                SyncData()
            End If
        Else
            SyncData()
        End If
    End Sub

    'caches the logo image to speed-up display
    Private Sub DisplayBackgroundLogo()
        ' A Static initializer runs once, so the logo is read on the first call and reused; if it
        ' is Nothing then, it stays Nothing.
        Static logo As Image = slCommun.Utils.GetLogoImage()
        ' The logo is shown only when no panel is displayed, and the four panels are made
        ' transparent so the logo shows through them.
        If HasPanelDisplayed() OrElse logo Is Nothing Then
            Me.TableLayoutPanel1.BackgroundImage = Nothing
        Else
            Me.TableLayoutPanel1.BackgroundImage = logo
            Me.pnlTopLeft.BackColor = Color.Transparent
            Me.pnlTopRight.BackColor = Color.Transparent
            Me.pnlDownLeft.BackColor = Color.Transparent
            Me.pnlDownRight.BackColor = Color.Transparent
        End If
    End Sub

    Protected Overrides Sub SetVisualStyle()
        ' Skipped while MyPoste is Nothing, because the colours come from it.
        If MyPoste IsNot Nothing Then
            MyBase.SetVisualStyle()
            ' MainWindowBackColor holds an ARGB integer.
            Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(MyPoste.MainWindowBackColor)
            ' The event and info lists, including their empty areas, match the form's own
            ' BackColor.
            Me.lstEvents.BackColor = Me.BackColor
            Me.lstEvents.Styles.EmptyArea.BackColor = Me.BackColor
            Me.lstInfos.BackColor = Me.BackColor
            Me.lstInfos.Styles.EmptyArea.BackColor = Me.BackColor
        End If
    End Sub

    Protected Overrides Sub HideSplashScreen()
        Try
            If frmPass IsNot Nothing Then
                frmPass.Close()
                ' frmPass is cleared so that later calls to this method and to
                ' SetSplashScreenMessage do nothing.
                frmPass = Nothing
            End If
        Catch ex As Exception
            'just in case but seems not to be needed
        End Try
    End Sub

    Protected Sub SetSplashScreenMessage(ByVal lbl As String)
        If frmPass IsNot Nothing Then
            frmPass.SetLabel(lbl)
        End If
    End Sub

    Private Sub SetTitle()
        Dim fVer As New AssemblyInfo
        ' The title is built as the versioned title, then " - " and the post name, then the
        ' disconnected and master-mode suffixes when they apply.
        Me.Text = String.Format(My.Resources.TitleSyvozaDetailVersion0, fVer.ShortVersion)

        Me.Text = Me.Text & " - " & MyPoste.PosteName


        ' The connection status indicator follows gTxMgr's connection state.
        If Not gTxMgr.isConnected Then
            Me.Text = Me.Text & My.Resources.TitleNonConnecteALaBaseDeDonnees
            DisplayConnectionStatus(False)
        Else
            DisplayConnectionStatus(True)
        End If

        If gMasterMode Then
            Me.Text = Me.Text & " ---- MASTER MODE ---- "
        End If

    End Sub

End Class
