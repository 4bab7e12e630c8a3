' Stand-in for Microsoft SQL Server: runs T-SQL batches, procedures and RPC calls (variables, control flow, EXEC, server-level statements).
Public Class Var
    Public PgType As String, Value As Object, IsTable As Boolean
End Class

Public Class Frame
    Public Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Public InProc As Boolean, ProcName As String = ""
    Public RowCount As Long, ReturnValue As Integer, TryDepth As Integer
    Public Temps As New List(Of String)
    Public Caught As TsqlError
End Class

Public Class Stmt
    Public Kind As String, T As List(Of Tok), Src As String
    Public Body As New List(Of Stmt), Else_ As List(Of Stmt)
End Class

Public Class Arg
    Public Name As String, Value As Object, IsOut As Boolean, Type As TdsType, OutVar As String
End Class

Public Class ProcDef
    Public Name As String, Params As New List(Of String()), Defaults As New List(Of List(Of Tok)), Body As List(Of Stmt)
End Class

Public Enum Flow
    Normal
    Break_
    Continue_
    Return_
End Enum

Partial Public Class Session
    Private Shared ReadOnly Starters As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "ELSE", "WHILE", "BEGIN", "END", "RETURN", "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP", "TRUNCATE", "PRINT", "RAISERROR", "THROW", "USE", "BACKUP", "RESTORE", "GRANT", "DENY", "REVOKE", "COMMIT", "ROLLBACK", "SAVE", "BREAK", "CONTINUE", "WAITFOR", "DBCC", "CHECKPOINT", "OPEN", "FETCH", "CLOSE", "DEALLOCATE", "GO", "WITH"}
    Private Shared ReadOnly Procs As New Dictionary(Of String, ProcDef)
    Private IdentityInsert As New HashSet(Of String)

    ' ---------- parsing ----------
    Private Shared Function IsStarter(t As List(Of Tok), k As Integer) As Boolean
        Dim x = t(k)
        If x.Kind <> TK.Word OrElse Not Starters.Contains(x.U) Then Return False
        If k > 0 Then
            Dim p = t(k - 1).U
            If p = "ON" AndAlso (x.U = "DELETE" OrElse x.U = "UPDATE") Then Return False
            If x.U = "SET" AndAlso (p = "DELETE" OrElse p = "UPDATE") AndAlso k > 1 AndAlso t(k - 2).U = "ON" Then Return False
            If x.U = "IF" AndAlso {"TABLE", "VIEW", "PROCEDURE", "PROC", "FUNCTION", "INDEX", "DATABASE", "TRIGGER", "LOGIN", "USER", "ROLE", "SCHEMA"}.Contains(p) Then Return False
            If x.U = "SELECT" AndAlso {"UNION", "ALL", "EXCEPT", "INTERSECT"}.Contains(p) Then Return False
            If x.U = "WITH" Then Return False
        End If
        Return True
    End Function

    Private Shared Function StmtEnd(t As List(Of Tok), i As Integer) As Integer
        Dim f = t(i).U
        If f = "CREATE" OrElse f = "ALTER" Then
            Dim w = If(i + 1 < t.Count, t(i + 1).U, "")
            If w = "OR" AndAlso i + 3 < t.Count Then w = t(i + 3).U
            If {"PROCEDURE", "PROC", "FUNCTION", "TRIGGER", "VIEW"}.Contains(w) Then Return t.Count
        End If
        If f = "GRANT" OrElse f = "DENY" OrElse f = "REVOKE" Then
            For k = i + 1 To t.Count - 1
                If t(k).Is_("TO", "FROM") Then
                    Dim e = k + 2
                    While e < t.Count AndAlso t(e).P(",") : e += 2 : End While
                    If e + 2 < t.Count AndAlso t(e).U = "WITH" Then e += 3
                    Return Math.Min(e, t.Count)
                End If
            Next
            Return t.Count
        End If
        Dim allow As New List(Of String)
        Select Case f
            Case "INSERT" : allow.AddRange({"SELECT", "EXEC", "EXECUTE"})
            Case "UPDATE" : allow.Add("SET")
            Case "WITH" : allow.AddRange({"SELECT", "INSERT", "UPDATE", "DELETE"})
            Case "DECLARE" : If i + 2 < t.Count AndAlso t(i + 1).Kind <> TK.Var Then allow.Add("SELECT")
            Case "ALTER"
                If i + 1 < t.Count AndAlso t(i + 1).U = "TABLE" Then allow.AddRange({"ALTER", "DROP"})
                If i + 1 < t.Count AndAlso t(i + 1).U = "DATABASE" Then allow.Add("SET")
        End Select
        Dim d = 0, cs = 0, k2 = i + 1
        While k2 < t.Count
            Dim x = t(k2)
            If x.P("(") Then
                d += 1
            ElseIf x.P(")") Then
                d -= 1
            ElseIf d = 0 Then
                If x.P(";") Then Return k2
                If x.U = "VALUES" AndAlso f = "INSERT" Then allow.Clear()
                If x.U = "CASE" Then
                    cs += 1
                ElseIf x.U = "END" AndAlso cs > 0 Then
                    cs -= 1
                ElseIf x.U = "ELSE" AndAlso cs > 0 Then
                ElseIf IsStarter(t, k2) Then
                    If allow.Contains(x.U) Then
                        allow.Clear()
                        If f = "WITH" AndAlso x.U = "UPDATE" Then allow.Add("SET")
                    Else
                        Return k2
                    End If
                End If
            End If
            k2 += 1
        End While
        Return t.Count
    End Function

    Private Shared Function ParseList(t As List(Of Tok), ByRef i As Integer, inBlock As Boolean, src As String) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While i < t.Count
            If inBlock AndAlso t(i).U = "END" Then Return r
            Dim s = ParseOne(t, i, src, r.Count = 0 AndAlso Not inBlock)
            If s IsNot Nothing Then r.Add(s)
        End While
        If inBlock Then Throw New TsqlError(102, "Incorrect syntax: missing END.", 15)
        Return r
    End Function

    Private Shared Function ParseOne(t As List(Of Tok), ByRef i As Integer, src As String, Optional first As Boolean = False) As Stmt
        Dim x = t(i), n = If(i + 1 < t.Count, t(i + 1).U, "")
        ' GO is skipped here like a semicolon; SQL Server itself does not know GO, which is a
        ' client batch separator, and reports a syntax error for it.
        If x.P(";") OrElse x.U = "GO" Then i += 1 : Return Nothing
        Dim s As New Stmt With {.Kind = x.U}
        Select Case x.U
            Case "BEGIN"
                If n = "TRAN" OrElse n = "TRANSACTION" OrElse n = "DISTRIBUTED" Then
                    i += If(n = "DISTRIBUTED", 3, 2)
                    If i < t.Count AndAlso ((t(i).Kind = TK.Word AndAlso Not Starters.Contains(t(i).U)) OrElse t(i).Kind = TK.Var) Then i += 1
                    If i + 2 < t.Count AndAlso t(i).U = "WITH" AndAlso t(i + 1).U = "MARK" Then i += 2
                    s.Kind = "BEGINTRAN" : Return s
                End If
                If n = "TRY" Then
                    i += 2 : s.Kind = "TRY" : s.Body = ParseList(t, i, True, src)
                    i += 2 ' END TRY
                    i += 2 ' BEGIN CATCH
                    s.Else_ = ParseList(t, i, True, src)
                    i += 2 ' END CATCH
                    Return s
                End If
                i += 1 : s.Kind = "BLOCK" : s.Body = ParseList(t, i, True, src) : i += 1
                Return s
            Case "IF", "WHILE"
                Dim e = i + 1, d = 0
                While e < t.Count
                    If t(e).P("(") Then d += 1
                    If t(e).P(")") Then d -= 1
                    If d = 0 AndAlso e > i + 1 AndAlso IsStarter(t, e) AndAlso t(e).U <> "END" AndAlso t(e).U <> "ELSE" Then Exit While
                    e += 1
                End While
                s.T = t.GetRange(i + 1, e - i - 1) : i = e
                Dim b As Stmt = Nothing
                While b Is Nothing AndAlso i < t.Count : b = ParseOne(t, i, src) : End While
                s.Body.Add(b)
                If x.U = "IF" Then
                    While i < t.Count AndAlso t(i).P(";") : i += 1 : End While
                    If i < t.Count AndAlso t(i).U = "ELSE" Then
                        i += 1
                        Dim el As Stmt = Nothing
                        While el Is Nothing AndAlso i < t.Count : el = ParseOne(t, i, src) : End While
                        s.Else_ = New List(Of Stmt) From {el}
                    End If
                End If
                Return s
        End Select
        Dim en = StmtEnd(t, i)
        s.T = t.GetRange(i, en - i)
        s.Src = If(x.Pos < src.Length, src.Substring(x.Pos), "")
        If x.Kind <> TK.Word OrElse (first AndAlso Not Starters.Contains(x.U)) Then
            s.Kind = "EXEC" : s.T.Insert(0, New Tok(TK.Word, "EXEC"))
        End If
        i = en
        Return s
    End Function

    ' ---------- running ----------
    Public Sub RunBatch(sql As String, f As Frame, inProc As Boolean)
        Dim t = Tokenize(sql), i = 0
        Dim stmts = ParseList(t, i, False, sql)
        Try
            ExecList(stmts, f)
        Finally
            For Each tb In IdentityInsert.ToList() : FixIdentity(tb) : Next
        End Try
    End Sub

    Private Function ExecList(list As List(Of Stmt), f As Frame) As Flow
        For Each s In list
            Dim fl As Flow
            Try
                fl = ExecStmt(s, f)
            Catch ex As Exception When f.TryDepth = 0 AndAlso IsStatementError(ex)
                Fail(ex, f.ProcName) : Continue For
            End Try
            If fl <> Flow.Normal Then Return fl
        Next
        Return Flow.Normal
    End Function

    Private Function IsStatementError(ex As Exception) As Boolean
        Dim pe = TryCast(ex, PostgresException)
        If pe IsNot Nothing Then Return pe.SqlState.StartsWith("23") OrElse pe.SqlState = "22001" OrElse pe.SqlState = "22003" OrElse pe.SqlState = "22012"
        Dim te = TryCast(ex, TsqlError)
        Return te IsNot Nothing AndAlso {2627, 2601, 547, 515, 3902, 3903, 2714, 1801, 3701, 201}.Contains(te.Number)
    End Function

    Private Function ExecStmt(s As Stmt, f As Frame) As Flow
        CheckAttention()
        Select Case s.Kind
            Case "BLOCK" : Return ExecList(s.Body, f)
            Case "IF"
                If EvalCond(s.T, f) Then Return ExecList(s.Body, f)
                If s.Else_ IsNot Nothing Then Return ExecList(s.Else_, f)
                Return Flow.Normal
            Case "WHILE"
                While EvalCond(s.T, f)
                    Dim fl = ExecList(s.Body, f)
                    If fl = Flow.Break_ Then Exit While
                    If fl = Flow.Return_ Then Return fl
                End While
                Return Flow.Normal
            Case "TRY"
                f.TryDepth += 1
                Dim sp = TranCount > 0
                If sp Then Exec0("SAVEPOINT _try")
                Try
                    Dim fl = ExecList(s.Body, f)
                    f.TryDepth -= 1
                    Return fl
                Catch ex As Exception When Not TypeOf ex Is AttentionException
                    f.TryDepth -= 1
                    f.Caught = ToTsql(ex) : LastError = f.Caught.Number
                    ' Inside a transaction the work of the whole TRY block is undone here before
                    ' CATCH runs; SQL Server keeps the TRY statements that succeeded before the
                    ' error unless the transaction is doomed.
                    If sp AndAlso TranCount > 0 Then Exec0("ROLLBACK TO SAVEPOINT _try")
                    Return ExecList(s.Else_, f)
                End Try
            Case "BEGINTRAN" : BeginTran() : Return Flow.Normal
        End Select
        Dim fl2 = ExecSimple(s, f)
        LastError = 0
        Return fl2
    End Function

    Private Function ExecSimple(s As Stmt, f As Frame) As Flow
        Dim t = s.T, w1 = If(t.Count > 1, t(1).U, "")
        Select Case s.Kind
            Case "DECLARE" : Declare_(t, f)
            Case "SET" : SetStmt(t, f)
            Case "RETURN"
                If t.Count > 1 Then f.ReturnValue = CInt(Eval(t.GetRange(1, t.Count - 1), f, "integer"))
                Return Flow.Return_
            Case "BREAK" : Return Flow.Break_
            Case "CONTINUE" : Return Flow.Continue_
            Case "PRINT" : Tds.Message(False, 0, 0, TdsType.ToText(If(Eval(t.GetRange(1, t.Count - 1), f, "text"), "")), f.ProcName)
            Case "RAISERROR" : RaiseError(t, f)
            Case "THROW"
                If t.Count = 1 AndAlso f.Caught IsNot Nothing Then Throw f.Caught
                Dim a = SplitArgs(t, 1, t.Count - 1)
                Throw New TsqlError(CInt(Eval(t.GetRange(a(0)(0), a(0)(1) - a(0)(0) + 1), f, "integer")), TdsType.ToText(Eval(t.GetRange(a(1)(0), a(1)(1) - a(1)(0) + 1), f, "text")))
            Case "EXEC", "EXECUTE" : ExecProcStmt(t, f)
            Case "COMMIT" : CommitTran()
            Case "ROLLBACK"
                If t.Count > 2 AndAlso t(1).Is_("TRAN", "TRANSACTION") AndAlso t(2).Kind = TK.Word AndAlso SavePoints.Contains(t(2).Text.ToLowerInvariant()) Then
                    Exec0("ROLLBACK TO SAVEPOINT " & Q(t(2).Text))
                Else
                    RollbackTran()
                End If
            Case "SAVE"
                Dim nm = t(t.Count - 1).Text.ToLowerInvariant()
                ' Outside a transaction SAVE TRAN is silently skipped; SQL Server raises an error
                ' for SAVE TRANSACTION with no active transaction.
                If TranCount > 0 Then Exec0("SAVEPOINT " & Q(nm)) : SavePoints.Add(nm)
            Case "USE" : UseDb(t(1).Text)
            Case "WAITFOR"
                ' Only WAITFOR DELAY waits; WAITFOR TIME finishes at once here, where SQL Server
                ' waits until that time of day.
                If w1 = "DELAY" Then
                    Dim until = DateTime.Now + TimeSpan.Parse(CStr(Eval(t.GetRange(2, t.Count - 2), f, "text")))
                    While DateTime.Now < until : CheckAttention() : Thread.Sleep(50) : End While
                End If
            ' GRANT, DENY, REVOKE and CHECKPOINT do nothing here and change no permission; DBCC
            ' does nothing beyond CHECKIDENT with RESEED.
            Case "GRANT", "DENY", "REVOKE", "CHECKPOINT", "DBCC"
                ' Only DBCC CHECKIDENT ('t', RESEED, n) is read, with the table at token 3 and n
                ' at token 7; the next identity becomes n + 1 whatever the increment, whereas SQL
                ' Server gives n itself on a table that has never had rows.
                If s.Kind = "DBCC" AndAlso w1 = "CHECKIDENT" AndAlso t.Count > 6 Then
                    Dim u = Inline(t, f), tb = u(3).Text
                    Using cmd As New NpgsqlCommand("SELECT attname::text FROM pg_attribute WHERE attrelid = to_regclass(@t) AND attidentity <> ''", Pg)
                        cmd.Parameters.AddWithValue("t", tb.ToLowerInvariant())
                        Dim col = cmd.ExecuteScalar()
                        If col IsNot Nothing Then Exec0($"SELECT setval(pg_get_serial_sequence({Lit(tb.ToLowerInvariant())}, {Lit(CStr(col))}), {CLng(Val(u(7).Text)) + 1}, false)")
                    End Using
                End If
                If s.Kind = "DBCC" Then Tds.Message(False, 2528, 0, "DBCC execution completed. If DBCC printed error messages, contact your system administrator.")
            Case "OPEN", "FETCH", "CLOSE", "DEALLOCATE" : CursorStmt(t, f)
            Case "BACKUP", "RESTORE" : BackupRestore(Inline(t, f))
            Case "CREATE", "ALTER", "DROP"
                If Not ServerDdl(s, f) Then ExecSql(t, f)
            Case Else
                If s.Kind = "UPDATE" AndAlso w1 = "STATISTICS" Then
                    Exec0("ANALYZE " & Translator.EmitTok(t(2), New Ctx()))
                Else
                    ExecSql(t, f)
                End If
        End Select
        Return Flow.Normal
    End Function

    Private SavePoints As New HashSet(Of String)
    Private ReadOnly Cursors As New Dictionary(Of String, Object())(StringComparer.OrdinalIgnoreCase)
    Private FetchStatus As Integer = -1

    Private Sub CursorStmt(t As List(Of Tok), f As Frame)
        Dim name = t.Last(Function(x) x.Kind = TK.Word OrElse x.Kind = TK.Quoted).Text
        Select Case t(0).U
            Case "OPEN"
                Dim c As Object() = Nothing
                If Not Cursors.TryGetValue(name, c) Then Throw New TsqlError(16916, $"A cursor with the name '{name}' does not exist.")
                Dim rows As New List(Of Object())
                ' OPEN runs the query once and keeps all its rows, so FETCH never sees later
                ' changes whatever options were declared, unlike a dynamic cursor in SQL Server.
                RunSql(Translate(Inline(DirectCast(c(0), List(Of Tok)), f), New Ctx With {.CurrentDb = Db}), Pg, True, Nothing, rows)
                c(1) = rows : c(2) = 0
            Case "FETCH"
                ' Only FETCH [NEXT] [FROM] name [INTO …] is handled; PRIOR, FIRST, LAST, ABSOLUTE
                ' and RELATIVE, which SQL Server offers on a SCROLL cursor, are not.
                Dim fr = t.FindIndex(Function(x) x.Is_("FROM") OrElse (x.Kind = TK.Word AndAlso Not x.Is_("NEXT", "FETCH")))
                If t(fr).U = "FROM" Then fr += 1
                name = t(fr).Text
                Dim c = Cursors(name), rows = TryCast(c(1), List(Of Object())), pos = CInt(c(2))
                Dim into = t.FindIndex(Function(x) x.U = "INTO")
                If rows Is Nothing OrElse pos >= rows.Count Then FetchStatus = -1 : Return
                If into > 0 Then
                    Dim vars = t.Skip(into + 1).Where(Function(x) x.Kind = TK.Var).ToList()
                    For i = 0 To vars.Count - 1 : SetVar(f, vars(i).Text, rows(pos)(i)) : Next
                End If
                c(2) = pos + 1 : FetchStatus = 0
            Case "CLOSE" : If Cursors.ContainsKey(name) Then Cursors(name)(1) = Nothing
            Case "DEALLOCATE" : Cursors.Remove(name)
        End Select
    End Sub

    ' ---------- expressions ----------
    Public Function Inline(t As List(Of Tok), f As Frame, Optional plNames As Boolean = False) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim k = -1
        While k + 1 < t.Count
            k += 1
            Dim x = t(k)
            If x.U = "DB_NAME" AndAlso k + 2 < t.Count AndAlso t(k + 1).P("(") AndAlso t(k + 2).P(")") AndAlso Not plNames Then
                r.Add(New Tok(TK.Str, Db)) : k += 2 : Continue While
            End If
            If x.Kind = TK.Word AndAlso x.U.StartsWith("ERROR_") AndAlso k + 2 < t.Count AndAlso t(k + 1).P("(") AndAlso t(k + 2).P(")") AndAlso Not plNames Then
                Dim ce = f.Caught
                Select Case x.U
                    Case "ERROR_MESSAGE" : r.Add(If(ce Is Nothing, New Tok(TK.Raw, "NULL"), New Tok(TK.Str, ce.Message)))
                    Case "ERROR_NUMBER" : r.Add(New Tok(TK.Raw, If(ce Is Nothing, "NULL", ce.Number.ToString())))
                    Case "ERROR_SEVERITY" : r.Add(New Tok(TK.Raw, If(ce Is Nothing, "NULL", ce.Severity.ToString())))
                    ' ERROR_PROCEDURE gives the procedure now running, or an empty string at top
                    ' level, even outside CATCH; SQL Server names the procedure where the error
                    ' occurred and gives NULL when there is none.
                    Case "ERROR_PROCEDURE" : r.Add(New Tok(TK.Str, f.ProcName))
                    ' ERROR_STATE, ERROR_LINE and any other ERROR_ function give 1 once an error
                    ' has been caught, not the error's real state or line.
                    Case Else : r.Add(New Tok(TK.Raw, If(ce Is Nothing, "NULL", "1")))
                End Select
                k += 2
                Continue While
            End If
            If x.Kind <> TK.Var Then r.Add(x) : Continue While
            If x.Text.StartsWith("@@") Then
                Select Case x.Text.ToUpperInvariant()
                    ' RowCount is set only by statements run through ExecSql and FOR XML; SQL
                    ' Server also sets @@ROWCOUNT after other statements, to 1 after a variable
                    ' assignment and to 0 after PRINT or COMMIT.
                    Case "@@ROWCOUNT" : r.Add(New Tok(TK.Num, f.RowCount.ToString()))
                    Case "@@ERROR" : r.Add(New Tok(TK.Num, LastError.ToString()))
                    Case "@@IDENTITY" : r.Add(New Tok(TK.Raw, "scope_identity()"))
                    Case "@@TRANCOUNT" : r.Add(New Tok(TK.Num, TranCount.ToString()))
                    Case "@@VERSION" : r.Add(New Tok(TK.Str, "Microsoft SQL Server 2012 - 11.0 (stand-in on PostgreSQL)"))
                    Case "@@SERVERNAME", "@@SERVICENAME" : r.Add(New Tok(TK.Str, Environment.MachineName))
                    Case "@@SPID" : r.Add(New Tok(TK.Num, (Pg.ProcessID Mod 32000).ToString()))
                    ' @@DATEFIRST is fixed at 1 and SET DATEFIRST is not handled, whereas SQL
                    ' Server's value follows SET DATEFIRST and the session language.
                    Case "@@DATEFIRST" : r.Add(New Tok(TK.Num, "1"))
                    ' @@LANGUAGE is fixed as well; SET LANGUAGE only changes the date order here,
                    ' while in SQL Server it also changes @@LANGUAGE and the month and day names.
                    Case "@@LANGUAGE" : r.Add(New Tok(TK.Str, "Français"))
                    Case "@@FETCH_STATUS" : r.Add(New Tok(TK.Raw, FetchStatus.ToString()))
                    ' @@NESTLEVEL is only 0 or 1 here; SQL Server counts each level of nested
                    ' procedure calls.
                    Case "@@NESTLEVEL" : r.Add(New Tok(TK.Num, If(f.InProc, "1", "0")))
                    ' An unknown @@ name becomes NULL here; SQL Server rejects it as an undeclared
                    ' variable.
                    Case Else : r.Add(New Tok(TK.Raw, "NULL"))
                End Select
                Continue While
            End If
            If plNames Then r.Add(New Tok(TK.Raw, "_" & x.Text.Substring(1).ToLowerInvariant())) : Continue While
            Dim v As Var = Nothing
            If Not f.Vars.TryGetValue(x.Text, v) Then Throw New TsqlError(137, $"Must declare the scalar variable ""{x.Text}"".", 15)
            If v.IsTable Then
                r.Add(New Tok(TK.Raw, Q(x.Text)))
            ElseIf TypeOf v.Value Is String Then
                r.Add(New Tok(TK.Str, CStr(v.Value)))
            ElseIf (v.Value Is Nothing OrElse TypeOf v.Value Is DBNull) AndAlso v.PgType IsNot Nothing AndAlso Not IsStringType(v.PgType) Then
                r.Add(New Tok(TK.Raw, "CAST(NULL AS " & v.PgType & ")"))
            Else
                r.Add(New Tok(TK.Raw, ValueLit(v.Value)))
            End If
        End While
        Return r
    End Function

    Private Function ExprSql(t As List(Of Tok), f As Frame) As String
        Dim ctx As New Ctx With {.CurrentDb = Db}
        Dim u = Prepare(Inline(t, f), ctx)
        Return Translator.Emit(u, 0, u.Count - 1, ctx)
    End Function

    Public Function Eval(t As List(Of Tok), f As Frame, pgType As String) As Object
        If t.Count = 0 Then Return DBNull.Value
        If t.Count = 1 Then
            Dim x = t(0)
            If x.Kind = TK.Str Then Return ConvertTo(x.Text, pgType)
            If x.Kind = TK.Num AndAlso Not x.Text.StartsWith("0x") Then Return ConvertTo(Decimal.Parse(x.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture), pgType)
            If x.U = "NULL" Then Return DBNull.Value
            If x.Kind = TK.Var AndAlso Not x.Text.StartsWith("@@") AndAlso f.Vars.ContainsKey(x.Text) Then Return ConvertTo(f.Vars(x.Text).Value, pgType)
        End If
        Dim e = ExprSql(t, f)
        Dim sql = "SELECT " & If(pgType Is Nothing, e, "CAST((" & e & ") AS " & pgType & ")")
        Dim rows As New List(Of Object())
        RunSql(sql, Pg, True, Nothing, rows)
        Return If(rows.Count = 0, DBNull.Value, rows(0)(0))
    End Function

    Private Function EvalCond(t As List(Of Tok), f As Frame) As Boolean
        Dim rows As New List(Of Object())
        RunSql("SELECT CASE WHEN " & ExprSql(t, f) & " THEN 1 ELSE 0 END", Pg, True, Nothing, rows)
        Return CInt(rows(0)(0)) = 1
    End Function

    Private Shared ReadOnly Fr As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("fr-FR")

    Public Function ConvertTo(v As Object, pgType As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull OrElse pgType Is Nothing Then Return If(v, DBNull.Value)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Dim num = Function(o As Object) As Decimal
                      If TypeOf o Is String Then Return Decimal.Parse(CStr(o).Trim(), Globalization.NumberStyles.Float, inv)
                      If TypeOf o Is Boolean Then Return If(CBool(o), 1D, 0D)
                      Return Convert.ToDecimal(o)
                  End Function
        Select Case True
            ' A numeric string is truncated, so '1.5' gives the integer 1 here, while SQL Server's
            ' conversion of '1.5' to int fails.
            Case pgType = "integer" : Return CInt(Math.Truncate(num(v)))
            Case pgType = "bigint" : Return CLng(Math.Truncate(num(v)))
            Case pgType = "smallint" : Return CShort(Math.Truncate(num(v)))
            Case pgType = "boolean" : Return TdsType.ToBool(v)
            Case pgType.StartsWith("numeric")
                Dim sc = CInt(pgType.Split(","c, ")"c)(1))
                Return Math.Round(num(v), sc, MidpointRounding.AwayFromZero)
            Case pgType = "double precision" OrElse pgType = "real"
                Return If(TypeOf v Is String, Double.Parse(CStr(v), inv), Convert.ToDouble(v))
            Case pgType.StartsWith("timestamp") OrElse pgType = "date"
                If TypeOf v Is DateTime Then Return v
                Dim d As DateTime
                Dim s = v.ToString().Trim()
                ' Day-first forms are tried before the others and SET DATEFORMAT is not consulted,
                ' so '03/04/2020' is always 3 April here; SQL Server reads it by the session's
                ' date format.
                If DateTime.TryParseExact(s, {"dd/MM/yyyy", "dd/MM/yyyy HH:mm", "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm:ss.fff", "d/M/yyyy", "d/M/yyyy H:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyyMMdd", "yyyyMMdd HH:mm:ss"}, inv, Globalization.DateTimeStyles.None, d) Then Return d
                Dim rows As New List(Of Object())
                RunSql("SELECT CAST(" & Lit(s) & " AS timestamp(3))", Pg, True, Nothing, rows)
                Return rows(0)(0)
            Case IsStringType(pgType)
                Dim s = TdsType.ToText(v)
                If pgType.StartsWith("varchar(") Then
                    Dim n = CInt(pgType.Substring(8).TrimEnd(")"c))
                    If s.Length > n Then s = s.Substring(0, n)
                End If
                Return s
        End Select
        Return v
    End Function

    Private Sub SetVar(f As Frame, name As String, value As Object)
        Dim v As Var = Nothing
        If Not f.Vars.TryGetValue(name, v) Then Throw New TsqlError(137, $"Must declare the scalar variable ""{name}"".", 15)
        v.Value = ConvertTo(value, v.PgType)
    End Sub

    ' ---------- statements ----------
    Private Sub Declare_(t As List(Of Tok), f As Frame)
        For Each a In SplitArgs(t, 1, t.Count - 1)
            Dim k = a(0), name = t(k).Text
            If t(k).Kind <> TK.Var Then
                Dim fo = k + 1
                While t(fo).U <> "FOR" : fo += 1 : End While
                Dim e2 = t.Count
                For j = fo + 2 To t.Count - 2
                    If t(j).U = "FOR" AndAlso t(j + 1).Is_("UPDATE", "READ") Then e2 = j : Exit For
                Next
                Cursors(name) = {t.GetRange(fo + 1, e2 - fo - 1), Nothing, 0}
                Exit For
            End If
            k += 1
            If t(k).U = "AS" Then k += 1
            If t(k).U = "TABLE" Then
                Dim u As New List(Of Tok) From {New Tok(TK.Word, "CREATE"), New Tok(TK.Word, "TABLE"), New Tok(TK.Quoted, name)}
                u.AddRange(t.GetRange(k + 1, a(1) - k))
                ' The table variable is an ordinary table named after the variable, so its rows
                ' and its creation follow ROLLBACK; SQL Server's table variables are not affected
                ' by a rollback.
                Exec0("DROP TABLE IF EXISTS " & Q(name))
                Exec0(Translate(u, New Ctx With {.CurrentDb = Db}))
                f.Vars(name) = New Var With {.IsTable = True} : f.Temps.Add(Q(name))
                Continue For
            End If
            Dim pg As String = Nothing
            Dim e = MapType(t, k, pg)
            If pg Is Nothing Then Throw New TsqlError(2715, $"Column, parameter, or variable: Cannot find data type {t(k).Text}.")
            f.Vars(name) = New Var With {.PgType = pg, .Value = DBNull.Value}
            If e <= a(1) AndAlso t(e).P("=") Then SetVar(f, name, Eval(t.GetRange(e + 1, a(1) - e), f, pg))
        Next
    End Sub

    Private Sub SetStmt(t As List(Of Tok), f As Frame)
        If t(1).Kind = TK.Var Then
            Dim name = t(1).Text, op = t(2).Text
            Dim v As Var = Nothing
            If Not f.Vars.TryGetValue(name, v) Then Throw New TsqlError(137, $"Must declare the scalar variable ""{name}"".", 15)
            Dim ex = t.GetRange(3, t.Count - 3)
            If op <> "=" Then
                ex.Insert(0, New Tok(TK.Op, "(")) : ex.Add(New Tok(TK.Op, ")"))
                ex.Insert(0, New Tok(TK.Op, op.Substring(0, 1))) : ex.Insert(0, t(1))
            End If
            v.Value = ConvertTo(Eval(ex, f, v.PgType), v.PgType)
            Return
        End If
        Dim opt = t(1).U, onOff = t(t.Count - 1).U
        ' Only NOCOUNT, DATEFORMAT, LANGUAGE and IDENTITY_INSERT are acted on; options such as
        ' XACT_ABORT, ANSI_NULLS or TRANSACTION ISOLATION LEVEL are accepted and change nothing.
        Select Case opt
            Case "NOCOUNT" : NoCount = onOff = "ON"
            Case "DATEFORMAT" : Exec0("SET DateStyle = 'ISO, " & t(2).Text.ToUpperInvariant() & "'")
            Case "LANGUAGE"
                Dim lang = t(2).Text.ToLowerInvariant()
                Exec0("SET DateStyle = 'ISO, " & If(lang.Contains("english"), "MDY", "DMY") & "'")
            Case "IDENTITY_INSERT"
                Dim tb = String.Join("", Inline(t.GetRange(2, t.Count - 3), f).Where(Function(x) Not x.P(".")).Select(Function(x) x.Text).Last())
                ' Any number of tables can have IDENTITY_INSERT ON at once here; SQL Server allows
                ' one per session and raises an error when a second is turned on.
                If onOff = "ON" Then IdentityInsert.Add(tb) Else FixIdentity(tb) : IdentityInsert.Remove(tb)
        End Select
    End Sub

    ' moves an identity sequence past the values inserted explicitly
    Private Sub FixIdentity(tb As String)
        Dim col As Object
        Using cmd As New NpgsqlCommand("SELECT attname::text FROM pg_attribute WHERE attrelid = to_regclass(@t) AND attidentity <> ''", Pg)
            cmd.Parameters.AddWithValue("t", tb.ToLowerInvariant())
            col = cmd.ExecuteScalar()
        End Using
        If col Is Nothing Then Return
        Dim sq = $"pg_get_serial_sequence({Lit(tb.ToLowerInvariant())}, {Lit(CStr(col))})"
        Exec0($"SELECT setval({sq}, m) FROM (SELECT max({Q(CStr(col))}) m FROM {Q(tb)}) x, pg_sequences s WHERE format('%I.%I', s.schemaname, s.sequencename)::regclass = {sq}::regclass AND (m > s.last_value OR (s.last_value IS NULL AND m >= s.start_value))")
    End Sub

    Private Sub RaiseError(t As List(Of Tok), f As Frame)
        Dim p = If(t(1).P("("), 2, 1), e = If(t(1).P("("), Close(t, 1) - 1, t.Count - 1)
        Dim a = SplitArgs(t, p, e)
        Dim ev = Function(i As Integer) Eval(t.GetRange(a(i)(0), a(i)(1) - a(i)(0) + 1), f, Nothing)
        Dim m = ev(0), sev = If(a.Count > 1, CInt(ev(1)), 16)
        Dim number = 50000, msg As String
        If TypeOf m Is String Then
            msg = CStr(m)
            Dim ai = 3
            ' Flags, width and precision in a placeholder are matched but not applied, and the
            ' argument goes in as plain text, unlike SQL Server.
            msg = Text.RegularExpressions.Regex.Replace(msg, "%[-+ 0#]*\d*(\.\d+)?[lh]?[sdiuxXoc]", Function(mm)
                                                                                                   If ai >= a.Count Then Return ""
                                                                                                   Dim v = ev(ai) : ai += 1
                                                                                                   Return If(v Is DBNull.Value, "(null)", TdsType.ToText(v))
                                                                                               End Function).Replace("%%", "%")
        Else
            ' A numeric message id gives the text "Message n" and is not looked up in sys.messages
            ' as in SQL Server.
            number = CInt(m) : msg = "Message " & number
        End If
        Dim err As New TsqlError(number, msg, sev)
        If sev >= 11 AndAlso f.TryDepth > 0 Then Throw err
        If sev >= 20 Then Throw err
        Fail(err, f.ProcName)
        If sev >= 11 Then LastError = number
    End Sub

    ' SELECT / INSERT / UPDATE / DELETE / DDL through PostgreSQL
    Private Sub ExecSql(t0 As List(Of Tok), f As Frame)
        Dim t = t0, targets As List(Of String) = Nothing
        If t(0).U = "SELECT" Then
            Dim p = 1
            If t(p).Is_("DISTINCT", "ALL") Then p += 1
            If t(p).U = "TOP" Then p += If(t(p + 1).P("("), Close(t, p + 1) - p + 1, 2)
            If p + 1 < t.Count AndAlso t(p).Kind = TK.Var AndAlso Not t(p).Text.StartsWith("@@") AndAlso t(p + 1).P("=") Then
                t = New List(Of Tok)(t) : targets = New List(Of String)
                Dim d = 0, k = p
                While k < t.Count
                    If t(k).P("(") Then d += 1
                    If t(k).P(")") Then d -= 1
                    If d = 0 AndAlso t(k).U = "FROM" Then Exit While
                    If d = 0 AndAlso (k = p OrElse t(k - 1).P(",")) AndAlso t(k).Kind = TK.Var AndAlso k + 1 < t.Count AndAlso t(k + 1).P("=") Then
                        targets.Add(t(k).Text) : t.RemoveRange(k, 2) : Continue While
                    End If
                    k += 1
                End While
            End If
        End If
        Dim hasInto = t(0).U = "SELECT" AndAlso t.Any(Function(x) x.U = "INTO")
        If t(0).U = "SELECT" Then
            Dim d = 0
            For k = 0 To t.Count - 2
                If t(k).P("(") Then d += 1
                If t(k).P(")") Then d -= 1
                If d = 0 AndAlso t(k).U = "FOR" AndAlso t(k + 1).U = "XML" Then ForXml(t.GetRange(0, k), t.GetRange(k + 2, t.Count - k - 2), f) : Return
            Next
        End If
        Dim ctx As New Ctx With {.CurrentDb = Db, .ResultSelect = t(0).U = "SELECT" AndAlso targets Is Nothing AndAlso Not hasInto}
        Dim sql = Translate(Inline(t, f), ctx)
        If sql = "" Then Return
        Dim c = Conn(ctx.OtherDb)
        Dim sp = TranCount > 0 AndAlso c Is Pg
        If sp Then Exec0("SAVEPOINT _s")
        Dim n As Long
        Try
            If targets IsNot Nothing Then
                Dim rows As New List(Of Object())
                n = RunSql(sql, c, f.InProc, Nothing, rows)
                If rows.Count > 0 Then
                    For i = 0 To targets.Count - 1 : SetVar(f, targets(i), rows.Last()(i)) : Next
                End If
            Else
                n = RunSql(sql, c, f.InProc, ctx.Aliases)
            End If
            If sp Then Exec0("RELEASE SAVEPOINT _s")
        Catch ex As Exception When sp AndAlso Not TypeOf ex Is AttentionException
            Try : Exec0("ROLLBACK TO SAVEPOINT _s") : Catch : End Try
            Throw
        End Try
        f.RowCount = n
        Dim w = t(0).U
        If t(0).U = "WITH" Then w = t.First(Function(x) x.Is_("SELECT", "INSERT", "UPDATE", "DELETE")).U
        If (w = "INSERT" OrElse w = "UPDATE" OrElse w = "DELETE" OrElse hasInto) Then
            Tds.Done(If(f.InProc, &HFF, &HFD), TdsStream.DoneMore Or If(NoCount, 0, TdsStream.DoneCount), If(w = "INSERT", &HC3, If(w = "DELETE", &HC4, &HC5)), n)
        End If
        If w = "CREATE" OrElse w = "ALTER" Then RecordNames(t, c)
        If w = "CREATE" AndAlso t.Count > 2 AndAlso t(1).U = "TABLE" AndAlso t(2).Text.StartsWith("#") AndAlso f.InProc Then f.Temps.Add(Q(t(2).Text))
        If hasInto AndAlso f.InProc Then
            Dim ii = t.FindIndex(Function(x) x.U = "INTO")
            If ii + 1 < t.Count AndAlso t(ii + 1).Text.StartsWith("#") Then f.Temps.Add(Q(t(ii + 1).Text))
        End If
    End Sub

    ' SELECT ... FOR XML RAW|AUTO|PATH [, ELEMENTS] [, ROOT('r')]: one XML column
    Private Sub ForXml(q As List(Of Tok), opts As List(Of Tok), f As Frame)
        Dim rows As New List(Of Object()), names As New List(Of String)
        Dim ctx As New Ctx With {.CurrentDb = Db, .ResultSelect = True}
        RunSql(Translate(Inline(q, f), ctx), Conn(ctx.OtherDb), f.InProc, Nothing, rows, names)
        Dim mode = opts(0).U, elems = opts.Any(Function(x) x.U = "ELEMENTS")
        Dim argOf = Function(i As Integer) If(i + 2 < opts.Count AndAlso opts(i + 1).P("("), opts(i + 2).Text, Nothing)
        ' PATH with no name gives no row element here, while SQL Server wraps each row in a row
        ' element; PATH('') gives none in both.
        Dim rowName = If(argOf(0), If(mode = "RAW", "row", ""))
        If mode = "AUTO" Then
            Dim fr = q.FindIndex(Function(x) x.U = "FROM")
            rowName = q(fr + 1).Text
            ' AUTO names every row after the first table or its alias and does not nest rows of
            ' joined tables, which SQL Server writes as nested elements.
            If fr + 2 < q.Count AndAlso (q(fr + 2).Kind = TK.Word OrElse q(fr + 2).Kind = TK.Quoted) AndAlso Not q(fr + 2).Is_("WHERE", "INNER", "LEFT", "JOIN", "ORDER", "GROUP", "AS") Then rowName = q(fr + 2).Text
            If fr + 3 < q.Count AndAlso q(fr + 2).U = "AS" Then rowName = q(fr + 3).Text
        End If
        ' PATH columns become elements named as they stand, so an alias such as '@id' or 'a/b'
        ' does not become an attribute or nested elements as in SQL Server.
        If mode = "PATH" Then elems = True
        Dim sb As New StringBuilder()
        Dim enc = Function(v As Object) Security.SecurityElement.Escape(If(TypeOf v Is DateTime, CDate(v).ToString("yyyy-MM-ddTHH:mm:ss.fff"), TdsType.ToText(v)))
        For Each r In rows
            If rowName <> "" Then sb.Append("<" & rowName)
            If elems Then
                If rowName <> "" Then sb.Append(">")
                For i = 0 To names.Count - 1
                    If Not TypeOf r(i) Is DBNull Then sb.Append($"<{names(i)}>{enc(r(i))}</{names(i)}>")
                Next
                If rowName <> "" Then sb.Append("</" & rowName & ">")
            Else
                For i = 0 To names.Count - 1
                    If Not TypeOf r(i) Is DBNull Then sb.Append($" {names(i)}=""{enc(r(i))}""")
                Next
                sb.Append("/>")
            End If
        Next
        Dim root = opts.FindIndex(Function(x) x.U = "ROOT")
        If root >= 0 Then
            Dim rn = If(argOf(root), "root")
            sb.Insert(0, "<" & rn & ">").Append("</" & rn & ">")
        End If
        Dim cols As New List(Of TdsColumn) From {New TdsColumn("XML_F52E2B61-18A1-11d1-B105-00805F49916B", New TdsType(&HF1))}
        Tds.ColMetadata(cols)
        Tds.Row(cols, {sb.ToString()})
        Tds.Done(If(f.InProc, &HFF, &HFD), TdsStream.DoneMore Or TdsStream.DoneCount, &HC1, 1)
        f.RowCount = rows.Count
    End Sub

    ' remembers the case of declared column names and aliases
    Private Sub RecordNames(t As List(Of Tok), c As NpgsqlConnection)
        Dim names As New List(Of String)
        If t(1).U = "TABLE" Then
            Dim o = 2 : While o < t.Count AndAlso Not t(o).P("(") : o += 1 : End While
            If o >= t.Count Then Return
            Dim cl = Close(t, o)
            For Each a In SplitArgs(t, o + 1, cl - 1)
                If t(a(0)).U = "ADD" Then a(0) += 1
                If Not t(a(0)).Is_("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX") Then names.Add(t(a(0)).Text)
            Next
            If t(0).U = "ALTER" AndAlso t.Count > 4 AndAlso t(3).U = "ADD" AndAlso t(4).Kind <> TK.Op Then names.Add(t(4).Text)
        ElseIf t(1).U = "VIEW" Then
            Dim s = t.FindIndex(Function(x) x.U = "SELECT")
            If s < 0 Then Return
            Dim fr = s + 1, d = 0
            While fr < t.Count
                If t(fr).P("(") Then d += 1
                If t(fr).P(")") Then d -= 1
                If d = 0 AndAlso t(fr).U = "FROM" Then Exit While
                fr += 1
            End While
            For Each a In SplitArgs(t, s + 1, fr - 1)
                If t(a(1)).Kind = TK.Word OrElse t(a(1)).Kind = TK.Quoted Then names.Add(t(a(1)).Text)
            Next
        End If
        AddNames(If(c Is Pg, Db, c.Database), c, names)
    End Sub

    ' ---------- procedures ----------
    Private Sub ExecProcStmt(t As List(Of Tok), f As Frame)
        Dim k = 1, retVar As String = Nothing
        If t(k).Kind = TK.Var AndAlso k + 1 < t.Count AndAlso t(k + 1).P("=") Then retVar = t(k).Text : k += 2
        If t(k).P("(") Then
            Dim sql = TdsType.ToText(Eval(t.GetRange(k + 1, Close(t, k) - k - 1), f, "text"))
            RunBatch(sql, New Frame With {.InProc = f.InProc, .ProcName = f.ProcName}, True)
            Return
        End If
        Dim name As String
        If t(k).Kind = TK.Var Then
            name = TdsType.ToText(f.Vars(t(k).Text).Value) : k += 1
        Else
            name = t(k).Text : k += 1
            While k + 1 < t.Count AndAlso t(k).P(".")
                If t(k + 1).P(".") Then k += 1 : Continue While
                name = t(k + 1).Text : k += 2
            End While
        End If
        Dim args As New List(Of Arg)
        If k < t.Count Then
            For Each a In SplitArgs(t, k, t.Count - 1)
                Dim ag As New Arg, s = a(0), e = a(1)
                If t(s).Kind = TK.Var AndAlso s + 1 <= e AndAlso t(s + 1).P("=") Then ag.Name = t(s).Text : s += 2
                If t(e).Is_("OUTPUT", "OUT") Then ag.IsOut = True : e -= 1
                If s = e AndAlso t(s).U = "DEFAULT" Then Continue For
                If ag.IsOut AndAlso s = e AndAlso t(s).Kind = TK.Var Then ag.OutVar = t(s).Text
                ag.Value = Eval(t.GetRange(s, e - s + 1), f, Nothing)
                args.Add(ag)
            Next
        End If
        Dim st = CallProc(name, args, f)
        For Each ag In args
            If ag.OutVar IsNot Nothing Then SetVar(f, ag.OutVar, ag.Value)
        Next
        If retVar IsNot Nothing Then SetVar(f, retVar, st)
    End Sub

    Private Function CallProc(name As String, args As List(Of Arg), caller As Frame) As Integer
        Select Case name.ToLowerInvariant()
            Case "sp_executesql"
                Dim fr As New Frame With {.InProc = True, .ProcName = caller.ProcName}
                If args.Count > 1 AndAlso args(1).Name <> "" AndAlso Not args(1).Name.Equals("@params", StringComparison.OrdinalIgnoreCase) AndAlso args(1).Name.StartsWith("@") Then args.Insert(1, New Arg With {.Value = ""})
                Dim decl = If(args.Count > 1, TdsType.ToText(args(1).Value), "")
                Dim dt = Tokenize(decl), pos = 0
                If dt.Count > 0 Then
                    For Each a In SplitArgs(dt, 0, dt.Count - 1)
                        Dim pg As String = Nothing
                        Dim kk = a(0) + 1
                        If dt(kk).U = "AS" Then kk += 1
                        MapType(dt, kk, pg)
                        Dim pn = dt(a(0)).Text
                        Dim ag = args.Skip(2).FirstOrDefault(Function(x) String.Equals(x.Name, pn, StringComparison.OrdinalIgnoreCase))
                        If ag Is Nothing AndAlso pos + 2 < args.Count AndAlso String.IsNullOrEmpty(args(pos + 2).Name) Then ag = args(pos + 2)
                        fr.Vars(pn) = New Var With {.PgType = pg, .Value = If(ag Is Nothing, DBNull.Value, ConvertTo(ag.Value, pg))}
                        pos += 1
                    Next
                End If
                RunBatch(TdsType.ToText(args(0).Value), fr, True)
                For Each ag In args.Skip(2)
                    If ag.IsOut AndAlso ag.Name IsNot Nothing AndAlso fr.Vars.ContainsKey(ag.Name) Then ag.Value = fr.Vars(ag.Name).Value
                Next
                Return 0
            Case "sp_updatestats"
                Exec0("ANALYZE")
                Tds.Message(False, 15651, 0, "Statistics for all tables have been updated.")
                Return 0
            Case "sp_cycle_errorlog"
                Try : Exec0("SELECT pg_rotate_logfile()") : Catch : End Try
                Tds.Message(False, 2528, 0, "DBCC execution completed. If DBCC printed error messages, contact your system administrator.")
                Return 0
            Case "sp_reset_connection" : ResetConnection() : Return 0
            Case "xp_delete_file"
                Dim dir = TdsType.ToText(args(1).Value).Replace("\"c, "/"c), ext = TdsType.ToText(args(2).Value).TrimStart("."c)
                Dim cut = CDate(ConvertTo(args(3).Value, "timestamp(3)"))
                If IO.Directory.Exists(dir) Then
                    For Each fi In New IO.DirectoryInfo(dir).GetFiles("*." & ext)
                        If fi.LastWriteTime < cut Then fi.Delete()
                    Next
                End If
                Return 0
            ' These security and configuration procedures return 0 and change nothing, so logins,
            ' users, role memberships and server settings stay as they were, unlike in SQL Server.
            Case "sp_addrolemember", "sp_droprolemember", "sp_addsrvrolemember", "sp_dropsrvrolemember", "sp_grantdbaccess", "sp_revokedbaccess", "sp_adduser", "sp_dropuser", "sp_addlogin", "sp_droplogin", "sp_defaultdb", "sp_defaultlanguage", "sp_password", "sp_changedbowner", "sp_dboption", "sp_configure", "sp_change_users_login", "sp_grantlogin", "sp_addrole", "sp_droprole"
                Return 0
        End Select
        Dim p = LoadProc(name)
        Dim f As New Frame With {.InProc = True, .ProcName = p.Name}
        Dim positional = 0
        For i = 0 To p.Params.Count - 1
            Dim pn = p.Params(i)(0), pg = p.Params(i)(1)
            Dim ag = args.FirstOrDefault(Function(x) String.Equals(x.Name, pn, StringComparison.OrdinalIgnoreCase))
            If ag Is Nothing AndAlso positional < args.Count AndAlso String.IsNullOrEmpty(args(positional).Name) Then ag = args(positional) : positional += 1
            Dim v As Object
            If ag IsNot Nothing Then
                v = ag.Value
            ElseIf p.Defaults(i) IsNot Nothing Then
                v = Eval(p.Defaults(i), f, pg)
            Else
                Throw New TsqlError(201, $"Procedure or function '{p.Name}' expects parameter '{pn}', which was not supplied.")
            End If
            f.Vars(pn) = New Var With {.PgType = pg, .Value = ConvertTo(v, pg)}
        Next
        Dim saveNoCount = NoCount
        Try
            ExecList(p.Body, f)
        Finally
            NoCount = saveNoCount
            For Each tb In f.Temps
                Try : Exec0("DROP TABLE IF EXISTS " & tb) : Catch : End Try
            Next
        End Try
        For Each ag In args
            If Not ag.IsOut Then Continue For
            Dim pv = p.Params.FirstOrDefault(Function(x) String.Equals(x(0), ag.Name, StringComparison.OrdinalIgnoreCase))
            If pv Is Nothing AndAlso String.IsNullOrEmpty(ag.Name) Then pv = p.Params(args.IndexOf(ag))
            If pv IsNot Nothing Then ag.Value = f.Vars(pv(0)).Value
        Next
        Return f.ReturnValue
    End Function

    Private Function LoadProc(name As String) As ProcDef
        Dim key = Db.ToLowerInvariant() & "|" & name.ToLowerInvariant()
        SyncLock Procs
            If Procs.ContainsKey(key) Then Return Procs(key)
        End SyncLock
        Dim body As String = Nothing
        Using cmd As New NpgsqlCommand("SELECT body FROM _tsql_modules WHERE lower(name) = lower(@n) AND kind = 'P'", Pg)
            cmd.Parameters.AddWithValue("n", name)
            body = TryCast(cmd.ExecuteScalar(), String)
        End Using
        ' An sp_ or xp_ name with no stored module runs as an empty procedure returning 0, where
        ' SQL Server reports that the procedure cannot be found.
        If body Is Nothing AndAlso (name.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) OrElse name.StartsWith("xp_", StringComparison.OrdinalIgnoreCase)) Then body = "CREATE PROCEDURE " & name & " AS RETURN 0"
        If body Is Nothing Then Throw New TsqlError(2812, $"Could not find stored procedure '{name}'.")
        Dim t = Tokenize(body)
        Dim p As New ProcDef
        Dim k = 1
        If t(k).U = "OR" Then k += 2
        k += 1
        p.Name = t(k).Text : k += 1
        While k + 1 < t.Count AndAlso t(k).P(".") : p.Name = t(k + 1).Text : k += 2 : End While
        If t(k).P(";") Then k += 2
        Dim asAt = k
        While asAt < t.Count AndAlso Not (t(asAt).U = "AS" AndAlso (asAt = 0 OrElse t(asAt - 1).Kind <> TK.Var)) : asAt += 1 : End While
        Dim ps = k, pe = asAt - 1
        If ps <= pe AndAlso t(ps).P("(") Then ps += 1 : pe = Close(t, k) - 1
        For j = ps To pe
            If t(j).U = "WITH" OrElse t(j).U = "FOR" Then pe = j - 1 : Exit For
        Next
        If ps <= pe Then
            For Each a In SplitArgs(t, ps, pe)
                Dim j = a(0) + 1
                If t(j).U = "AS" Then j += 1
                Dim pg As String = Nothing
                j = MapType(t, j, pg)
                Dim def As List(Of Tok) = Nothing, e = a(1)
                While e > j AndAlso t(e).Is_("OUTPUT", "OUT", "READONLY") : e -= 1 : End While
                If j <= e AndAlso t(j).U = "VARYING" Then j += 1
                If j <= e AndAlso t(j).P("=") Then def = t.GetRange(j + 1, e - j)
                p.Params.Add({t(a(0)).Text, pg}) : p.Defaults.Add(def)
            Next
        End If
        Dim i = asAt + 1
        p.Body = ParseList(t, i, False, body)
        SyncLock Procs
            Procs(key) = p
        End SyncLock
        Return p
    End Function

    ' CREATE/ALTER/DROP of procedures, functions, databases, logins…; False when it is plain DDL
    Private Function ServerDdl(s As Stmt, f As Frame) As Boolean
        Dim t = s.T, verb = t(0).U, k = 1
        If t(k).U = "OR" Then k += 2
        Dim what = t(k).U
        Select Case what
            Case "PROCEDURE", "PROC", "FUNCTION"
                Dim names As New List(Of String)
                If verb = "DROP" Then
                    Dim st = k + 1
                    If t(st).U = "IF" Then st += 2
                    For Each a In SplitArgs(t, st, t.Count - 1) : names.Add(t(a(1)).Text) : Next
                Else
                    Dim j = k + 1
                    names.Add(t(j).Text)
                    While j + 1 < t.Count AndAlso t(j + 1).P(".") : j += 2 : names(0) = t(j).Text : End While
                End If
                SyncLock Procs
                    Procs.Clear()
                End SyncLock
                For Each n In names
                    If verb = "DROP" Then
                        Exec0("DELETE FROM _tsql_modules WHERE lower(name) = lower(" & Lit(n) & ")")
                        If what = "FUNCTION" Then Exec0("DROP FUNCTION IF EXISTS " & Q(n))
                    Else
                        Dim kind = If(what = "FUNCTION", "F", "P")
                        If verb = "CREATE" AndAlso t(1).U <> "OR" Then
                            Using cmd As New NpgsqlCommand("SELECT count(*) FROM _tsql_modules WHERE lower(name) = lower(@n)", Pg)
                                cmd.Parameters.AddWithValue("n", n)
                                If CLng(cmd.ExecuteScalar()) > 0 Then Throw New TsqlError(2714, $"There is already an object named '{n}' in the database.")
                            End Using
                        End If
                        If kind = "F" Then CompileFunction(t, k + 1)
                        Using cmd As New NpgsqlCommand("INSERT INTO _tsql_modules(name, kind, body) VALUES (@n, @k, @b) ON CONFLICT (name) DO UPDATE SET body = excluded.body, kind = excluded.kind", Pg)
                            cmd.Parameters.AddWithValue("n", n) : cmd.Parameters.AddWithValue("k", kind) : cmd.Parameters.AddWithValue("b", s.Src)
                            cmd.ExecuteNonQuery()
                        End Using
                    End If
                Next
            Case "DATABASE"
                If verb = "CREATE" Then
                    ' Only the name is read; ON and LOG ON file specifications, sizes and growth
                    ' are not applied.
                    CreateDatabase(t(k + 1).Text)
                ElseIf verb = "DROP" Then
                    Dim st = k + 1
                    If t(st).U = "IF" Then
                        st += 2
                        For Each a In SplitArgs(t, st, t.Count - 1)
                            If DbExists(t(a(0)).Text) Then DropDatabase(t(a(0)).Text)
                        Next
                    Else
                        For Each a In SplitArgs(t, st, t.Count - 1) : DropDatabase(t(a(0)).Text) : Next
                    End If
                ElseIf t.FindIndex(Function(x) x.U = "RECOVERY") > 0 Then
                    Dim n = t(k + 1).Text, r = t.FindIndex(Function(x) x.U = "RECOVERY")
                    If Not DbExists(n) Then Throw New TsqlError(5011, $"User does not have permission to alter database '{n}', the database does not exist, or the database is not in a state that allows access checks.", 14)
                    AdminExec($"ALTER DATABASE {Q(n)} SET tsql.recovery = {Lit(t(r + 1).U)}")
                End If
            Case "LOGIN"
                Dim n = t(k + 1).Text
                If verb = "CREATE" Then Exec0($"DO $$ BEGIN IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = {Lit(n)}) THEN CREATE ROLE {QuoteKeep(n)} NOLOGIN; END IF; END $$")
                If verb = "DROP" Then Exec0("DROP ROLE IF EXISTS " & QuoteKeep(n))
            Case "USER", "ROLE"
                Dim st = k + 1
                If t(st).U = "IF" Then st += 2
                Dim n = t(st).Text
                If verb = "CREATE" Then Exec0($"INSERT INTO _tsql_principals VALUES ({Lit(n)}, {Lit(If(what = "USER", "U", "DR"))}) ON CONFLICT DO NOTHING")
                If verb = "DROP" Then Exec0($"DELETE FROM _tsql_principals WHERE name = {Lit(n)}")
            Case "SCHEMA", "AUTHORIZATION", "TRIGGER", "STATISTICS", "APPLICATION", "CREDENTIAL"
                ' Triggers cannot be created or altered here, and CREATE, ALTER and DROP of
                ' schemas, statistics, application roles and credentials are accepted and do
                ' nothing.
                If what = "TRIGGER" AndAlso verb <> "DROP" Then Throw New TsqlError(50000, "Triggers are not supported by this server.")
            Case "INDEX"
                If verb = "ALTER" Then
                    Dim o = t.FindIndex(Function(x) x.U = "ON")
                    ' Only REBUILD does anything, and it reindexes the whole table even when one
                    ' index is named; REORGANIZE and DISABLE are ignored.
                    If t.Any(Function(x) x.U = "REBUILD") Then Exec0("REINDEX TABLE " & Translator.EmitTok(t(o + 1), New Ctx()))
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select
        Return True
    End Function

    ' a T-SQL scalar function becomes a PL/pgSQL function
    Private Sub CompileFunction(t As List(Of Tok), k As Integer)
        Dim name = t(k).Text
        While k + 1 < t.Count AndAlso t(k + 1).P(".") : k += 2 : name = t(k).Text : End While
        Dim o = k + 1, cl = Close(t, o)
        Dim pars As New List(Of String)
        If cl > o + 1 Then
            For Each a In SplitArgs(t, o + 1, cl - 1)
                Dim j = a(0) + 1
                If t(j).U = "AS" Then j += 1
                Dim pg As String = Nothing : MapType(t, j, pg)
                If IsStringType(pg) Then pg = "text"
                pars.Add("_" & t(a(0)).Text.Substring(1).ToLowerInvariant() & " " & pg)
            Next
        End If
        If t(cl + 1).U <> "RETURNS" OrElse t(cl + 2).U = "TABLE" OrElse t(cl + 2).Kind = TK.Var Then Return
        Dim rt As String = Nothing
        Dim j2 = MapType(t, cl + 2, rt)
        If IsStringType(rt) Then rt = "text"
        While t(j2).U <> "AS" AndAlso t(j2).U <> "BEGIN" : j2 += 1 : End While
        If t(j2).U = "AS" Then j2 += 1
        Dim i = j2
        Dim body = ParseList(t, i, False, "")
        Dim decl As New StringBuilder(), sb As New StringBuilder()
        For Each s In body : EmitPl(s, decl, sb) : Next
        Dim fn = $"CREATE OR REPLACE FUNCTION {Q(name)}({String.Join(", ", pars)}) RETURNS {rt} AS $f$ DECLARE {decl} BEGIN {sb} RETURN NULL; END $f$ LANGUAGE plpgsql"
        Exec0("DROP FUNCTION IF EXISTS " & Q(name))
        Exec0(fn)
    End Sub

    Private Sub EmitPl(s As Stmt, decl As StringBuilder, sb As StringBuilder)
        Dim f As New Frame
        Dim ex = Function(t As List(Of Tok)) As String
                     Dim ctx As New Ctx With {.CurrentDb = Db}
                     Dim u = Prepare(Inline(t, f, True), ctx)
                     Return Translator.Emit(u, 0, u.Count - 1, ctx)
                 End Function
        Dim t0 = s.T
        Select Case s.Kind
            Case "BLOCK" : For Each b In s.Body : EmitPl(b, decl, sb) : Next
            Case "IF"
                sb.Append("IF " & ex(s.T) & " THEN ") : For Each b In s.Body : EmitPl(b, decl, sb) : Next
                If s.Else_ IsNot Nothing Then sb.Append(" ELSE ") : For Each b In s.Else_ : EmitPl(b, decl, sb) : Next
                sb.Append(" END IF; ")
            Case "WHILE"
                sb.Append("WHILE " & ex(s.T) & " LOOP ") : For Each b In s.Body : EmitPl(b, decl, sb) : Next
                sb.Append(" END LOOP; ")
            Case "BREAK" : sb.Append("EXIT; ")
            Case "CONTINUE" : sb.Append("CONTINUE; ")
            Case "RETURN" : sb.Append("RETURN " & ex(t0.GetRange(1, t0.Count - 1)) & "; ")
            Case "DECLARE"
                For Each a In SplitArgs(t0, 1, t0.Count - 1)
                    Dim j = a(0) + 1
                    If t0(j).U = "AS" Then j += 1
                    Dim pg As String = Nothing
                    j = MapType(t0, j, pg)
                    Dim nm = "_" & t0(a(0)).Text.Substring(1).ToLowerInvariant()
                    decl.Append(nm & " " & pg & "; ")
                    If j <= a(1) AndAlso t0(j).P("=") Then sb.Append(nm & " := " & ex(t0.GetRange(j + 1, a(1) - j)) & "; ")
                Next
            Case "SET"
                Dim nm = "_" & t0(1).Text.Substring(1).ToLowerInvariant()
                Dim op = t0(2).Text
                sb.Append(nm & " := " & If(op = "=", "", nm & " " & op.Substring(0, 1) & " ") & "(" & ex(t0.GetRange(3, t0.Count - 3)) & "); ")
            Case "SELECT"
                Dim tg As New List(Of String), u As New List(Of Tok)(t0)
                Dim d = 0, k = 1
                While k < u.Count
                    If u(k).P("(") Then d += 1
                    If u(k).P(")") Then d -= 1
                    If d = 0 AndAlso u(k).U = "FROM" Then Exit While
                    If d = 0 AndAlso (k = 1 OrElse u(k - 1).P(",")) AndAlso u(k).Kind = TK.Var AndAlso u(k + 1).P("=") Then
                        tg.Add("_" & u(k).Text.Substring(1).ToLowerInvariant()) : u.RemoveRange(k, 2) : Continue While
                    End If
                    k += 1
                End While
                Dim sql = ex(u)
                If tg.Count > 0 Then
                    Dim fi = If(k < u.Count, sql.IndexOf(" FROM ", StringComparison.OrdinalIgnoreCase), -1)
                    Dim into = " INTO " & String.Join(", ", tg)
                    sql = If(fi >= 0, sql.Insert(fi, into), sql & into)
                End If
                sb.Append(sql & "; ")
            Case Else : sb.Append(ex(t0) & "; ")
        End Select
    End Sub

    Private Sub BackupRestore(t As List(Of Tok))
        Dim dk = t.FindIndex(Function(x) x.U = "DISK")
        Dim file = If(dk > 0, t(dk + 2).Text, "")
        If t(0).U = "BACKUP" Then
            If t(1).U = "LOG" Then
                Using cmd As New NpgsqlCommand("SELECT _recovery(oid)::text FROM pg_database WHERE datname = lower(@n)", Pg)
                    cmd.Parameters.AddWithValue("n", t(2).Text)
                    Dim rm = cmd.ExecuteScalar()
                    If rm Is Nothing Then Throw New TsqlError(911, $"Database '{t(2).Text}' does not exist. Make sure that the name is entered correctly.")
                    If CStr(rm) = "SIMPLE" Then Throw New TsqlError(4208, "The statement BACKUP LOG is not allowed while the recovery model is SIMPLE. Use BACKUP DATABASE or change the recovery model using ALTER DATABASE.")
                End Using
            End If
            ' Without a DISK clause nothing is backed up and no error is raised, while SQL
            ' Server's BACKUP needs a TO clause naming a device.
            If dk < 0 Then Return
            Backup(t(2).Text, t(1).U = "LOG", file)
        ElseIf t(1).U = "DATABASE" Then
            ' Only the database name and disk file are used; MOVE, REPLACE, NORECOVERY and the
            ' other WITH options are not read.
            Restore(t(2).Text, file)
            Dim st = t.FindIndex(Function(x) x.U = "STATS")
            Dim stp = If(st > 0 AndAlso st + 2 < t.Count, CInt(Val(t(st + 2).Text)), 100)
            ' The percent messages are all sent after the restore has finished, not as it
            ' progresses; STATS = 25 gives 25, 50, 75 and 100 percent, and no STATS gives only
            ' 100.
            For pc = stp To 100 Step Math.Max(stp, 1)
                Tds.Message(False, 3211, 0, pc & " percent processed.")
            Next
            Tds.Message(False, 3014, 0, "RESTORE DATABASE successfully processed.")
        ElseIf t(1).U = "VERIFYONLY" Then
            PgTool("pg_restore", "-l """ & file.Replace("\"c, "/"c) & """")
            Tds.Message(False, 3262, 0, "The backup set on file 1 is valid.")
        End If
    End Sub

    ' ---------- RPC ----------
    Private Shared ReadOnly ProcIds As New Dictionary(Of Integer, String) From {{10, "sp_executesql"}, {1, "sp_cursor"}, {11, "sp_prepare"}, {12, "sp_execute"}, {13, "sp_prepexec"}, {15, "sp_unprepare"}}

    Private Sub Rpc(r As BinaryReader)
        Dim len = r.BaseStream.Length
        While r.BaseStream.Position < len
            Dim nl = r.ReadUInt16(), name As String
            If nl = &HFFFF Then
                ' sp_cursor, sp_prepare, sp_execute, sp_prepexec and sp_unprepare have no case in
                ' CallProc, so unless a module of that name is stored they run as an empty
                ' procedure: nothing is prepared and no handle comes back, unlike SQL Server.
                Dim id = r.ReadUInt16() : name = If(ProcIds.ContainsKey(id), ProcIds(id), "sp_" & id)
            Else
                name = New String(r.ReadChars(nl))
                name = name.Substring(name.LastIndexOf("."c) + 1).Trim("["c, "]"c)
            End If
            r.ReadUInt16()
            Dim args As New List(Of Arg)
            While r.BaseStream.Position < len
                Dim pb = r.ReadByte()
                If pb = &H80 OrElse pb = &HFF Then Exit While
                Dim pn = New String(r.ReadChars(pb))
                Dim st = r.ReadByte()
                Dim ty = TdsType.Read(r)
                args.Add(New Arg With {.Name = pn, .IsOut = (st And 1) <> 0, .Type = ty, .Value = ty.ReadValue(r)})
            End While
            Dim status = 0, ok = True
            Try
                status = CallProc(name, args, New Frame With {.InProc = True})
            Catch ex As Exception When Not TypeOf ex Is AttentionException
                Fail(ex, name) : ok = False
            End Try
            If ok Then
                Tds.ReturnStatus(status)
                For i = 0 To args.Count - 1
                    If Not args(i).IsOut Then Continue For
                    Dim ty = args(i).Type
                    If {&H63, &H23, &H22, &H2A, &H28, &H29, &H2B, &H38, &H7F, &H34, &H30, &H32, &H3E, &H3B, &H3D, &H3A, &H3C, &H7A}.Contains(ty.Code) Then ty = New TdsType(&HE7, 8000)
                    Tds.ReturnValue(i, args(i).Name, ty, args(i).Value)
                Next
            End If
            Tds.Done(&HFE, If(ok, 0, TdsStream.DoneError) Or If(r.BaseStream.Position < len, TdsStream.DoneMore, 0), 0, 0)
        End While
    End Sub
End Class
