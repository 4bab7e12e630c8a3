' Builds the administration main window: it connects to the database server, checks the database
' and the user's password level, and then keeps the ribbon menus in step with the server and
' connection state. The constructor shows the password/splash form first. Load then runs the
' startup sequence and exits the application on any blocking failure. The sequence is: server and
' database configuration, Admin login, admin options, legacy registry migration, password loop,
' access check, and database version check. RefreshMenu, RefreshServerMenu and RefreshDBMenu run
' in that chain after every change of connection or server state. The database handlers share
' serverMgr and re-create it with the sa login before destructive work.
Option Strict On
Option Explicit On 
Imports System.ComponentModel
Imports System.Threading
Imports Syvoza.slSQL.cSQLServerMgr


Public Class frmAdmin
    Inherits slCommun.frmMain
    Dim tr As slBase.CBaseTrace
    ''' <summary>
    ''' Becomes True once CountArtMod reports at least one row. Only RefreshMenu sets it, so after
    ''' that it stays True for the life of the form and the count query is no longer run.
    ''' </summary>
    Private isInitialized As Boolean
    ''' <summary>
    ''' Password/splash form shown from the constructor until HideSplashScreen closes it. It is then
    ''' set to Nothing, which turns SetSplashScreenMessage and later HideSplashScreen calls into
    ''' no-ops.
    ''' </summary>
    Private frmPass As frmPassword

    Public Sub New()
        tr = slBase.CBaseTrace.GetTracePtr()
        ' The password form is shown before InitializeComponent, so it is already visible while
        ' the main form's controls are built and Load connects to the server.
        frmPass = New frmPassword()
        frmPass.Show()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Routes unhandled exceptions raised on the UI thread to the shared handler in
        ' My.Application instead of the default Windows Forms error dialog.
        AddHandler Application.ThreadException, AddressOf OnThreadException
    End Sub
    Private Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        My.Application.exceptionHandler.OnThreadException(t)
    End Sub
    'Open Database on loading of main form
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        tr.TraceFunctionEntry()

        sbpMessage.Visible = False
        sbpImage.Visible = False


        slBase.defs.gHelpFileName = "SyvozaAdmin.chm"
        frmPass.Connecting(True)

        ' Both flags must be present, and the exact, case-sensitive strings are required. Each
        ' value is the argument right after its flag: "-S srv -d base" gives server srv and
        ' database base. Saving the options to file is switched off first, before LoadOptions
        ' runs.
        If (My.Application.CommandLineArgs.Contains("-S") AndAlso My.Application.CommandLineArgs.Contains("-d")) Then
            slConnect.defs.gDBConfigMgr.saveOptionsToFile = False
            i = My.Application.CommandLineArgs.IndexOf("-S")
            slConnect.defs.commandLineServerName = My.Application.CommandLineArgs.Item(i + 1)
            i = My.Application.CommandLineArgs.IndexOf("-d")
            slConnect.defs.commandLineDatabaseName = My.Application.CommandLineArgs.Item(i + 1)
        End If

        slConnect.defs.gDBConfigMgr.LoadOptions()
        ' A Nothing database means no configuration was loaded. The loop repeats the configuration
        ' dialog until SetServer returns SQLOK, and Cancel leaves the application. Return codes
        ' other than the three tested ones loop back silently to the dialog.
        If slConnect.defs.gDBConfigMgr.database Is Nothing Then
            ' No database configuration file found: Ask for configuration
            tr.TraceMsg("Base non configurée", TraceLevel.Verbose)
            Do
                Dim c As New slConnect.frmDBMgr
                If c.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Application.Exit() : Exit Sub
                End If
                ' The dialog is disposed before SetServer, so a failed attempt creates a fresh
                ' frmDBMgr on the next pass.
                c.Dispose()
                c = Nothing

                'Connect to server
                Dim retCode As SQLRetCodeEnum = serverMgr.SetServer(slConnect.defs.gDBConfigMgr.server, "sa", "<sa-password>")
                If (retCode = SQLRetCodeEnum.SQLNotInstalled) Then
                    slBase.SyvozaMessage.Show(My.Resources.ErrorLeServeurDeBaseDeDonneesNEstPasInstalle, serverMgr.LastError, My.Resources.TxtVerifiezQueVousAvezBienInstalleMicrosoftSQLServer2005, "Erreur serveur")
                ElseIf (retCode = SQLRetCodeEnum.SQLServerError) Then
                    slBase.SyvozaMessage.Show(My.Resources.ErrorImpossibleDeSeConnecterAuServeur & slConnect.defs.gDBConfigMgr.server, serverMgr.LastError, My.Resources.TxtVerifiezQueLeNomDuServeurEstCorrectementEntreEtQueLe, "Erreur serveur")
                ElseIf (retCode = SQLRetCodeEnum.SQLOK) Then
                    DisplayStatusText(String.Format(My.Resources.TxtFormatServeur0Base1, slConnect.defs.gDBConfigMgr.server, slConnect.defs.gDBConfigMgr.database))
                    Exit Do
                End If
            Loop
        End If
        'Open Database using Admin as login/password used by TX_MGR

        If (serverMgr.ServerIsRunning(slConnect.defs.gDBConfigMgr.server)) Then
            Dim retCode As SQLRetCodeEnum = serverMgr.SetServer(slConnect.defs.gDBConfigMgr.server, "Admin")
            If retCode = SQLRetCodeEnum.SQLOK Then
                If (serverMgr.DatabaseExists(slConnect.defs.gDBConfigMgr.database)) Then
                    ' Restore mode performs the restore and exits without showing the main form.
                    ' Disconnected mode skips the Admin login, so gTxMgr stays disconnected.
                    If restoreMode Then
                        frmPass.Restoring()
                        StartRestore()
                        Application.Exit() : Exit Sub
                    ElseIf disconnectedMode OrElse slConnect.defs.gTxMgr.Login("Admin") Then
                        tr.TraceMsg("Connexion DB Ok", TraceLevel.Verbose)
                    Else
                        ' Answering Yes deletes dbconfig.xml from the startup folder. The next
                        ' launch then finds no database and opens the configuration loop above.
                        ' The application exits whatever the answer.
                        If slBase.SyvozaMessage.Show(My.Resources.ErrorVotreBaseDeDonneesEstHorsLigneOuMalConfigureeVoulez, My.Resources.TitleSyvozaAdministration, slBase.SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            IO.File.Delete(Application.StartupPath & "\dbconfig.xml")
                        End If
                        Application.Exit() : Exit Sub
                    End If
                End If
            Else
                tr.TraceMsg("Erreur de connexion serveur: " & CType(retCode, String) & " " & serverMgr.LastError, TraceLevel.Verbose)
            End If
        Else
            slBase.SyvozaMessage.Show(My.Resources.ErrorLeServeurNEstPasAccessibleVerifiezQueVosOptionsDeConnexion, My.Resources.TxtUtilisezLeMotDePasseAdminPourLancerLApplication, My.Resources.TitleSyvozaAdministration, , MessageBoxIcon.Stop)
        End If
        ' Ends the connecting state on the password form before the options are read and the
        ' password is asked for.
        frmPass.Connecting(False)
        'Read Admin config options
        adminOpt = CType(slconfigmgr.ConfigurationManager.Read("AdminConfig"), adminOptions)
        ' An empty scriptDirectory marks a first run. The script and import folders default to the
        ' startup path, with a trailing backslash that mnuImport_Click relies on.
        If (adminOpt.scriptDirectory = "") Then
            adminOpt.scriptDirectory = Application.StartupPath & "\db\"
            adminOpt.importDirectory = Application.StartupPath & "\"
            slconfigmgr.ConfigurationManager.Write("AdminConfig", adminOpt)
            adminOpt.showCmd = False
            adminOpt.confirmCommand = False
            adminOpt.visualStyle = ribbonVisualStyles.blue
        End If

        slbase.defs.gVisualStyle = CType(0, C1.Win.C1Ribbon.VisualStyle)

        'Migrate from old db config method to new one
        If GetSetting("Syvoza", "Detail2", "DBName", "").Length <> 0 Then
            MoveConfig()
        End If
        ' The image folder falls back to the per-database registry section "DB" plus the database
        ' name, for example "DBDetail" for a database named Detail. The startup Images folder is
        ' used when no value is stored there.
        If adminOpt.imageDirectory Is Nothing OrElse Not My.Computer.FileSystem.DirectoryExists(adminOpt.imageDirectory) Then
            adminOpt.imageDirectory = GetSetting("Syvoza", "DB" + slConnect.defs.gDBConfigMgr.database, "ImageDirectory", Application.StartupPath & "\Images")
        End If
        slCommun.Utils.LoadAccessRights()
        ' The callback is registered before the password loop, so the level change below, and any
        ' later one, reaches LevelChangesHandler.
        slBase.defs.gAccessRights.LevelChangesCallback = AddressOf LevelChangesHandler

        Dim password2 As String

        ' The loop repeats until ChangeLevel accepts the password. EnterPassword returning Nothing
        ' means the user cancelled, and the application exits.
        While True
            password2 = frmPass.EnterPassword()
            If password2 Is Nothing Then
                Application.Exit() : Exit Sub
            End If
            If slBase.defs.gAccessRights.ChangeLevel(password2) = True Then
                Exit While
            End If
            frmPass.WrongPassword()
        End While
        ' A valid password is not enough; the resulting level must include Admin. Otherwise the
        ' splash is closed first so the message is not hidden behind it.
        If slBase.defs.gAccessRights.HasAccess(slBase.UserAccess.Admin) = False Then
            HideSplashScreen()
            slBase.SyvozaMessage.Show(My.Resources.ErrorVotreNiveauDAccesNeVousPermetPasDeLancerCetteApplication, My.Resources.TitleSyvozaAdministration, , MessageBoxIcon.Hand)
            Application.Exit() : Exit Sub
        End If
        LevelChangesHandler(slBase.defs.gAccessRights.GetLevel)

        licenseMgr = New cLicMgr

        If slConnect.defs.gTxMgr.isConnected Then
            Dim storedVersion As Integer = slCommun.Utils.DBVersion

            ' 98 is the schema version this build expects, the same value mniDBCreate_Click writes
            ' into the Version table and UpdateDB checks again. A stored 97 shows the warning and
            ' offers UpdateDB. The form is shown first so the question appears over it.
            If storedVersion <> 98 Then
                'Database version mismatch: Suggest update
                DisplayStatusText(My.Resources.ErrorAttentionProblemeDeVersionDeLaBase, String.Format(My.Resources.TxtFormatLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible, ControlChars.NewLine, storedVersion, 98))
                HideSplashScreen()
                Me.Show()
                If (slBase.SyvozaMessage.Show(My.Resources.TxtVoulezVousMettreAJourLaBaseDeDonnees, My.Resources.TxtNouvelleVersionDeLaBaseDetectee, slBase.SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    UpdateDB()
                End If
            Else
                DisplayStatusText(String.Format(My.Resources.TxtFormatServeur0Base1, slConnect.defs.gDBConfigMgr.server, slConnect.defs.gDBConfigMgr.database))
                ' Framework detection runs on a separate thread so the main form is not held up.
                ' It is started only when the version matches.
                Dim trd As Thread = New Thread(AddressOf slCommun.Utils.DetectFramework)
                trd.Start()
            End If
        End If
        RefreshMenu()
        HideSplashScreen()
        tr.TraceFunctionExit()
    End Sub

    ''' <summary>
    ''' Rebuilds the title and option menus from the current connection. It is called after every
    ''' connect, disconnect, create, initialise or update, and ends by refreshing the server and
    ''' database menus.
    ''' </summary>
    Private Sub RefreshMenu()
        Dim ai As New AssemblyInfo
        Me.Text = String.Format(My.Resources.TxtFormatSyvozaAdministrationVersion0, ai.ShortVersion)
        If slConnect.defs.gTxMgr.isConnected = False Then
            Me.Text = Me.Text & My.Resources.TxtModeNonConnecte
            DisplayConnectionStatus(False)

            mniOption.Enabled = False
            mniOption.ToolTipText = My.Resources.TxtDesactiveTantQueVousNEtesPasConnecteALaBase
        Else
            DisplayConnectionStatus(True)
            If isInitialized = False Then
                ' With no articles in the database the options menu stays disabled. The tooltip
                ' then points the user to initialisation or import.
                Dim catCount As Integer = slCommun.SqlUtils.ExecReturnProc("CountArtMod", "idMod", 0, "cntArt", 0)
                If catCount >= 1 Then
                    isInitialized = True
                End If
            End If
            If isInitialized = True Then
                mniOption.ToolTipText = ""
                mniOption.Enabled = True
                ' The three global managers are created together on the first initialised refresh
                ' and reused afterwards. The test of gGlobalOptions.IdDepot below depends on them
                ' existing.
                If slCommun.defs.gMagSelector Is Nothing Then
                    slCommun.defs.gMagSelector = New slCommun.cMagSel()
                    slCommun.defs.gGlobalOptions = New slCommun.cGlobalOptions()
                    slCommun.defs.gPrixReventeMgr = New slCommun.cPrixReventeMgr()
                End If
                If slBase.defs.gAccessRights.HasLevel(slBase.AccessLevel.DBCaisse) = False Then
                    mnuAccess.Enabled = False
                End If
                ' The shop order menu is shown only when a depot id greater than zero is
                ' configured.
                mnuOrderMag.Visible = slCommun.defs.gGlobalOptions.IdDepot > 0

            Else
                mniOption.ToolTipText = My.Resources.TxtDesactiveTantQueLaBaseEstVideInitialisezOuImportezDes
                mniOption.Enabled = False
            End If

        End If
        RefreshServerMenu()
    End Sub

    Private Sub RefreshServerMenu()
        ' The server state is queried on each refresh, not cached, so menus follow start and stop
        ' actions made here or elsewhere. Start and stop are mutually exclusive.
        Dim serverStarted As Boolean = serverMgr.ServerIsRunning(slConnect.defs.gDBConfigMgr.server)
        mnuSQLStart.Enabled = Not serverStarted
        mnuSQLStop.Enabled = serverStarted
        mnuSQLAddUser.Enabled = serverStarted
        RefreshDBMenu(serverStarted)
    End Sub

    ''' <summary>
    ''' Without the DBCaisse level the whole database menu is disabled. Otherwise every command in
    ''' it except configuration follows the server state. Configuration stays usable so the server
    ''' can be changed while it is down.
    ''' </summary>
    Private Sub RefreshDBMenu(ByVal serverStarted As Boolean)
        If slBase.defs.gAccessRights.HasLevel(slBase.AccessLevel.DBCaisse) Then

            For Each c As C1.Win.C1Command.C1CommandLink In mniDb.CommandLinks
                ' This comparison reads as (Is) = False, meaning any command other than
                ' mnuDbConfig.
                If c.Command Is mnuDbConfig = False Then
                    c.Command.Enabled = serverStarted
                End If
            Next
            ' Initialisation runs stored procedures through the connection, so it also requires
            ' gTxMgr to be connected.
            mnuDbInit.Enabled = serverStarted And slConnect.defs.gTxMgr.isConnected
        Else
            mniDb.Enabled = False
        End If
    End Sub

    Protected Overrides Sub HideSplashScreen()
        Try
            If frmPass IsNot Nothing Then
                frmPass.Close()
                frmPass = Nothing
            End If
        Catch exc As Exception

        End Try
    End Sub

    Protected Sub SetSplashScreenMessage(ByVal lbl As String)
        If frmPass IsNot Nothing Then
            frmPass.SetLabel(lbl)
        End If
    End Sub

    ''' <summary>
    ''' Copies every legacy Detail2 value into the per-database section "DB" plus the database name,
    ''' and records that name as DefaultDBName under Default. It then deletes Detail2.
    ''' </summary>
    Private Sub MoveConfig()
        Dim backupDirectory As String
        Dim dbname As String
        Dim servername As String
        Dim nbrBackup As Integer
        Dim backupLog As Boolean
        Dim delayBackupLog As Integer
        Dim dtBackup As DateTime
        Dim ImageDirectory As String
        Dim lastFullBackup, lastIncBackup As String
        dbname = GetSetting("Syvoza", "Detail2", "DBName", "Detail")
        servername = GetSetting("Syvoza", "Detail2", "ServerName", "(local)")
        ' A backslash is appended to the stored folder, so the default "<startup>\Backup" is saved
        ' as "<startup>\Backup\".
        backupDirectory = GetSetting("Syvoza", "Detail2", "BackupDirectory", Application.StartupPath & "\Backup") & "\"
        ' The time is parsed and written back as a short time string in the current culture, for
        ' example "20:00" on a 24-hour culture. A value that CDate, CInt or CBool cannot convert
        ' throws before any SaveSetting, which leaves Detail2 untouched.
        dtBackup = CDate(GetSetting("Syvoza", "Detail2", "HeureSauvegarde", "20:00"))
        nbrBackup = CInt(GetSetting("Syvoza", "Detail2", "NbrSauvegarde", "5"))
        backupLog = CBool(GetSetting("Syvoza", "Detail2", "BackupLog", "True"))
        delayBackupLog = CInt(GetSetting("Syvoza", "Detail2", "DelayBackupLog", "60"))
        lastFullBackup = GetSetting("Syvoza", "Detail2", "LastFullBackup", ",")
        lastIncBackup = GetSetting("Syvoza", "Detail2", "LastIncBackup", ",")
        ImageDirectory = GetSetting("Syvoza", "Detail2", "ImageDirectory", Application.StartupPath & "\Images")

        Dim session As String = "DB" & dbname
        SaveSetting("Syvoza", session, "DBName", dbname)
        SaveSetting("Syvoza", session, "ServerName", servername)
        SaveSetting("Syvoza", session, "BackupDirectory", backupDirectory)
        SaveSetting("Syvoza", session, "HeureSauvegarde", dtBackup.ToShortTimeString())
        SaveSetting("Syvoza", session, "NbrSauvegarde", CStr(nbrBackup))
        SaveSetting("Syvoza", session, "BackupLog", CStr(backupLog))
        SaveSetting("Syvoza", session, "DelayBackupLog", CStr(delayBackupLog))
        SaveSetting("Syvoza", session, "LastFullBackup", lastFullBackup)
        SaveSetting("Syvoza", session, "LastIncBackup", lastIncBackup)
        SaveSetting("Syvoza", session, "ImageDirectory", ImageDirectory)
        SaveSetting("Syvoza", "Default", "DefaultDBName", dbname)
        ' Deleting the legacy section last means a failure above leaves it in place, and the
        ' migration is retried on the next launch.
        DeleteSetting("Syvoza", "Detail2")
    End Sub

    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbImport.Click
        ' importDirectory is expected to end with a backslash, as the first-run default does. Mono
        ' takes the program's folder from the path as given, so it gets the full path (/ under IOMAP).
        Dim import As String = adminOpt.importDirectory & "import.exe"
        Try
            Shell(IO.Path.GetFullPath(import), AppWinStyle.NormalFocus)
        Catch ex As IO.FileNotFoundException
            slBase.SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLeProgramme0NAPuEtreTrouve, import), My.Resources.TitleSyvozaAdministration)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the configured database from scratch, first dropping any existing one after
    ''' confirmation. It then runs the creation script, records version 98, adds the Admin database
    ''' user and logs in.
    ''' </summary>
    Private Sub mniDBCreate_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbCreate.Click
        tr.TraceFunctionEntry()

        ' A new manager logged in as sa is used for the drop and create. The current connection is
        ' closed first so the database is not held open by this application.
        serverMgr = Nothing
        serverMgr = New slSQL.cSQLServerMgr
        serverMgr.SetServer(slConnect.defs.gDBConfigMgr.server, "sa", "<sa-password>")
        If slConnect.defs.gTxMgr.isConnected Then
            slConnect.defs.gTxMgr.Disconnect()
            RefreshMenu()
        End If
        If serverMgr.DatabaseExists(slConnect.defs.gDBConfigMgr.database) Then
            ' Any answer except Yes, including No and Cancel, aborts before anything is stopped or
            ' dropped.
            If slBase.SyvozaMessage.Show(My.Resources.TxtATTENTION, String.Format(My.Resources.TxtFormatCetteProcedureVaDETRUIRELaBaseDeDonneesExistante0Avant, slConnect.defs.gDBConfigMgr.database), My.Resources.TxtConfirmezVousLOperation, "Attention", slBase.SyvozaMessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If

        Dim c As slCommun.cKeyedList

        Dim frmDB As New slBase.frmStatus
        frmDB.DisplayImage = slBase.frmStatus.StatusImageEnum.Traitement

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'DROP DATABASE IF EXISTS
        If serverMgr.DatabaseExists(slConnect.defs.gDBConfigMgr.database) Then
            ' The server is stopped and started again before the drop, so other users' connections
            ' are closed and the drop is not blocked. Each failure closes the status form and
            ' restores the cursor before returning.
            frmDB.Show(My.Resources.TxtArretDuServeur)
            If serverMgr.StopServer(slConnect.defs.gDBConfigMgr.server) <> SQLRetCodeEnum.SQLOK Then
                slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDArretDuServeur, serverMgr.LastError, My.Resources.TxtArretDuServeur, , MessageBoxIcon.Stop)
                frmDB.Close(): Cursor.Current = Cursors.Default : Exit Sub
            End If
            frmDB.Show(My.Resources.TxtDemarrageDuServeur)
            If serverMgr.StartServer(slConnect.defs.gDBConfigMgr.server) <> SQLRetCodeEnum.SQLOK Then
                slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDeDemarrageDuServeur, serverMgr.LastError, My.Resources.TxtDemarrageDuServeur, , MessageBoxIcon.Stop)
                frmDB.Close() : Cursor.Current = System.Windows.Forms.Cursors.Default : Exit Sub
            End If
            frmDB.Show(My.Resources.TxtEffacementDeLaBase)

            If serverMgr.DropDatabase(slConnect.defs.gDBConfigMgr.database) <> SQLRetCodeEnum.SQLOK Then
                slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDEffacementDeLaBaseDeDonnees, serverMgr.LastError, My.Resources.TxtArretezEtRedemarrezLeServeurPourDeconnecterTousLesUtilisateurs, _
                                          My.Resources.TitleSyvozaAdministration)
                frmDB.Close() : Cursor.Current = System.Windows.Forms.Cursors.Default : Exit Sub
            End If

            ' After the drop the manager is re-created and logged in again before CreateDatabase.
            serverMgr = Nothing
            serverMgr = New slSQL.cSQLServerMgr
            serverMgr.SetServer(slConnect.defs.gDBConfigMgr.server, "sa", "<sa-password>")
        End If

        'CREATE DATABASE
        frmDB.Show(My.Resources.TxtCreationDeLaBase)
        If serverMgr.CreateDatabase(slConnect.defs.gDBConfigMgr.database) <> SQLRetCodeEnum.SQLOK Then
            slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDeCreationDeLaBaseDeDonnees, serverMgr.LastError, My.Resources.TitleSyvozaAdministration) : frmDB.Close() : Cursor.Current = System.Windows.Forms.Cursors.Default : Exit Sub
        End If
        serverMgr.SetDefaultDBOptions(slConnect.defs.gDBConfigMgr.database)


        frmDB.Close()
        Cursor.Current = Cursors.Default

        c = New slCommun.cKeyedList
        ' The two steps run in insertion order in frmDosExec: the objects are created first, then
        ' the Version row is inserted with 98, which Load and UpdateDB compare against.
        c.Add(My.Resources.TxtCreationDesObjets, GetSQLScriptCommand("CreateDetail.sql", True))

        c.Add(My.Resources.TxtMiseEnPlaceDeLaVersion, GetSQLCommand("INSERT INTO Version VALUES ('Database','" & 98 & "') ", slConnect.defs.gDBConfigMgr.database))

        Using fDosExec As New slDosExec.frmDosExec
            fDosExec.ShowDialog(c)
            ' The temporary script is cleaned up after the dialog whether or not a step failed.
            CleanSqlScriptCommand("CreateDetail.sql")
            If fDosExec.HasError = False Then
                serverMgr = Nothing
                serverMgr = New slSQL.cSQLServerMgr
                serverMgr.SetServer(slConnect.defs.gDBConfigMgr.server, "sa", "<sa-password>")
                ' A failure to add Admin is only reported. The login below then decides, and a
                ' failed login exits the application.
                If serverMgr.AddDBUser("Admin", slConnect.defs.gDBConfigMgr.database, userTypeEnum.AdminDB) <> SQLRetCodeEnum.SQLOK Then
                    slBase.SyvozaMessage.Show(My.Resources.ErrorErreurLorsDeLAjoutDeLUtilisateur & "Admin", serverMgr.LastError, My.Resources.TitleSyvozaAdministration, , MessageBoxIcon.Stop)
                End If
                If slConnect.defs.gTxMgr.Login("Admin") = False Then
                    Application.Exit() : Exit Sub
                End If
                RefreshMenu()
            End If
        End Using
    End Sub


    ''' <summary>
    ''' After confirmation the five import procedures run in this fixed order. The menus are then
    ''' refreshed, so a now non-empty database can set isInitialized and enable the options.
    ''' </summary>
    Private Sub InitDatabase()
        If slBase.SyvozaMessage.Show(My.Resources.TxtAttentionCetteOperationVaInitialiserLaBasePourUneUtilisation, My.Resources.TxtElleDoitEtreUtiliseeUniquementSiVousNeFaitesPasDImport, My.Resources.TxtConfirmezVousCetOrdre, My.Resources.TxtInitialisationDeLaBase, slBase.SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            slCommun.SqlUtils.ExecSimpleProc("Import_InitializeMiscTables")
            slCommun.SqlUtils.ExecSimpleProc("Import_InitCategTables")
            slCommun.SqlUtils.ExecSimpleProc("Import_InitFournTables")
            slCommun.SqlUtils.ExecSimpleProc("Import_InitModelTables")
            slCommun.SqlUtils.ExecSimpleProc("Import_InsertArticleDivers")

            slBase.SyvozaMessage.Show(My.Resources.TxtOperationEffectuee, My.Resources.TxtInitialisationDeLaBase, , MessageBoxIcon.Information)

            RefreshMenu()
        End If
    End Sub

    Private Sub UpdateDB()
        Using f As New frmDBUpdate
            ' The version is checked again only when the update form returns OK. The status bar
            ' then shows either the mismatch warning or the server and database.
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                RefreshMenu()
                Dim storedVersion As Integer = slCommun.Utils.DBVersion
                If storedVersion <> 98 Then
                    'Database version mismatch: Suggest update
                    DisplayStatusText(My.Resources.ErrorAttentionProblemeDeVersionDeLaBase, String.Format(My.Resources.TxtFormatLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible, ControlChars.NewLine, storedVersion, 98))
                Else
                    DisplayStatusText(String.Format(My.Resources.TxtFormatServeur0Base1, slConnect.defs.gDBConfigMgr.server, slConnect.defs.gDBConfigMgr.database))
                End If

            End If
        End Using

    End Sub

    Private Sub StartRestore()
        ' The Backup folder under the startup path is created first because it is the default
        ' initial directory of the file dialog.
        If IO.Directory.Exists(Application.StartupPath & "\Backup") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\Backup")
        End If


        ' The per-database registry value is used when present, with a backslash appended, as in
        ' MoveConfig.
        Dim backupDirectory As String = GetSetting("Syvoza", "DB" & slConnect.defs.gDBConfigMgr.database, "BackupDirectory", Application.StartupPath & "\Backup") & "\"

        OpenFileDialog1.DefaultExt = "bak"
        OpenFileDialog1.Filter = My.Resources.TxtFichierDeSauvegarde & "|*.bak|" & My.Resources.TxtTousLesFichiers & "*.*"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Title = My.Resources.TitleSelectionDuFichierDeRestauration
        OpenFileDialog1.InitialDirectory = backupDirectory
        OpenFileDialog1.CheckFileExists = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Restores over the configured database using the existing serverMgr. The result is
            ' only reported; Load exits right after this method returns.
            If serverMgr.RestoreDB(slConnect.defs.gDBConfigMgr.database, OpenFileDialog1.FileName) = SQLRetCodeEnum.SQLOK Then
                slBase.SyvozaMessage.Show(My.Resources.TxtRestaurationEffectueeAvecSucces, My.Resources.TitleSyvozaAdministration)
            Else
                slBase.SyvozaMessage.Show(serverMgr.LastError, My.Resources.ErrorErreurDeRestauration)
            End If
        End If
    End Sub
    Private Sub mnuSQLStart_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuSQLStart.Click
        ' A successful start makes the application exit because the connection made at startup is
        ' stale. Only a failure stays in the application, and it refreshes the menus.
        If serverMgr.StartServer(slConnect.defs.gDBConfigMgr.server) <> SQLRetCodeEnum.SQLOK Then
            slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDeDemarrageDuServeur, serverMgr.LastError, My.Resources.TxtDemarrageDuServeur, , MessageBoxIcon.Stop)
        Else
            slBase.SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLeServeur0EstDemarre, slConnect.defs.gDBConfigMgr.server), My.Resources.TxtLApplicationDoitEtreRelanceePourPouvoirContinuer, My.Resources.TxtDemarrageDuServeur, , _
            MessageBoxIcon.Information)
            Application.Exit()
            Exit Sub
        End If
        RefreshServerMenu()
    End Sub

    Private Sub mnuSQLStop_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuSQLStop.Click
        If serverMgr.StopServer(slConnect.defs.gDBConfigMgr.server) <> SQLRetCodeEnum.SQLOK Then
            slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDArretDuServeur, serverMgr.LastError, My.Resources.TxtArretDuServeur, , MessageBoxIcon.Stop)
        Else
            slBase.SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLeServeur0EstArrete, slConnect.defs.gDBConfigMgr.server), My.Resources.TxtArretDuServeur, , MessageBoxIcon.Information)
        End If
        ' The menus are refreshed after a stop whether it succeeded or not, so they reflect the
        ' actual server state.
        RefreshServerMenu()
    End Sub

    Private Sub mnuSQLAddUser_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuSQLAddUser.Click
        Dim frm As New slBase.frmEnterName
        If frm.ShowDialog(My.Resources.TxtEntrezLeNomDeLUtilisateur) = Windows.Forms.DialogResult.OK Then
            ' Users added from this menu get the BackupUser type. Admin is added as AdminDB only
            ' by database creation.
            If serverMgr.AddDBUser(frm.Result, slConnect.defs.gDBConfigMgr.database, userTypeEnum.BackupUser) = SQLRetCodeEnum.SQLOK Then
                slBase.SyvozaMessage.Show(My.Resources.TxtUtilisateurCreeAvecSucces, My.Resources.TitleAjoutDUtilisateur, , MessageBoxIcon.Information)
            Else
                slBase.SyvozaMessage.Show(My.Resources.ErrorErreurLorsDeLaCreationDeLUtilisateur, serverMgr.LastError, My.Resources.TitleAjoutDUtilisateur, , MessageBoxIcon.Stop)
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub mnuDbConfig_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbConfig.Click
        Dim frmDBMgr As New slConnect.frmDBMgr
        ' Cancel discards the change. Otherwise the options are saved, and a live connection
        ' forces an exit because it still points at the previous configuration.
        If frmDBMgr.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            frmDBMgr.Dispose() : Exit Sub
        End If
        frmDBMgr.Dispose()
        slConnect.defs.gDBConfigMgr.SaveOptions()
        If slConnect.defs.gTxMgr.isConnected Then
            slBase.SyvozaMessage.Show(My.Resources.TxtLApplicationDoitEtreRelanceePourPrendreEnCompteVosModifications, My.Resources.TitleSyvozaAdministration)
            Application.Exit()
        Else
            DisplayStatusText(String.Format(My.Resources.TxtFormatServeur0Base1, slConnect.defs.gDBConfigMgr.server, slConnect.defs.gDBConfigMgr.database))
        End If

    End Sub

    Private Sub mnuDbConnect_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbConnect.Click
        ' A failed login exits the whole application rather than staying disconnected.
        If slConnect.defs.gTxMgr.Login("Admin") = False Then
            Application.Exit() : Exit Sub
        End If
        RefreshMenu()
    End Sub

    Private Sub mnuDbDisconnect_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbDisconnect.Click
        slConnect.defs.gTxMgr.Disconnect()
        RefreshMenu()
    End Sub

    Private Sub mnuDbExecScript_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbExecScript.Click
        OpenFileDialog1.DefaultExt = "sql"
        OpenFileDialog1.Filter = My.Resources.TxtScriptSQL & "|*.sql|" & My.Resources.TousLesFichiers & "|*.*"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Title = My.Resources.TitleSelectionDuScriptSQL
        OpenFileDialog1.InitialDirectory = adminOpt.scriptDirectory
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim c As New slCommun.cKeyedList
            ' The chosen script runs as the single step of a frmDosExec run, and its command is
            ' cleaned up after the dialog closes.
            c.Add(My.Resources.TxtExecutionDeScript, GetSQLScriptCommand(OpenFileDialog1.FileName, False))
            Dim fDosExec As New slDosExec.frmDosExec
            fDosExec.ShowDialog(c)
            CleanSqlScriptCommand(OpenFileDialog1.FileName)
            fDosExec.Dispose()
            fDosExec = Nothing
        End If


    End Sub

    Private Sub mnuDbUpdate_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbUpdate.Click
        ' Logs in as Admin before updating. If the login fails, the update is skipped and the
        ' application keeps running.
        If Not slConnect.defs.gTxMgr.Login("Admin") Then
            Exit Sub
        End If
        UpdateDB()
    End Sub

    Private Sub mnuInit_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbInit.Click
        InitDatabase()
    End Sub

    Private Sub mnuDBBackupOptions_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbBackupOptions.Click
        Using frmBackup As New frmBackupOptions
            frmBackup.ShowDialog()
        End Using
    End Sub

    Private Sub mnuDbOptimize_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuDbOptimize.Click
        ' The procedure runs on the UI thread with a status form shown, so the window does not
        ' respond until OptimizeDatabase returns.
        If slBase.SyvozaMessage.Show(My.Resources.TxtCetteOperationPermetDOptimiserLaBaseDeDonneesEtPeut, My.Resources.TxtLancezCetteProcedureUniquementLorsqueLesMagasinsSont, My.Resources.TxtVoulezVousLancerLaProcedureMaintenant, My.Resources.TitleSyvozaAdministration, slBase.SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Using fStatus As New slBase.frmStatus
                fStatus.DisplayImage = slBase.frmStatus.StatusImageEnum.Traitement
                fStatus.Show(My.Resources.TxtOptimisationEnCoursNEteignezPasVotreMachine)
                Using p As New slConnect.cProcExec("OptimizeDatabase")
                    p.SetExecutionTimeout(0)
                    p.Exec()
                End Using

            End Using
        End If

    End Sub

    ''' <summary>
    ''' The following menu handlers each open one modal dialog inside Using, so the dialog is
    ''' disposed when it closes. Any refresh is left to the dialog itself.
    ''' </summary>
    Private Sub mnuOptPostes_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuOptPostes.Click
        Using frm As New frmPostes
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuPrefs_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuPrefs.Click
        Using frm As New frmOptions
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuTransfer_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuTransfer.Click
        Using frm As New frmTransfer
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuAccess_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuAccess.Click
        Using frm As New frmAccess
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuMessage_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuMessage.Click
        Using frm As New slCommun.frmMessageCreate
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuPrepareUpdate_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuPrepareUpdate.Click
        Using frm As New frmVersion
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuAide_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpAide.Click
        Help.ShowHelp(Me, slBase.defs.gHelpFileName, HelpNavigator.TableOfContents)
    End Sub

    Private Sub mnuMagFilter_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuMagFilter.Click
        Using fDepotFilter As New frmCaisseFilter
            fDepotFilter.ShowDialog()
        End Using
    End Sub

    Private Sub mnuPosteFilter_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuPosteFilter.Click
        Using f As New frmDetailFilter
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuOrderMag_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuOrderMag.Click
        Using f As New frmOrderMag
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpAbout.Click
        Using f As New slCommun.frmAbout
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuSyvozaWeb_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpSyvozaWeb.Click
        slBase.Utils.OpenSyvozaWebpage("")
    End Sub

    Private Sub mnuMailSupport_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpMailSupport.Click
        slBase.Utils.SendEmail("support@vendor.example")
    End Sub

    Private Sub mnuHelpTrace_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpTrace.Click
        Try
            Shell(Application.StartupPath & "\traceconfig.exe", AppWinStyle.NormalFocus)
        Catch ex As IO.FileNotFoundException
            slBase.SyvozaMessage.Show(String.Format("Le programme {0}\traceconfig.exe n'a pu être trouvé", Application.StartupPath), "Commande impossible")
        End Try
    End Sub

    Private Sub mnuHelpSQLTrace_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpSQLTrace.Click
        Using f As New frmSQLTrace
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuOptExportComptable_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuOptExportComptable.Click
        Using f As New frmExportComptable
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuHelpTeamViewer_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpTeamViewer.Click
        ' Both support commands are delegated to slCommun.cTeamViewer.
        slCommun.cTeamViewer.StartTeamViewer()
    End Sub

    Private Sub mnuHelpTeamViewerHost_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuHelpTeamViewerHost.Click
        slCommun.cTeamViewer.InstallTeamViewerHost()
    End Sub
End Class
