' Stand-in for Microsoft SQL Server: one client connection (login, requests, results, errors, transactions, databases, backups).
Public Class AttentionException
    Inherits Exception
End Class

Public Class BatchAbort
    Inherits Exception
End Class

Partial Public Class Session
    Private ReadOnly Client As TcpClient
    Private ReadOnly Tds As TdsStream
    Public Pg As NpgsqlConnection
    Public Db As String = "master", InitialDb As String = "master", Login As String = ""
    Public TranCount As Integer, NoCount As Boolean
    Private ReadOnly Others As New Dictionary(Of String, NpgsqlConnection)
    Private ReadOnly L As New Object()
    Private Busy As Boolean, Attn As Boolean
    Private CurCmd As NpgsqlCommand
    Private Shared TranSeq As Long
    Private TranId As Byte() = New Byte(7) {}
    Private HadError As Boolean
    Public LastError As Integer
    Private LastSql As String

    Public Sub New(c As TcpClient)
        Client = c : c.NoDelay = True
        Tds = New TdsStream(c.GetStream())
    End Sub

    Public Sub Run()
        Try
            While True
                Dim type As Byte, status As Byte
                Dim msg = Tds.ReadMessage(type, status)
                Select Case type
                    Case &H12 : Prelogin()
                    Case &H10 : If Not DoLogin(msg) Then Exit While
                    Case &H6
                        Tds.Done(&HFD, TdsStream.DoneAttn, 0, 0) : Tds.Flush()
                    Case &H1, &H3, &HE
                        If (status And &H8) <> 0 Then ResetConnection()
                        Request(type, msg)
                End Select
            End While
        Catch ex As EndOfStreamException
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.ToString())
        Finally
            Try
                If Pg IsNot Nothing Then Pg.Close()
                For Each c In Others.Values : c.Close() : Next
                Client.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The client's prelogin options are never read and the same fixed reply goes back every time,
    ''' whereas SQL Server answers according to what the client sent, such as its encryption
    ''' request.
    ''' </summary>
    Private Sub Prelogin()
        Dim data As New List(Of Byte())
        Dim opts = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            Tds.W.Write(CByte(i)) : Tds.W.Write(CByte(off >> 8)) : Tds.W.Write(CByte(off And 255))
            Tds.W.Write(CByte(0)) : Tds.W.Write(CByte(opts(i).Length))
            off += opts(i).Length
        Next
        Tds.W.Write(CByte(&HFF))
        For Each o In opts : Tds.W.Write(o) : Next
        Tds.Flush()
    End Sub

    Private Shared Function LoginStr(m As Byte(), pos As Integer) As String
        Dim ib = BitConverter.ToUInt16(m, pos), cch = BitConverter.ToUInt16(m, pos + 2)
        Return Encoding.Unicode.GetString(m, ib, cch * 2)
    End Function

    Private Function DoLogin(m As Byte()) As Boolean
        Dim ver = New Byte() {m(7), m(6), m(5), m(4)}
        Dim psize = BitConverter.ToInt32(m, 8)
        ' The password in the login record is never read, so any login name is accepted if its
        ' database exists; SQL Server authenticates the login and fails with error 18456 on a bad
        ' password.
        Login = LoginStr(m, 40)
        Dim dbName = LoginStr(m, 68)
        ' An empty database name falls back to master here, whereas SQL Server opens the login's
        ' default database.
        If dbName = "" Then dbName = "master"
        Try
            If Not DbExists(dbName) Then Throw New TsqlError(4060, $"Cannot open database ""{dbName}"" requested by the login. The login failed.", 11)
            Pg = Program.Open(dbName)
            SetLogin()
        Catch ex As Exception
            Dim te = TryCast(ex, TsqlError)
            Tds.Message(True, If(te IsNot Nothing, te.Number, 18456), 14, If(te IsNot Nothing, te.Message, $"Login failed for user '{Login}'. " & ex.Message))
            Tds.Done(&HFD, TdsStream.DoneError, 0, 0) : Tds.Flush()
            Return False
        End Try
        Db = dbName : InitialDb = dbName
        If psize >= 512 AndAlso psize <= 32767 Then Tds.PacketSize = psize
        Tds.EnvChange(1, dbName, "master")
        Tds.Message(False, 5701, 0, $"Changed database context to '{dbName}'.")
        Tds.EnvChange(2, "Français", "us_english")
        Tds.EnvChangeBytes(7, TdsType.DefColl, New Byte() {})
        Tds.LoginAck(ver)
        Tds.EnvChange(4, Tds.PacketSize.ToString(), "4096")
        Tds.Done(&HFD, 0, 0, 0)
        Tds.Flush()
        Return True
    End Function

    Private Sub SetLogin()
        Using cmd As New NpgsqlCommand("SELECT set_config('tsql.login', @l, false)", Pg)
            cmd.Parameters.AddWithValue("l", Login) : cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub ResetConnection()
        Try
            If TranCount > 0 Then Exec0("ROLLBACK") : TranCount = 0
            NoCount = False
            If Not String.Equals(Db, InitialDb, StringComparison.OrdinalIgnoreCase) Then UseDb(InitialDb, False)
            Exec0("DISCARD TEMP")
        Catch ex As Exception
        End Try
    End Sub

    ' one client request (batch, RPC or transaction manager)
    Private Sub Request(type As Byte, msg As Byte())
        Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
        HadError = False : Attn = False
        Dim alive = Pg.FullState = ConnectionState.Open
        If alive Then
            Try : Exec0("SELECT 1") : Catch ex As Exception When Pg.FullState <> ConnectionState.Open OrElse TypeOf ex Is PostgresException AndAlso CType(ex, PostgresException).SqlState.StartsWith("57P") : alive = False : End Try
        End If
        If Not alive Then
            Try : Pg.Dispose() : Catch : End Try
            TranCount = 0
            If Not DbExists(Db) Then Db = "master"
            Pg = Program.Open(Db) : SetLogin()
        End If
        Dim tm As New Threading.Timer(AddressOf WatchAttention, Nothing, 200, 200)
        SyncLock L : Busy = True : End SyncLock
        Try
            Dim hl = r.ReadUInt32() : r.BaseStream.Position = hl
            Select Case type
                Case &H1
                    Dim sql = Encoding.Unicode.GetString(msg, CInt(hl), msg.Length - CInt(hl))
                    RunBatch(sql, New Frame(), False)
                    Tds.Done(&HFD, If(HadError, TdsStream.DoneError, 0), 0, 0)
                Case &H3 : Rpc(r)
                Case &HE : TransactionManager(r)
            End Select
        Catch ex As AttentionException
        Catch ex As BatchAbort
            Tds.Done(&HFD, TdsStream.DoneError, 0, 0)
        Catch ex As Exception
            Fail(ex)
            Tds.Done(&HFD, TdsStream.DoneError, 0, 0)
        End Try
        If HadError AndAlso TranCount > 0 Then RecoverTran()
        SyncLock L : Busy = False : End SyncLock
        tm.Dispose()
        If Attn Then
            Tds.Buf.SetLength(0)
            If TranCount > 0 Then Try : Exec0("ROLLBACK") : Catch : End Try : TranCount = 0
            Tds.Done(&HFD, TdsStream.DoneAttn, 0, 0)
        End If
        Tds.Flush()
    End Sub

    Private Sub WatchAttention(state As Object)
        SyncLock L
            If Not Busy OrElse Attn Then Return
            Try
                If Client.Available < 8 Then Return
                Dim t As Byte, s As Byte
                Tds.ReadMessage(t, s)
                If t = 6 Then
                    Attn = True
                    Dim c = CurCmd
                    If c IsNot Nothing Then c.Cancel()
                End If
            Catch
            End Try
        End SyncLock
    End Sub

    Public Sub CheckAttention()
        If Attn Then Throw New AttentionException()
    End Sub

    ' ---------- transactions ----------
    Private Sub TransactionManager(r As BinaryReader)
        Select Case r.ReadUInt16()
            Case 5 : BeginTran()
            Case 7 : CommitTran()
            Case 8 : RollbackTran()
            ' The savepoint name in the request is not read, so every save uses the single name
            ' tm_save; SQL Server keeps the name the client supplied.
            Case 9 : Exec0("SAVEPOINT tm_save")
        End Select
        Tds.Done(&HFD, 0, 0, 0)
    End Sub

    Public Sub BeginTran()
        If TranCount = 0 Then
            Exec0("BEGIN")
            TranId = BitConverter.GetBytes(Interlocked.Increment(TranSeq))
            Tds.EnvChangeBytes(8, TranId, New Byte() {})
        End If
        TranCount += 1
    End Sub

    Public Sub CommitTran()
        If TranCount = 0 Then Throw New TsqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount -= 1
        If TranCount = 0 Then
            Exec0("COMMIT")
            Tds.EnvChangeBytes(9, New Byte() {}, TranId)
        End If
    End Sub

    Public Sub RollbackTran()
        If TranCount = 0 Then Throw New TsqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount = 0
        Exec0("ROLLBACK")
        Tds.EnvChangeBytes(10, New Byte() {}, TranId)
    End Sub

    ' a PostgreSQL transaction left failed by an error cannot go on: roll it back as SQL Server does with a doomed one
    Private Sub RecoverTran()
        Try
            Exec0("SELECT 1")
        Catch ex As PostgresException When ex.SqlState = "25P02"
            Try : Exec0("ROLLBACK") : Catch : End Try
            TranCount = 0
            Tds.EnvChangeBytes(10, New Byte() {}, TranId)
            Tds.Message(True, 3998, 16, "Uncommittable transaction is detected at the end of the batch. The transaction is rolled back.")
        Catch
        End Try
    End Sub

    Public Sub Exec0(sql As String, Optional c As NpgsqlConnection = Nothing)
        Using cmd As New NpgsqlCommand(sql, If(c, Pg))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ---------- errors ----------
    Public Sub Fail(ex As Exception, Optional proc As String = "")
        HadError = True
        If Program.Trace Then Console.Error.WriteLine("ERR> " & ex.ToString())
        Dim te = ToTsql(ex)
        If Not Program.Trace AndAlso te.Severity > 10 Then Console.Error.WriteLine($"{DateTime.Now:HH:mm:ss} [{Db}] error {te.Number}: {te.Message} -- last SQL: {LastSql}")
        LastError = te.Number
        If te.Severity <= 10 Then
            Tds.Message(False, te.Number, te.Severity, te.Message, proc)
        Else
            Tds.Message(True, te.Number, te.Severity, te.Message, proc)
        End If
    End Sub

    Public Function ToTsql(ex As Exception) As TsqlError
        If TypeOf ex Is TsqlError Then Return DirectCast(ex, TsqlError)
        Dim pe = TryCast(ex, PostgresException)
        If pe Is Nothing Then
            If TypeOf ex Is NpgsqlException AndAlso TypeOf ex.InnerException Is PostgresException Then
                pe = DirectCast(ex.InnerException, PostgresException)
            Else
                Return New TsqlError(50000, ex.Message)
            End If
        End If
        Dim obj = If(pe.TableName, "")
        Select Case pe.SqlState
            Case "23505"
                Dim detail = If(pe.Detail, "")
                Dim dup = If(detail.Contains("=(") AndAlso detail.LastIndexOf(")"c) > detail.IndexOf("=("), detail.Substring(detail.IndexOf("=(") + 1, detail.LastIndexOf(")"c) - detail.IndexOf("=(")), "")
                Dim isCons = pe.ConstraintName IsNot Nothing AndAlso Not pe.ConstraintName.StartsWith("IX_", StringComparison.OrdinalIgnoreCase) OrElse (pe.ConstraintName IsNot Nothing AndAlso IsConstraint(pe.ConstraintName))
                If isCons Then Return New TsqlError(2627, $"Violation of {If(pe.ConstraintName.StartsWith("PK", StringComparison.OrdinalIgnoreCase), "PRIMARY KEY", "UNIQUE KEY")} constraint '{pe.ConstraintName}'. Cannot insert duplicate key in object 'dbo.{obj}'. The duplicate key value is {dup}.", 14)
                Return New TsqlError(2601, $"Cannot insert duplicate key row in object 'dbo.{obj}' with unique index '{pe.ConstraintName}'. The duplicate key value is {dup}.", 14)
            Case "23503"
                Dim verb = If(pe.MessageText.Contains("update or delete"), If(pe.MessageText.StartsWith("update"), "UPDATE", "DELETE"), "INSERT")
                Return New TsqlError(547, $"The {verb} statement conflicted with the {If(verb = "INSERT", "FOREIGN KEY", "REFERENCE")} constraint ""{pe.ConstraintName}"". The conflict occurred in database ""{Db}"", table ""dbo.{obj}"".")
            ' Not-null violations here, and check violations on the next line, always use INSERT
            ' wording even when an UPDATE caused them, whereas SQL Server names the statement that
            ' failed.
            Case "23502" : Return New TsqlError(515, $"Cannot insert the value NULL into column '{pe.ColumnName}', table '{Db}.dbo.{obj}'; column does not allow nulls. INSERT fails.")
            Case "23514" : Return New TsqlError(547, $"The INSERT statement conflicted with the CHECK constraint ""{pe.ConstraintName}"". The conflict occurred in database ""{Db}"", table ""dbo.{obj}"".")
            Case "42P01" : Return New TsqlError(208, "Invalid object name " & Between(pe.MessageText) & ". (" & pe.MessageText & ")")
            Case "42703" : Return New TsqlError(207, "Invalid column name " & Between(pe.MessageText) & ". (" & pe.MessageText & ")")
            Case "42P07", "42710" : Return New TsqlError(2714, "There is already an object named " & Between(pe.MessageText) & " in the database.")
            Case "22012" : Return New TsqlError(8134, "Divide by zero error encountered.")
            Case "22001" : Return New TsqlError(8152, "String or binary data would be truncated.")
            Case "22003" : Return New TsqlError(8115, "Arithmetic overflow error converting expression to data type. " & pe.MessageText)
            ' Every invalid text-representation error becomes error 241, date and time or not; SQL
            ' Server uses other numbers, such as 245 for a failed conversion to int.
            Case "22007", "22008", "22P02" : Return New TsqlError(241, "Conversion failed when converting date and/or time from character string. (" & pe.MessageText & ")")
            Case "40P01" : Return New TsqlError(1205, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.", 13)
            Case "57014" : Return New TsqlError(0, "Operation cancelled by user.")
            Case "42601" : Return New TsqlError(102, "Incorrect syntax: " & pe.MessageText & If(pe.Position > 0, " (at " & pe.Position & ")", ""), 15)
            Case Else : Return New TsqlError(50000, pe.MessageText)
        End Select
    End Function

    Private Function IsConstraint(name As String) As Boolean
        Try
            Using cmd As New NpgsqlCommand("SELECT count(*) FROM pg_constraint WHERE conname = @n", Pg)
                cmd.Parameters.AddWithValue("n", name)
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        Catch
            Return False
        End Try
    End Function

    Private Shared Function Between(s As String) As String
        Dim a = s.IndexOf(""""c), b = If(a >= 0, s.IndexOf(""""c, a + 1), -1)
        Return If(b > a, "'" & s.Substring(a + 1, b - a - 1) & "'", "")
    End Function

    ' ---------- databases ----------
    Public Function Conn(db As String) As NpgsqlConnection
        If db Is Nothing OrElse String.Equals(db, Me.Db, StringComparison.OrdinalIgnoreCase) Then Return Pg
        Dim c As NpgsqlConnection = Nothing
        If Not Others.TryGetValue(db.ToLowerInvariant(), c) OrElse c.State <> ConnectionState.Open Then
            If Not DbExists(db) Then Throw New TsqlError(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.")
            c = Program.Open(db)
            Others(db.ToLowerInvariant()) = c
        End If
        Return c
    End Function

    Public Sub UseDb(name As String, Optional announce As Boolean = True)
        If Not DbExists(name) Then Throw New TsqlError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.")
        If TranCount > 0 Then Exec0("ROLLBACK") : TranCount = 0
        Dim c = Program.Open(name)
        Pg.Close() : Pg = c
        SetLogin()
        Dim old = Db : Db = name
        If announce Then
            Tds.EnvChange(1, name, old)
            Tds.Message(False, 5701, 0, $"Changed database context to '{name}'.")
        End If
    End Sub

    Private Sub CloseOthers(db As String)
        Dim c As NpgsqlConnection = Nothing
        If Others.TryGetValue(db.ToLowerInvariant(), c) Then c.Close() : Others.Remove(db.ToLowerInvariant())
    End Sub

    Public Sub CreateDatabase(name As String)
        If DbExists(name) Then Throw New TsqlError(1801, $"Database '{name}' already exists. Choose a different database name.")
        AdminExec("CREATE DATABASE " & Translator.Q(name))
        Program.Forget(name)
    End Sub

    Public Sub DropDatabase(name As String)
        If Not DbExists(name) Then Throw New TsqlError(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.", 11)
        If String.Equals(name, Db, StringComparison.OrdinalIgnoreCase) Then Throw New TsqlError(3702, $"Cannot drop database ""{name}"" because it is currently in use.")
        CloseOthers(name)
        ' WITH (FORCE) ends other sessions' connections, so the drop goes ahead; SQL Server
        ' refuses to drop a database that any session is using.
        AdminExec("DROP DATABASE " & Translator.Q(name) & " WITH (FORCE)")
        Program.Forget(name)
    End Sub

    Private Function PgTool(tool As String, args As String) As String
        Dim b As New NpgsqlConnectionStringBuilder(PgBase)
        Dim psi As New ProcessStartInfo(IO.Path.Combine(PgBin, tool), $"-h {b.Host} -p {b.Port} -U {b.Username} {args}")
        psi.UseShellExecute = False : psi.RedirectStandardError = True : psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("PGPASSWORD") = b.Password
        Using p = Process.Start(psi)
            Dim err = p.StandardError.ReadToEndAsync()
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New TsqlError(3013, tool & " failed: " & err.Result)
            Return err.Result
        End Using
    End Function

    Private Shared Function FilePath(p As String) As String
        p = p.Replace("\"c, "/"c)
        If p.Length > 1 AndAlso p(1) = ":"c Then p = p.Substring(2)
        Return p
    End Function

    Public Sub Backup(name As String, isLog As Boolean, file As String)
        If TranCount > 0 Then Throw New TsqlError(3021, "Cannot perform a backup or restore operation within a transaction.")
        If Not DbExists(name) Then Throw New TsqlError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.")
        Dim path = FilePath(file), start = DateTime.Now
        ' A log backup runs the same full pg_dump as a database backup, whereas SQL Server's
        ' BACKUP LOG copies only the transaction log.
        PgTool("pg_dump", $"-Fc -f ""{path}"" {Translator.Q(name)}")
        Dim size = New FileInfo(path).Length
        Using cmd As New NpgsqlCommand("INSERT INTO backupmediafamily(media_set_id, physical_device_name) VALUES ((SELECT COALESCE(max(media_set_id), 0) + 1 FROM backupset), @f);" &
                                       "INSERT INTO backupset(media_set_id, database_name, type, backup_start_date, backup_finish_date, name, backup_size) VALUES ((SELECT max(media_set_id) FROM backupmediafamily), @d, @t, @s, @e, @d, @z)", Conn("msdb"))
            cmd.Parameters.AddWithValue("f", file) : cmd.Parameters.AddWithValue("d", name)
            cmd.Parameters.AddWithValue("t", If(isLog, "L", "D")) : cmd.Parameters.AddWithValue("s", start)
            cmd.Parameters.AddWithValue("e", DateTime.Now) : cmd.Parameters.AddWithValue("z", size)
            cmd.ExecuteNonQuery()
        End Using
        Tds.Message(False, 3211, 0, "100 percent processed.")
        ' The page count is the dump file's size divided by 8192, so an 81,920-byte file reports
        ' 10 pages, not the database pages SQL Server reports.
        Tds.Message(False, 3014, 0, $"BACKUP {If(isLog, "LOG", "DATABASE")} successfully processed {size \ 8192} pages in {(DateTime.Now - start).TotalSeconds:0.000} seconds.")
    End Sub

    Public Sub Restore(name As String, file As String)
        If TranCount > 0 Then Throw New TsqlError(3021, "Cannot perform a backup or restore operation within a transaction.")
        If String.Equals(name, Db, StringComparison.OrdinalIgnoreCase) Then Throw New TsqlError(3101, "Exclusive access could not be obtained because the database is in use.")
        Dim path = FilePath(file)
        If Not IO.File.Exists(path) Then Throw New TsqlError(3201, $"Cannot open backup device '{file}'. Operating system error 2(The system cannot find the file specified.).")
        CloseOthers(name)
        SyncLock Procs : Procs.Clear() : End SyncLock
        AdminExec("DROP DATABASE IF EXISTS " & Translator.Q(name) & " WITH (FORCE)")
        AdminExec("CREATE DATABASE " & Translator.Q(name))
        Program.Forget(name)
        Using c As New NpgsqlConnection(ConnString(name))
            c.Open() : Exec0(CastHack, c)
        End Using
        PgTool("pg_restore", $"--no-owner --no-acl -d {Translator.Q(name)} ""{path}""")
    End Sub

    ' ---------- results ----------
    Private Shared Function ColType(pgType As String, vals As List(Of Object()), i As Integer, fromTable As Boolean) As TdsType
        Select Case pgType
            Case "integer" : Return New TdsType(&H26, 4)
            Case "smallint" : Return New TdsType(&H26, 2)
            Case "bigint"
                If Not fromTable AndAlso vals.All(Function(r) TypeOf r(i) Is DBNull OrElse (CLng(r(i)) >= Integer.MinValue AndAlso CLng(r(i)) <= Integer.MaxValue)) Then Return New TdsType(&H26, 4)
                Return New TdsType(&H26, 8)
            Case "boolean" : Return New TdsType(&H68, 1)
            Case "numeric"
                Dim sc = 0
                For Each r In vals
                    If TypeOf r(i) Is Decimal Then sc = Math.Max(sc, (Decimal.GetBits(CDec(r(i)))(3) >> 16) And 255)
                Next
                ' Decimal columns always go out with precision 38 and the largest scale found in
                ' the rows, capped at 20, so values 1.5 and 2.25 give scale 2; SQL Server sends
                ' the declared precision and scale.
                Return New TdsType(&H6A, 17, 38, CByte(Math.Min(sc, 20)))
            Case "double precision" : Return New TdsType(&H6D, 8)
            Case "real" : Return New TdsType(&H6D, 4)
            Case "timestamp without time zone", "timestamp with time zone", "date" : Return New TdsType(&H6F, 8)
            Case "bytea" : Return New TdsType(&HA5, &HFFFF)
            Case "uuid" : Return New TdsType(&H24, 16)
            Case Else
                Dim maxLen = 0
                For Each r In vals
                    If Not TypeOf r(i) Is DBNull Then maxLen = Math.Max(maxLen, TdsType.ToText(r(i)).Length)
                Next
                Return If(maxLen > 4000, New TdsType(&HE7, &HFFFF), New TdsType(&HE7, 8000))
        End Select
    End Function

    ' runs translated SQL; sends its result sets; returns the rows affected (or read)
    Public Function RunSql(sql As String, c As NpgsqlConnection, inProc As Boolean, aliases As Dictionary(Of String, String), Optional sink As List(Of Object()) = Nothing, Optional names As List(Of String) = Nothing) As Long
        Dim total As Long = 0, isSelect = False
        If Program.Trace Then Console.Error.WriteLine("SQL> " & sql)
        LastSql = sql
        Using cmd As New NpgsqlCommand(sql, c)
            CurCmd = cmd
            Try
                Using rd = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then
                            isSelect = True
                            Dim rows As New List(Of Object())
                            While rd.Read()
                                Dim v(rd.FieldCount - 1) As Object
                                For i = 0 To rd.FieldCount - 1
                                    Try
                                        v(i) = rd.GetValue(i)
                                    Catch ex As InvalidCastException
                                        v(i) = rd.GetFieldValue(Of String)(i)
                                    End Try
                                    If TypeOf v(i) Is DateTime AndAlso DirectCast(v(i), DateTime).Kind = DateTimeKind.Utc Then v(i) = DirectCast(v(i), DateTime).ToLocalTime()
                                    If TypeOf v(i) Is TimeSpan Then v(i) = v(i).ToString()
                                Next
                                rows.Add(v)
                            End While
                            If sink IsNot Nothing Then
                                sink.AddRange(rows)
                                If names IsNot Nothing Then names.AddRange(Enumerable.Range(0, rd.FieldCount).Select(Function(n) DisplayName(Db, rd.GetName(n))))
                            Else
                                Dim cols As New List(Of TdsColumn)
                                Dim schema As IReadOnlyList(Of Npgsql.Schema.NpgsqlDbColumn) = Nothing
                                For i = 0 To rd.FieldCount - 1
                                    Dim tn = rd.GetDataTypeName(i)
                                    If tn.StartsWith("character varying") OrElse tn.StartsWith("character") Then tn = "text"
                                    If tn.StartsWith("numeric") Then tn = "numeric"
                                    If tn.StartsWith("timestamp") Then tn = "timestamp without time zone"
                                    Dim fromTable = False
                                    If tn = "bigint" Then
                                        If schema Is Nothing Then schema = rd.GetColumnSchema()
                                        fromTable = schema(i).TableOID <> 0
                                    End If
                                    Dim nm = rd.GetName(i), shown As String = Nothing
                                    If nm = "?column?" Then nm = ""
                                    If aliases Is Nothing OrElse Not aliases.TryGetValue(nm, shown) Then shown = DisplayName(Db, nm)
                                    cols.Add(New TdsColumn(shown, ColType(tn, rows, i, fromTable)))
                                Next
                                Tds.ColMetadata(cols)
                                For Each r In rows : Tds.Row(cols, r) : Next
                                Tds.Done(If(inProc, &HFF, &HFD), TdsStream.DoneMore Or TdsStream.DoneCount, &HC1, rows.Count)
                            End If
                            total = rows.Count
                        End If
                    Loop While rd.NextResult()
                    If Not isSelect Then total = Math.Max(rd.RecordsAffected, 0)
                End Using
            Finally
                CurCmd = Nothing
            End Try
        End Using
        CheckAttention()
        Return total
    End Function
End Class
