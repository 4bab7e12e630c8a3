' Tests the server-management class against a local SQL Server by calling it and then checking the
' result code it returns and the server state that follows. Each test instance gets its own
' randomly suffixed database name, and Dispose drops that database whatever the test did. Exec
' opens its own connection to run raw SQL (backups, table setup and checks) outside the class
' under test. The last two tests drive the frmDosExec dialog through RunDosExec, which polls the
' form's buttons from a timer while ShowDialog blocks.
Imports System.Data.SqlClient
Imports System.IO
Imports Syvoza.slSQL
Imports Xunit
Imports R = Syvoza.slSQL.cSQLServerMgr.SQLRetCodeEnum

''' <summary>cSQLServerMgr (004) contre le serveur SQL de remplacement sur 127.0.0.1.</summary>
Public Class SqlTests
    Implements IDisposable

    Private Const Srv As String = "127.0.0.1"
    Private ReadOnly mgr As New cSQLServerMgr
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own database name:
    ''' "SqlTest" followed by the first 8 hex digits of a new GUID.
    ''' </summary>
    Private ReadOnly dbName As String = "SqlTest" & Guid.NewGuid.ToString("N").Substring(0, 8)

    Public Sub New()
        ' Every test depends on this connection succeeding, so a failure here fails the test
        ' before it runs.
        Assert.Equal(R.noError, mgr.SetServer(Srv, "sa"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs even when the test never created the database; the result code is not checked, so a
        ' missing database is harmless here.
        mgr.DropDatabase(dbName)
    End Sub

    Private Function Exec(ByVal db As String, ByVal sql As String, ByVal ParamArray p() As Object) As Object
        Using cx As New SqlConnection("Data Source=" & Srv & ";Initial Catalog=" & db & ";User ID=sa;Password=;Pooling=false"), c As New SqlCommand(sql, cx)
            For i As Integer = 0 To p.Length - 1
                c.Parameters.AddWithValue("@p" & i, p(i))
            Next
            cx.Open()
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Stops and restarts the local service. The Finally block restarts it even when an assertion
    ''' fails, so later tests still find a running server.
    ''' </summary>
    <Fact>
    Public Sub J004_1_StopServerThenStartServerChangesTheServiceState()
        Assert.True(mgr.ServerIsRunning("(local)"))
        Try
            Assert.Equal(R.noError, mgr.StopServer("(local)"))
            Assert.False(mgr.ServerIsRunning("(local)"))
            ' With the local service stopped, the check for a different server name is still
            ' expected to return True.
            Assert.True(mgr.ServerIsRunning("autreserveur"))
        Finally
            Assert.Equal(R.noError, mgr.StartServer("(local)"))
            ' Pooled connections opened before the restart are dead, so the pools are cleared
            ' before the class connects again.
            SqlConnection.ClearAllPools()
        End Try
        Assert.True(mgr.ServerIsRunning("(local)"))
        ' Calling StartServer on a service that is already running is still expected to return
        ' noError.
        Assert.Equal(R.noError, mgr.StartServer("(local)"))
    End Sub

    <Fact>
    Public Sub J004_2_SetServerConnectsOrReportsTheConnectionError()
        Assert.Contains("Microsoft SQL Server", mgr.ServerVersion())
        Dim other As New cSQLServerMgr
        ' In a SqlClient data source, ",1" selects TCP port 1, where no server listens, so
        ' SetServer must report connectionError and fill LastError.
        Assert.Equal(R.connectionError, other.SetServer("127.0.0.1,1", "sa"))
        Assert.NotEqual("", other.LastError)
    End Sub

    <Fact>
    Public Sub J004_3_CreateDatabaseThenDropDatabase()
        Assert.False(mgr.DatabaseExists(dbName))
        Assert.Equal(R.noError, mgr.CreateDatabase(dbName))
        Assert.True(mgr.DatabaseExists(dbName))
        ' Creating and dropping the same database a second time each give a specific code, not an
        ' exception.
        Assert.Equal(R.databaseAlreadyExists, mgr.CreateDatabase(dbName))
        Assert.Equal(R.noError, mgr.DropDatabase(dbName))
        Assert.False(mgr.DatabaseExists(dbName))
        Assert.Equal(R.databaseDoesNotExists, mgr.DropDatabase(dbName))
    End Sub

    <Fact>
    Public Sub J004_3_DatabaseOptionsAndRecoveryModel()
        ' Before the database is created, SetDefaultDBOptions reports databaseDoesNotExists.
        ' Neither ChangeRecoveryModel call is checked beyond not throwing.
        Assert.Equal(R.databaseDoesNotExists, mgr.SetDefaultDBOptions(dbName))
        mgr.CreateDatabase(dbName)
        Assert.Equal(R.noError, mgr.SetDefaultDBOptions(dbName))
        mgr.ChangeRecoveryModel(dbName, True)
        mgr.ChangeRecoveryModel(dbName, False)
    End Sub

    <Fact>
    Public Sub J004_4_AddDBUserThenDeleteDBUser()
        Dim login As String = "Poste" & dbName
        mgr.CreateDatabase(dbName)
        Assert.False(mgr.LoginExists(login))
        Assert.Equal(R.noError, mgr.AddDBUser(login, dbName, cSQLServerMgr.userTypeEnum.admin))
        Assert.True(mgr.LoginExists(login))
        Assert.True(mgr.UserExists(dbName, login))
        ' Adding the same login a second time with a different user type still returns noError.
        Assert.Equal(R.noError, mgr.AddDBUser(login, dbName, cSQLServerMgr.userTypeEnum.standard))
        Assert.Equal(R.noError, mgr.DeleteDBUser(dbName, login))
        Assert.False(mgr.UserExists(dbName, login))
        ' DeleteDBUser is expected to remove both the database user and the server login.
        Assert.False(mgr.LoginExists(login))
    End Sub

    <Fact>
    Public Sub J004_5_ShrinkDBTruncatesTheLogOrReportsTheError()
        mgr.CreateDatabase(dbName)
        mgr.SetDefaultDBOptions(dbName)
        Assert.Equal(R.noError, mgr.ShrinkDB(dbName))
        ' The prefixed name refers to a database that does not exist, which must give shrinkError.
        Assert.Equal(R.shrinkError, mgr.ShrinkDB("Absente" & dbName))
    End Sub

    <Fact>
    Public Sub J004_6_BackupDatesAndSizes()
        mgr.CreateDatabase(dbName)
        mgr.SetDefaultDBOptions(dbName)
        ' LastDataBackupDate returns Date.MinValue when the database has never been backed up.
        Assert.Equal(Date.MinValue, mgr.LastDataBackupDate(dbName))
        ' The one-minute margin on each side allows for clock skew between this process and the
        ' server's backup history.
        Dim before As Date = Now.AddMinutes(-1)
        Exec("master", "BACKUP DATABASE [" & dbName & "] TO DISK = @p0", Path.Combine(Path.GetTempPath(), dbName & ".bak"))
        Assert.InRange(mgr.LastDataBackupDate(dbName), before, Now.AddMinutes(1))
        Assert.True(mgr.DatabaseSize(dbName) > 0)
        Assert.True(mgr.LogFileSize(dbName) > 0)
        Assert.True(mgr.DatabaseDataSpaceUsage(dbName) > 0)
    End Sub

    <Fact>
    Public Sub J004_7_RestoreDBBringsBackTheBackedUpData()
        Dim bak As String = Path.Combine(Path.GetTempPath(), dbName & ".bak")
        mgr.CreateDatabase(dbName)
        ' Creates a marker row, backs the database up, deletes the row, then restores from the
        ' backup. Exactly one row with value '98' must come back.
        Exec(dbName, "CREATE TABLE Version (name varchar(20), value varchar(20)); INSERT INTO Version VALUES ('Database', '98')")
        Exec("master", "BACKUP DATABASE [" & dbName & "] TO DISK = @p0", bak)
        Exec(dbName, "DELETE FROM Version")
        Assert.Equal(R.noError, mgr.RestoreDB(dbName, bak))
        Assert.Equal(1, CInt(Exec(dbName, "SELECT COUNT(*) FROM Version WHERE value = '98'")))
        File.Delete(bak)
    End Sub

    <Fact>
    Public Sub J004_7_RestoreDBOfAMissingFileFails()
        ' Restoring from a file that does not exist must give restoreError and a non-empty
        ' LastError.
        Assert.Equal(R.restoreError, mgr.RestoreDB(dbName, Path.Combine(Path.GetTempPath(), "absent.bak")))
        Assert.NotEqual("", mgr.LastError)
    End Sub

    ' Shows frmDosExec on the commands; closes it once done (after Interrompre when a step failed).
    Private Shared Function RunDosExec(ByVal d As Syvoza.slDosExec.frmDosExec, ByVal ParamArray cmds() As String) As String
        Dim c As New Syvoza.slCommun.cKeyedList
        For i As Integer = 0 To cmds.Length - 1
            c.Add("Étape " & (i + 1), cmds(i))
        Next
        ' These controls are looked up by name, so renaming them in the form breaks this helper.
        Dim btClose As Button = CType(d.Controls("btClose"), Button), btAbort As Button = CType(d.Controls("btAbort"), Button)
        Dim t As New Timer With {.Interval = 200}
        ' ShowDialog blocks this method, so the form's timer ticks every 200 ms inside the modal
        ' loop. Once btClose is enabled the timer stops and closes the dialog. While a step is in
        ' error and btClose is still disabled, it clicks btAbort, and a later tick closes the
        ' dialog.
        AddHandler t.Tick, Sub()
                               If btClose.Enabled Then
                                   t.Stop()
                                   btClose.PerformClick()
                               ElseIf d.HasError Then
                                   btAbort.PerformClick()
                               End If
                           End Sub
        t.Start()
        ' Both the normal path and the abort path end through btClose, so the dialog result is
        ' expected to be OK either way.
        Assert.Equal(DialogResult.OK, d.ShowDialog(c))
        t.Dispose()
        ' Joins the command output and the error label with "|", so assertions can search both
        ' texts at once.
        Return d.Controls("richEditStdOutput").Text & "|" & d.Controls("lblError").Text
    End Function

    <Fact>
    Public Sub J012_1_FrmDosExecRunsTheSecondCommandAfterTheFirstSucceeded()
        Dim f As String = Path.Combine(Path.GetTempPath(), dbName & ".txt")
        Using d As New Syvoza.slDosExec.frmDosExec
            ' The first step writes the file and the second reads it back with cat, so "premiere"
            ' only appears if the second step ran after the first.
            Dim out As String = RunDosExec(d, "echo premiere > " & f, "cat " & f)
            Assert.False(d.HasError)
            Assert.Contains("premiere", out)
            Assert.Contains("Fin de traitement de la commande", out)
        End Using
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub J012_1_FrmDosExecStopsAtAFailingCommand()
        Using d As New Syvoza.slDosExec.frmDosExec
            ' The first step exits with code 3, so the form must stop, show that code in its error
            ' label, and never run the second step.
            Dim out As String = RunDosExec(d, "echo avant; exit 3", "echo jamais")
            Assert.True(d.HasError)
            Assert.Contains("avant", out)
            Assert.DoesNotContain("jamais", out)
            Assert.Contains("Erreur: code retourné: 3", out)
        End Using
    End Sub
End Class
