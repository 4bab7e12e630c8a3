' Runs a tray application that serves files over HTTP on port 3454 from image, update and backup
' folders, and drives database backups, self-update checks and periodic iPhone publishing from
' WinForms timers. InitDialog reads an optional "-d <name>" argument that selects a backup-only
' mode with no server. It initializes cBackup before NewServer because the server's folders come
' from it, then starts the server and the timers. Server events keep the clients Hashtable and the
' lstTransfer rows in step under a lock on lstTransfer, and ServerTimer copies byte counts into
' those rows. Events from cBackup and cUpdate update the list rows, the tray icon and three log
' textboxes through WriteLog. The forceClose flag separates hiding to the tray from a real exit,
' and the updating flag makes new clients and requests be ignored while an update installs.
Imports Syvoza.MiniHttpd
Imports System.IO


Public Class frmDalroNex
    ''' <summary>
    ''' &amp;H11 is the Windows message id for WM_QUERYENDSESSION, which WndProc watches to tell a
    ''' system shutdown or logoff apart from a user closing the window.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = &H11
    ''' <summary>
    ''' Declared WithEvents so the Server_* handlers below attach to whichever instance NewServer
    ''' assigns; it stays Nothing in backup-only mode.
    ''' </summary>
    Private WithEvents server As HttpWebServer
    Private virtualDir As VirtualDirectory
    ''' <summary>
    ''' Keys are HttpClient objects and values are their TransferListItem rows; every change is made
    ''' under SyncLock lstTransfer together with the matching ListView change.
    ''' </summary>
    Private clients As New Hashtable
    ''' <summary>
    ''' While False, closing the window only minimizes it to the tray; it is set by the
    ''' end-of-session message, Exit, Restart and a starting update.
    ''' </summary>
    Private forceClose As Boolean = False
    ''' <summary>
    ''' Holds the rebuilt "-d" argument so RestartApp can relaunch in the same mode; it stays empty
    ''' for a normal server instance.
    ''' </summary>
    Private commandLineArgs As String = ""

    ''' <summary>
    ''' Each ConsoleWriter raises OnWrite for the text written to it, and the matching handler
    ''' appends that text to one log textbox.
    ''' </summary>
    Private WithEvents transferLogWriter As New ConsoleWriter()
    Private WithEvents backupLogWriter As New ConsoleWriter()
    Private WithEvents generalLogWriter As New ConsoleWriter()
    Private WithEvents bck As cBackup
    ''' <summary>
    ''' The two backup rows are created once in InitDialog and then updated in place by
    ''' BackupStatus.
    ''' </summary>
    Private backupFullItem As BackupListItem
    Private backupIncItem As BackupListItem
    ''' <summary>
    ''' True only when "-d" is followed by a database name; in that mode NewServer is never called,
    ''' so server, pub and the server timers stay unused.
    ''' </summary>
    Private backupOnlyMode As Boolean
    ''' <summary>
    ''' Set by StartUpdate and cleared by EnableCheckForUpdate; while True, new connections and
    ''' requests get no list tracking.
    ''' </summary>
    Private updating As Boolean = False
    Private WithEvents upd As cUpdate
    Private WithEvents pub As cPublish
    ''' <summary>
    ''' Loaded once and kept so the NoBackup status can compare the tray icon by reference and leave
    ''' a failure icon in place until a later backup succeeds.
    ''' </summary>
    Private adminErrorIcon As System.Drawing.Icon = My.Resources.AdminError

    Private Enum LogTypeEnum
        transfer
        backup
        update
        general
    End Enum

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        InitDialog()

    End Sub

    ''' <summary>
    ''' The order of steps matters: command line, then cBackup, then the server (which needs
    ''' cBackup's directories), then the list rows, then the timers. Any early Application.Exit
    ''' returns at once so nothing further is built.
    ''' </summary>
    Private Sub InitDialog()
        Dim serverPath As String = ""
        Dim currAssemblyInfo As AssemblyInfo
        currAssemblyInfo = New AssemblyInfo()

        ' Turns off the WinForms check that throws when a control is touched from a thread other
        ' than the one that created it, so server events raised on other threads can update the
        ' list and textboxes directly.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Set the tray icon.
        notifyIcon.Icon = Me.Icon

        ' Set the window and tray icon titles.
        Me.Text = String.Format(My.Resources.TxtFormatSyvozaServeurVersion0, currAssemblyInfo.ShortVersion)
        ' The tray tooltip uses the same title as the window and gets the database name appended
        ' in backup-only mode.
        notifyIcon.Text = String.Format(My.Resources.TxtFormatSyvozaServeurVersion0, currAssemblyInfo.ShortVersion)

        ' On vérifie si SyvozaServeur ne sert qu'à faire la sauvegarde de la base local.
        If My.Application.CommandLineArgs.Contains("-d") Then
            ' IndexOf finds the first "-d", and the database name is the next argument. Example:
            ' with arguments {"-d", "Base1"}, iPosBase is 0, Count - 1 = 1 > 0, so serverPath
            ' becomes "Base1".
            Dim iPosBase As Integer = My.Application.CommandLineArgs.IndexOf("-d")
            If (My.Application.CommandLineArgs.Count - 1) > iPosBase Then
                serverPath = My.Application.CommandLineArgs.Item(iPosBase + 1)
                Me.Text = Me.Text + " - " + serverPath
                notifyIcon.Text = notifyIcon.Text + " - " + serverPath
                backupOnlyMode = True
                ' The name is wrapped in quotes so RestartApp can pass back a database name that
                ' contains spaces as a single argument.
                commandLineArgs = "-d """ + serverPath + """"
            Else
                MessageBox.Show(My.Resources.ErrorLigneDeCommandeNonValideLeNomDeLaBaseDoitSuivreLeParametre, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Application.Exit here runs inside the constructor, before the form is shown, so
                ' the Return keeps the rest of the initialization from running.
                Application.Exit()
                Return
            End If
        End If

        ' On initialise l'objet de sauvegarde pour récupérer informations sur la base
        bck = New cBackup()
        ' In normal mode serverPath is still empty when it reaches Initialize; only backup-only
        ' mode passes a database name.
        If bck.Initialize(serverPath) = False Then
            MessageBox.Show(String.Format(My.Resources.TxtFormatLesParametresDeConfiguration0NeSontPasPresentsSurCette, serverPath, vbCrLf), My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Exit()
            Return
        End If

        ' On créé le serveur après avoir initialiser l'objet de sauvegarde car on utilise des variables de cet objet
        If backupOnlyMode = False Then
            NewServer()
        End If

        ' Add a few items
        backupFullItem = New BackupListItem(My.Resources.TxtSauvegardeComplete & bck.LastFullBackupResult)
        backupIncItem = New BackupListItem(My.Resources.TxtSauvegardeReguliere & bck.LastIncBackupResult)
        lstBackup.Items.Add(backupFullItem)
        lstBackup.Items.Add(backupIncItem)

        ' With no server, every menu item that would touch server or pub is disabled, and the
        ' General and Transfer tabs are removed because nothing writes to them.
        If backupOnlyMode = True Then
            mnuTrayStart.Enabled = False
            mnuTrayStop.Enabled = False
            mnuTrayCheckForUpdate.Enabled = False
            mnuTrayPublishIPhone.Enabled = False

            tcMain.Controls.Remove(tpGeneral)
            tcMain.Controls.Remove(tpTransfer)
        Else
            ' Start listening for connections.
            server.Start()
        End If

        ' The first backup check runs 5 seconds after start-up, and BackupTimer_Tick then
        ' stretches the interval to one minute.
        Me.BackupTimer.Interval = 5000
        Me.BackupTimer.Start()

        If backupOnlyMode = False Then
            ' Start the request handler timer.
            Me.ServerTimer.Interval = 1000
            ' Once a second, ServerTimer_Tick copies the bytes sent for each response into the
            ' transfer rows.
            Me.ServerTimer.Enabled = True

            ' Démarre sur min 1 min le temps de lancer l'appli et le démarrage du serveur
            Me.UpdateTimer.Interval = 60000
            ' The first check runs after one minute, and EnableCheckForUpdate later sets a daily
            ' interval.
            Me.UpdateTimer.Enabled = True
            Me.lblUpdateNotification.Text = ""

            pub = New cPublish()
            ' pub is kept only when Init succeeds. Otherwise it is set to Nothing, its menu item
            ' is hidden and iPhoneTimer is never enabled, so neither path calls into a missing
            ' publisher.
            If pub.Init(serverPath) = True Then
                Me.WriteLog(LogTypeEnum.general, "Publication pour iPhone en place", False)
                ' The first publish runs 20 seconds after start-up, and iPhoneTimer_Tick then
                ' switches to every ten minutes.
                Me.iPhoneTimer.Interval = 20000
                Me.iPhoneTimer.Enabled = True
            Else
                pub = Nothing
                mnuTrayPublishIPhone.Visible = False
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Show the tray icon.
        notifyIcon.Visible = True
        ' An Application.Exit at start-up ends the program without closing the window: the icon goes then.
        AddHandler Application.ApplicationExit, Sub() notifyIcon.Visible = False

        ' Minimize to tray.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Builds the listener and mounts three physical folders under the virtual names Images,
    ''' Updates and Backup. Each folder is created if it is missing, and a failure to create one
    ''' shows a message and exits the application. The server is only constructed here; InitDialog
    ''' starts it afterward.
    ''' </summary>
    Public Sub NewServer()
        ' Create the server to listen on port 3454.
        server = New HttpWebServer(3454)

        ' Log connections and requests.
        server.LogConnections = True
        server.LogRequests = True

        ' Create a virtual directory for the images.
        virtualDir = New VirtualDirectory()
        ' The VirtualDirectory is the root of the site, so each folder added below is reached by
        ' its virtual name.
        server.Root = virtualDir

        ' Log information to our log window.
        server.Log = transferLogWriter

        ' Clear the output and client list.
        SyncLock lstTransfer
            ' Both collections are cleared together under the same lock the client events use, so
            ' no row is left without its Hashtable entry.
            clients.Clear()
            lstTransfer.Items.Clear()
        End SyncLock
        WriteLog(LogTypeEnum.general, String.Format(My.Resources.TxtFormatDemarreLe0DdMMYyA0HHMm, Now), False)

        ' Affiche le répertoire utilisé et créé au besoin
        WriteLog(LogTypeEnum.transfer, String.Format(My.Resources.FormatingRepertoireDesImages0, bck.imageDirectory), False)
        ' The image folder path comes from cBackup, which is why InitDialog must initialize bck
        ' before calling NewServer.
        If My.Computer.FileSystem.DirectoryExists(bck.imageDirectory) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(bck.imageDirectory)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.FormatingLeRepertoireDesImagesNEstPasAccessible0, bck.imageDirectory), My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Return
            End Try
        End If
        virtualDir.AddDirectory("Images", bck.imageDirectory)

        ' Affiche le répertoire utilisé et créé au besoin
        Dim currentUpdatePath As String = Application.StartupPath + "\Updates"
        WriteLog(LogTypeEnum.transfer, String.Format(My.Resources.FormatingRepertoireDesMisesAJourDetailCaisse0, currentUpdatePath), False)
        If My.Computer.FileSystem.DirectoryExists(currentUpdatePath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(currentUpdatePath)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.FormatingLeRepertoireDesMisesAJourNEstPasAccessible0, currentUpdatePath), My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Return
            End Try
        End If
        ' Served from the Updates folder under the application's startup path.
        virtualDir.AddDirectory("Updates", Application.StartupPath + "\Updates")

        Dim backupPath As String = Application.StartupPath + "\Backup"
        If My.Computer.FileSystem.DirectoryExists(backupPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(backupPath)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.FormatingLeRepertoireDeTransfertDesSauvegardesNEstPasAccessible, backupPath), My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Return
            End Try
        End If
        ' Backup zips made in BackupStatus are written to this folder, which exposes them to HTTP
        ' clients under Backup.
        virtualDir.AddDirectory("Backup", Application.StartupPath + "\Backup")

        ' Affiche le site de mise à jour
        If (Environment.GetEnvironmentVariable("DETAIL2DOWNLOADURL") IsNot Nothing) Then
            Dim currAssemblyVersion As AssemblyInfo
            currAssemblyVersion = New AssemblyInfo()
            WriteLog(LogTypeEnum.update, String.Format(My.Resources.TxtFormatSiteWebDeMiseAJourAdmin0, defs.Detail2DownloadURL(currAssemblyVersion.ShortVersion)), False)
        End If

        ' Call StateChanged() to update the UI.
        StateChanged()
    End Sub

    ' This procedure writes a string to the log textbox.
    Private Sub WriteLog(ByVal logType As LogTypeEnum, ByVal logString As String, Optional ByVal addDate As Boolean = True)
        ' Picks one of the three ConsoleWriters by log type; update messages share the general
        ' writer, so they appear in the general textbox.
        Dim writer As ConsoleWriter = Nothing

        ' Get the writer to append to.
        Select Case logType
            Case LogTypeEnum.backup
                writer = backupLogWriter
            Case LogTypeEnum.general
                writer = generalLogWriter
            Case LogTypeEnum.transfer
                writer = transferLogWriter
            Case LogTypeEnum.update
                writer = generalLogWriter
            Case Else
                writer = generalLogWriter
        End Select

        ' Ajoute la date au début 
        If logString.Trim.Length = 0 Then
            ' A blank or whitespace-only message is written as a single space with no timestamp
            ' and serves as a separator line.
            writer.WriteLine(" ")
        ElseIf addDate Then
            ' The prefix is day/month/two-digit year and 24-hour time followed by ": ", so a
            ' message "x" becomes "dd/MM/yy HH:mm:ss: x".
            writer.WriteLine(String.Format("{0:dd/MM/yy HH:mm:ss}: {1}", DateTime.Now, logString))
        Else
            writer.WriteLine(logString)
        End If
    End Sub

    ' This method is used to update the UI on a change of state.
    Private Sub StateChanged()
        ' The Start and Stop menu items follow IsRunning, so only the action that applies to the
        ' current state is offered; it runs from NewServer and from the Started and Stopped
        ' events.
        mnuTrayStart.Enabled = Not server.IsRunning
        mnuTrayStop.Enabled = server.IsRunning
    End Sub

    Private Sub ResizeWindow()
        ' Any minimize, whether by the user or forced by the Closing handler, hides the window so
        ' that only the tray icon remains.
        If Me.WindowState = FormWindowState.Minimized Then
            ' Hide.
            Me.Hide()

            ' Show the tray icon.
            notifyIcon.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the window again from the tray and hides the icon.
    ''' </summary>
    Private Sub MaxMe()
        ' Show.
        Me.Show()

        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
            Me.CenterToScreen()
            Me.Activate()
        End If

        ' Hide the tray icon.
        notifyIcon.Visible = False

        ' Met à jour les 3 sessions de log
        Me.txtBackupOutput.SelectionStart = Me.txtBackupOutput.TextLength
        Me.txtBackupOutput.ScrollToCaret()

        Me.txtOutputGeneral.SelectionStart = Me.txtOutputGeneral.TextLength
        Me.txtOutputGeneral.ScrollToCaret()

        Me.txtTransferOutput.SelectionStart = Me.txtTransferOutput.TextLength
        Me.txtTransferOutput.ScrollToCaret()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize the window.
        ResizeWindow()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Listen for operating system messages.
        Select Case m.Msg
            ' forceClose is set before the base WndProc handles the message, so the Closing event
            ' raised during shutdown does not cancel and the session can end.
            Case WM_QUERYENDSESSION
                ' Application session is ending
                Me.forceClose = True

        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Minimize to tray unless the application must really close.
        If Me.forceClose = False Then
            ' Minimizing fires Resize, and ResizeWindow then hides the form; e.Cancel keeps the
            ' form and the server alive.
            Me.WindowState = FormWindowState.Minimized
            e.Cancel = True
        ElseIf Not server Is Nothing Then
            ' Stop the server.
            server.Stop()
        End If
        ' The tray icon goes with the window, not with the finalizer once the message loop has ended.
        If Me.forceClose Then notifyIcon.Visible = False

    End Sub

    Private Sub mnuTrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayExit.Click
        ' The user must confirm because exiting stops the automatic backups; choosing No leaves
        ' everything running.
        If MessageBox.Show(My.Resources.TxtLorsqueVousArretezSyvozaServeurLeSystemeDeSauvegarde + vbCrLf + My.Resources.TxtConfirmezVousLaSortie, My.Resources.TitleSyvozaServeur, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.No Then
            Exit Sub
        End If

        'Si on est en plein backup, on avertit l'utilisateur et on ferme à la fin de la sauvegarde
        If bck.IsBackingUp = True Then
            WriteLog(LogTypeEnum.general, My.Resources.SortieDeLApplicationEnFinDeSauvegarde)
            WriteLog(LogTypeEnum.backup, My.Resources.SortieDeLApplicationEnFinDeSauvegarde)

            MessageBox.Show(My.Resources.UneSauvegardeDeLaBaseEstEnCoursLApplicationSeTerminera, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Waits for the running backup by pumping messages, so the UI and the backup status
            ' events keep working, and sleeping 10 ms per pass so the loop does not spin at full
            ' CPU.
            While bck.IsBackingUp = True
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End If

        Me.forceClose = True
        Me.Close()
    End Sub

    Private Sub mnuTrayRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayRestart.Click
        'Si on est en plein backup, on avertit l'utilisateur et redémarre à la fin de la sauvegarde
        If bck.IsBackingUp = True Then
            WriteLog(LogTypeEnum.general, My.Resources.SortieDeLApplicationEnFinDeSauvegarde)
            WriteLog(LogTypeEnum.backup, My.Resources.SortieDeLApplicationEnFinDeSauvegarde)

            MessageBox.Show(My.Resources.UneSauvegardeDeLaBaseEstEnCoursLApplicationSeTerminera, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Same wait as in Exit, so the new instance never starts while this one is still
            ' backing up.
            While bck.IsBackingUp = True
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End If

        Me.forceClose = True

        ' Start the restart process
        Dim currentThread As Threading.Thread = Nothing
        ' The relaunch runs on its own thread so it can wait for this instance to finish closing,
        ' while Me.Close runs at once with forceClose already True.
        currentThread = New System.Threading.Thread(AddressOf RestartApp)
        currentThread.Start()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Waits 2 seconds for this instance to shut down, then starts DalroNex.exe from the startup
    ''' folder with the saved arguments. Example: in backup-only mode for "Base1", the command is
    ''' the quoted exe path followed by -d "Base1".
    ''' </summary>
    Private Sub RestartApp()
        ' On attend que l'application soit totalement fermer.
        Threading.Thread.Sleep(2000)
        Dim shellResult = Shell("""" + IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "DalroNex.exe") + """ " + commandLineArgs, AppWinStyle.NormalFocus)
    End Sub

    Private Sub mnuTrayStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayStart.Click
        ' Start the server.
        server.Start()
    End Sub

    Private Sub mnuTrayStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayStop.Click
        ' Stop the server.
        server.Stop()
    End Sub

    Private Sub notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
        ' On maximise l'application
        MaxMe()
    End Sub

    Private Sub mnuTrayShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayShow.Click
        ' On maximise l'application
        MaxMe()
    End Sub

    ' An event handler to append text to the log textbox.
    Private Sub transferLogWriter_OnWrite(ByVal buffer As Char(), ByVal index As Integer, _
        ByVal count As Integer) Handles transferLogWriter.OnWrite
        ' Appends by setting SelectedText at the end of the box, which avoids replacing the whole
        ' Text on every write. An ObjectDisposedException after the form is disposed drops the
        ' text instead of failing the writer.
        Try
            Me.txtTransferOutput.SelectionStart = Me.txtTransferOutput.TextLength
            Me.txtTransferOutput.SelectedText = New String(buffer, index, count)
            Me.txtTransferOutput.ScrollToCaret()
        Catch e As ObjectDisposedException
            ' Suspend logging; looks like the dialog has been destoryed.
        End Try
    End Sub

    ' An event handler to append text to the log textbox.
    Private Sub backupLogWriter_OnWrite(ByVal buffer As Char(), ByVal index As Integer, _
        ByVal count As Integer) Handles backupLogWriter.OnWrite
        ' Same append-at-end pattern as the transfer log, here for the backup textbox.
        Try
            Me.txtBackupOutput.SelectionStart = Me.txtBackupOutput.TextLength
            Me.txtBackupOutput.SelectedText = New String(buffer, index, count)
            Me.txtBackupOutput.ScrollToCaret()
        Catch e As ObjectDisposedException
            ' Suspend logging; looks like the dialog has been destoryed.
        End Try
    End Sub

    ' An event handler to append text to the log textbox.
    Private Sub generalLogWriter_OnWrite(ByVal buffer As Char(), ByVal index As Integer, _
        ByVal count As Integer) Handles generalLogWriter.OnWrite
        ' Same append-at-end pattern, here for the general textbox that also receives update
        ' messages.
        Try
            Me.txtOutputGeneral.SelectionStart = Me.txtOutputGeneral.TextLength
            Me.txtOutputGeneral.SelectedText = New String(buffer, index, count)
            Me.txtOutputGeneral.ScrollToCaret()
        Catch e As ObjectDisposedException
            ' Suspend logging; looks like the dialog has been destoryed.
        End Try
    End Sub

    ' Called when the server has started listening.
    Private Sub Server_Started(ByVal sender As Object, ByVal e As System.EventArgs) Handles server.Started
        ' Keeps the Start and Stop menu items in line when the server starts.
        StateChanged()
    End Sub

    ' Called when the server has stopped listening.
    Private Sub Server_Stopped(ByVal sender As Object, ByVal e As System.EventArgs) Handles server.Stopped
        StateChanged()
    End Sub

    ' Called when a client has connected to the server.
    Private Sub Server_ClientConnected(ByVal sender As Object, ByVal e As ClientEventArgs) Handles server.ClientConnected
        ' Don't do anything if we are being updated again
        If (updating = True) Then
            ' Clients that connect during an update get no row and no Hashtable entry; the
            ' disconnect and response handlers then find nothing and return.
            Exit Sub
        End If

        ' Create a new ListView item and add it to the client list.
        Dim item(lstTransfer.Columns.Count) As String
        Dim clientItem As New TransferListItem()
        ' The row shows the remote address, and its Tag keeps the HttpClient object itself.
        clientItem.Text = e.HttpClient.RemoteAddress
        clientItem.Tag = e.HttpClient

        ' Lock the client list.
        SyncLock (lstTransfer)
            ' The HttpClient is the Hashtable key that the disconnect and response handlers use to
            ' find this row.
            clients.Add(e.HttpClient, clientItem)
            lstTransfer.Items.Add(clientItem)
        End SyncLock
    End Sub

    ' Called when a client has disconnected from the server.
    Private Sub Server_ClientDisconnected(ByVal sender As Object, ByVal e As ClientEventArgs) Handles server.ClientDisconnected
        ' The Hashtable indexer returns Nothing for a missing key, which covers clients that
        ' connected during an update and were never added.
        Dim item As TransferListItem = CType(clients(e.HttpClient), TransferListItem)

        ' Exit if not found.
        If item Is Nothing Then
            Return
        End If

        ' Lock the client list and remove the item.
        SyncLock (lstTransfer)
            ' Removing the Hashtable entry is what lets StartUpdate's wait loop see the client
            ' count reach zero.
            lstTransfer.Items.Remove(item)
            clients.Remove(e.HttpClient)
        End SyncLock
    End Sub

    ' Called when the server has received a request from a client.
    Private Sub Server_RequestReceived(ByVal sender As Object, ByVal e As RequestEventArgs) Handles server.RequestReceived
        ' Don't do anything if we are being updated again
        If (updating = True) Then
            Exit Sub
        End If

        ' Get notified before sending a response.
        AddHandler e.Request.Response.SendingResponse, New HttpResponse.ResponseEvent(AddressOf Response_SendingResponse)
        AddHandler e.Request.Response.SentResponse, New HttpResponse.ResponseEvent(AddressOf Response_SentResponse)
    End Sub

    ' Called before a response is about to write to the client.
    Private Sub Response_SendingResponse(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ' The row is looked up by the client that owns the response; responses to clients with no
        ' row are ignored.
        Dim item As TransferListItem = CType(clients(e.HttpClient), TransferListItem)

        ' Exit if not found.
        If item Is Nothing Then
            Return
        End If

        ' Lock the client list and update the information.
        SyncLock (lstTransfer)
            ' Keeping the response object lets ServerTimer_Tick poll BytesSent while the body is
            ' sent.
            item.ResponseTag = e.Response
            item.ContentLen = e.ContentLength
            ' The Uri is copied only when the request has one, so an earlier value in the row is
            ' not replaced by Nothing.
            If (Not e.Response.Request.Uri Is Nothing) Then
                item.Uri = e.Response.Request.Uri
            End If
            item.ResponseCode = e.Response.ResponseCode
        End SyncLock
    End Sub

    ' Called when a response is finished being written to the client.
    Private Sub Response_SentResponse(ByVal sender As Object, ByVal e As ResponseEventArgs)
    End Sub

    ' Updates the client list.
    Private Sub ServerTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerTimer.Tick
        ' The lock is taken per entry, not around the loop. If a connect or disconnect changes the
        ' Hashtable during the walk, the enumerator throws, the catch drops it, and the next tick
        ' tries again.
        Try
            ' Walk the client list.
            For Each clientEntry As DictionaryEntry In clients

                ' Lock the client list.
                SyncLock (lstTransfer)
                    Dim client As HttpClient = CType(clientEntry.Key, HttpClient)
                    Dim item As TransferListItem = CType(clientEntry.Value, TransferListItem)
                    ' Update the progress.
                    If (Not item.ResponseTag Is Nothing) Then
                        ' BytesSent is copied from the live response on each tick, so the row's
                        ' progress lags the transfer by at most one second.
                        item.BytesSent = item.ResponseTag.BytesSent
                    End If
                End SyncLock
            Next
        Catch ex As System.Exception
            ' Eat the exception.
        End Try
    End Sub

    Private Sub BackupTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupTimer.Tick
        ' On vérifie si une sauvegarde est nécessaire et sauvegarde si besoin.
        CheckForBackup()
        ' Only the first tick comes 5 seconds after start-up; every later check runs one minute
        ' apart.
        BackupTimer.Interval = 60000
    End Sub

    Private Sub mnuTrayBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayBackup.Click
        ' A manual backup is refused while a backup is already running or an update is installing.
        If (bck.IsBackingUp = True) Then
            MessageBox.Show(My.Resources.TxtUneSauvegardeEstDejaEnCours, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf updating = True Then
            MessageBox.Show(My.Resources.TxtUneMiseAJourEstEnCoursRelancezLaSauvegardeLorsquElle, "Syvoza Serveur", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            bck.DoBackupDB()
        End If
    End Sub

    ''' <summary>
    ''' Exceptions from CheckBackup go to the backup log instead of escaping the timer handler, so
    ''' the timer keeps firing.
    ''' </summary>
    Private Sub CheckForBackup()

        Try
            bck.CheckBackup()
        Catch ex As System.Exception
            WriteLog(LogTypeEnum.backup, ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Turns cBackup status events into the tray icon, the backup row text and saved result
    ''' strings, and after a successful full backup can zip the newest .bak file and post a transfer
    ''' message in the database.
    ''' </summary>
    Private Sub BackupStatus(ByVal backupType As cBackup.BackupTypeEnum, ByVal status As cBackup.BackupStatusEnum, ByVal nextBackup As String) Handles bck.BackupStatus
        ' The event can come from a non-UI thread, so the handler calls itself again on the UI
        ' thread through Invoke and returns.
        If InvokeRequired Then Invoke(New Action(Sub() BackupStatus(backupType, status, nextBackup))) : Return
        Dim backupItem As BackupListItem = Nothing
        'Déterminer le type de sauvegarde
        Select Case backupType
            ' With type none, backupItem stays Nothing, so each status below only changes the tray
            ' icon.
            Case cBackup.BackupTypeEnum.none
                backupItem = Nothing
            Case cBackup.BackupTypeEnum.full
                backupItem = backupFullItem
            Case cBackup.BackupTypeEnum.incremental
                backupItem = backupIncItem
        End Select

        'Traiter le statut
        Select Case status
            Case cBackup.BackupStatusEnum.BackupFailed
                ' Assigning the shared adminErrorIcon instance is what lets the NoBackup case
                ' recognize this failure icon later.
                notifyIcon.Icon = adminErrorIcon
                If Not backupItem Is Nothing Then
                    backupItem.LastRun = Now.ToShortDateString & " " & Now.ToShortTimeString
                    backupItem.Result = My.Resources.TxtEchec '"Failed"
                    backupItem.NextRun = nextBackup
                    If backupType = cBackup.BackupTypeEnum.full Then
                        ' The saved string is the run time followed by the failure text, and it
                        ' becomes the row prefix that InitDialog shows on the next start.
                        bck.LastFullBackupResult = backupItem.LastRun & My.Resources.TxtEchec2 '" : Backup failed"
                    Else
                        bck.LastIncBackupResult = backupItem.LastRun & My.Resources.TxtEchec2 '" : Backup failed"
                    End If
                    ' SaveConfig persists the last-result strings that were just changed, so they
                    ' survive a restart.
                    bck.SaveConfig()
                End If
            Case cBackup.BackupStatusEnum.BackupInProgress
                notifyIcon.Icon = My.Resources.BackingUp
                If Not backupItem Is Nothing Then
                    backupItem.Result = My.Resources.TxtEnCours '"In progress"
                End If
            Case cBackup.BackupStatusEnum.BackupSuccess
                notifyIcon.Icon = My.Resources.Admin
                If Not backupItem Is Nothing Then
                    backupItem.LastRun = Now.ToShortDateString & " " & Now.ToShortTimeString
                    backupItem.Result = My.Resources.TxtSucces '"Success"
                    backupItem.NextRun = nextBackup
                    If backupType = cBackup.BackupTypeEnum.full Then
                        bck.LastFullBackupResult = backupItem.LastRun & My.Resources.TxtSucces2 '" : Succès"
                    Else
                        bck.LastIncBackupResult = backupItem.LastRun & My.Resources.TxtSucces2 '" : Succès"
                    End If
                    bck.SaveConfig()
                End If
            Case cBackup.BackupStatusEnum.NoBackup
                ' NoBackup restores the normal icon unless the failure icon is showing; only
                ' BackupInProgress or BackupSuccess replace that icon.
                If notifyIcon.Icon IsNot adminErrorIcon Then
                    notifyIcon.Icon = My.Resources.Admin
                End If
            Case cBackup.BackupStatusEnum.Initialize
                If Not backupItem Is Nothing Then
                    ' Initialize only fills in the next scheduled run and leaves the last run and
                    ' the result unchanged.
                    backupItem.NextRun = nextBackup
                End If
        End Select

        ' The transfer runs only after a successful full backup and only when the TransferBackup
        ' value for this database, read with GetSetting from the "Syvoza" section "DB" & dbName,
        ' parses as True; the default "False" turns it off.
        If backupType = cBackup.BackupTypeEnum.full AndAlso status = cBackup.BackupStatusEnum.BackupSuccess AndAlso CBool(GetSetting("Syvoza", "DB" & bck.dbName, "TransferBackup", "False")) Then
            Dim fichier As String = Nothing
            ' Keeps the .bak file whose name starts with dbName and has the latest LastWriteTime,
            ' starting from the year-2000 floor. Example: Base1_a.bak written at 10:00 and
            ' Base1_b.bak at 11:00 gives Base1_b.bak.
            Dim currentDate As New Date(2000, 1, 1)
            For Each file As String In My.Computer.FileSystem.GetFiles(bck.backupDirectory, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, bck.dbName & "*.bak")
                If Date.Compare(My.Computer.FileSystem.GetFileInfo(file).LastWriteTime, currentDate) > 0 Then
                    currentDate = My.Computer.FileSystem.GetFileInfo(file).LastWriteTime
                    fichier = file
                End If
            Next

            'Créer le fichier zip pour transfert au poste 1
            If fichier IsNot Nothing Then
                Me.WriteLog(LogTypeEnum.backup, My.Resources.TxtPreparationPourLeTransfertDeLaSauvegardeSurUnPoste, True)

                'Supprimer tous les fichiers .Zip dans le répertoire zip
                For Each file As String In My.Computer.FileSystem.GetFiles(Application.StartupPath & "\Backup\", Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.zip")
                    My.Computer.FileSystem.DeleteFile(file)
                Next
                ' The zip keeps the .bak base name; for example, Base1_b.bak becomes
                ' Backup\Base1_b.zip under the startup folder.
                Dim zipFile As String = Application.StartupPath & "\Backup\" & Path.GetFileNameWithoutExtension(fichier) & ".zip"

                'Créer le zip
                Dim zip As New C1.C1Zip.C1ZipFile(zipFile, True)
                Try
                    zip.Entries.Add(fichier)
                Finally
                    ' Close is in a Finally block, so the zip file is released even when adding
                    ' the entry throws.
                    zip.Close()
                End Try

                'Envoyer un message à la DB
                Dim connectionString As String = "Server=" & bck.serverName & ";Database=" & bck.dbName & ";User id=sa;Password=<password>"
                Try
                    Using connection As New SqlClient.SqlConnection(connectionString)
                        connection.Open()
                        ' The workstation id comes from the BackupPoste1 setting, defaults to 0,
                        ' and is used as both sender and recipient of the message.
                        Dim idPoste As Integer = CInt(GetSetting("Syvoza", "DB" & bck.dbName, "BackupPoste1", "0"))

                        Using command As New SqlClient.SqlCommand
                            command.CommandType = CommandType.Text
                            ' The message title is the zip file name, with an empty body, unread
                            ' (lu = 0) and type 1; all values are passed as parameters.
                            command.CommandText = "INSERT INTO Message (dateMsg, idPosteDest, idPosteSend, idPrevMessage, title, message, lu, type) VALUES (GETDATE(), @idPoste, @idPoste, NULL, @title, '', 0, 1)"
                            command.Parameters.AddWithValue("@idPoste", idPoste)
                            command.Parameters.AddWithValue("@title", IO.Path.GetFileName(zipFile))
                            command.Connection = connection
                            ' A CommandTimeout of 0 lets the insert wait without a time limit.
                            command.CommandTimeout = 0
                            Try
                                command.ExecuteNonQuery()
                            Catch ex As SqlClient.SqlException
                                Me.WriteLog(LogTypeEnum.backup, My.Resources.ErrorErreurDExecutionDeLaProcedure & ex.Message, True)
                                ' The Return still runs the Finally and both Using blocks, so the
                                ' connection is closed and the success log line below is skipped.
                                Return
                            Finally
                                connection.Close()
                            End Try
                        End Using
                    End Using
                Catch ex As Exception
                    ' This outer catch covers failures outside the command, such as opening the
                    ' connection, and also skips the success log.
                    Me.WriteLog(LogTypeEnum.backup, My.Resources.TxtConnexionALaBaseDeDonneesImpossiblePourLeMessageDeTransfer & ex.Message, True)
                    Return
                End Try
                Me.WriteLog(LogTypeEnum.backup, My.Resources.TxtDemandeDeTransfertDeLaSauvegardeSurUnPoste, True)
            End If
        End If
    End Sub

#Region "Update"
    Private Sub BackupTrace(ByVal log As String, ByVal timestamp As Boolean) Handles bck.BackupTrace
        ' Backup trace lines can also arrive from another thread, so they are marshalled to the UI
        ' thread the same way as BackupStatus.
        If InvokeRequired Then Invoke(New Action(Sub() BackupTrace(log, timestamp))) : Return
        WriteLog(LogTypeEnum.backup, log, timestamp)
    End Sub

    Private Sub UpdateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTimer.Tick
        ' On vérifie si une nouvelle version est disponible version
        CheckForUpdate()
    End Sub

    Private Sub mnuTrayCheckForUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayCheckForUpdate.Click
        If (bck.IsBackingUp = True) Then
            MessageBox.Show(My.Resources.TxtUneSauvegardeEstEnCoursRelancezLaVerificationLorsqu, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Only an error or a no-update result gets a dialog; download and launch results are shown
        ' in the status label and the log.
        Select Case CheckForUpdate()
            Case cUpdate.CheckForUpdateStatus.CheckForUpdateError
                MessageBox.Show(My.Resources.ErrorUneErreurSEstProduiteLorsDeLaRechercheDeMiseAJour & vbCrLf & My.Resources.ErrorConsultezLeDetailEnAffichantLaFenetreDeSyvozaServeur, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case cUpdate.CheckForUpdateStatus.NoUpdateAvailable
                MessageBox.Show(My.Resources.TxtAucuneMiseAJourNEstDisponiblePourLeMoment, My.Resources.TitleSyvozaServeur, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub

    Private Function CheckForUpdate() As cUpdate.CheckForUpdateStatus
        ' While a backup runs, the check returns before the timer is touched, so the timer keeps
        ' its interval and tries again on the next tick.
        If (bck.IsBackingUp = True) Then Return cUpdate.CheckForUpdateStatus.UpdateCanceled
        ' The timer stays off through the download and install; EnableCheckForUpdate turns it back
        ' on.
        UpdateTimer.Enabled = False
        ' A new cUpdate is made for each check, and because upd is declared WithEvents,
        ' DownloadFinished and DownloadError reach the handlers below.
        upd = New cUpdate()
        Dim result As cUpdate.CheckForUpdateStatus = upd.CheckForUpdate()

        Select Case result
            Case cUpdate.CheckForUpdateStatus.NoUpdateAvailable
                WriteLog(LogTypeEnum.update, My.Resources.TxtVerificationDeMiseAJourVousAvezLaDerniereVersionDeSyvoza, True)
                lblUpdateNotification.Text = ""
                EnableCheckForUpdate()
            Case cUpdate.CheckForUpdateStatus.DownloadUpdate
                WriteLog(LogTypeEnum.update, My.Resources.TxtTelechargementDeLaMiseAJourDeLApplicationEnCours, True)
                lblUpdateNotification.Text = My.Resources.TxtTelechargementDUneMiseAJourEnCours
                ' The download's outcome comes back through DownloadUpdate_Success, which
                ' installs, or DownloadUpdate_Failed, which reschedules.
                upd.DownloadUpdate()
            Case cUpdate.CheckForUpdateStatus.LaunchUpdate
                lblUpdateNotification.Text = My.Resources.TxtLancementDUneMiseAJourEnCours
                StartUpdate()
            Case cUpdate.CheckForUpdateStatus.CheckForUpdateError
                lblUpdateNotification.Text = My.Resources.ErrorErreurDeVerificationDeMiseAJour
            Case cUpdate.CheckForUpdateStatus.UpdateCanceled
                lblUpdateNotification.Text = ""
                WriteLog(LogTypeEnum.update, My.Resources.TxtMiseAJourDisponible, True)
                EnableCheckForUpdate()
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Clears the updating state and schedules the next check for 86,400,000 ms, which is 24 hours,
    ''' and makes sure the backup timer is running.
    ''' </summary>
    Private Sub EnableCheckForUpdate()
        updating = False
        upd = Nothing
        UpdateTimer.Interval = 86400000
        UpdateTimer.Enabled = True
        BackupTimer.Enabled = True
    End Sub

    Private Sub StartUpdate()
        Try
            ' updating is set first, so clients that connect during the wait are not tracked and
            ' do not delay it.
            updating = True
            WriteLog(LogTypeEnum.update, My.Resources.TxtInstallationDeLaMiseAJourDeLApplicationEnCours, True)

            'Attendre 5 minutes max que tous les postes soit arrêtés
            If clients.Count <> 0 Then
                ' The wait ends when the client count reaches zero or after five minutes,
                ' whichever comes first; a start at 10:00 stops waiting by 10:05 at the latest.
                ' Message pumping lets the disconnect events empty the Hashtable.
                Dim maxTime = Now.AddMinutes(5)
                While clients.Count <> 0 AndAlso maxTime.CompareTo(Now) > 0
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                End While
            End If
            server.Stop()

            upd.StartUpdate()

            'Quitter l'application
            Me.forceClose = True
            ' forceClose makes the Closing handler let the window close instead of minimizing it
            ' during the exit.
            Application.Exit()
        Catch ex As Exception
            WriteLog(LogTypeEnum.update, My.Resources.ErrorErreurDeMiseAJour & vbCrLf & ex.Message, True)
            ' On failure the server is restarted only if the earlier Stop ran, and checks are
            ' rescheduled for the next day.
            If Not server.IsRunning Then server.Start()
            lblUpdateNotification.Text = ""
            EnableCheckForUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' When the download finishes, the update goes straight to installation.
    ''' </summary>
    Private Sub DownloadUpdate_Success() Handles upd.DownloadFinished
        StartUpdate()
    End Sub

    Private Sub DownloadUpdate_Failed(ByVal msg As String) Handles upd.DownloadError
        ' The download error goes to the general log and checks resume on the daily schedule.
        WriteLog(LogTypeEnum.update, My.Resources.ErrorErreurDeTelechargementDeLaMiseAJour & vbCrLf & msg, True)
        lblUpdateNotification.Text = ""
        EnableCheckForUpdate()
    End Sub
#End Region

#Region "iPhone"

    Private Sub iPhoneTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iPhoneTimer.Tick
        ' The first tick comes 20 seconds after start-up; every later one is ten minutes apart.
        Me.iPhoneTimer.Interval = 600000
        Me.pub.PublishCaisseXML()
    End Sub

    Private Sub mnuTrayPublishIPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayPublishIPhone.Click
        ' Publishes at once, apart from the timer; the menu item is hidden when cPublish failed to
        ' initialize.
        Me.pub.PublishCaisseXML()
    End Sub

    Private Sub pub_PublishError(ByVal errorStr As String) Handles pub.PublishError
        ' Publishing errors reported by cPublish go to the general log with a timestamp.
        WriteLog(LogTypeEnum.general, "Erreur publication: " & errorStr, True)
    End Sub

#End Region

End Class
