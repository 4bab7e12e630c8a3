' Drives the backup and file-server form frmDalroNex against DetailTest. The constructor writes
' the form's registry settings under "DB" plus the database name into a fresh temporary folder.
' Each test builds its own form, reaches private members through Member and calls private handlers
' through Press. WaitFor pumps window messages, because the server hands its events to the window
' thread; without pumping, downloads and backups never finish. Dispose stops the HTTP server,
' which frees port 3454 for the next test, restores the saved default database and deletes the
' folder. Update tests serve a local site on port 3456 through the DETAIL2DOWNLOADURL variable and
' clear it afterwards.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Syvoza.WebServer
Imports Xunit

''' <summary>Part 006 (DalroNex) : le serveur de sauvegarde et de fichiers, contre DetailTest.</summary>
Public Class DalroNexTests
    Implements IDisposable

    Private Const Db As String = "DetailTest"
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own folder for backups and
    ''' images.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "dalronex-" & Guid.NewGuid().ToString("N").Substring(0, 8))
    ''' <summary>
    ''' Read before the constructor overwrites it, so Dispose can put the user's default back.
    ''' </summary>
    Private ReadOnly oldDefault As String = GetSetting("Syvoza", "Default", "DefaultDBName", "")
    Private f As frmDalroNex

    Public Sub New()
        Directory.CreateDirectory(dir)
        SaveSetting("Syvoza", "Default", "DefaultDBName", Db)
        ' HeureSauvegarde is one hour before now, e.g. "13:30" at 14:30. NbrSauvegarde 2 is the
        ' count checked after three manual backups. LastFullBackup "," is an empty date and result
        ' pair, so the backup row starts blank.
        For Each kv As String() In {({"DBName", Db}), ({"ServerName", "127.0.0.1"}), ({"BackupDirectory", dir & "/Backup"}),
                                     ({"ImageDirectory", dir & "/Images"}), ({"HeureSauvegarde", Now.AddHours(-1).ToString("HH:mm")}),
                                     ({"NbrSauvegarde", "2"}), ({"BackupLog", "False"}), ({"DelayBackupLog", "60"}),
                                     ({"TransferBackup", "False"}), ({"iPhoneCode", ""}), ({"LastFullBackup", ","}), ({"LastIncBackup", ","})}
            SaveSetting("Syvoza", "DB" & Db, kv(0), kv(1))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then
            ' Late-bound Stop closes the listener; skipped when the form never got as far as
            ' creating the server.
            Dim server As Object = Member(f, "server")
            If server IsNot Nothing Then CallByName(server, "Stop", CallType.Method)
            f.Dispose()
        End If
        SaveSetting("Syvoza", "Default", "DefaultDBName", oldDefault)
        ' Errors are ignored because a backup may still hold a file; leftovers stay in the temp
        ' folder.
        Try : Directory.Delete(dir, True) : Catch : End Try
    End Sub

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim fl As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = o.GetType().GetProperty(name, fl)
        ' Properties are tried first, then fields; a name that is neither makes GetField return
        ' Nothing and the call throws NullReferenceException.
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, fl).GetValue(o))
    End Function

    ''' <summary>Appelle le gestionnaire d'événement privé name du formulaire.</summary>
    Private Sub Press(ByVal name As String)
        ' Only non-public instance methods are found, and they get a Nothing sender with
        ' EventArgs.Empty, as a timer tick or menu click would pass.
        f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    Private Function Log(ByVal box As String) As String
        Return SlBaseTests.Ctl(Of TextBox)(f, box).Text
    End Function

    Private Function Row(ByVal i As Integer) As ListViewItem
        Return SlBaseTests.Ctl(Of ListView)(f, "lstBackup").Items(i)
    End Function

    Private Shared Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim limit As Date = Now.AddSeconds(seconds)
        ' DoEvents lets queued window messages run, so handlers the server or backup thread posts
        ' to the form can finish; the loop polls every 20 ms.
        While Not cond() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' Evaluated once more so a timeout fails the test rather than returning silently.
        Assert.True(cond())
    End Sub

    ''' <summary>Fichier lu par un client d'un autre thread : le serveur attend la fenêtre à chaque événement, elle reste à l'écoute.</summary>
    Private Shared Function Download(ByVal url As String) As String
        ' Download runs on a pool thread while this thread keeps pumping messages in WaitFor.
        Dim t = Threading.Tasks.Task.Run(Function()
                                             Using wc As New WebClient()
                                                 Return wc.DownloadString(url)
                                             End Using
                                         End Function)
        WaitFor(Function() t.IsCompleted)
        ' GetAwaiter().GetResult() rethrows the original WebException rather than an
        ' AggregateException, which Assert.Throws(Of WebException) depends on.
        Return t.GetAwaiter().GetResult()
    End Function

    Private Sub WaitBackup()
        Dim bck As cBackup = CType(Member(f, "bck"), cBackup)
        ' Returns once the backup thread clears IsBackingUp; the form's log may still need pumped
        ' messages, which WaitFor also provides.
        WaitFor(Function() Not bck.IsBackingUp)
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ByVal id As Integer, ByVal title As String) As Object
        ' Its own connection to DetailTest, independent of the form's.
        Using cx As New SqlConnection("Server=127.0.0.1;Database=" & Db & ";User id=sa;Password=x"), c As New SqlCommand(sql, cx)
            cx.Open()
            c.Parameters.AddWithValue("@id", id)
            c.Parameters.AddWithValue("@title", title)
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Site de mise à jour local servi sur le port 3456.</summary>
    Private Function UpdateSite(ByVal latest As String) As MiniHttpd.HttpWebServer
        ' The AppVersion.txt file in the 8.5.0 folder holds the latest version, and ReadMe.rtf and
        ' InstallDetail.exe for that version sit in a folder named after it; passing "8.5.0" makes
        ' that one folder serve both.
        Dim site As String = Path.Combine(dir, "site")
        Directory.CreateDirectory(Path.Combine(site, "8.5.0"))
        Directory.CreateDirectory(Path.Combine(site, latest))
        File.WriteAllText(Path.Combine(site, "8.5.0", "AppVersion.txt"), latest)
        ' The RTF escape \'e9 gives "é", so the notes read "Nouveautés de la version …" once the
        ' dialog renders them.
        File.WriteAllText(Path.Combine(site, latest, "ReadMe.rtf"), "{\rtf1 Nouveaut\'e9s de la version " & latest & "}")
        ' L'installation est un programme .NET quelconque du dossier d'installation.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(DalroNexTests).Assembly.Location), "osql.exe"), Path.Combine(site, latest, "InstallDetail.exe"), True)
        Return LocalSite(site, 3456)
    End Function

    ''' <summary>Site local (DETAIL2DOWNLOADURL) servi par Syvoza.MiniHttpd : le dossier site sous /site/.</summary>
    Friend Shared Function LocalSite(ByVal site As String, ByVal port As Integer) As MiniHttpd.HttpWebServer
        Dim root As New MiniHttpd.VirtualDirectory()
        root.AddDirectory("site", site)
        Dim web As New MiniHttpd.HttpWebServer(port) With {.Root = root}
        web.Start()
        ' Set after Start so the form only sees the address once the site listens.
        Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", "http://127.0.0.1:" & port & "/site/")
        Return web
    End Function

    ' J-006-1
    <Fact>
    Public Sub Start_MigratesLegacyConfigAndFillsTheBackupList()
        ' Empties the default name and deletes the DB key, leaving only the old Detail2 key, which
        ' the form must migrate on start.
        SaveSetting("Syvoza", "Default", "DefaultDBName", "")
        DeleteSetting("Syvoza", "DB" & Db)
        For Each kv As String() In {({"DBName", Db}), ({"ServerName", "127.0.0.1"}), ({"BackupDirectory", dir & "/Backup"}), ({"ImageDirectory", dir & "/Images"}), ({"LastFullBackup", "14/12/2026 20:00,Succès"})}
            SaveSetting("Syvoza", "Detail2", kv(0), kv(1))
        Next
        f = New frmDalroNex()
        Assert.StartsWith("Syvoza Serveur Version : ", f.Text)
        Assert.Equal(Db, GetSetting("Syvoza", "Default", "DefaultDBName"))
        Assert.Equal("127.0.0.1", GetSetting("Syvoza", "DB" & Db, "ServerName"))
        ' Migration moves the values out: the old key no longer has DBName.
        Assert.Equal("", GetSetting("Syvoza", "Detail2", "DBName", ""))
        ' Only the first three columns are compared, since the fourth holds a computed next run.
        Assert.Equal({"Sauvegarde complète", "14/12/2026 20:00", "Succès"}, Row(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(s) s.Text).ToArray())
        Assert.Equal("Sauvegarde régulière", Row(1).Text)
        Assert.Equal("Type|Dernière exécution|Résultat|Prochaine exécution", String.Join("|", SlBaseTests.Ctl(Of ListView)(f, "lstBackup").Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text)))
        ' The start line carries today's date as dd/MM/yy.
        Assert.Contains("Démarré le " & Now.ToString("dd/MM/yy"), Log("txtOutputGeneral"))
        Assert.True(CBool(Member(Member(f, "server"), "IsRunning")))
    End Sub

    ' J-006-2
    <Fact>
    Public Sub HttpServer_ServesTheImagesAndUpdatesDirectories()
        f = New frmDalroNex()
        File.WriteAllText(Path.Combine(dir, "Images", "photo.jpg"), "image 42")
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Updates"))
        File.WriteAllText(Path.Combine(Application.StartupPath, "Updates", "dalronex-test.txt"), "maj")
        ' 3454 is the form's own file server; Images maps to the configured image folder and
        ' Updates to the one under the program's folder.
        Assert.Equal("image 42", Download("http://127.0.0.1:3454/Images/photo.jpg"))
        Assert.Equal("maj", Download("http://127.0.0.1:3454/Updates/dalronex-test.txt"))
        Dim ex As WebException = Assert.Throws(Of WebException)(Function() Download("http://127.0.0.1:3454/Images/absente.jpg"))
        ' A missing file answers 404, which WebClient raises as a WebException carrying the
        ' response.
        Assert.Equal(HttpStatusCode.NotFound, CType(ex.Response, HttpWebResponse).StatusCode)
        File.Delete(Path.Combine(Application.StartupPath, "Updates", "dalronex-test.txt"))
        Assert.Contains("Répertoire des images : " & dir & "/Images", Log("txtTransferOutput"))
    End Sub

    ' J-006-3
    <Fact>
    Public Sub TransferMonitor_ShowsClientRequestProgressThenRemovesTheRow()
        f = New frmDalroNex()
        ' 32 × 1024 × 1024 − 1 as the upper bound gives 33,554,432 zero bytes, shown as "32.00
        ' MB", and large enough that the transfer is still running when the row is read.
        File.WriteAllBytes(Path.Combine(dir, "Images", "gros.bin"), New Byte(32 * 1024 * 1024 - 1) {})
        Dim lst As ListView = SlBaseTests.Ctl(Of ListView)(f, "lstTransfer")
        ' A raw socket lets the test see the row appear on connection alone, before any request is
        ' sent.
        Using tc As New Sockets.TcpClient("127.0.0.1", 3454)
            WaitFor(Function() lst.Items.Count = 1)
            Assert.Equal("127.0.0.1", lst.Items(0).Text)
            Dim req() As Byte = Text.Encoding.ASCII.GetBytes("GET /Images/gros.bin HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & vbCrLf)
            tc.GetStream().Write(req, 0, req.Length)
            WaitFor(Function() lst.Items(0).SubItems(2).Text <> "")
            Dim buf(65535) As Byte
            ' Reading a single buffer leaves most of the file unsent, so the row stays while it is
            ' checked.
            tc.GetStream().Read(buf, 0, buf.Length)
            ' The tick refreshes the row's request, status and size columns.
            Press("ServerTimer_Tick")
            Assert.Equal("/Images/gros.bin", lst.Items(0).SubItems(1).Text)
            Assert.Equal("OK", lst.Items(0).SubItems(2).Text)
            Assert.Contains("32.00 MB", lst.Items(0).SubItems(3).Text)
            Dim rest = Threading.Tasks.Task.Run(Sub()
                                                    ' Read returns 0 when the server closes the stream,
                                                    ' ending the drain.
                                                    While tc.GetStream().Read(buf, 0, buf.Length) > 0
                                                    End While
                                                End Sub)
            WaitFor(Function() rest.IsCompleted)
        End Using
        ' The row goes away only after the client disconnects at the end of Using.
        WaitFor(Function() lst.Items.Count = 0)
    End Sub

    ' J-006-4
    <Fact>
    Public Sub ScheduledBackup_RunsAtOnceWhenTheLocalBackupDirectoryIsEmpty()
        SaveSetting("Syvoza", "DB" & Db, "ServerName", "(local)")
        f = New frmDalroNex()
        Press("BackupTimer_Tick")
        WaitBackup()
        ' The pattern Db & "_*.bak" matches one full backup of the test database.
        Assert.Single(Directory.GetFiles(Path.Combine(dir, "Backup"), Db & "_*.bak"))
        Assert.Equal("Succès", Row(0).SubItems(2).Text)
        Assert.EndsWith(",Succès", GetSetting("Syvoza", "DB" & Db, "LastFullBackup"))
        Assert.Contains("Répertoire de sauvegarde vide", Log("txtBackupOutput"))
        ' 60000 ms: after the tick the timer goes back to checking once a minute.
        Assert.Equal(60000, CType(Member(f, "BackupTimer"), Timer).Interval)
    End Sub

    ' J-006-5
    <Fact>
    Public Sub LogBackup_RunsWhenDueAndSchedulesTheNextOne()
        SaveSetting("Syvoza", "DB" & Db, "BackupLog", "True")
        f = New frmDalroNex()
        Dim bck As cBackup = CType(Member(f, "bck"), cBackup)
        ' Setting the private next log time one second in the past makes this tick see the log
        ' backup as due.
        bck.GetType().GetField("nextBackupLog", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(bck, Now.AddSeconds(-1))
        Press("BackupTimer_Tick")
        WaitBackup()
        Assert.Single(Directory.GetFiles(Path.Combine(dir, "Backup"), Db & "_log_*.trn"))
        Assert.Equal("Succès", Row(1).SubItems(2).Text)
        ' DelayBackupLog is 60 minutes, so the next run is about an hour away; 58 leaves two
        ' minutes of slack.
        Assert.True(CDate(Row(1).SubItems(3).Text) > Now.AddMinutes(58))
        ' A log backup alone must not also start a full backup.
        Assert.Empty(Directory.GetFiles(Path.Combine(dir, "Backup"), "*.bak"))
    End Sub

    ' J-006-6
    <Fact>
    Public Sub ManualBackup_WritesBakFilesAndKeepsTheConfiguredNumber()
        f = New frmDalroNex()
        f.Show()
        For i As Integer = 1 To 3
            Dim before As String = Log("txtBackupOutput")
            ' PerformClick works here because the form is shown; hidden forms use Press on the
            ' handler instead.
            CType(Member(f, "mnuTrayBackup"), ToolStripMenuItem).PerformClick()
            ' Le fil de la sauvegarde écrit par le thread de la fenêtre : rien tant qu'elle ne traite pas ses messages.
            Threading.Thread.Sleep(300)
            Assert.Equal(before, Log("txtBackupOutput"))
            WaitBackup()
            ' Substring(before.Length) checks only the text this backup added.
            Assert.Contains("Sauvegarde effectuée avec succès", Log("txtBackupOutput").Substring(before.Length))
        Next
        ' Three backups with NbrSauvegarde 2 leave two .bak files per database, the oldest being
        ' removed.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(dir, "Backup"), Db & "_*.bak").Length)
        For Each sysDb As String In {"master", "model", "msdb"}
            ' The system databases master, model and msdb are backed up and trimmed in the same
            ' way.
            Assert.Equal(2, Directory.GetFiles(Path.Combine(dir, "Backup"), sysDb & "_*.bak").Length)
        Next
        Assert.Equal("Succès", Row(0).SubItems(2).Text)
        Assert.Contains("Sauvegarde effectuée avec succès", Log("txtBackupOutput"))
    End Sub

    ' J-006-7
    <Fact>
    Public Sub BackupTransfer_ZipsTheNewestBakAndSendsAMessageToThePoste()
        ' A random negative number between -1000 and -100999, so no real poste receives the
        ' message.
        Dim poste As Integer = -1000 - New Random().Next(100000)
        SaveSetting("Syvoza", "DB" & Db, "TransferBackup", "True")
        SaveSetting("Syvoza", "DB" & Db, "BackupPoste1", CStr(poste))
        f = New frmDalroNex()
        For i As Integer = 1 To 2
            Threading.Thread.Sleep(1100) ' la plus récente se choisit sur des dates à la seconde
            Press("mnuTrayBackup_Click")
            WaitBackup()
        Next
        ' The newest .bak by write time is the one that must be zipped.
        Dim bak As String = Directory.GetFiles(Path.Combine(dir, "Backup"), Db & "_*.bak").OrderBy(Function(b) File.GetLastWriteTime(b)).Last()
        Dim zip As String = Path.GetFileNameWithoutExtension(bak) & ".zip"
        ' Exactly one zip must exist, named after that newest backup.
        Assert.Equal({zip}, Directory.GetFiles(Path.Combine(Application.StartupPath, "Backup"), "*.zip").Select(Function(z) Path.GetFileName(z)).ToArray())
        ' The message goes to and from the same poste, has the zip name as title and type 1, and
        ' is unread.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Message WHERE idPosteDest = @id AND idPosteSend = @id AND title = @title AND type = 1 AND lu = 0", poste, zip)))
        Assert.Contains("Demande de transfert de la sauvegarde", Log("txtBackupOutput"))
        ' Deleted here because the zip is written under the program's folder, outside the
        ' temporary folder.
        File.Delete(Path.Combine(Application.StartupPath, "Backup", zip))
    End Sub

    ' J-006-8
    <Fact>
    Public Sub UpdateCheck_SaysWhenTheLatestVersionIsInstalled()
        Dim web As MiniHttpd.HttpWebServer = UpdateSite("8.5.0")
        Try
            f = New frmDalroNex()
            Dim shown As String = Nothing
            ' OnEachDialog answers each dialog shown during the block with the given action, so
            ' the modal box does not block the test.
            Using SlBaseTests.OnEachDialog(Sub(d)
                                               shown = d.Text
                                               d.DialogResult = DialogResult.OK
                                           End Sub)
                Press("mnuTrayCheckForUpdate_Click")
            End Using
            Assert.Equal("Syvoza Serveur", shown)
            Assert.Contains("vous avez la dernière version", Log("txtOutputGeneral"))
            ' The check must leave the update timer running for the next automatic check.
            Assert.True(CType(Member(f, "UpdateTimer"), Timer).Enabled)
        Finally
            web.Stop()
            Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", Nothing)
        End Try
    End Sub

    ' J-006-9
    <Fact>
    Public Sub IPhonePublication_IsSetUpByTheCodeAndReportsItsErrorsInTheGeneralLog()
        SaveSetting("Syvoza", "DB" & Db, "iPhoneCode", "T42")
        f = New frmDalroNex()
        ' A non-empty code is enough for the form to set up publication on start.
        Assert.Contains("Publication pour iPhone en place", Log("txtOutputGeneral"))
        Assert.True(CType(Member(f, "iPhoneTimer"), Timer).Enabled)
        Press("mnuTrayPublishIPhone_Click")
        ' The publish attempt logs its error asynchronously, so the test waits for it.
        WaitFor(Function() Log("txtOutputGeneral").Contains("Erreur publication"))
        Assert.Contains("Code T42", Log("txtOutputGeneral"))
    End Sub

    ' J-006-10
    <Fact>
    Public Sub Window_ShowsFromTrayStaysOnCloseAndClosesAtSessionEnd()
        f = New frmDalroNex()
        Dim icon As NotifyIcon = CType(Member(f, "notifyIcon"), NotifyIcon)
        f.Show()
        ' Show still leaves the form hidden: it starts in the tray.
        Assert.False(f.Visible)
        Press("mnuTrayShow_Click")
        Assert.True(f.Visible)
        ' While the window is visible the tray icon is hidden.
        Assert.False(icon.Visible)
        f.Close()
        ' Closing the window only hides it; the form and its server live on.
        Assert.False(f.IsDisposed)
        Assert.True(CBool(Member(Member(f, "server"), "IsRunning")))
        ' &H11 is the Windows WM_QUERYENDSESSION message; passing it through the protected WndProc
        ' makes the next Close really close.
        Dim m As Message = Message.Create(f.Handle, &H11, IntPtr.Zero, IntPtr.Zero)
        f.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {m})
        f.Show()
        f.Close()
        ' The real close stops the file server.
        Assert.False(CBool(Member(Member(f, "server"), "IsRunning")))
    End Sub

    ' J-006-11
    <Fact>
    Public Sub Exit_AsksConfirmationThenStopsTheServer()
        f = New frmDalroNex()
        f.Show()
        Dim answer As DialogResult = DialogResult.No
        ' The lambda reads answer when each dialog opens, so changing it between presses gives No,
        ' then Yes.
        Using SlBaseTests.OnEachDialog(Sub(d) d.DialogResult = answer)
            Press("mnuTrayExit_Click")
            ' Answering No leaves the server running.
            Assert.True(CBool(Member(Member(f, "server"), "IsRunning")))
            answer = DialogResult.Yes
            Press("mnuTrayExit_Click")
        End Using
        Assert.False(CBool(Member(Member(f, "server"), "IsRunning")))
        ' Answering Yes stops the server and disposes the form.
        Assert.True(f.IsDisposed)
    End Sub

    ' J-006-12
    <Fact>
    Public Sub Restart_ClosesThenStartsDalroNexAgain()
        Dim exe As String = Path.Combine(Application.StartupPath, "DalroNex.exe"), mark As String = Path.Combine(dir, "relance")
        If File.Exists(exe) Then File.Move(exe, exe & ".keep")
        ' A shell script stands in the executable's place and writes the mark file when run,
        ' proving restart started the program again; chmod makes it runnable.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo relance > " & mark & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Try
            f = New frmDalroNex()
            f.Show()
            Press("mnuTrayRestart_Click")
            Assert.False(CBool(Member(Member(f, "server"), "IsRunning")))
            ' Restart stops the server first, then launches the program; up to 20 seconds for the
            ' script to run.
            WaitFor(Function() File.Exists(mark), 20)
        Finally
            File.Delete(exe)
            ' The real executable, moved aside above, is put back whatever the outcome.
            If File.Exists(exe & ".keep") Then File.Move(exe & ".keep", exe)
        End Try
    End Sub

    ' J-006-13
    <Fact>
    Public Sub UpdateReadMe_ShowsTheNewVersionAndItsNotesAndCancelKeepsTheVersion()
        Dim web As MiniHttpd.HttpWebServer = UpdateSite("9.1.0")
        Try
            f = New frmDalroNex()
            Dim title As String = Nothing, notes As String = Nothing
            Using SlBaseTests.OnEachDialog(Sub(d)
                                               title = SlBaseTests.Ctl(Of Label)(d, "lblNewVersion").Text
                                               notes = SlBaseTests.Ctl(Of RichTextBox)(d, "rtbMessage").Text
                                               ' Cancel closes the dialog without updating, so the
                                               ' form keeps its version.
                                               SlBaseTests.Ctl(Of Button)(d, "btCancel").PerformClick()
                                           End Sub)
                Press("UpdateTimer_Tick")
            End Using
            Assert.Contains("version 9.1.0", title)
            Assert.Contains("Nouveautés de la version 9.1.0", notes)
            Assert.Contains("Mise à jour disponible", Log("txtOutputGeneral"))
        Finally
            web.Stop()
            Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", Nothing)
        End Try
    End Sub

    ' J-006-14
    <Fact>
    Public Sub Update_DownloadsWarnsWithTheUpdateMessageThenLaunchesTheInstallerAndEnds()
        Dim web As MiniHttpd.HttpWebServer = UpdateSite("9.2.0")
        Dim setup As String = Path.Combine(Application.StartupPath, "Updates", "InstallDetail_9.2.0.exe")
        ' OpenForms exposes no way to reorder, so its private InnerList is taken to change the
        ' order in which Application.Exit closes windows.
        Dim openForms = CType(GetType(ReadOnlyCollectionBase).GetProperty("InnerList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Application.OpenForms), ArrayList)
        Try
            f = New frmDalroNex()
            f.Show()
            Dim warning As String = Nothing, logText As String = Nothing
            ' DalroNex puis la garde en tête des fenêtres : Application.Exit ferme DalroNex et s'arrête avant celles des autres tests
            Using guard As New Detail2Tests.frmExitGuard, opener = SlBaseTests.OnEachDialog(Sub(d)
                                                                                                ' The warning text and the log are captured while
                                                                                                ' the update message is open, before the form is
                                                                                                ' closed.
                                                                                                If TypeOf d Is frmUpdateMessage Then warning = SlBaseTests.Ctl(Of Label)(d, "Label3").Text : logText = Log("txtOutputGeneral")
                                                                                                SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                                                                                            End Sub)
                ' f is removed first so it appears once, then it and the guard are inserted at the
                ' head of the list.
                openForms.Remove(f) : openForms.InsertRange(0, {f, guard})
                Try
                    Press("UpdateTimer_Tick")
                    WaitFor(Function() warning IsNot Nothing)
                Finally
                    ' The guard is taken out of the list in Finally so it does not stay among the
                    ' open forms.
                    openForms.Remove(guard)
                End Try
            End Using
            ' Application.Exit has closed and disposed the form.
            Assert.True(f.IsDisposed)
            ' The installer saved under Updates is byte for byte the one on the site.
            Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "site", "9.2.0", "InstallDetail.exe")), File.ReadAllBytes(setup))
            Assert.Contains("N'éteignez pas", warning)
            Assert.Contains("Installation de la mise à jour", logText)
            Assert.False(CBool(Member(Member(f, "server"), "IsRunning")))
        Finally
            web.Stop()
            Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", Nothing)
            ' The downloaded installer lives under the program's folder, so it is removed here.
            File.Delete(setup)
        End Try
    End Sub

    <Fact>
    Public Sub ScheduledBackup_StartsNothingForARemoteServerWithAnEmptyDirectory()
        f = New frmDalroNex()
        Press("BackupTimer_Tick")
        WaitBackup()
        Assert.Empty(Directory.GetFiles(Path.Combine(dir, "Backup")))
        ' Nothing ran, so the result column stays empty, as the "," seed gives.
        Assert.Equal("", Row(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub TrayStopAndStart_StopThenResumeTheFileServer()
        f = New frmDalroNex()
        File.WriteAllText(Path.Combine(dir, "Images", "a.txt"), "a")
        Press("mnuTrayStop_Click")
        ' Stop enables Start and disables Stop in the context menu.
        Assert.True(f.ContextMenuStrip.Items("mnuTrayStart").Enabled)
        Assert.False(f.ContextMenuStrip.Items("mnuTrayStop").Enabled)
        ' A stopped server refuses the connection, which WebClient reports as a WebException.
        Assert.Throws(Of WebException)(Function() Download("http://127.0.0.1:3454/Images/a.txt"))
        Press("mnuTrayStart_Click")
        Assert.Equal("a", Download("http://127.0.0.1:3454/Images/a.txt"))
        Assert.False(f.ContextMenuStrip.Items("mnuTrayStart").Enabled)
    End Sub

    <Fact>
    Public Sub UpdateCheck_UnreachableSiteIsReportedAndTheCheckRearmed()
        ' Port 3457 has no site in these tests, so the version cannot be fetched.
        Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", "http://127.0.0.1:3457/site/")
        Try
            f = New frmDalroNex()
            Dim caption As String = Nothing
            Using SlBaseTests.OnEachDialog(Sub(d)
                                               caption = d.Text
                                               d.DialogResult = DialogResult.OK
                                           End Sub)
                Press("mnuTrayCheckForUpdate_Click")
            End Using
            Assert.Equal("Syvoza Serveur", caption)
            Assert.Equal("Erreur de vérification de mise à jour.", SlBaseTests.Ctl(Of Label)(f, "lblUpdateNotification").Text)
            Assert.Contains("Impossible de récupérer le numéro de la version", Log("txtOutputGeneral"))
            ' The timer stays on so the check is tried again later.
            Assert.True(CType(Member(f, "UpdateTimer"), Timer).Enabled)
        Finally
            Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", Nothing)
        End Try
    End Sub

    ' Issue 52 : Mono plante quand la liste des clients change hors du thread de la fenêtre ; le serveur passe les
    ' événements d'un client à la fenêtre sur son thread, dans leur ordre.
    <Fact>
    Public Sub HttpServer_RaisesClientEventsOnTheWindowThread()
        f = New frmDalroNex()
        File.WriteAllText(Path.Combine(dir, "Images", "a.txt"), "a")
        Dim server As MiniHttpd.HttpWebServer = CType(Member(f, "server"), MiniHttpd.HttpWebServer)
        Dim lst As ListView = SlBaseTests.Ctl(Of ListView)(f, "lstTransfer"), window As Threading.Thread = Threading.Thread.CurrentThread
        Dim seen As New List(Of String)
        ' Each entry records the event name, whether it ran on the window thread, and the row
        ' count of lstTransfer at that moment.
        Dim note As Action(Of String) = Sub(name) seen.Add(name & If(Threading.Thread.CurrentThread Is window, " ", " hors fenêtre ") & lst.Items.Count)
        ' These handlers are added after the form's own, and handlers run in the order they were
        ' added, so each sees the list after the form has updated it.
        AddHandler server.ClientConnected, Sub(s, e) note("connexion")
        AddHandler server.RequestReceived, Sub(s, e) note("requête")
        AddHandler server.ClientDisconnected, Sub(s, e) note("déconnexion")
        Assert.Equal("a", Download("http://127.0.0.1:3454/Images/a.txt"))
        WaitFor(Function() seen.Count = 3)
        ' One row right after connection and the request, none after disconnection, and every
        ' event on the window thread; an event raised elsewhere would add " hors fenêtre ".
        Assert.Equal({"connexion 1", "requête 1", "déconnexion 0"}, seen.ToArray())
    End Sub
End Class
