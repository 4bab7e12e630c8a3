' Wraps SQL Server Management Objects to manage a single database engine: it starts and stops its
' Windows service through WMI, connects to it, and creates, configures, shrinks, restores and
' drops databases along with their logins and users. SetServer must succeed first, because it
' builds the shared srv object that the database, login, user and backup methods read; when a
' connection attempt fails, srv is set back to Nothing. Most operations return a SQLRetCodeEnum
' value and put the caught exception's message into LastError, whose setter also traces it.
' RestoreDB hands the restore to a thread-pool worker and blocks on a modal progress window, while
' SMO percent events reach that window through statusCallBack.
Imports System.IO
Imports System.Threading
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports smo = Microsoft.SqlServer.Management.Smo
Imports smoWMI = Microsoft.SqlServer.Management.Smo.Wmi

Imports Syvoza.slBase
Imports mslSQL = Syvoza.slSQL

''' <summary>
''' Classe permettant de gérer un serveur SQL Server (DBEngine)
''' </summary>
Public Class cSQLServerMgr
    ''' <summary>
    ''' Connection settings built anew by each SetServer call, then handed to the Server object.
    ''' </summary>
    Private cx As ServerConnection
    ''' <summary>
    ''' Shared server object used by the database, login and user methods; it stays Nothing until
    ''' SetServer connects and is reset to Nothing when a connection attempt fails, so calling those
    ''' methods first raises an exception.
    ''' </summary>
    Private srv As smo.Server
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

    ''' <summary>
    ''' Backing field for LastError; DoRestore writes it directly to clear it without going through
    ''' the tracing setter.
    ''' </summary>
    Private _lastException As String

    ''' <summary>
    ''' The aliases at the end share values with the primary names: for example, SQLNotInstalled
    ''' equals connectivityError and OK equals noError, so comparisons cannot tell them apart.
    ''' </summary>
    Public Enum SQLRetCodeEnum
        noError
        startFailure
        stopFailure
        unknownServer
        connectionError
        databaseAlreadyExists
        databaseCreationError
        databaseDeleteError
        databaseDoesNotExists
        loginAlreadyExists
        loginAddError
        userAddError
        userDeleteError
        backupError
        restoreError
        shrinkError
        connectivityError
        SQLOK = noError
        OK = noError
        SQLServerError = connectionError
        SQLNotInstalled = connectivityError
    End Enum

    ''' <summary>
    ''' Account kind for AddDBUser: admin (also AdminDB) gets server and database administration
    ''' roles on top of read and write; standard (also BackupUser) gets read and write only.
    ''' </summary>
    Public Enum userTypeEnum
        admin
        standard
        AdminDB = admin
        BackupUser = standard
    End Enum

    ''' <summary>
    ''' The setter traces every assignment at error level, including the empty string that RestoreDB
    ''' assigns to reset it.
    ''' </summary>
    Public Property LastError() As String
        Get
            LastError = _lastException
        End Get
        Set(ByVal value As String)
            _lastException = value
            tr.TraceMsg(value, TraceLevel.Error)
        End Set
    End Property

    ''' <summary>
    ''' Progress sink that DoRestore takes from the window passed to the worker; the PercentComplete
    ''' handler uses it afterwards.
    ''' </summary>
    Private statusCallBack As IProgressCallback

    ''' <summary>
    ''' Starts the MSSQLSERVER service only when it is stopped, then polls until it runs. A missing
    ''' service, or one that is already running or in another state, returns noError without any
    ''' action. Only SmoException is caught, so other exception types propagate.
    ''' </summary>
    Public Function StartServer(ByVal serverName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        Try
            Dim si As smoWMI.Service = GetService(serverName)
            If Not si Is Nothing AndAlso si.ServiceState = smoWMI.ServiceState.Stopped Then
                si.Start()
                ' Times out after about 20 seconds, reported as startFailure.
                If WaitServiceStateChange(si, smoWMI.ServiceState.Running) Then
                    StartServer = SQLRetCodeEnum.noError
                Else
                    LastError = "Temps d'attente dépassé lors du démarrage du serveur."
                    StartServer = SQLRetCodeEnum.startFailure
                End If
            Else
                StartServer = SQLRetCodeEnum.noError
            End If
        Catch ex As Microsoft.SqlServer.Management.Smo.SmoException
            ' cela peut être le cas si le serveur est déjà en cours d'exécution
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            StartServer = SQLRetCodeEnum.startFailure
        Finally
            tr.TraceFunctionExit(StartServer)
        End Try
    End Function

    ''' <summary>
    ''' Stops the service unless it is already stopped, including when it is in a pending state. A
    ''' missing service returns noError, and any exception returns stopFailure.
    ''' </summary>
    Public Function StopServer(ByVal serverName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        Try
            Dim si As smoWMI.Service = GetService(serverName)
            If Not si Is Nothing AndAlso si.ServiceState <> smoWMI.ServiceState.Stopped Then
                si.Stop()
                If WaitServiceStateChange(si, smoWMI.ServiceState.Stopped) Then
                    StopServer = SQLRetCodeEnum.noError
                Else
                    LastError = "Temps d'attente dépassé lors de l'arrêt du serveur."
                    StopServer = SQLRetCodeEnum.stopFailure
                End If
            Else
                StopServer = SQLRetCodeEnum.noError
            End If
        Catch ex As Exception
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            StopServer = SQLRetCodeEnum.stopFailure
        Finally
            tr.TraceFunctionExit(StopServer)
        End Try
    End Function

    ''' <summary>
    ''' Only the exact string "(local)" queries the real service state; any other name, and any
    ''' exception during the query (for example no matching service, which leaves si as Nothing),
    ''' yields True.
    ''' </summary>
    Public Function ServerIsRunning(ByVal serverName As String) As Boolean
        Try
            If serverName = "(local)" Then
                Dim si As smoWMI.Service = GetService("(local)")
                ServerIsRunning = (si.ServiceState = smoWMI.ServiceState.Running)
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Requires a connected srv; it joins product, level and edition with spaces and puts the
    ''' version string in parentheses.
    ''' </summary>
    Public Function ServerVersion() As String
        Return String.Format("{0} {1} {2} ({3})", _
                srv.Information.Product, _
                srv.Information.ProductLevel, _
                srv.Information.Edition, _
                srv.Information.VersionString)
    End Function

    ''' <summary>
    ''' Polls every 250 ms and refreshes the WMI state until it equals ss or 20 seconds have passed
    ''' since the call, which is about 80 polls at most. The result is whether the last refreshed
    ''' state matches.
    ''' </summary>
    Private Function WaitServiceStateChange(ByVal svc As smoWMI.Service, ByVal ss As smoWMI.ServiceState) As Boolean
        Dim dtStart As Date = Date.Now.AddSeconds(20)
        While svc.ServiceState <> ss And Date.Now < dtStart
            Threading.Thread.Sleep(250)   ' on attend 250ms
            svc.Refresh()
        End While
        WaitServiceStateChange = (svc.ServiceState = ss)
    End Function

    ''' <summary>
    ''' Enumerates services on the machine through WMI and returns the first whose lowercased name
    ''' is mssqlserver, the default instance; services of named instances do not match, and Nothing
    ''' comes back if none is found.
    ''' </summary>
    Private Function GetService(ByVal serverName As String) As smoWMI.Service
        Dim MComputer As New smoWMI.ManagedComputer(serverName)
        Dim i As Integer
        For i = 0 To MComputer.Services.Count - 1
            If MComputer.Services.Item(i).Name.ToLower = "mssqlserver" Then
                Return MComputer.Services.Item(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Windows integrated authentication; user and password are ignored.
    ''' </summary>
    Public Function SetServer(ByVal serverName As String) As SQLRetCodeEnum
        Return SetServer(serverName, True, "", "")
    End Function

    ''' <summary>
    ''' SQL login without a password: the private overload derives the password from the user name.
    ''' </summary>
    Public Function SetServer(ByVal serverName As String, ByVal user As String) As SQLRetCodeEnum
        Return SetServer(serverName, False, user, "")
    End Function

    Public Function SetServer(ByVal serverName As String, ByVal user As String, ByVal password As String) As SQLRetCodeEnum
        Return SetServer(serverName, False, user, password)
    End Function

    ''' <summary>
    ''' Builds cx, then opens and immediately closes a connection to test the server and credentials
    ''' before wrapping cx in a new Server. A failure while connecting gives connectionError; a
    ''' failure while setting up cx gives connectivityError; in both cases srv becomes Nothing and
    ''' LastError holds the message.
    ''' </summary>
    Private Function SetServer(ByVal serverName As String, ByVal integratedSecurity As Boolean, ByVal user As String, ByVal password As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        tr.TraceVar("serverName", serverName, TraceLevel.Verbose)
        tr.TraceVar("integratedSecurity", integratedSecurity, TraceLevel.Verbose)
        tr.TraceVar("user", user, TraceLevel.Verbose)
        Try
            cx = New ServerConnection
            cx.ServerInstance = serverName
            cx.LoginSecure = integratedSecurity
            If Not integratedSecurity Then
                cx.Login = user
                ' An empty password is replaced by ScrambleString(user), the same derivation
                ' AddDBUser uses when it creates logins, so those accounts can reconnect with only
                ' their user name.
                If password = "" Then
                    cx.Password = Syvoza.slC.Utils.ScrambleString(user)
                Else
                    cx.Password = password
                End If
            End If
            Try
                ' The connection is closed again right away; only the Server object built next
                ' keeps cx for later work.
                cx.Connect()
                cx.Disconnect()
                srv = New Server(cx)
                SetServer = SQLRetCodeEnum.noError
            Catch ex As Exception
                srv = Nothing
                LastError = ex.Message
                tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
                tr.TraceMsg("Erreur de connexion " & LastError, TraceLevel.Verbose)
                SetServer = SQLRetCodeEnum.connectionError
            End Try
        Catch ex As Exception
            srv = Nothing
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            tr.TraceMsg("Erreur d'initialisation " & LastError, TraceLevel.Verbose)
            SetServer = SQLRetCodeEnum.connectivityError
        Finally
            tr.TraceFunctionExit()
        End Try
    End Function

    ''' <summary>
    ''' Any exception, including srv being Nothing after a failed SetServer, yields False instead of
    ''' propagating.
    ''' </summary>
    Public Function DatabaseExists(ByVal dbName As String) As Boolean
        tr.TraceFunctionEntry(True)
        Try
            DatabaseExists = srv.Databases.Contains(dbName)
        Catch ex As Exception
            DatabaseExists = False
        Finally
            tr.TraceFunctionExit(DatabaseExists)
        End Try
    End Function

    ''' <summary>
    ''' Returns databaseAlreadyExists without changes if the name is taken. Otherwise it places both
    ''' files in the master database folder: with MasterDBPath D:\Data and dbName Compta, it creates
    ''' D:\Data\Compta.mdf and D:\Data\Compta_log.ldf, each growing by 1024 KB. Only SmoException is
    ''' mapped to databaseCreationError.
    ''' </summary>
    Public Function CreateDatabase(ByVal dbName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        If DatabaseExists(dbName) Then
            tr.TraceFunctionExit(SQLRetCodeEnum.databaseAlreadyExists.ToString)
            Return SQLRetCodeEnum.databaseAlreadyExists
        End If
        Dim db As smo.Database, fg As FileGroup, df As DataFile, lf As LogFile
        Try
            ' DropDatabase rebuilds these same paths to delete the files, so the naming here and
            ' there must stay in step.
            Dim defaultMDB As String = srv.Information.MasterDBPath
            db = New smo.Database(srv, dbName)

            fg = New FileGroup(db, "PRIMARY")
            df = New DataFile(fg, dbName, String.Format("{0}\{1}.mdf", defaultMDB, dbName))
            df.IsPrimaryFile = True
            df.GrowthType = FileGrowthType.KB
            df.Growth = 1024.0    ' 1 Mo
            fg.Files.Add(df)
            db.FileGroups.Add(fg)

            lf = New LogFile(db, dbName & "_log", String.Format("{0}\{1}_log.ldf", defaultMDB, dbName))
            lf.GrowthType = FileGrowthType.KB
            lf.Growth = 1024.0   ' 1 Mo
            db.LogFiles.Add(lf)

            db.Create()
            CreateDatabase = SQLRetCodeEnum.noError
        Catch ex As SmoException
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            CreateDatabase = SQLRetCodeEnum.databaseCreationError
        Finally
            db = Nothing
            fg = Nothing
            df = Nothing
            lf = Nothing
            tr.TraceFunctionExit(CreateDatabase)
        End Try
    End Function

    ''' <summary>
    ''' Returns databaseDoesNotExists when the name is absent. Otherwise it drops the database and
    ''' then deletes any files left at the paths CreateDatabase would have used; files stored
    ''' elsewhere are untouched. Any exception, even one raised after Drop succeeded, gives
    ''' databaseDeleteError.
    ''' </summary>
    Public Function DropDatabase(ByVal dbName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        If DatabaseExists(dbName) Then
            Dim db As Database
            Try
                db = srv.Databases(dbName)
                Dim MDB As String
                Dim LDB As String
                Dim defaultMDB As String = srv.Information.MasterDBPath
                MDB = String.Format("{0}\{1}.mdf", defaultMDB, dbName)
                LDB = String.Format("{0}\{1}_log.ldf", defaultMDB, dbName)
                ' Drop runs before the file deletions because SQL Server holds the files of an
                ' attached database open.
                db.Drop()
                If My.Computer.FileSystem.FileExists(MDB) Then
                    My.Computer.FileSystem.DeleteFile(MDB)
                End If
                If My.Computer.FileSystem.FileExists(LDB) Then
                    My.Computer.FileSystem.DeleteFile(LDB)
                End If
                DropDatabase = SQLRetCodeEnum.noError
            Catch ex As Exception
                LastError = ex.Message
                tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
                DropDatabase = SQLRetCodeEnum.databaseDeleteError
            Finally
                db = Nothing
                tr.TraceFunctionExit(DropDatabase)
            End Try
        Else
            DropDatabase = SQLRetCodeEnum.databaseDoesNotExists
        End If
        tr.TraceFunctionExit(DropDatabase)
    End Function

    ''' <summary>
    ''' Applies a fixed set of options in one Alter. With Full recovery, the log keeps growing until
    ''' a log backup, which ShrinkDB performs. There is no Try, so SMO errors propagate to the
    ''' caller.
    ''' </summary>
    Public Function SetDefaultDBOptions(ByVal dbname As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        Dim db As Database
        If Not DatabaseExists(dbname) Then
            tr.TraceFunctionExit(SQLRetCodeEnum.databaseDoesNotExists.ToString)
            Return SQLRetCodeEnum.databaseDoesNotExists
        End If

        db = srv.Databases.Item(dbname)

        db.DatabaseOptions.AutoClose = False
        db.DatabaseOptions.AutoCreateStatistics = True
        db.DatabaseOptions.AutoUpdateStatistics = True
        ' le AutoShrink permet de compacter automatiquement les fichiers
        db.DatabaseOptions.AutoShrink = True
        db.DatabaseOptions.CloseCursorsOnCommitEnabled = False
        db.DatabaseOptions.LocalCursorsDefault = False
        db.DatabaseOptions.RecoveryModel = RecoveryModel.Full
        db.DatabaseOptions.Alter()
        db = Nothing
        tr.TraceFunctionExit(SQLRetCodeEnum.noError.ToString)
        Return SQLRetCodeEnum.noError
    End Function

    ''' <summary>
    ''' Switches between Simple and Full recovery and commits the change with Alter; there is no
    ''' Try, so a missing srv or an SMO error propagates.
    ''' </summary>
    Public Sub ChangeRecoveryModel(ByVal dbname As String, ByVal isSimple As Boolean)
        Dim db As Database = srv.Databases.Item(dbname)
        If Not db Is Nothing Then
            If isSimple Then
                db.DatabaseOptions.RecoveryModel = RecoveryModel.Simple
            Else
                db.DatabaseOptions.RecoveryModel = RecoveryModel.Full
            End If
            db.DatabaseOptions.Alter()
        End If
        db = Nothing
    End Sub

    Public Function LoginExists(ByVal loginName As String) As Boolean
        tr.TraceFunctionEntry(True)
        Return srv.Logins.Contains(loginName)
    End Function

    Public Function UserExists(ByVal dbName As String, ByVal loginName As String) As Boolean
        tr.TraceFunctionEntry(True)
        ' Throws rather than returning False when dbName is not a database on srv.
        Return srv.Databases(dbName).Users.Contains(loginName)
    End Function

    ''' <summary>
    ''' Returns noError with no changes when defaultDB already has a user with this name, even if
    ''' its roles differ from userType. Otherwise it creates the login if needed, gives admin logins
    ''' server roles, and then maps a database user of the same name with its roles.
    ''' </summary>
    Public Function AddDBUser(ByVal loginName As String, ByVal defaultDB As String, _
                              ByVal userType As userTypeEnum) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        If UserExists(defaultDB, loginName) Then
            tr.TraceFunctionExit("Existe déjà")
            Return SQLRetCodeEnum.noError
        End If
        ' An existing login is reused as is; its password, default database and language are not
        ' touched.
        If Not LoginExists(loginName) Then
            Try
                Dim newLogin As New smo.Login(srv, loginName)
                ' The password is derived from the login name, which lets SetServer(serverName,
                ' user) log in later without one.
                Dim p As String = Syvoza.slC.Utils.ScrambleString(loginName)

                newLogin.LoginType = LoginType.SqlLogin

                newLogin.DefaultDatabase = defaultDB
                newLogin.Language = "Français"
                newLogin.Create(p)   ' mot de passe dérivé du login
            Catch ex As Exception
                LastError = ex.Message
                tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
                tr.TraceFunctionExit("loginAddError")
                Return SQLRetCodeEnum.loginAddError
            End Try
        End If

        ' These server role additions sit outside any Try, so a failure here propagates instead of
        ' returning an error code.
        If userType = userTypeEnum.admin Then
            srv.Roles("sysadmin").AddMember(loginName)
            srv.Roles("securityadmin").AddMember(loginName)

        End If

        Dim db As Database = srv.Databases(defaultDB)
        Try
            ' The user name equals the login name; DeleteDBUser relies on this when it drops the
            ' schema, user and login by the same name.
            Dim newUser As New User(db, loginName)
            newUser.UserType = smo.UserType.SqlLogin
            newUser.Login = loginName
            newUser.Create()

            newUser.AddToRole("db_datareader")    ' pour l'accès à chaque table
            newUser.AddToRole("db_datawriter")    ' idem

            If userType = userTypeEnum.admin Then
                newUser.AddToRole("db_accessadmin")
                newUser.AddToRole("db_securityadmin")
                ' c'est parceque autorise BACKUP DATABASE et BACKUP LOG
                newUser.AddToRole("db_backupoperator")
            End If


            newUser.Alter()
        Catch ex As Exception
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            tr.TraceFunctionExit("userAddError")
            Return SQLRetCodeEnum.userAddError
        Finally
            db = Nothing
        End Try
        tr.TraceFunctionExit("noError")
        Return SQLRetCodeEnum.noError
    End Function

    ''' <summary>
    ''' Drops the schema named after the login first, since SQL Server refuses to drop a user that
    ''' owns a schema, and then drops the user. The login is dropped only when no other database,
    ''' compared by case-insensitive name, still has a user with that name.
    ''' </summary>
    Public Function DeleteDBUser(ByVal dbName As String, ByVal loginName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        Dim db As Database
        Dim doDeleteLogin As Boolean = False
        Try
            db = srv.Databases(dbName)
            If db.Schemas.Contains(loginName) Then
                db.Schemas(loginName).Drop()
            End If
            If db.Users.Contains(loginName) Then
                db.Users(loginName).Drop()
            End If

            ' Déterminer si le login est présent sur une autre BD
            For Each db In srv.Databases
                If db.Name.ToLower <> dbName.ToLower Then
                    If db.Users.Contains(loginName) Then doDeleteLogin = True
                End If
            Next

            If Not doDeleteLogin Then
                If srv.Logins.Contains(loginName) Then
                    srv.Logins(loginName).Drop()
                End If
            End If

            DeleteDBUser = SQLRetCodeEnum.noError
        Catch ex As Exception
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            DeleteDBUser = SQLRetCodeEnum.userDeleteError
        Finally
        End Try
        tr.TraceFunctionExit(DeleteDBUser)
    End Function

    ''' <summary>
    ''' Backs up the log with truncation so that its used space can be released, then shrinks every
    ''' log file above 2048 KB down to 2 MB. A 10240 KB log is shrunk, while a 1500 KB log is
    ''' skipped.
    ''' </summary>
    Public Function ShrinkDB(ByVal dbName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        Try
            Dim b As New Backup
            Dim db As smo.Database

            ' faire une backup du log pour réinit la taille physique du ldf

            b.Database = dbName
            b.Initialize = True
            b.Action = BackupActionType.Log
            b.LogTruncation = BackupTruncateLogType.Truncate
            b.SqlBackup(srv)

            ' ensuite faire un shrink du log
            db = srv.Databases.Item(dbName)
            For Each f As LogFile In db.LogFiles
                ' LogFile.Size is in kilobytes, while the Shrink target is given in megabytes.
                If f.Size > 2048.0 Then     ' toujours laisser 2 Mo, sinon la DB ne peut pas donner plus de place
                    f.Shrink(2, ShrinkMethod.Default)
                End If
            Next
            ShrinkDB = SQLRetCodeEnum.noError
        Catch ex As Exception
            LastError = ex.Message
            tr.TraceMsg(Utils.GetFullExceptionText(ex), TraceLevel.Verbose)
            ShrinkDB = SQLRetCodeEnum.shrinkError
        Finally
        End Try
        tr.TraceFunctionExit(ShrinkDB)
    End Function

    Public Function LastDataBackupDate(ByVal dbName As String) As Date
        tr.TraceFunctionEntry(True)
        ' Reads the database property twice: once for the trace, once for the return value.
        tr.TraceFunctionExit(srv.Databases(dbName).LastBackupDate.ToString)
        Return srv.Databases(dbName).LastBackupDate
    End Function

    Public Function LastLogBackupDate(ByVal dbName As String) As Date
        tr.TraceFunctionEntry(True)
        tr.TraceFunctionExit(srv.Databases(dbName).LastLogBackupDate.ToString)
        Return srv.Databases(dbName).LastLogBackupDate
    End Function

    ''' <summary>
    ''' SMO reports Database.Size in megabytes and DataSpaceUsage in kilobytes, so the two values
    ''' need converting before they are compared.
    ''' </summary>
    Public Function DatabaseSize(ByVal dbName As String) As Double
        Return srv.Databases(dbName).Size
    End Function

    Public Function DatabaseDataSpaceUsage(ByVal dbName As String) As Double
        Return srv.Databases(dbName).DataSpaceUsage
    End Function

    ''' <summary>
    ''' Only the first log file is measured; any further log files are ignored.
    ''' </summary>
    Public Function LogFileSize(ByVal dbName As String) As Double
        Return srv.Databases(dbName).LogFiles(0).Size
    End Function

    ''' <summary>
    ''' Declared WithEvents so that ProgressEventHandler receives its PercentComplete events.
    ''' </summary>
    Private WithEvents oRestore As Restore

    ''' <summary>
    ''' Restores from a single backup file and overwrites an existing database of that name;
    ''' progress events fire every 5 percent. The modal dialog blocks until the window closes, and
    ''' success is judged by LastError still being empty afterwards.
    ''' </summary>
    Public Function RestoreDB(ByVal dbName As String, ByVal fileName As String) As SQLRetCodeEnum
        tr.TraceFunctionEntry(True)
        ' The reset here is what lets the empty check after the dialog tell success from failure.
        LastError = ""
        oRestore = New Restore
        oRestore.Action = RestoreActionType.Database

        oRestore.Database = dbName
        oRestore.Devices.AddDevice(fileName, DeviceType.File)
        oRestore.PercentCompleteNotification = 5
        oRestore.ReplaceDatabase = True

        ' Lancer une fenetre de progression
        Using p As New ProgressWindow
            ' The worker receives the window as its state, and DoRestore casts it to
            ' IProgressCallback, so ProgressWindow must implement that interface.
            ThreadPool.QueueUserWorkItem(AddressOf DoRestore, p)
            p.ShowDialog()
        End Using

        oRestore = Nothing
        If LastError = "" Then
            RestoreDB = SQLRetCodeEnum.noError
        Else
            RestoreDB = SQLRetCodeEnum.restoreError
        End If
        tr.TraceFunctionExit(RestoreDB)
    End Function

    ''' <summary>
    ''' Runs on the thread that raises the event, which is the restore worker rather than the
    ''' dialog's thread.
    ''' </summary>
    Private Sub ProgressEventHandler(ByVal sender As Object, ByVal e As Microsoft.SqlServer.Management.Smo.PercentCompleteEventArgs) Handles oRestore.PercentComplete
        statusCallBack.SetText("Restauration en cours ...")
        statusCallBack.StepTo(e.Percent)
    End Sub

    ''' <summary>
    ''' Begin uses the range 0 to 100 to match e.Percent, and End sits in Finally so the window is
    ''' always told to finish, even when the restore fails.
    ''' </summary>
    Private Sub DoRestore(ByVal status As Object)
        statusCallBack = CType(status, IProgressCallback)
        statusCallBack.Begin(0, 100)
        Try
            ' Clears the backing field directly, so no empty error message is traced from the
            ' worker.
            _lastException = ""
            oRestore.SqlRestore(srv)
        Catch ex As Exception
            LastError = ex.Message
        Finally
            statusCallBack.End()
        End Try
    End Sub
End Class
