' Stand-in for SQL Server Management Objects (Microsoft.SqlServer.Management.Smo): the members the
' suite uses, each sent as T-SQL through System.Data.SqlClient; a failure throws SmoException.
' Values go as parameters where T-SQL takes them; names and DDL options as quoted literals.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Common
Namespace Microsoft.SqlServer.Management.Smo
    Public Enum BackupActionType
        Database
        Log
    End Enum
    Public Enum BackupTruncateLogType
        Truncate
    End Enum
    Public Enum DeviceType
        File
    End Enum
    Public Enum FileGrowthType
        KB
    End Enum
    Public Enum LoginType
        SqlLogin
    End Enum
    Public Enum UserType
        SqlLogin
    End Enum
    Public Enum RestoreActionType
        Database
    End Enum
    Public Enum RecoveryModel
        Full
        Simple
    End Enum
    Public Enum ShrinkMethod
        [Default]
    End Enum

    Public Class SmoException
        Inherits Exception
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class PercentCompleteEventArgs
        Inherits EventArgs
        Public ReadOnly Property Percent As Integer
        Public Sub New(percent As Integer)
            Me.Percent = percent
        End Sub
    End Class

    Public Class Server
        Friend ReadOnly Cx As ServerConnection
        Public ReadOnly Property Databases As SmoCollection(Of Database)
        Public ReadOnly Property Logins As SmoCollection(Of Login)
        Public ReadOnly Property Information As Information

        Public Sub New(cx As ServerConnection)
            Me.Cx = cx
            Databases = New SmoCollection(Of Database)(Me, "master", "sys.databases", Function(n) New Database(Me, n))
            Logins = New SmoCollection(Of Login)(Me, "master", "sys.server_principals", Function(n) New Login(Me, n))
            Information = New Information(Me)
        End Sub

        ''' <summary>
        ''' Any name gives a ServerRole here, even one the server lacks, and nothing is queried
        ''' until AddMember; SMO's Roles collection gives Nothing for an unknown name.
        ''' </summary>
        Public ReadOnly Property Roles(name As String) As ServerRole
            Get
                Return New ServerRole(Me, name)
            End Get
        End Property

        Friend Shared Function Q(name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

        Friend Shared Function Lit(s As String) As String
            Return "N'" & s.Replace("'", "''") & "'"
        End Function

        ' Runs sql in database db with parameters @p0, @p1… (a stored procedure when sql has no
        ' space) and returns its first result set.
        Friend Function Run(db As String, sql As String, ParamArray p() As Object) As DataTable
            Return Run(db, sql, Nothing, p)
        End Function

        ''' <summary>
        ''' A server error reaches the caller as an SmoException whose Message is the server's own
        ''' text and whose InnerException is the SqlException; SMO throws a FailedOperationException
        ''' naming the failed operation, with the server error further down the InnerException
        ''' chain.
        ''' </summary>
        Friend Function Run(db As String, sql As String, info As SqlInfoMessageEventHandler, ParamArray p() As Object) As DataTable
            Try
                Using c As New SqlConnection(Cx.GetConnectionString(db)), cmd As New SqlCommand(sql, c) With {.CommandTimeout = 0}
                    If Not sql.Contains(" ") Then cmd.CommandType = CommandType.StoredProcedure
                    For i As Integer = 0 To p.Length - 1 Step If(cmd.CommandType = CommandType.StoredProcedure, 2, 1)
                        If cmd.CommandType = CommandType.StoredProcedure Then
                            cmd.Parameters.AddWithValue(CStr(p(i)), p(i + 1))
                        Else
                            cmd.Parameters.AddWithValue("@p" & i, p(i))
                        End If
                    Next
                    If info IsNot Nothing Then AddHandler c.InfoMessage, info
                    c.Open()
                    Dim t As New DataTable
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        t.Load(r)
                    End Using
                    Return t
                End Using
            Catch ex As SqlException
                Throw New SmoException(ex.Message, ex)
            End Try
        End Function

        Friend Function Scalar(db As String, sql As String, ParamArray p() As Object) As Object
            Dim t As DataTable = Run(db, sql, p)
            Return If(t.Rows.Count = 0, DBNull.Value, t.Rows(0)(0))
        End Function
    End Class

    ' Server objects found by name in a catalog view (Contains, Item, For Each).
    Public Class SmoCollection(Of T As Class)
        Implements IEnumerable(Of T)
        Private ReadOnly m_srv As Server, m_db As String, m_view As String, m_make As Func(Of String, T)

        Friend Sub New(srv As Server, db As String, view As String, make As Func(Of String, T))
            m_srv = srv : m_db = db : m_view = view : m_make = make
        End Sub

        ''' <summary>
        ''' Contains, Item and For Each query the catalog view on every call, so objects created or
        ''' dropped meanwhile show at once; SMO fills its collections once and needs Refresh to see
        ''' such changes.
        ''' </summary>
        Public Function Contains(name As String) As Boolean
            Return CInt(m_srv.Scalar(m_db, "SELECT COUNT(*) FROM " & m_view & " WHERE name = @p0", name)) > 0
        End Function

        Default Public ReadOnly Property Item(name As String) As T
            Get
                Return If(Contains(name), m_make(name), Nothing)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return m_srv.Run(m_db, "SELECT name FROM " & m_view & " ORDER BY name").Rows.Cast(Of DataRow)().Select(Function(r) m_make(CStr(r(0)))).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Information
        Private ReadOnly m_srv As Server
        Private m_row As DataRow

        Friend Sub New(srv As Server)
            m_srv = srv
        End Sub

        Private Function Prop(i As Integer) As String
            If m_row Is Nothing Then
                m_row = m_srv.Run("master", "SELECT SERVERPROPERTY('ProductLevel'), SERVERPROPERTY('Edition'), SERVERPROPERTY('ProductVersion'), " &
                                   "(SELECT physical_name FROM sys.master_files WHERE database_id = 1 AND file_id = 1)").Rows(0)
            End If
            Return Convert.ToString(m_row(i))
        End Function

        Public ReadOnly Property Product As String = "Microsoft SQL Server"
        Public ReadOnly Property ProductLevel As String
            Get
                Return Prop(0)
            End Get
        End Property
        Public ReadOnly Property Edition As String
            Get
                Return Prop(1)
            End Get
        End Property
        Public ReadOnly Property VersionString As String
            Get
                Return Prop(2)
            End Get
        End Property
        ' Folder of master's data file.
        Public ReadOnly Property MasterDBPath As String
            Get
                Dim p As String = Prop(3)
                Return p.Substring(0, Math.Max(0, p.LastIndexOfAny({"\"c, "/"c})))
            End Get
        End Property
    End Class

    Public Class ServerRole
        Private ReadOnly m_srv As Server, m_name As String
        Friend Sub New(srv As Server, name As String)
            m_srv = srv : m_name = name
        End Sub
        Public Sub AddMember(loginName As String)
            m_srv.Run("master", "sp_addsrvrolemember", "@loginame", loginName, "@rolename", m_name)
        End Sub
    End Class

    Public Class Database
        Friend ReadOnly Srv As Server
        Public ReadOnly Property Name As String
        Public ReadOnly Property FileGroups As New List(Of FileGroup)
        Public ReadOnly Property DatabaseOptions As DatabaseOptions
        Public ReadOnly Property Users As SmoCollection(Of User)
        Public ReadOnly Property Schemas As SmoCollection(Of Schema)
        Private m_logFiles As List(Of LogFile)

        Public Sub New(srv As Server, name As String)
            Me.Srv = srv : Me.Name = name
            DatabaseOptions = New DatabaseOptions(Me)
            Users = New SmoCollection(Of User)(srv, name, "sys.database_principals", Function(n) New User(Me, n))
            Schemas = New SmoCollection(Of Schema)(srv, name, "sys.schemas", Function(n) New Schema(Me, n))
        End Sub

        ' The log files added before Create, or those of the existing database.
        Public ReadOnly Property LogFiles As List(Of LogFile)
            Get
                If m_logFiles Is Nothing Then
                    m_logFiles = New List(Of LogFile)
                    If Srv.Databases.Contains(Name) Then
                        For Each r As DataRow In Srv.Run(Name, "SELECT name, physical_name, size FROM sys.database_files WHERE type = 1").Rows
                            m_logFiles.Add(New LogFile(Me, CStr(r(0)), CStr(r(1))) With {.m_size = CDbl(r(2)) * 8})
                        Next
                    End If
                End If
                Return m_logFiles
            End Get
        End Property

        Public Sub Create()
            Dim sql As String = "CREATE DATABASE " & Server.Q(Name)
            If FileGroups.Count > 0 Then
                ' IsPrimaryFile is not read: the server makes the first file listed under PRIMARY
                ' the primary file, whereas SMO uses the file flagged with IsPrimaryFile.
                sql &= " ON " & String.Join(", ", FileGroups.Select(Function(g) If(g.Name = "PRIMARY", "PRIMARY ", "FILEGROUP " & Server.Q(g.Name) & " ") & String.Join(", ", g.Files.Select(Function(f) f.Spec()))))
            End If
            If LogFiles.Count > 0 Then sql &= " LOG ON " & String.Join(", ", LogFiles.Select(Function(f) f.Spec()))
            Srv.Run("master", sql)
        End Sub

        Public Sub Drop()
            Srv.Run("master", "DROP DATABASE " & Server.Q(Name))
        End Sub

        ' Megabytes of all files.
        Public ReadOnly Property Size As Double
            Get
                Return CDbl(Srv.Scalar(Name, "SELECT SUM(CAST(size AS float)) * 8 / 1024 FROM sys.database_files"))
            End Get
        End Property

        ' Kilobytes used in the data files.
        Public ReadOnly Property DataSpaceUsage As Double
            Get
                Return CDbl(Srv.Scalar(Name, "SELECT SUM(CAST(FILEPROPERTY(name, 'SpaceUsed') AS float)) * 8 FROM sys.database_files WHERE type = 0"))
            End Get
        End Property

        Public ReadOnly Property LastBackupDate As Date
            Get
                Return LastBackup("D")
            End Get
        End Property

        Public ReadOnly Property LastLogBackupDate As Date
            Get
                Return LastBackup("L")
            End Get
        End Property

        Private Function LastBackup(type As String) As Date
            Dim d As Object = Srv.Scalar("msdb", "SELECT MAX(backup_finish_date) FROM msdb.dbo.backupset WHERE database_name = @p0 AND type = @p1", Name, type)
            Return If(IsDBNull(d), Date.MinValue, CDate(d))
        End Function
    End Class

    Public Class DatabaseOptions
        Private ReadOnly m_db As Database, m_set As New Dictionary(Of String, String)
        Friend Sub New(db As Database)
            m_db = db
        End Sub
        Private Sub Opt(name As String, value As Boolean)
            m_set(name) = name & If(value, " ON", " OFF")
        End Sub
        ''' <summary>
        ''' These options are write-only and are only queued until Alter; SMO's DatabaseOptions
        ''' properties can also be read back.
        ''' </summary>
        Public WriteOnly Property AutoClose As Boolean
            Set(value As Boolean)
                Opt("AUTO_CLOSE", value)
            End Set
        End Property
        Public WriteOnly Property AutoCreateStatistics As Boolean
            Set(value As Boolean)
                Opt("AUTO_CREATE_STATISTICS", value)
            End Set
        End Property
        Public WriteOnly Property AutoUpdateStatistics As Boolean
            Set(value As Boolean)
                Opt("AUTO_UPDATE_STATISTICS", value)
            End Set
        End Property
        Public WriteOnly Property AutoShrink As Boolean
            Set(value As Boolean)
                Opt("AUTO_SHRINK", value)
            End Set
        End Property
        Public WriteOnly Property CloseCursorsOnCommitEnabled As Boolean
            Set(value As Boolean)
                Opt("CURSOR_CLOSE_ON_COMMIT", value)
            End Set
        End Property
        Public WriteOnly Property LocalCursorsDefault As Boolean
            Set(value As Boolean)
                m_set("CURSOR_DEFAULT") = "CURSOR_DEFAULT " & If(value, "LOCAL", "GLOBAL")
            End Set
        End Property
        Public WriteOnly Property RecoveryModel As RecoveryModel
            Set(value As RecoveryModel)
                m_set("RECOVERY") = "RECOVERY " & value.ToString().ToUpper()
            End Set
        End Property
        ' Sends the options set since the last Alter.
        Public Sub Alter()
            If m_set.Count = 0 Then Return
            m_db.Srv.Run("master", String.Join("; ", m_set.Values.Select(Function(s) "ALTER DATABASE " & Server.Q(m_db.Name) & " SET " & s)))
            m_set.Clear()
        End Sub
    End Class

    Public Class FileGroup
        Public ReadOnly Property Name As String
        Public ReadOnly Property Files As New List(Of DataFile)
        Public Sub New(db As Database, name As String)
            Me.Name = name
        End Sub
    End Class

    Public MustInherit Class DatabaseFile
        Public ReadOnly Property Name As String
        Public ReadOnly Property FileName As String
        Public Property GrowthType As FileGrowthType
        Public Property Growth As Double
        Protected Sub New(name As String, fileName As String)
            Me.Name = name : Me.FileName = fileName
        End Sub
        Friend Function Spec() As String
            Return String.Format("(NAME = {0}, FILENAME = {1}, FILEGROWTH = {2}KB)", Server.Lit(Name), Server.Lit(FileName), CLng(Growth))
        End Function
    End Class

    Public Class DataFile
        Inherits DatabaseFile
        Public Property IsPrimaryFile As Boolean
        Public Sub New(fg As FileGroup, name As String, fileName As String)
            MyBase.New(name, fileName)
        End Sub
    End Class

    Public Class LogFile
        Inherits DatabaseFile
        Private ReadOnly m_db As Database
        Friend m_size As Double
        Public Sub New(db As Database, name As String, fileName As String)
            MyBase.New(name, fileName)
            m_db = db
        End Sub
        ' Kilobytes, as read with the database's log files.
        Public ReadOnly Property Size As Double
            Get
                Return m_size
            End Get
        End Property
        Public Sub Shrink(targetMB As Integer, method As ShrinkMethod)
            m_db.Srv.Run(m_db.Name, "DBCC SHRINKFILE (" & Server.Lit(Name) & ", " & targetMB & ")")
        End Sub
    End Class

    Public Class Login
        Private ReadOnly m_srv As Server
        Public ReadOnly Property Name As String
        Public Property LoginType As LoginType
        Public Property DefaultDatabase As String = "master"
        Public Property Language As String
        Public Sub New(srv As Server, name As String)
            m_srv = srv : Me.Name = name
        End Sub
        Public Sub Create(password As String)
            m_srv.Run("master", "CREATE LOGIN " & Server.Q(Name) & " WITH PASSWORD = " & Server.Lit(password) & ", DEFAULT_DATABASE = " & Server.Q(DefaultDatabase) &
                      If(String.IsNullOrEmpty(Language), "", ", DEFAULT_LANGUAGE = " & Server.Q(Language)))
        End Sub
        Public Sub Drop()
            m_srv.Run("master", "DROP LOGIN " & Server.Q(Name))
        End Sub
    End Class

    Public Class User
        Private ReadOnly m_db As Database, m_roles As New List(Of String)
        Public ReadOnly Property Name As String
        Public Property UserType As UserType
        Public Property Login As String
        Public Sub New(db As Database, name As String)
            m_db = db : Me.Name = name
        End Sub
        Public Sub Create()
            m_db.Srv.Run(m_db.Name, "CREATE USER " & Server.Q(Name) & " FOR LOGIN " & Server.Q(If(Login, Name)))
        End Sub
        ' Roles are granted by the next Alter.
        Public Sub AddToRole(role As String)
            m_roles.Add(role)
        End Sub
        Public Sub Alter()
            For Each r As String In m_roles
                m_db.Srv.Run(m_db.Name, "sp_addrolemember", "@rolename", r, "@membername", Name)
            Next
            m_roles.Clear()
        End Sub
        Public Sub Drop()
            m_db.Srv.Run(m_db.Name, "DROP USER " & Server.Q(Name))
        End Sub
    End Class

    Public Class Schema
        Private ReadOnly m_db As Database
        Public ReadOnly Property Name As String
        Friend Sub New(db As Database, name As String)
            m_db = db : Me.Name = name
        End Sub
        Public Sub Drop()
            m_db.Srv.Run(m_db.Name, "DROP SCHEMA " & Server.Q(Name))
        End Sub
    End Class

    Public Class Backup
        Public Property Database As String
        Public Property Initialize As Boolean
        Public Property Action As BackupActionType
        Public Property LogTruncation As BackupTruncateLogType
        ' With no device, only the truncation of the log can be done.
        Public Sub SqlBackup(srv As Server)
            ' Initialize and LogTruncation are not read, and the same statement is sent whatever
            ' they hold; SMO turns Initialize into the INIT option of its BACKUP.
            If Action <> BackupActionType.Log Then Throw New SmoException("Aucune unité de sauvegarde n'est définie.", Nothing)
            srv.Run("master", "BACKUP LOG " & Server.Q(Database) & " WITH TRUNCATE_ONLY")
        End Sub
    End Class

    Public Class BackupDeviceList
        Inherits List(Of String)
        ''' <summary>
        ''' The device type is not read and every device is restored as DISK; SMO also takes tapes,
        ''' logical devices and URLs.
        ''' </summary>
        Public Sub AddDevice(name As String, type As DeviceType)
            Add(name)
        End Sub
    End Class

    Public Class Restore
        Public Property Action As RestoreActionType
        Public Property Database As String
        Public ReadOnly Property Devices As New BackupDeviceList
        Public Property PercentCompleteNotification As Integer
        Public Property ReplaceDatabase As Boolean
        Public Event PercentComplete(sender As Object, e As PercentCompleteEventArgs)

        ' The server's "N percent processed." messages raise PercentComplete.
        Public Sub SqlRestore(srv As Server)
            Dim w As New List(Of String)
            If ReplaceDatabase Then w.Add("REPLACE")
            If PercentCompleteNotification > 0 Then w.Add("STATS = " & PercentCompleteNotification)
            Dim sql As String = "RESTORE DATABASE " & Server.Q(Database) & " FROM " & String.Join(", ", Devices.Select(Function(d, i) "DISK = @p" & i)) &
                If(w.Count > 0, " WITH " & String.Join(", ", w), "")
            srv.Run("master", sql, AddressOf OnInfo, Devices.ToArray())
        End Sub

        Private Sub OnInfo(sender As Object, e As SqlInfoMessageEventArgs)
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(e.Message, "^\s*(\d+) percent")
            If m.Success Then RaiseEvent PercentComplete(Me, New PercentCompleteEventArgs(CInt(m.Groups(1).Value)))
        End Sub
    End Class
End Namespace
