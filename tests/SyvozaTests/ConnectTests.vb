Imports System.Data.SqlClient
Imports Syvoza.slConnect
Imports Syvoza.slConfigMgr
Imports Xunit

''' <summary>La couche de connexion contre la base de test DetailTest du serveur de remplacement.</summary>
Public Class ConnectTests
    Implements IDisposable

    Public Sub New()
        ' The command-line values must be set before LoadOptions, which builds the connection
        ' string the login uses.
        commandLineServerName = "127.0.0.1"
        commandLineDatabaseName = "DetailTest"
        ' Cleared so that loading and changing options in tests never writes them back to disk.
        gDBConfigMgr.saveOptionsToFile = False
        gDBConfigMgr.LoadOptions()
        ' Asserting here fails every test at once if the test server is unreachable, instead of
        ' letting each fail later on a closed connection.
        Assert.True(gTxMgr.Login("Admin"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ByVal id As Integer) As Object
        ' A fresh connection, not gTxMgr.cx, so the check runs after a commit or rollback and not
        ' inside the work under test.
        Using cx As New SqlConnection(gDBConfigMgr.cxString), c As New SqlCommand(sql, cx)
            cx.Open()
            c.Parameters.AddWithValue("@id", id)
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NewPoste() As Integer
        ' Runs on gTxMgr.cx, so inside StartTransaction it would join the transaction; tests call
        ' it before starting one so the row survives a rollback.
        Using c As New SqlCommand("INSERT INTO Poste (description) VALUES (@d); SELECT CAST(SCOPE_IDENTITY() AS int)", gTxMgr.cx)
            ' The description is "Test" plus eight hex characters of a GUID, e.g. "Test3f9a0c12",
            ' which keeps it unique; ProcExecReaderReturnsTheRows relies on the "Test" prefix.
            c.Parameters.AddWithValue("@d", "Test" & Guid.NewGuid.ToString("N").Substring(0, 8))
            Return CInt(c.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub LoginOpensTheConfiguredDatabaseAndDisconnectClosesIt()
        Assert.True(gTxMgr.isConnected)
        Assert.Equal("DetailTest", gTxMgr.cx.Database, ignoreCase:=True)
        Assert.Equal("Admin", gDBConfigMgr.UserName)
        ' The data library must share the very connection string the login used.
        Assert.Equal(gDBConfigMgr.cxString, Syvoza.slDataLibrary.DataClass.ConnectionString)
        gTxMgr.Disconnect()
        Assert.False(gTxMgr.isConnected)
    End Sub

    <Fact>
    Public Sub LoginToAMissingDatabaseFails()
        commandLineDatabaseName = "BaseAbsente"
        ' Reloading is needed because the database name is only read by LoadOptions.
        gDBConfigMgr.LoadOptions()
        Assert.False(gTxMgr.Login("Admin"))
        Assert.False(gTxMgr.isConnected)
    End Sub

    <Fact>
    Public Sub TransactionCommittedKeepsAndRolledBackDropsTheWork()
        ' Next(100000) gives 0 to 99999, so id falls between -1000 and -100999, away from real
        ' positive ids.
        Dim id As Integer = -1000 - New Random().Next(100000)
        Dim idPoste As Integer = NewPoste()
        gTxMgr.StartTransaction()
        cTransferMgr.AddFile(id, "annule.png")
        Using p As New cProcExec("SetPosteVersion")
            p.AddParam("idPoste", idPoste)
            p.AddParam("version", "9.9.9")
            p.Exec()
        End Using
        ' A single rollback must undo both the FileTransfer row and the procedure's update, which
        ' shows cProcExec joins the open transaction.
        gTxMgr.RollbackTransaction()
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM FileTransfer WHERE idPoste = @id", id)))
        ' The new Poste row keeps a null version because SetPosteVersion was rolled back.
        Assert.Equal(DBNull.Value, Scalar("SELECT version FROM Poste WHERE id = @id", idPoste))

        gTxMgr.StartTransaction()
        cTransferMgr.AddFile(id, "garde.png")
        gTxMgr.CommitTransaction()
        Assert.Equal("garde.png", CStr(Scalar("SELECT fichier FROM FileTransfer WHERE idPoste = @id", id)))

        ' Removes the committed row so repeated runs do not pile up rows under random negative
        ' ids.
        cTransferMgr.DeleteFileTransfer(id, cTransferMgr.transferType.stk)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM FileTransfer WHERE idPoste = @id", id)))
    End Sub

    <Fact>
    Public Sub ProcExecPassesInputAndReadsOutputParameters()
        Dim idPoste As Integer = NewPoste()
        Using p As New cProcExec("SetPosteVersion")
            p.AddParam("idPoste", idPoste)
            p.AddParam("version", "3.2.1")
            p.Exec()
        End Using
        ' Comme cUpdateMgr : connexion à part, noms de paramètres sans tenir compte de la casse.
        Using p As New cProcExec("GetPosteVersionInfo", True)
            p.AddParam("idPoste", idPoste)
            ' Output strings get a size of 10 so the returned version text fits.
            p.AddParam("currentVersion", "", 10, ParameterDirection.Output)
            p.AddParam("reqVersion", "", 10, ParameterDirection.Output)
            p.AddParam("opt", 0, ParameterDirection.Output)
            p.Exec()
            Assert.Equal("3.2.1", p.StrParamValue("CurrentVersion"))
            ' Lookups use a different case from AddParam each time, checking that names match
            ' regardless of case.
            Assert.Null(p.StrParamValue("reqversion"))
            Assert.Equal(0, p.IntParamValue("OPT"))
        End Using
    End Sub

    <Fact>
    Public Sub ProcExecReaderReturnsTheRows()
        ' Aucune procédure du programme ne renvoie de lignes sans données de caisse : le test crée la sienne.
        Try
            Using c As New SqlCommand("CREATE PROCEDURE ConnectTestsPostes @from int AS SELECT id, description FROM Poste WHERE id >= @from ORDER BY id", gTxMgr.cx)
                ' CREATE PROCEDURE fails once the procedure exists from an earlier run; the empty
                ' Catch lets the test go on with it.
                c.ExecuteNonQuery()
            End Using
        Catch ex As SqlException
        End Try
        Dim first As Integer = NewPoste()
        Dim second As Integer = NewPoste()
        Dim ids As New List(Of Integer)
        Using p As New cProcExec("ConnectTestsPostes")
            p.AddParam("from", first)
            Using r As SqlDataReader = p.ExecReader
                While r.Read
                    ids.Add(r.GetInt32(0))
                    Assert.StartsWith("Test", r.GetString(1))
                End While
            End Using
        End Using
        ' Only the two rows created here have id >= first, and ORDER BY id returns them in
        ' insertion order.
        Assert.Equal({first, second}, ids.ToArray)
    End Sub
End Class

''' <summary>Options rangées par utilisateur et licence, sans base de données.</summary>
Public Class ConnectOptionsTests
    ''' <summary>
    ''' Serializable so the value can be marshalled by value through AppDomain SetData/GetData.
    ''' </summary>
    <Serializable>
    Public Structure testOpt
        Public nom As String
        Public nombre As Integer
        Public actif As Boolean
        Public style As DayOfWeek
    End Structure

    ''' <summary>
    ''' Shared so DoCallBack has no instance to marshal into the other domain; the result comes back
    ''' through the domain data slot "lu".
    ''' </summary>
    Private Shared Sub ReadInNewDomain()
        AppDomain.CurrentDomain.SetData("lu", ConfigurationManager.Read("ConnectTestsConfig"))
    End Sub

    <Fact>
    Public Sub ConfigurationIsReadBackAfterARestart()
        ' The accented text and the enum field check that non-ASCII strings and enums survive the
        ' write and the read.
        Dim o As New testOpt With {.nom = "Magasin été", .nombre = 42, .actif = True, .style = DayOfWeek.Friday}
        ConfigurationManager.Write("ConnectTestsConfig", o)
        ' Un nouveau domaine d'application repart sans rien en mémoire et relit le fichier rangé.
        Dim d As AppDomain = AppDomain.CreateDomain("redemarrage", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            d.DoCallBack(AddressOf ReadInNewDomain)
            Assert.Equal(o, CType(d.GetData("lu"), testOpt))
        Finally
            ' Unloaded in Finally so a failed comparison does not leave the extra domain alive.
            AppDomain.Unload(d)
        End Try
        ' A key never written reads back as Nothing.
        Assert.Null(ConfigurationManager.Read("CleAbsente"))
    End Sub

    <Fact>
    Public Sub LicenceOtherThanDemoIsRefused()
        Dim rc4 As New Syvoza.slC.RC4
        ' Les étapes de cLicMgr.DecodeLicense : une licence saisie ne donne pas ses quatre champs.
        Dim fields() As String = rc4.Decrypt(rc4.Unclarify("A1B2-C3D4-E5F6-0789")).Split("¤"c)
        ' Fewer than four fields after splitting on "¤" is how an entered licence is seen as not
        ' valid.
        Assert.True(fields.Length < 4)
        ' The scrambled serial of drive 0 must not equal the entered code, so the licence is
        ' refused.
        Dim code As String = rc4.Scramble(New Syvoza.slC.cDriveInfo(0).SerialNumber, 5)
        Assert.False("A1B2C3" = code)
    End Sub
    <Fact>
    Public Sub DBMgrDialogStoresServerAndDatabase()
        gDBConfigMgr.saveOptionsToFile = False
        ' Clearing both makes the dialog fall back to its defaults, checked just below.
        gDBConfigMgr.server = Nothing
        gDBConfigMgr.database = Nothing
        Using f As New frmDBMgr
            f.Show()
            Assert.Equal("(local)", f.Controls("tbServer").Text)
            Assert.Equal("Detail", f.Controls("tbDatabase").Text)
            ' The spaces around the server are trimmed on OK, as the check after the dialog shows.
            f.Controls("tbServer").Text = " 127.0.0.1 "
            f.Controls("tbDatabase").Text = "DetailTest"
            ' PerformClick runs the OK handler, which stores the values in gDBConfigMgr before the
            ' form is disposed.
            CType(f.Controls("btOK"), Button).PerformClick()
        End Using
        Assert.Equal("127.0.0.1", gDBConfigMgr.server)
        Assert.Equal("DetailTest", gDBConfigMgr.database)
    End Sub
End Class
