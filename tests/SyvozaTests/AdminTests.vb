' Drives the administration form's menu handlers and startup code through reflection against the
' SQL Server at Srv, then checks the results with direct sa queries. The constructor resets shared
' globals, points the configuration at Srv/Db, stores the access password and sets the database
' version to 98. It then starts a 100 ms Windows Forms timer whose Serve handler answers every
' dialog the handlers open. Each test sets answer or other before calling a handler, and that
' handler blocks in a modal loop that keeps the timer ticking. Dispose stops the timer, closes the
' form, disconnects, and puts back the globals captured when the instance was built.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Syvoza.Admin
Imports Syvoza.slConnect
Imports Xunit

''' <summary>
''' Part 001 (administration) : démarrage, serveur et base, par les gestionnaires de frmAdmin contre
''' le serveur de remplacement. Les fenêtres modales sont servies par un timer (Auto).
''' </summary>
Public Class AdminTests
    Implements IDisposable

    ''' <summary>
    ''' Pwd is both the value registered through StoreAccess and the text Serve types into the
    ''' password dialog, so the two must stay equal.
    ''' </summary>
    Private Const Srv As String = "127.0.0.1", Db As String = "DetailTest", Pwd As String = "admtest"
    ''' <summary>
    ''' Set only by OpenAdmin; Cmd, Menu and the Fld lookups on f need OpenAdmin to have run first.
    ''' </summary>
    Private f As frmAdmin
    ''' <summary>
    ''' Text of every frmMessageBox that Serve closed, in the order seen; a fresh list per test
    ''' because xUnit builds one instance per test.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Returned by every message box, so setting Yes or No before a handler picks the branch of its
    ''' confirmation question.
    ''' </summary>
    Private answer As DialogResult = DialogResult.OK
    ''' <summary>
    ''' Called for forms that none of Serve's fixed cases match; it returns True once it has handled
    ''' the form.
    ''' </summary>
    Private other As Func(Of Form, Boolean)
    ''' <summary>
    ''' Tick runs on the test thread, and only while that thread pumps messages, which happens
    ''' inside the modal dialogs the handlers open.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Forms already offered to other; a form whose first offer returned False is not offered
    ''' again.
    ''' </summary>
    Private ReadOnly served As New HashSet(Of Form)
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Field initializers run before the constructor body, so these capture the globals before it
    ''' clears gMagSelector and MyPoste.
    ''' </summary>
    Private ReadOnly savedSel As slCommun.cMagSel = slCommun.defs.gMagSelector, savedOpt As slCommun.cGlobalOptions = slCommun.defs.gGlobalOptions
    Private ReadOnly savedPr As slCommun.cPrixReventeMgr = slCommun.defs.gPrixReventeMgr, savedPoste As slBase.cPoste = slBase.defs.MyPoste

    Public Sub New()
        ' frmAdmin refait la liste des magasins du test (sinon celle d'un test précédent, sans ses magasins)
        slCommun.defs.gMagSelector = Nothing : slBase.defs.MyPoste = Nothing
        ' Resolved from the parent of the test output folder and added at the end of PATH, so an
        ' osql found earlier on PATH would be run instead.
        Dim osqlDir As String = Path.GetFullPath(Path.Combine(Bin, "..", "stubs", "osql"))
        Dim p As String = Environment.GetEnvironmentVariable("PATH")
        ' The environment variable lasts for the whole process, so without this check every test
        ' instance would lengthen PATH again.
        If Not p.Contains(osqlDir) Then Environment.SetEnvironmentVariable("PATH", p & Path.PathSeparator & osqlDir)
        commandLineServerName = Srv : commandLineDatabaseName = Db
        gDBConfigMgr.saveOptionsToFile = False
        gDBConfigMgr.LoadOptions()
        ' Binds Pwd to @p0, so it is the only value passed as a parameter here.
        Sa(Db, "EXEC StoreAccess 1, @p0, 0", Pwd)
        ' Reset on every instance because J001_5 and J001_13 lower it to 97, and the other tests
        ' expect 98.
        Sa(Db, "UPDATE Version SET valeur = '98' WHERE nom = 'Database'")
        AddHandler timer.Tick, AddressOf Serve
        ' Started before any test body, so a dialog that opens during OpenAdmin is already served.
        timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping first keeps Serve from touching forms that the next lines dispose.
        timer.Stop()
        If f IsNot Nothing Then f.Dispose()
        gTxMgr.Disconnect()
        ' Restores all four captured globals, including gGlobalOptions and gPrixReventeMgr, which
        ' the constructor never clears but a test may replace.
        slCommun.defs.gMagSelector = savedSel : slCommun.defs.gGlobalOptions = savedOpt
        slCommun.defs.gPrixReventeMgr = savedPr : slBase.defs.MyPoste = savedPoste
    End Sub

    Private Shared Function Sa(ByVal base As String, ByVal sql As String, ParamArray v() As Object) As Object
        Using cx As New SqlConnection("Data Source=" & Srv & ";Initial Catalog=" & base & ";User ID=sa;Password=x"), c As New SqlCommand(sql, cx)
            cx.Open()
            For i As Integer = 0 To v.Length - 1
                c.Parameters.AddWithValue("@p" & i, v(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Looks first for a field and then for a property of that name at each level of the runtime
    ''' type's hierarchy, moving to BaseType until one matches. It throws MissingMemberException
    ''' when no level has the member, so a renamed control fails the test at once.
    ''' </summary>
    Private Shared Function Fld(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            Dim pi As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If pi IsNot Nothing Then Return pi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(name)
    End Function

    Private Shared Function Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' Finds the method by name alone, among members visible from o's runtime type, so the
        ' target must not be overloaded. args are passed as given.
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Function

    Private Function Cmd(ByVal name As String) As C1.Win.C1Command.C1Command
        Return CType(Fld(f, name), C1.Win.C1Command.C1Command)
    End Function

    Private Sub Menu(ByVal handler As String)
        ' Handlers get Nothing for both sender and EventArgs, so they must not use either.
        Run(f, handler, Nothing, Nothing)
    End Sub

    ''' <summary>Répond aux fenêtres ouvertes : mot de passe, messages (texte noté), suivi d'osql, puis other.</summary>
    Private Sub Serve(ByVal sender As Object, ByVal e As EventArgs)
        ' The list is copied because closing a form while handling it changes
        ' Application.OpenForms during the loop.
        For Each w As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not w.Visible Then Continue For
            If TypeOf w Is frmPassword Then
                ' Types only into an empty box with the password panel showing, so ticks that come
                ' while validation runs do not type it again.
                If CType(Fld(w, "pnlPassword"), Panel).Visible AndAlso CType(Fld(w, "tbPassword"), TextBox).Text = "" Then
                    CType(Fld(w, "tbPassword"), TextBox).Text = Pwd : Run(w, "ValidatePass")
                End If
            ElseIf w.GetType().Name = "frmMessageBox" Then
                ' Setting DialogResult on a modal form closes it; the first control named
                ' lblMessage, searched at any depth, supplies the recorded text.
                messages.Add(w.Controls.Find("lblMessage", True)(0).Text) : w.DialogResult = answer
            ElseIf TypeOf w Is slDosExec.frmDosExec Then
                Dim b As Button = CType(w.Controls.Find("btClose", True)(0), Button)
                ' Checked again on each tick, so the osql window closes on the first tick after
                ' btClose becomes enabled.
                If b.Enabled Then b.PerformClick()
            ElseIf other IsNot Nothing AndAlso served.Add(w) AndAlso other(w) Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>frmAdmin ouvert comme au lancement (-S/-d) : mot de passe, connexion, menus.</summary>
    Private Function OpenAdmin() As frmAdmin
        ' f is assigned before Show, so Dispose still frees the form if Show throws.
        f = New frmAdmin
        f.Show()
        Return f
    End Function

    ''' <summary>Choisit file dans la boite d'ouverture de fichier de Mono.</summary>
    Private Shared Function PickFile(ByVal w As Form, ByVal dlg As OpenFileDialog, ByVal file As String) As Boolean
        ' The dialog's own window is answered only when its form field is w; otherwise False
        ' leaves w marked as served and untouched.
        If Not Object.ReferenceEquals(Fld(dlg, "form"), w) Then Return False
        CType(Fld(dlg, "fileNameComboBox"), ComboBox).Text = file
        CType(Fld(dlg, "openSaveButton"), Button).PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub J001_1_StartupReadsArgumentsAndASecondLaunchIsRefused()
        ' Built through its non-public constructor, then its startup handlers are called directly,
        ' with no application run.
        Dim app As Object = Activator.CreateInstance(GetType(frmAdmin).Assembly.GetType("Syvoza.Admin.My.MyApplication"), True)
        restoreMode = False
        Run(app, "MyApplication_Startup", app, New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({"-r"})))
        Assert.True(restoreMode)
        Assert.Equal(slBase.InterfaceLanguage.lngFr, slBase.defs.gInterfaceLanguage)
        Assert.Equal("dd/MM/yyyy", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern)
        restoreMode = False
        ' With -d before -r, restoreMode has to stay False, while -r alone set it to True.
        Run(app, "MyApplication_Startup", app, New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({"-d", "-r"})))
        Assert.False(restoreMode)
        Run(app, "MyApplication_StartupNextInstance", app, New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({}), False))
        Assert.Contains("Ce programme est déjà lancé.", messages)
    End Sub

    <Fact>
    Public Sub J001_2to5_LoadLogsInChecksPasswordLicenceVersionAndEnablesMenus()
        ' The assertions expect opening to clear this Detail2 value and to write "(local)" as
        ' ServerName under DBMigree, the section named after the old value.
        SaveSetting("Syvoza", "Detail2", "DBName", "Migree")
        OpenAdmin()
        Assert.True(gTxMgr.isConnected)
        Assert.Equal("Syvoza Administration - version 8.5.0", f.Text)
        Assert.Equal("", GetSetting("Syvoza", "Detail2", "DBName", ""))
        Assert.Equal("(local)", GetSetting("Syvoza", "DBMigree", "ServerName", ""))
        Assert.Equal(slBase.AccessLevel.admin, slBase.defs.gAccessRights.GetLevel())
        Assert.True(Cmd("mniOption").Enabled)
        Assert.True(Cmd("mnuDbInit").Enabled)
        Assert.NotNull(slCommun.defs.gMagSelector)
        Assert.False(licenseMgr.IsDemo)
        Assert.Equal(0, licenseMgr.MaxCaisse)
    End Sub

    <Fact>
    Public Sub J001_5_OlderDatabaseVersionOffersTheUpdate()
        Sa(Db, "UPDATE Version SET valeur = '97' WHERE nom = 'Database'")
        ' No declines the update offer, so only the question text is checked.
        answer = DialogResult.No
        OpenAdmin()
        Assert.Contains(messages, Function(m) m.Contains("Voulez-vous mettre à jour la base de données ?"))
    End Sub

    <Fact>
    Public Sub J001_6_RestoreBringsBackTheBackup()
        Dim bak As String = Path.Combine(Path.GetTempPath(), "admrestore.bak")
        Sa("master", "IF DB_ID('AdmRestore') IS NOT NULL DROP DATABASE AdmRestore")
        Sa("master", "CREATE DATABASE AdmRestore")
        Sa("AdmRestore", "CREATE TABLE Marque (nom nvarchar(20)); INSERT INTO Marque VALUES ('avant')")
        ' The backup holds the row 'avant', which the next line deletes; finding it again after
        ' the restore shows the backup was applied.
        Sa("master", "BACKUP DATABASE AdmRestore TO DISK = @p0 WITH INIT", bak)
        Sa("AdmRestore", "DELETE FROM Marque")
        OpenAdmin()
        ' Changed after OpenAdmin, so the login still uses Db while the restore targets
        ' AdmRestore.
        gDBConfigMgr.database = "AdmRestore"
        other = Function(w) PickFile(w, CType(Fld(f, "OpenFileDialog1"), OpenFileDialog), bak)
        Run(f, "StartRestore")
        Assert.Contains(messages, Function(m) m.Contains("Restauration effectuée avec succès"))
        Assert.Equal(1, CInt(Sa("AdmRestore", "SELECT COUNT(*) FROM Marque WHERE nom = 'avant'")))
    End Sub

    <Fact>
    Public Sub J001_7_8_StartOnARunningServerAsksForARestartAndStopLeavesOtherServers()
        OpenAdmin()
        ' A server name other than the local one, checked against the stop message that names it.
        gDBConfigMgr.server = "serveur-distant"
        Menu("mnuSQLStop_Click")
        Assert.Contains(messages, Function(m) m.Contains("Le serveur serveur-distant est arrêté."))
        gDBConfigMgr.server = "(local)"
        Menu("mnuSQLStart_Click")
        Assert.Contains(messages, Function(m) m.Contains("Le serveur (local) est démarré."))
        Assert.True(serverMgr.ServerIsRunning("(local)"))
        Using d As New Form
            ' The throwaway modal form pumps messages once more. BeginInvoke queues the close
            ' until Serve returns, and its non-Nothing result makes other return True.
            other = Function(w) w Is d AndAlso w.BeginInvoke(Sub() d.Close()) IsNot Nothing
            d.ShowDialog()
        End Using
        ' Puts the server back for later tests in the same process.
        gDBConfigMgr.server = Srv
    End Sub

    <Fact>
    Public Sub J001_9_AddUserCreatesTheLoginAndTheDatabaseUser()
        ' Next(100000) gives 0 to 99999, so reruns are unlikely to meet an existing login.
        Dim user As String = "svg" & New Random().Next(100000)
        OpenAdmin()
        other = Function(w)
                    If TypeOf w IsNot slBase.frmEnterName Then Return False
                    w.Controls.Find("tbName", True)(0).Text = user
                    CType(w.Controls.Find("btOK", True)(0), Button).PerformClick()
                    Return True
                End Function
        Menu("mnuSQLAddUser_Click")
        Assert.Contains(messages, Function(m) m.Contains("Utilisateur créé avec succès"))
        Assert.True(serverMgr.UserExists(Db, user))
    End Sub

    <Fact>
    Public Sub J001_10_ConfigurationWhileDisconnectedShowsTheNewDatabase()
        OpenAdmin()
        Menu("mnuDbDisconnect_Click")
        other = Function(w)
                    ' Matched by type name, not by a type reference.
                    If w.GetType().Name <> "frmDBMgr" Then Return False
                    w.Controls.Find("tbDatabase", True)(0).Text = "AutreBase"
                    CType(w.Controls.Find("btOK", True)(0), Button).PerformClick()
                    Return True
                End Function
        Menu("mnuDbConfig_Click")
        Assert.Equal("AutreBase", gDBConfigMgr.database)
        Assert.Equal("Serveur : " & Srv & " - Base : AutreBase", CStr(Fld(Fld(f, "sbpText"), "Text")))
        ' Restores the shared setting that the dialog changed.
        gDBConfigMgr.database = Db
    End Sub

    <Fact>
    Public Sub J001_11_BackupOptionsAreSavedPerDatabase()
        ' le poste de transfert n'est proposé (et enregistré) que s'il existe un magasin
        Dim mag As Integer = CInt(Sa(Db, "INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT SCOPE_IDENTITY()", TestDb.Uniq("Svg")))
        ' The BackupPoste1 value 99999 matches no poste, which per the final assertion makes the
        ' options fall back to the first poste by description.
        Dim poste As Integer = CInt(Sa(Db, "INSERT INTO Poste (description) VALUES (@p0); SELECT SCOPE_IDENTITY()", TestDb.Uniq("Svg")))
        SaveSetting("Syvoza", "DB" & Db, "BackupPoste1", "99999")
        OpenAdmin()
        other = Function(w)
                    If TypeOf w IsNot frmBackupOptions Then Return False
                    CType(w.Controls.Find("tbNbrSauvegardes", True)(0), C1.Win.C1Input.C1TextBox).Value = 7
                    CType(w.Controls.Find("chkBackupLog", True)(0), CheckBox).Checked = False
                    CType(w.Controls.Find("btOK", True)(0), Button).PerformClick()
                    Return True
                End Function
        Dim first As Object = Nothing
        Try
            Menu("mnuDBBackupOptions_Click")
            ' Read before the Finally deletes the new poste, which may itself sort first.
            first = Sa(Db, "SELECT TOP 1 id FROM Poste ORDER BY description")
        Finally
            Sa("master", "ALTER DATABASE " & Db & " SET RECOVERY FULL") ' sans sauvegarde du journal, la base passe en mode simple
            ' filterMag rows for the store are deleted before the FournMag row, then the poste is
            ' deleted.
            Sa(Db, "DELETE FROM filterMag WHERE id = @p0; DELETE FROM FournMag WHERE id = @p0; DELETE FROM Poste WHERE id = @p1", mag, poste)
        End Try
        Assert.Equal("7", GetSetting("Syvoza", "DB" & Db, "NbrSauvegarde", ""))
        Assert.Equal("False", GetSetting("Syvoza", "DB" & Db, "BackupLog", ""))
        Assert.Equal(CStr(first), GetSetting("Syvoza", "DB" & Db, "BackupPoste1", "")) ' 99999 n'existe pas : le premier poste
    End Sub

    <Fact>
    Public Sub J001_12_CreateBuildsTheDatabaseFromDbZipAndConnects()
        Sa("master", "IF DB_ID('AdmCreate') IS NOT NULL DROP DATABASE AdmCreate")
        OpenAdmin()
        gDBConfigMgr.database = "AdmCreate"
        ' The trailing separator is part of the value, as J001_13 also sets it.
        adminOpt.scriptDirectory = Path.Combine(Bin, "db") & Path.DirectorySeparatorChar
        Menu("mniDBCreate_Click")
        Assert.Equal("98", Sa("AdmCreate", "SELECT valeur FROM Version WHERE nom = 'Database'"))
        Assert.True(gTxMgr.isConnected)
        Assert.Equal("AdmCreate", gTxMgr.cx.Database, ignoreCase:=True)
        ' The row with id 0 shows that the creation scripts filled the tables as well as building
        ' them.
        Assert.Equal(1, CInt(Sa("AdmCreate", "SELECT COUNT(*) FROM Article WHERE id = 0")))
        gDBConfigMgr.database = Db
    End Sub

    <Fact>
    Public Sub J001_12_RecreationAfterTheServerRestartLogsIntoTheNewDatabase()
        Sa("master", "IF DB_ID('AdmCreate') IS NOT NULL DROP DATABASE AdmCreate")
        OpenAdmin()
        gDBConfigMgr.database = "AdmCreate"
        adminOpt.scriptDirectory = Path.Combine(Bin, "db") & Path.DirectorySeparatorChar
        ' Yes answers the question asked on the second creation, when the database already exists.
        answer = DialogResult.Yes
        Try
            Menu("mniDBCreate_Click")
            ' A marker row; the count of 0 at the end shows the database was dropped and rebuilt.
            Sa("AdmCreate", "INSERT INTO MailDest (nom, email) VALUES ('avant', 'a@x')")
            ' la base existe : Oui arrête et redémarre le serveur, efface la base et la refait
            Menu("mniDBCreate_Click")
            Assert.True(gTxMgr.isConnected)
            Assert.DoesNotContain("non connecté", f.Text)
        Finally
            ' Drops pooled connections opened before the server restart and rebuild, so the
            ' asserts after Finally open new ones.
            SqlConnection.ClearAllPools()
            gDBConfigMgr.database = Db
        End Try
        Assert.Equal("AdmCreate", gTxMgr.cx.Database, ignoreCase:=True)
        Assert.Equal(0, CInt(Sa("AdmCreate", "SELECT COUNT(*) FROM MailDest")))
    End Sub

    <Fact>
    Public Sub J001_13_UpdateIsRefusedWhenNoScriptLeadsToTheVersion()
        OpenAdmin()
        other = Function(w)
                    If TypeOf w IsNot frmDBUpdate Then Return False
                    ' Both statements belong to the If: a window with btUpdate disabled is
                    ' cancelled and counts as handled.
                    If Not CType(Fld(w, "btUpdate"), Button).Enabled Then w.DialogResult = DialogResult.Cancel : Return True
                    ' The click is queued so it runs after Serve returns. If the window is still
                    ' open afterwards, it is cancelled so the handler can return.
                    w.BeginInvoke(Sub()
                                      CType(Fld(w, "btUpdate"), Button).PerformClick()
                                      If w.Visible Then w.DialogResult = DialogResult.Cancel
                                  End Sub)
                    Return True
                End Function
        ' The first call runs at version 98 with the default script directory. Only the second
        ' call, at 97, is checked.
        Menu("mnuDbUpdate_Click")
        Sa(Db, "UPDATE Version SET valeur = '97' WHERE nom = 'Database'")
        adminOpt.scriptDirectory = Path.Combine(Bin, "db") & Path.DirectorySeparatorChar
        Menu("mnuDbUpdate_Click")
        Assert.Contains(messages, Function(m) m.Contains("Le passage de la version 97 à la version 98 a échoué."))
        ' A failed step must leave the version unchanged.
        Assert.Equal("97", Sa(Db, "SELECT valeur FROM Version WHERE nom = 'Database'"))
    End Sub

    <Fact>
    Public Sub J001_14_DisconnectThenConnectSwitchesTheMenus()
        OpenAdmin()
        Menu("mnuDbDisconnect_Click")
        Assert.False(gTxMgr.isConnected)
        Assert.EndsWith(" (mode non connecté)", f.Text)
        Assert.False(Cmd("mniOption").Enabled)
        Menu("mnuDbConnect_Click")
        Assert.True(gTxMgr.isConnected)
        Assert.True(Cmd("mniOption").Enabled)
    End Sub

    <Fact>
    Public Sub J001_15_ExecScriptRunsTheChosenFileThroughOsql()
        Dim nom As String = "scr" & New Random().Next(100000)
        Dim script As String = Path.Combine(Path.GetTempPath(), nom & ".sql")
        ' Written in the system default encoding; reading back é@x shows the accent survived the
        ' conversion done before osql runs.
        File.WriteAllText(script, "INSERT INTO MailDest (nom, email) VALUES ('" & nom & "', 'é@x')" & vbCrLf & "GO" & vbCrLf, Text.Encoding.Default)
        OpenAdmin()
        other = Function(w) PickFile(w, CType(Fld(f, "OpenFileDialog1"), OpenFileDialog), script)
        Menu("mnuDbExecScript_Click")
        Assert.Equal("é@x", Sa(Db, "SELECT email FROM MailDest WHERE nom = @p0", nom))
        ' Same path form as the Unicode copy in J001_37; it must be gone once the script has run.
        Assert.False(File.Exists(Path.GetTempPath() & "\" & nom & ".sqlu"))
    End Sub

    ''' <summary>Processus dont la ligne de commande contient text.</summary>
    Private Shared Function Running(ByVal text As String) As Integer()
        ' Reads each process's /proc/<pid>/cmdline, so this works only on Linux. Processes that
        ' exit or cannot be read count as not matching.
        Return Process.GetProcesses().Where(Function(p)
                                                Try
                                                    Return File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(text)
                                                Catch ex As Exception
                                                    Return False
                                                End Try
                                            End Function).Select(Function(p) p.Id).ToArray()
    End Function

    <Fact>
    Public Sub J001_15_InterruptEndsTheScriptWithItsChildrenThenCloseClosesTheDialog()
        Dim nom As String = "scr" & New Random().Next(100000)
        Dim script As String = Path.Combine(Path.GetTempPath(), nom & ".sql")
        ' The 20-second wait keeps osql busy long enough to be interrupted before the INSERT.
        File.WriteAllText(script, "WAITFOR DELAY '00:00:20'" & vbCrLf & "GO" & vbCrLf & "INSERT INTO MailDest (nom, email) VALUES ('" & nom & "', 'x@x')" & vbCrLf & "GO" & vbCrLf)
        OpenAdmin()
        other = Function(w) PickFile(w, CType(Fld(f, "OpenFileDialog1"), OpenFileDialog), script)
        Dim t As New Timer With {.Interval = 200}, lblError As String = ""
        AddHandler t.Tick, Sub()
                               Dim w As Form = Application.OpenForms.OfType(Of slDosExec.frmDosExec)().FirstOrDefault()
                               ' Interrompre une fois osql lancé par le shell de la commande
                               If w Is Nothing OrElse Not Running("osql.exe").Intersect(Running(nom)).Any() Then Return
                               t.Stop()
                               ' lblError is read as the dialog closes, because the control is
                               ' gone once Menu returns.
                               AddHandler w.FormClosing, Sub() lblError = w.Controls.Find("lblError", True)(0).Text
                               CType(w.Controls.Find("btAbort", True)(0), Button).PerformClick()
                           End Sub
        t.Start()
        ' Blocks until Serve clicks btClose, which it does only once that button is enabled.
        Menu("mnuDbExecScript_Click")
        t.Dispose()
        Assert.EndsWith("Processus interrompu.", lblError)
        ' Gives every process whose command line holds the script name up to 5 seconds to exit
        ' after the interrupt.
        Dim until As Date = Now.AddSeconds(5)
        While Running(nom).Any() AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Assert.Empty(Running(nom))
    End Sub

    <Fact>
    Public Sub J001_16_ImportReportsAMissingProgram()
        OpenAdmin()
        ' A folder that does not exist, whose name the assertion looks for in the error text.
        adminOpt.importDirectory = Path.GetTempPath() & "sans_import" & Path.DirectorySeparatorChar
        Menu("mnuImport_Click")
        Assert.Contains(messages, Function(m) m.Contains("sans_import") AndAlso m.Contains("n'a pu être trouvé"))
    End Sub

    <Fact>
    Public Sub J001_16_ImportStartsTheProgramFromTheFirstRunFolder()
        Dim saved As Object = slConfigMgr.ConfigurationManager.Read("AdminConfig"), log As String = Path.Combine(Bin, "Traces", "import.log")
        ' premier lancement : dossier d'import par défaut, celui du programme
        slConfigMgr.ConfigurationManager.Write("AdminConfig", New adminOptions)
        File.Delete(log)
        Try
            OpenAdmin()
            Menu("mnuImport_Click")
            Dim until As Date = Now.AddSeconds(30)
            ' Polls every 200 ms for up to 30 seconds until the log names import.MainDLLEntry.
            While Now < until AndAlso Not (File.Exists(log) AndAlso File.ReadAllText(log).Contains("import.MainDLLEntry"))
                Threading.Thread.Sleep(200)
            End While
        Finally
            slConfigMgr.ConfigurationManager.Write("AdminConfig", saved)
            ' Kills each child process whose command line holds import.exe, keyed by process id.
            For Each c In DetailTests.Children().Where(Function(kv) kv.Value.Contains("import.exe"))
                Try
                    Process.GetProcessById(c.Key).Kill()
                Catch ex As InvalidOperationException ' sans dbconfig.xml, import.exe s'arrête de lui-même
                End Try
            Next
        End Try
        Assert.Contains("import.MainDLLEntry", File.ReadAllText(log))
        ' The import must start without any message box.
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub J001_17_InitialisePutsBackTheReservedRows()
        ' The reserved row with id 0 is removed so the initialisation has something to restore.
        Sa(Db, "DELETE FROM TypeRemise WHERE id = 0")
        OpenAdmin()
        answer = DialogResult.Yes
        Menu("mnuInit_Click")
        Assert.Contains(messages, Function(m) m.Contains("Opération effectuée"))
        Assert.Equal("DIVERS", Sa(Db, "SELECT nom FROM TypeRemise WHERE id = 0"))
    End Sub

    <Fact>
    Public Sub J001_18_OptimiseRunsAfterConfirmation()
        OpenAdmin()
        answer = DialogResult.Yes
        Menu("mnuDbOptimize_Click")
        ' Only one message may appear, and no frmStatus may stay open afterwards.
        Assert.Single(messages)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(w) TypeOf w Is slBase.frmStatus)
    End Sub

    <Fact>
    Public Sub J001_35_OnlyTheDemoLicenceOpens()
        adminOpt.licenseString = "DEMO"
        Dim l As New cLicMgr
        Assert.True(l.IsDemo)
        Assert.Equal(1, l.MaxDetail)
        Assert.Equal(1, l.MaxCaisse)
        ' A refused key returns False and leaves MaxDetail at 0 while licenseString stays DEMO.
        Assert.False(l.ChangeLicense("ABCDEF123456"))
        Assert.Equal(0, l.MaxDetail)
        Assert.Equal("DEMO", adminOpt.licenseString)
    End Sub

    <Fact>
    Public Sub J001_36_MagViewAddsAndRemovesPairs()
        Assert.True(gTxMgr.Login("Admin"))
        ' The negative poste id keeps these rows apart from real data and from earlier runs.
        Sa(Db, "DELETE FROM magView WHERE idPoste = -77")
        Dim v As New cMagView
        v.Init()
        v.SetVisibility(-77, 5, True)
        ' The repeated identical call must not add a second row, as the count of 1 checks.
        v.SetVisibility(-77, 5, True)
        v.Save()
        Assert.Equal(1, CInt(Sa(Db, "SELECT COUNT(*) FROM magView WHERE idPoste = -77")))
        v.SetVisibility(-77, 5, False)
        v.Save()
        Assert.False(v.CanView(-77, 5))
        Assert.Equal(0, CInt(Sa(Db, "SELECT COUNT(*) FROM magView WHERE idPoste = -77")))
    End Sub

    <Fact>
    Public Sub J001_37_ScriptCommandsPrepareAUnicodeCopy()
        Dim script As String = Path.Combine(Path.GetTempPath(), "cmdtest.sql")
        File.WriteAllText(script, "SELECT 'été'", Text.Encoding.Default)
        Dim cmd As String = GetSQLScriptCommand(script, False)
        ' The Unicode copy sits next to the script with the .sqlu extension, and
        ' CleanSqlScriptCommand deletes it.
        Dim copy As String = Path.GetTempPath() & "\cmdtest.sqlu"
        Assert.StartsWith("osql -S """ & Srv & """ -d " & Db & " -U sa -P ", cmd)
        Assert.EndsWith(" -b -p -i """ & copy & """", cmd)
        Assert.Equal("SELECT 'été'", File.ReadAllText(copy, Text.Encoding.Unicode))
        CleanSqlScriptCommand(script)
        Assert.False(File.Exists(copy))
        Assert.EndsWith(" -n -Q ""SELECT 1""", GetSQLCommand("SELECT 1", "X"))
    End Sub

    <Fact>
    Public Sub J001_38_AssemblyInfoGivesTheShortVersion()
        ' Both values come from the admin assembly under test.
        Dim ai As New AssemblyInfo
        Assert.Equal("8.5.0", ai.ShortVersion)
        Assert.Equal("SyvozaAdmin", ai.AsmName)
    End Sub
End Class
