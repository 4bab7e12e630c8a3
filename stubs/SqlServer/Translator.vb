' Stand-in for Microsoft SQL Server: translates the T-SQL statements the suite sends into PostgreSQL statements.
Public Enum TK
    Word
    Quoted
    Str
    Num
    Var
    Op
    Raw
End Enum

Public Class Tok
    Public Kind As TK, Text As String, Pos As Integer
    Public Sub New(kind As TK, text As String)
        Me.Kind = kind : Me.Text = text
    End Sub
    Public ReadOnly Property U As String
        Get
            Return If(Kind = TK.Word OrElse Kind = TK.Op, Text.ToUpperInvariant(), "")
        End Get
    End Property
    Public Function P(c As String) As Boolean
        Return Kind = TK.Op AndAlso Text = c
    End Function
    Public Function Is_(ParamArray words As String()) As Boolean
        Return (Kind = TK.Word OrElse Kind = TK.Op) AndAlso words.Contains(U)
    End Function
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Class TsqlError
    Inherits Exception
    Public Number As Integer, Severity As Integer
    Public Sub New(number As Integer, msg As String, Optional severity As Integer = 16)
        MyBase.New(msg) : Me.Number = number : Me.Severity = severity
    End Sub
End Class

Public Module Translator
    ReadOnly Hints As String() = {"NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "PAGLOCK", "READPAST", "XLOCK", "NOWAIT", "SERIALIZABLE", "READCOMMITTED", "REPEATABLEREAD", "INDEX"}
    ReadOnly IndexOpts As String() = {"PAD_INDEX", "STATISTICS_NORECOMPUTE", "IGNORE_DUP_KEY", "ALLOW_ROW_LOCKS", "ALLOW_PAGE_LOCKS", "FILLFACTOR", "SORT_IN_TEMPDB", "DROP_EXISTING", "ONLINE", "DATA_COMPRESSION", "OPTIMIZE_FOR_SEQUENTIAL_KEY", "STATISTICS_INCREMENTAL"}
    ReadOnly PgReserved As String() = {"LIMIT", "OFFSET", "DO", "WINDOW", "ARRAY", "ANALYSE", "ANALYZE", "RETURNING", "ONLY", "BOTH", "LEADING", "TRAILING", "PLACING", "SYMMETRIC", "ASYMMETRIC", "VERBOSE", "FREEZE", "SIMILAR", "ILIKE", "LATERAL", "CONCURRENTLY", "VARIADIC", "USER"}
    ReadOnly StrFuncs As String() = {"LEFT", "RIGHT", "SUBSTRING", "UPPER", "LOWER", "LTRIM", "RTRIM", "REPLACE", "STR", "REPLICATE", "SPACE", "CHAR", "NCHAR", "DATENAME", "STUFF", "REVERSE"}
    ReadOnly TypeWords As String() = {"INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT", "BIT", "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY", "FLOAT", "REAL", "DATETIME", "SMALLDATETIME", "DATETIME2", "DATE", "TIME", "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "XML", "UNIQUEIDENTIFIER", "VARBINARY", "BINARY", "IMAGE", "TIMESTAMP", "ROWVERSION", "SQL_VARIANT", "DOUBLE"}

    ' ---------- tokenizer ----------
    Public Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, n = s.Length
        While i < n
            Dim c = s(i), st0 = i, cnt = r.Count
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2) : i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c AndAlso (i = 0 OrElse Not IsIdChar(s(i - 1)))) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder() : i += 1
                While i < n
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(s(i)) : i += 1
                End While
                i += 1 : r.Add(New Tok(TK.Str, sb.ToString()))
            ElseIf c = "["c Then
                ' A doubled ]] inside brackets ends the name here, while SQL Server reads it as
                ' one literal ] within the identifier.
                Dim e = s.IndexOf("]"c, i) : If e < 0 Then e = n
                r.Add(New Tok(TK.Quoted, s.Substring(i + 1, e - i - 1))) : i = e + 1
            ElseIf c = """"c Then
                ' Double quotes always delimit an identifier here, as in SQL Server with
                ' QUOTED_IDENTIFIER ON; with it OFF, SQL Server reads them as a string literal.
                Dim e = s.IndexOf(""""c, i + 1) : If e < 0 Then e = n
                r.Add(New Tok(TK.Quoted, s.Substring(i + 1, e - i - 1))) : i = e + 1
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim st = i
                If c = "0"c AndAlso i + 1 < n AndAlso (s(i + 1) = "x"c OrElse s(i + 1) = "X"c) Then
                    i += 2 : While i < n AndAlso Uri.IsHexDigit(s(i)) : i += 1 : End While
                Else
                    While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
                    If i < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                        i += 2 : While i < n AndAlso Char.IsDigit(s(i)) : i += 1 : End While
                    End If
                End If
                r.Add(New Tok(TK.Num, s.Substring(st, i - st)))
            ElseIf c = "@"c OrElse c = "#"c OrElse IsIdChar(c) Then
                Dim st = i : i += 1
                While i < n AndAlso (IsIdChar(s(i)) OrElse s(i) = "@"c OrElse s(i) = "#"c OrElse s(i) = "$"c) : i += 1 : End While
                r.Add(New Tok(If(c = "@"c, TK.Var, TK.Word), s.Substring(st, i - st)))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If {"<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "::"}.Contains(two) Then
                    r.Add(New Tok(TK.Op, two)) : i += 2
                Else
                    r.Add(New Tok(TK.Op, c.ToString())) : i += 1
                End If
            End If
            If r.Count > cnt Then r(r.Count - 1).Pos = st0
        End While
        Return r
    End Function

    Private Function IsIdChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

    Public Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ' PostgreSQL literal for a .NET value
    Public Function ValueLit(v As Object) As String
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return "NULL"
        If TypeOf v Is String Then Return Lit(CStr(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
        If TypeOf v Is DateTime Then Return "CAST('" & CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff") & "' AS timestamp(3))"
        If TypeOf v Is Byte() Then Return "'\x" & BitConverter.ToString(DirectCast(v, Byte())).Replace("-", "") & "'::bytea"
        If TypeOf v Is Guid Then Return Lit(v.ToString()) & "::uuid"
        Dim s = DirectCast(v, IFormattable).ToString(If(TypeOf v Is Double OrElse TypeOf v Is Single, "R", Nothing), Globalization.CultureInfo.InvariantCulture)
        Return If(s.StartsWith("-"), "(" & s & ")", s)
    End Function

    ' index of the token closing the parenthesis opened at i
    Public Function Close(t As List(Of Tok), i As Integer) As Integer
        Dim d = 0
        For k = i To t.Count - 1
            If t(k).Kind = TK.Op Then
                If t(k).P("(") Then d += 1
                If t(k).P(")") Then d -= 1 : If d = 0 Then Return k
            End If
        Next
        Return t.Count - 1
    End Function

    ' splits t(a..b) on commas at depth 0
    Public Function SplitArgs(t As List(Of Tok), a As Integer, b As Integer) As List(Of Integer())
        Dim r As New List(Of Integer()), d = 0, st = a
        For k = a To b
            If t(k).Kind = TK.Op Then
                If t(k).P("(") Then d += 1
                If t(k).P(")") Then d -= 1
                If t(k).P(",") AndAlso d = 0 Then r.Add({st, k - 1}) : st = k + 1
            End If
        Next
        If b >= st OrElse r.Count > 0 Then r.Add({st, b})
        Return r
    End Function

    ' ---------- type names ----------
    ' maps a T-SQL type (words at t(i..)) to PostgreSQL; returns the index after it
    Public Function MapType(t As List(Of Tok), i As Integer, ByRef pg As String, Optional forTable As Boolean = False) As Integer
        Dim w = If(t(i).Kind = TK.Quoted, t(i).Text.ToUpperInvariant(), t(i).U)
        Dim args As New List(Of String), j = i + 1
        If w = "DOUBLE" AndAlso j < t.Count AndAlso t(j).U = "PRECISION" Then j += 1
        If j < t.Count AndAlso t(j).P("(") Then
            Dim e = Close(t, j)
            For Each a In SplitArgs(t, j + 1, e - 1)
                args.Add(String.Join("", t.Skip(a(0)).Take(a(1) - a(0) + 1).Select(Function(x) x.Text)).ToUpperInvariant())
            Next
            j = e + 1
        End If
        Select Case w
            Case "INT", "INTEGER" : pg = "integer"
            Case "BIGINT" : pg = "bigint"
            ' TINYINT becomes smallint, so negative values and values above 255 are accepted,
            ' where SQL Server's tinyint rejects anything outside 0 to 255.
            Case "SMALLINT", "TINYINT" : pg = "smallint"
            Case "BIT" : pg = "boolean"
            Case "DECIMAL", "NUMERIC", "DEC" : pg = If(args.Count = 0, "numeric(18,0)", $"numeric({args(0)},{If(args.Count > 1, args(1), "0")})")
            Case "MONEY" : pg = "numeric(19,4)"
            Case "SMALLMONEY" : pg = "numeric(10,4)"
            Case "FLOAT" : pg = If(args.Count > 0 AndAlso Val(args(0)) <= 24, "real", "double precision")
            Case "DOUBLE" : pg = "double precision"
            Case "REAL" : pg = "real"
            ' All four date-time types become millisecond timestamps: DATETIME2's seven fractional
            ' digits are cut to three and DATETIMEOFFSET loses its offset, unlike SQL Server.
            Case "DATETIME", "SMALLDATETIME", "DATETIME2", "DATETIMEOFFSET" : pg = "timestamp(3)"
            Case "DATE" : pg = "date"
            Case "TIME" : pg = "time"
            Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "XML", "SQL_VARIANT"
                ' Every string column becomes citext, dropping its length and fixed width, so
                ' overlong values are stored whole and CHAR values are not blank-padded, whereas
                ' SQL Server rejects them with a truncation error or pads them.
                If forTable Then
                    pg = "citext"
                ElseIf args.Count = 0 OrElse args(0) = "MAX" OrElse w.EndsWith("TEXT") Then
                    pg = If(w = "CHAR" OrElse w = "NCHAR", "varchar(1)", If(w = "SYSNAME", "varchar(128)", "text"))
                Else
                    pg = $"varchar({args(0)})"
                End If
            Case "UNIQUEIDENTIFIER" : pg = "uuid"
            ' TIMESTAMP and ROWVERSION become plain bytea columns that nothing fills in, while SQL
            ' Server generates a new row version on each insert and update.
            Case "VARBINARY", "BINARY", "IMAGE", "TIMESTAMP", "ROWVERSION" : pg = "bytea"
            Case Else : pg = Nothing : Return i
        End Select
        Return j
    End Function

    Public Function IsStringType(pg As String) As Boolean
        Return pg IsNot Nothing AndAlso (pg = "text" OrElse pg = "citext" OrElse pg.StartsWith("varchar"))
    End Function

    ' ---------- statement translation ----------
    Public Class Ctx
        Public Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public OtherDb As String
        Public CurrentDb As String
        Public ResultSelect As Boolean
    End Class

    ' removes hints and dbo./three-part names; notes a database other than the current one
    Public Function Prepare(t0 As List(Of Tok), ctx As Ctx) As List(Of Tok)
        Dim t As New List(Of Tok)
        Dim i = 0
        While i < t0.Count
            Dim x = t0(i)
            ' WITH (NOLOCK...) and (NOLOCK)
            If x.P("(") AndAlso i + 1 < t0.Count AndAlso Hints.Contains(t0(i + 1).U) AndAlso t.Count > 0 AndAlso (t.Last().U = "WITH" OrElse t.Last().Kind = TK.Word OrElse t.Last().Kind = TK.Quoted) Then
                If t.Last().U = "WITH" Then t.RemoveAt(t.Count - 1)
                i = Close(t0, i) + 1 : Continue While
            End If
            ' WITH (PAD_INDEX = OFF, ...)
            If x.U = "WITH" AndAlso i + 2 < t0.Count AndAlso t0(i + 1).P("(") AndAlso IndexOpts.Contains(t0(i + 2).U) Then
                i = Close(t0, i + 1) + 1 : Continue While
            End If
            ' names a.b.c / a..c / dbo.x
            If (x.Kind = TK.Word OrElse x.Kind = TK.Quoted) AndAlso i + 1 < t0.Count AndAlso t0(i + 1).P(".") AndAlso Not x.Text.StartsWith("#") Then
                Dim parts As New List(Of Tok) From {x}
                Dim j = i + 1
                While j < t0.Count AndAlso t0(j).P(".")
                    If j + 1 < t0.Count AndAlso t0(j + 1).P(".") Then
                        parts.Add(Nothing) : j += 1
                    ElseIf j + 1 < t0.Count AndAlso (t0(j + 1).Kind = TK.Word OrElse t0(j + 1).Kind = TK.Quoted OrElse t0(j + 1).Text = "*") Then
                        parts.Add(t0(j + 1)) : j += 2
                    Else
                        Exit While
                    End If
                End While
                Dim isSchema = Function(p As Tok) p Is Nothing OrElse {"dbo", "sys", "information_schema"}.Contains(p.Text.ToLowerInvariant())
                If parts.Count >= 3 AndAlso isSchema(parts(1)) AndAlso parts(0) IsNot Nothing AndAlso Not isSchema(parts(0)) Then
                    Dim db = parts(0).Text.ToLowerInvariant()
                    ' A database other than the current one is only recorded in ctx.OtherDb and
                    ' its prefix removed, so the name resolves in the current database rather than
                    ' in the named one as in SQL Server.
                    If Not String.Equals(db, ctx.CurrentDb, StringComparison.OrdinalIgnoreCase) Then ctx.OtherDb = db
                    parts.RemoveAt(0)
                End If
                If parts.Count >= 2 AndAlso parts(0) IsNot Nothing Then
                    Dim sc = parts(0).Text.ToLowerInvariant()
                    If sc = "dbo" OrElse (parts.Count >= 2 AndAlso parts(0) Is Nothing) Then
                        parts.RemoveAt(0)
                    ElseIf sc = "sys" AndAlso parts(1) IsNot Nothing Then
                        parts.RemoveAt(0) : parts(0) = New Tok(TK.Word, "sys_" & parts(0).Text)
                    End If
                ElseIf parts.Count >= 2 Then
                    parts.RemoveAt(0)
                End If
                For k = 0 To parts.Count - 1
                    If k > 0 Then t.Add(New Tok(TK.Op, "."))
                    t.Add(parts(k))
                Next
                i = j : Continue While
            End If
            t.Add(x) : i += 1
        End While
        ' TOP n -> LIMIT n
        For k = 0 To t.Count - 1
            If t(k).U <> "SELECT" Then Continue For
            Dim p = k + 1
            If p < t.Count AndAlso t(p).Is_("DISTINCT", "ALL") Then p += 1
            If p >= t.Count OrElse t(p).U <> "TOP" Then Continue For
            Dim lim As List(Of Tok), e As Integer
            If t(p + 1).P("(") Then
                e = Close(t, p + 1) : lim = t.GetRange(p + 1, e - p)
            Else
                e = p + 1 : lim = New List(Of Tok) From {t(p + 1)}
            End If
            Dim pct = e + 1 < t.Count AndAlso t(e + 1).U = "PERCENT"
            If pct Then e += 1
            ' WITH TIES is removed, so LIMIT cuts off rows tied on the last ORDER BY value that
            ' SQL Server would still return.
            If e + 2 < t.Count AndAlso t(e + 1).U = "WITH" AndAlso t(e + 2).U = "TIES" Then e += 2
            t.RemoveRange(p, e - p + 1)
            ' TOP ... PERCENT is dropped without adding a LIMIT, so the query returns every row
            ' instead of the percentage SQL Server returns.
            If pct Then Continue For
            Dim d = 0, q = p
            While q < t.Count
                If t(q).P("(") Then d += 1
                If t(q).P(")") Then d -= 1 : If d < 0 Then Exit While
                If d = 0 AndAlso t(q).Is_("UNION", "EXCEPT", "INTERSECT", "FOR", "OPTION") Then Exit While
                If d = 0 AndAlso t(q).P(";") Then Exit While
                q += 1
            End While
            t.Insert(q, New Tok(TK.Raw, "LIMIT")) : t.InsertRange(q + 1, lim)
        Next
        Return t
    End Function

    ' the whole statement
    Public Function Translate(t0 As List(Of Tok), ctx As Ctx) As String
        Dim t = Prepare(t0, ctx)
        If t.Count = 0 Then Return ""
        Dim f = t(0).U, s2 = If(t.Count > 1, t(1).U, "")
        If f = "CREATE" OrElse f = "ALTER" Then
            Dim k = 1
            If t(k).U = "UNIQUE" Then k += 1
            If t(k).Is_("CLUSTERED", "NONCLUSTERED") Then k += 1
            Select Case t(k).U
                Case "TABLE" : Return If(f = "CREATE", CreateTable(t, ctx), AlterTable(t, ctx))
                Case "INDEX" : Return CreateIndex(t, k, ctx)
                Case "VIEW"
                    Dim a = 2
                    While t(a).U <> "AS" : a += 1 : End While
                    ' CREATE VIEW becomes CREATE OR REPLACE VIEW, so an existing view is replaced
                    ' where SQL Server raises an error.
                    Return "CREATE OR REPLACE VIEW " & Emit(t, 2, a - 1, ctx) & " AS " & Emit(t, a + 1, t.Count - 1, ctx)
            End Select
        End If
        If f = "DROP" AndAlso s2 = "INDEX" Then
            Dim r As New List(Of String)
            For Each a In SplitArgs(t, 2, t.Count - 1)
                Dim nm = If(t(a(0) + 1).P("."), t(a(0) + 2), t(a(0)))
                ' IF EXISTS is added, so dropping a missing index succeeds silently, where SQL
                ' Server's DROP INDEX raises an error.
                r.Add("DROP INDEX IF EXISTS " & QuoteKeep(nm.Text))
            Next
            Return String.Join(";", r)
        End If
        If f = "TRUNCATE" Then Return Emit(t, 0, t.Count - 1, ctx) & " RESTART IDENTITY"
        If f = "INSERT" AndAlso s2 <> "INTO" Then t.Insert(1, New Tok(TK.Word, "INTO"))
        If f = "UPDATE" OrElse f = "DELETE" Then Return UpdDel(t, ctx)
        If f = "SELECT" AndAlso ctx.ResultSelect Then CollectAliases(t, ctx)
        Return Emit(t, 0, t.Count - 1, ctx)
    End Function

    Private Sub CollectAliases(t As List(Of Tok), ctx As Ctx)
        ' the select list: items between SELECT [DISTINCT] and FROM/INTO at depth 0
        Dim st = 1
        If st < t.Count AndAlso t(st).Is_("DISTINCT", "ALL") Then st += 1
        Dim en = st, d = 0
        While en < t.Count
            If t(en).P("(") Then d += 1
            If t(en).P(")") Then d -= 1
            If d = 0 AndAlso t(en).Is_("FROM", "INTO", "WHERE", "ORDER", "GROUP", "UNION", "LIMIT", "HAVING") AndAlso t(en).Kind <> TK.Raw Then Exit While
            If t(en).Kind = TK.Raw AndAlso t(en).Text = "LIMIT" Then Exit While
            en += 1
        End While
        If en <= st Then Return
        Dim items = SplitArgs(t, st, en - 1)
        For i = items.Count - 1 To 0 Step -1
            Dim a = items(i)(0), b = items(i)(1)
            Dim isName = Function(x As Tok) x.Kind = TK.Word OrElse x.Kind = TK.Quoted OrElse x.Kind = TK.Str
            If b > a AndAlso t(b - 1).U = "AS" AndAlso isName(t(b)) Then
                ctx.Aliases(t(b).Text) = t(b).Text
                If t(b).Kind = TK.Str Then t(b) = New Tok(TK.Quoted, t(b).Text)
            ElseIf b > a + 1 AndAlso isName(t(a)) AndAlso t(a + 1).P("=") Then
                Dim al = t(a).Text
                ctx.Aliases(al) = al
                Dim ex = t.GetRange(a + 2, b - a - 1)
                t.RemoveRange(a, b - a + 1)
                ex.Add(New Tok(TK.Word, "AS")) : ex.Add(New Tok(TK.Quoted, al))
                t.InsertRange(a, ex)
            ElseIf b > a AndAlso t(b).Kind = TK.Word AndAlso Not t(b).Is_("END", "NULL") AndAlso (t(b - 1).Kind = TK.Word OrElse t(b - 1).Kind = TK.Quoted OrElse t(b - 1).P(")") OrElse t(b - 1).Kind = TK.Num OrElse t(b - 1).Kind = TK.Str) AndAlso Not t(b - 1).P(".") Then
                ctx.Aliases(t(b).Text) = t(b).Text
                t.Insert(b, New Tok(TK.Word, "AS"))
            ElseIf Not (a = b AndAlso (t(a).Kind = TK.Word OrElse t(a).Kind = TK.Quoted OrElse t(a).P("*"))) AndAlso Not (b = a + 2 AndAlso t(a + 1).P(".")) Then
                t.Insert(b + 1, New Tok(TK.Raw, "AS ""?column?"""))
            End If
        Next
    End Sub

    Public Function QuoteKeep(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Public Function Q(name As String) As String
        Return QuoteKeep(name.ToLowerInvariant())
    End Function

    ' T-SQL UPDATE ... FROM / DELETE ... FROM ... JOIN
    Private Function UpdDel(t As List(Of Tok), ctx As Ctx) As String
        Dim isUpd = t(0).U = "UPDATE"
        Dim p = 1
        If Not isUpd AndAlso t(p).U = "FROM" Then p += 1
        Dim target = t(p)
        ' the FROM clause (after SET for UPDATE, or the second FROM for DELETE)
        Dim d = 0, fromAt = -1, whereAt = t.Count
        For k = p + 1 To t.Count - 1
            If t(k).P("(") Then d += 1
            If t(k).P(")") Then d -= 1
            If d = 0 AndAlso t(k).U = "FROM" AndAlso fromAt < 0 Then fromAt = k
            If d = 0 AndAlso t(k).U = "WHERE" Then whereAt = k : Exit For
        Next
        If fromAt < 0 Then
            If Not isUpd AndAlso p = 1 Then t.Insert(1, New Tok(TK.Word, "FROM"))
            If isUpd Then
                Return StripSetQualifiers(t, ctx, 0, t.Count - 1)
            End If
            Return Emit(t, 0, t.Count - 1, ctx)
        End If
        ' find the table whose name or alias is the target in the FROM clause
        Dim baseName As Tok = Nothing, tAlias As String = Nothing
        For k = fromAt + 1 To whereAt - 1
            If (t(k).Kind = TK.Word OrElse t(k).Kind = TK.Quoted) AndAlso (k = fromAt + 1 OrElse t(k - 1).U = "JOIN" OrElse t(k - 1).P(",")) Then
                Dim a = k + 1
                If a < whereAt AndAlso t(a).U = "AS" Then a += 1
                Dim al = If(a < whereAt AndAlso (t(a).Kind = TK.Word OrElse t(a).Kind = TK.Quoted) AndAlso Not t(a).Is_("INNER", "LEFT", "RIGHT", "JOIN", "ON", "CROSS", "FULL", "OUTER", "WHERE"), t(a).Text, Nothing)
                If String.Equals(t(k).Text, target.Text, StringComparison.OrdinalIgnoreCase) OrElse (al IsNot Nothing AndAlso String.Equals(al, target.Text, StringComparison.OrdinalIgnoreCase)) Then
                    baseName = t(k) : tAlias = al : Exit For
                End If
            End If
        Next
        Dim inFrom = baseName IsNot Nothing
        If baseName Is Nothing Then baseName = target
        Dim tbl = EmitTok(baseName, ctx), refr = If(tAlias IsNot Nothing, Q(tAlias), tbl)
        Dim fromSql = Emit(t, fromAt + 1, whereAt - 1, ctx)
        If Not inFrom Then ' the target is not in the FROM list: PostgreSQL's UPDATE … FROM / DELETE … USING as they are
            Dim w = If(whereAt < t.Count, " WHERE " & Emit(t, whereAt + 1, t.Count - 1, ctx), "")
            Return If(isUpd, "UPDATE " & tbl & " " & StripSetQualifiers(t, ctx, p + 1, fromAt - 1) & " FROM ", "DELETE FROM " & tbl & " USING ") & fromSql & w
        End If
        Dim cond = "_u.ctid = " & refr & ".ctid"
        If whereAt < t.Count Then cond &= " AND (" & Emit(t, whereAt + 1, t.Count - 1, ctx) & ")"
        If isUpd Then
            Return "UPDATE " & tbl & " AS _u " & StripSetQualifiers(t, ctx, p + 1, fromAt - 1) & " FROM " & fromSql & " WHERE " & cond
        End If
        Return "DELETE FROM " & tbl & " AS _u USING " & fromSql & " WHERE " & cond
    End Function

    ' emits t(a..b) (the part from SET), dropping qualifiers of assigned columns
    Private Function StripSetQualifiers(t As List(Of Tok), ctx As Ctx, a As Integer, b As Integer) As String
        Dim u As New List(Of Tok)(t.Skip(a).Take(b - a + 1))
        Dim d = 0
        For k = 0 To u.Count - 1
            If k >= u.Count Then Exit For
            If u(k).P("(") Then d += 1
            If u(k).P(")") Then d -= 1
            If d = 0 AndAlso u(k).U = "WHERE" Then Exit For
            If d = 0 AndAlso (u(k).U = "SET" OrElse u(k).P(",")) AndAlso k + 4 < u.Count AndAlso u(k + 2).P(".") AndAlso u(k + 4).P("=") Then u.RemoveRange(k + 1, 2)
        Next
        Return Emit(u, 0, u.Count - 1, ctx)
    End Function

    Private Function CreateIndex(t As List(Of Tok), k As Integer, ctx As Ctx) As String
        Dim uniq = t(1).U = "UNIQUE"
        Dim name = t(k + 1).Text, onAt = k + 2
        Dim e = t.Count - 1
        ' drop trailing ON [PRIMARY]
        If e >= 1 AndAlso t(e - 1).U = "ON" Then e -= 2
        Return "CREATE " & If(uniq, "UNIQUE ", "") & "INDEX " & QuoteKeep(name) & " " & Emit(t, onAt, e, ctx)
    End Function

    Private Function CreateTable(t As List(Of Tok), ctx As Ctx) As String
        Dim nameTok = t(2), open = 3
        While Not t(open).P("(") : open += 1 : End While
        Dim cl = Close(t, open)
        Dim items As New List(Of String)
        For Each a In SplitArgs(t, open + 1, cl - 1)
            items.Add(ColumnOrConstraint(t, a(0), a(1), ctx))
        Next
        Dim tmp = nameTok.Text.StartsWith("#") OrElse nameTok.Text.StartsWith("@")
        Return "CREATE " & If(tmp, "TEMP ", "") & "TABLE " & EmitTok(nameTok, ctx) & " (" & String.Join(", ", items) & ")"
    End Function

    ' one column definition or table constraint of CREATE/ALTER TABLE
    Private Function ColumnOrConstraint(t As List(Of Tok), a As Integer, b As Integer, ctx As Ctx) As String
        If t(a).Is_("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX") Then Return TableConstraint(t, a, b, ctx)
        Dim sb As New StringBuilder(EmitTok(t(a), ctx))
        Dim pg As String = Nothing
        Dim k = MapType(t, a + 1, pg, True)
        If pg Is Nothing Then
            ' Computed columns (name AS expression) throw error 102 here; SQL Server supports
            ' them.
            If t(a + 1).U = "AS" Then Throw New TsqlError(102, "Computed columns are not supported")
            pg = Emit(t, a + 1, a + 1, ctx) : k = a + 2
        End If
        Dim rest As New List(Of Tok)(t.Skip(k).Take(b - k + 1))
        Dim j = 0, tail As New StringBuilder()
        While j < rest.Count
            Dim x = rest(j)
            If x.U = "IDENTITY" Then
                Dim st = "1", inc = "1"
                If j + 1 < rest.Count AndAlso rest(j + 1).P("(") Then
                    Dim e = Close(rest, j + 1)
                    Dim ar = SplitArgs(rest, j + 2, e - 1)
                    st = Emit(rest, ar(0)(0), ar(0)(1), ctx) : If ar.Count > 1 Then inc = Emit(rest, ar(1)(0), ar(1)(1), ctx)
                    j = e
                End If
                ' A non-integer IDENTITY column, such as decimal(10,0), is turned into bigint,
                ' while SQL Server keeps the declared type.
                If Not {"integer", "bigint", "smallint"}.Contains(pg) Then pg = "bigint"
                tail.Append($" GENERATED BY DEFAULT AS IDENTITY (START WITH {st} INCREMENT BY {inc})")
            ElseIf x.Is_("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL") OrElse (x.U = "NOT" AndAlso j + 2 < rest.Count AndAlso rest(j + 1).U = "FOR") Then
                If x.U = "NOT" Then j += 2
            ElseIf x.U = "COLLATE" Then
                ' COLLATE and its collation name are skipped, so the column keeps citext's
                ' case-insensitive comparison whatever collation SQL Server would apply.
                j += 1
            ElseIf x.U = "DEFAULT" AndAlso pg = "boolean" AndAlso j + 1 < rest.Count Then
                Dim e = If(rest(j + 1).P("("), Close(rest, j + 1), j + 1)
                tail.Append(" DEFAULT CAST(" & Emit(rest, j + 1, e, ctx) & " AS boolean)")
                j = e
            ElseIf x.U = "CONSTRAINT" AndAlso j + 2 < rest.Count AndAlso rest(j + 2).U = "DEFAULT" Then
                j += 1
            ElseIf x.Is_("PRIMARY", "UNIQUE", "CHECK", "REFERENCES") OrElse (x.U = "CONSTRAINT") Then
                Dim e = j
                If x.U = "CONSTRAINT" Then e += 2
                Dim cons As New StringBuilder(If(x.U = "CONSTRAINT", "CONSTRAINT " & QuoteKeep(rest(j + 1).Text) & " ", ""))
                Dim u As New List(Of Tok)
                While e < rest.Count AndAlso Not (e > j + 2 AndAlso rest(e).Is_("NOT", "NULL", "DEFAULT", "CONSTRAINT", "IDENTITY"))
                    If Not rest(e).Is_("CLUSTERED", "NONCLUSTERED", "ASC", "DESC") AndAlso Not (rest(e).Is_("FOREIGN", "KEY") AndAlso Not u.Any(Function(y) y.U = "PRIMARY")) Then u.Add(rest(e))
                    e += 1
                End While
                cons.Append(Emit(u, 0, u.Count - 1, ctx))
                tail.Append(" " & cons.ToString())
                j = e - 1
            Else
                tail.Append(" " & Emit(rest, j, j, ctx))
                If x.P("(") Then
                    Dim e = Close(rest, j)
                    tail.Append(" " & Emit(rest, j + 1, e, ctx))
                    j = e
                End If
            End If
            j += 1
        End While
        sb.Append(" " & pg).Append(tail)
        Return sb.ToString()
    End Function

    Private Function TableConstraint(t As List(Of Tok), a As Integer, b As Integer, ctx As Ctx) As String
        Dim sb As New StringBuilder()
        Dim k = a
        If t(k).U = "CONSTRAINT" Then sb.Append("CONSTRAINT " & QuoteKeep(t(k + 1).Text) & " ") : k += 2
        Dim u As New List(Of Tok)
        For j = k To b
            If t(j).Is_("CLUSTERED", "NONCLUSTERED") Then Continue For
            If t(j).Is_("ASC", "DESC") AndAlso u.Count > 0 AndAlso Not u.Any(Function(x) x.U = "REFERENCES" OrElse x.U = "CHECK") Then Continue For
            If t(j).U = "ON" AndAlso j + 1 <= b AndAlso t(j + 1).Kind <> TK.Word Then Exit For
            If t(j).U = "ON" AndAlso j + 1 <= b AndAlso t(j + 1).U = "PRIMARY" Then Exit For
            u.Add(t(j))
        Next
        ' DEFAULT x FOR col is handled in ALTER TABLE
        Return sb.ToString() & Emit(u, 0, u.Count - 1, ctx)
    End Function

    Private Function AlterTable(t As List(Of Tok), ctx As Ctx) As String
        Dim tbl = EmitTok(t(2), ctx)
        Dim k = 3
        If t(k).U = "WITH" Then k += 2
        Select Case t(k).U
            ' Enabling or disabling constraints and triggers yields an empty statement and so has
            ' no effect, unlike in SQL Server.
            Case "CHECK", "NOCHECK", "ENABLE", "DISABLE" : Return ""
            Case "ADD"
                Dim r As New List(Of String)
                For Each a In SplitArgs(t, k + 1, t.Count - 1)
                    ' CONSTRAINT DF_x DEFAULT (v) FOR col
                    Dim fa = -1
                    For j = a(0) To a(1)
                        If t(j).U = "FOR" Then fa = j
                    Next
                    If fa > 0 AndAlso t.Skip(a(0)).Take(fa - a(0)).Any(Function(x) x.U = "DEFAULT") Then
                        Dim df = a(0) : While t(df).U <> "DEFAULT" : df += 1 : End While
                        r.Add("ALTER TABLE " & tbl & " ALTER COLUMN " & EmitTok(t(fa + 1), ctx) & " SET DEFAULT " & Emit(t, df + 1, fa - 1, ctx))
                    Else
                        Dim st = a(0)
                        If t(st).U = "COLUMN" Then st += 1
                        r.Add("ALTER TABLE " & tbl & " ADD " & ColumnOrConstraint(t, st, a(1), ctx))
                    End If
                Next
                Return String.Join(";", r)
            Case "ALTER"
                Dim c = EmitTok(t(k + 2), ctx), pg As String = Nothing
                Dim e = MapType(t, k + 3, pg, True)
                Dim s = "ALTER TABLE " & tbl & " ALTER COLUMN " & c & " TYPE " & pg & " USING " & c & "::" & pg
                If e < t.Count AndAlso t(e).U = "NOT" Then s &= ", ALTER COLUMN " & c & " SET NOT NULL"
                If e < t.Count AndAlso t(e).U = "NULL" Then s &= ", ALTER COLUMN " & c & " DROP NOT NULL"
                Return s
            Case "DROP"
                Dim r As New List(Of String)
                Dim isCons = t(k + 1).U = "CONSTRAINT", st = k + If(isCons OrElse t(k + 1).U = "COLUMN", 2, 1)
                For Each a In SplitArgs(t, st, t.Count - 1)
                    r.Add("ALTER TABLE " & tbl & " DROP " & If(isCons, "CONSTRAINT " & QuoteKeep(t(a(0)).Text), "COLUMN " & EmitTok(t(a(0)), ctx)))
                Next
                Return String.Join(";", r)
        End Select
        Return Emit(t, 0, t.Count - 1, ctx)
    End Function

    ' string literals compare case-insensitively unless they may stand for a date, a number, a bit or a guid
    Private ReadOnly LooksTyped As New Text.RegularExpressions.Regex("^\s*(\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}|\d{8}|\d{1,2}:\d{2}|[-+]?\d*\.?\d+([eE][-+]?\d+)?\s*$|true\s*$|false\s*$|[0-9a-fA-F]{8}-)", Text.RegularExpressions.RegexOptions.IgnoreCase)

    Public Function EmitTok(x As Tok, ctx As Ctx) As String
        Select Case x.Kind
            Case TK.Quoted : Return Q(x.Text)
            Case TK.Str : Return If(LooksTyped.IsMatch(x.Text), Lit(x.Text), Lit(x.Text) & "::citext")
            Case TK.Word
                If x.Text.StartsWith("#") Then Return Q(x.Text)
                If PgReserved.Contains(x.U) Then Return Q(x.Text)
                Return x.Text
            Case TK.Num
                If x.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return "'\x" & x.Text.Substring(2) & "'::bytea"
                Return x.Text
            Case Else : Return x.Text
        End Select
    End Function

    ' is t(k) the end of a string-valued operand / t(k) the start of one
    Private Function StringBefore(t As List(Of Tok), k As Integer) As Boolean
        If k < 0 Then Return False
        If t(k).Kind = TK.Str Then Return True
        If Not t(k).P(")") Then Return False
        Dim d = 0, o = k
        While o >= 0
            If t(o).P(")") Then d += 1
            If t(o).P("(") Then d -= 1 : If d = 0 Then Exit While
            o -= 1
        End While
        Return o > 0 AndAlso StringCall(t, o - 1)
    End Function

    Private Function StringCall(t As List(Of Tok), k As Integer) As Boolean
        If k < 0 OrElse k + 1 >= t.Count OrElse Not t(k + 1).P("(") Then Return False
        If StrFuncs.Contains(t(k).U) Then Return True
        Dim e = Close(t, k + 1)
        If t(k).U = "CAST" Then
            Dim a = e - 1
            While a > k AndAlso t(a).U <> "AS" : a -= 1 : End While
            Dim pg As String = Nothing : MapType(t, a + 1, pg)
            Return IsStringType(pg)
        End If
        If t(k).U = "CONVERT" Then
            Dim pg As String = Nothing : MapType(t, k + 2, pg)
            Return IsStringType(pg)
        End If
        If t(k).U = "ISNULL" OrElse t(k).U = "COALESCE" Then
            Dim ar = SplitArgs(t, k + 2, e - 1)
            Return ar.Count > 1 AndAlso (StringBefore(t, ar(1)(1)) OrElse StringBefore(t, ar(0)(1)))
        End If
        Return False
    End Function

    Private ReadOnly DatePartFuncs As String() = {"DATEPART", "DATEADD", "DATEDIFF", "DATENAME"}

    ' emits t(a..b) as PostgreSQL text
    Public Function Emit(t As List(Of Tok), a As Integer, b As Integer, ctx As Ctx) As String
        Dim sb As New StringBuilder()
        Dim k = a
        Dim inOrderBy = False, depth = 0
        While k <= b
            Dim x = t(k), s As String = Nothing
            Dim nextIsParen = k + 1 <= b AndAlso t(k + 1).P("(")
            If x.Kind = TK.Word AndAlso nextIsParen Then
                Dim e = Close(t, k + 1)
                Dim ar = SplitArgs(t, k + 2, e - 1)
                Select Case x.U
                    Case "CONVERT"
                        Dim pg As String = Nothing : MapType(t, ar(0)(0), pg)
                        Dim v = Emit(t, ar(1)(0), ar(1)(1), ctx)
                        If ar.Count > 2 AndAlso IsStringType(pg) Then
                            Dim fmt As String
                            Select Case Emit(t, ar(2)(0), ar(2)(1), ctx).Trim()
                                Case "103" : fmt = "DD/MM/YYYY"
                                Case "3" : fmt = "DD/MM/YY"
                                Case "104" : fmt = "DD.MM.YYYY"
                                Case "108", "8" : fmt = "HH24:MI:SS"
                                Case "112" : fmt = "YYYYMMDD"
                                Case "120", "20" : fmt = "YYYY-MM-DD HH24:MI:SS"
                                Case "121", "21" : fmt = "YYYY-MM-DD HH24:MI:SS.MS"
                                Case "101" : fmt = "MM/DD/YYYY"
                                ' Styles not listed, including the default month-name style 100
                                ' and the ISO 8601 style 126, fall back to day/month/year with
                                ' time, unlike SQL Server.
                                Case Else : fmt = "DD/MM/YYYY HH24:MI:SS"
                            End Select
                            s = $"CAST(to_char({v}, '{fmt}') AS {pg})"
                        Else
                            s = $"CAST({v} AS {pg})"
                        End If
                    Case "CAST", "TRY_CAST"
                        Dim asAt = e - 1
                        Dim d = 0
                        For j = k + 2 To e - 1
                            If t(j).P("(") Then d += 1
                            If t(j).P(")") Then d -= 1
                            If d = 0 AndAlso t(j).U = "AS" Then asAt = j
                        Next
                        Dim pg As String = Nothing : MapType(t, asAt + 1, pg)
                        Dim v = Emit(t, k + 2, asAt - 1, ctx)
                        ' money to text: two decimals, as SQL Server writes it (a bare literal keeps its own cast)
                        If IsStringType(pg) AndAlso Not (asAt - 1 = k + 2 AndAlso (t(k + 2).Kind = TK.Str OrElse t(k + 2).U = "NULL")) Then v = $"_tstr({v})"
                        s = $"CAST({v} AS {pg})"
                    Case "IIF"
                        s = $"CASE WHEN {Emit(t, ar(0)(0), ar(0)(1), ctx)} THEN {Emit(t, ar(1)(0), ar(1)(1), ctx)} ELSE {Emit(t, ar(2)(0), ar(2)(1), ctx)} END"
                    Case "DATEPART", "DATEADD", "DATEDIFF", "DATENAME"
                        Dim parts As New List(Of String) From {Lit(t(ar(0)(0)).Text.ToLowerInvariant())}
                        For j = 1 To ar.Count - 1
                            Dim pe = Emit(t, ar(j)(0), ar(j)(1), ctx)
                            If ar(j)(0) = ar(j)(1) AndAlso t(ar(j)(0)).Kind = TK.Num AndAlso (j > 1 OrElse x.U <> "DATEADD") Then pe = "_i2ts(" & pe & ")"
                            parts.Add(pe)
                        Next
                        s = x.Text.ToLowerInvariant() & "(" & String.Join(", ", parts) & ")"
                    Case "ISNULL" : If t(k + 2).U = "NULL" Then s = "COALESCE(" & Emit(t, k + 2, e - 1, ctx) & ")"
                    Case "CHAR", "NCHAR" : s = "chr(" & Emit(t, k + 2, e - 1, ctx) & ")"
                    Case "NEWID" : s = "gen_random_uuid()"
                    Case "DATALENGTH" : s = "octet_length(" & Emit(t, k + 2, e - 1, ctx) & ")"
                    Case "COUNT_BIG" : s = "count(" & Emit(t, k + 2, e - 1, ctx) & ")"
                End Select
                If s IsNot Nothing Then
                    sb.Append(s).Append(" "c) : k = e + 1 : Continue While
                End If
            End If
            If x.P("(") Then depth += 1
            If x.P(")") Then depth -= 1
            If x.U = "ORDER" AndAlso depth = 0 Then inOrderBy = True
            Select Case x.Kind
                Case TK.Op
                    Select Case x.Text
                        Case "+"
                            ' Concatenation is chosen only when a neighbour is a string literal or
                            ' a call known to return text, so + between two string columns or
                            ' variables stays +, whereas SQL Server concatenates by data type.
                            s = If(StringBefore(t, k - 1) OrElse (k + 1 <= b AndAlso (t(k + 1).Kind = TK.Str OrElse StringCall(t, k + 1))), "||", "+")
                        Case "^" : s = "#"
                        Case "!<" : s = ">="
                        Case "!>" : s = "<="
                        Case Else : s = x.Text
                    End Select
                Case TK.Word
                    Select Case x.U
                        Case "LIKE"
                            ' LIKE is always case-insensitive here, and a pattern containing [
                            ' becomes SIMILAR TO with regex metacharacters escaped; SQL Server's
                            ' LIKE follows the collation's case rule.
                            s = If(k + 1 <= b AndAlso t(k + 1).Kind = TK.Str AndAlso t(k + 1).Text.Contains("["), "SIMILAR TO", "ILIKE")
                            If s <> "ILIKE" Then t(k + 1) = New Tok(TK.Str, Text.RegularExpressions.Regex.Replace(t(k + 1).Text, "([|*+?{}()])", "\$1"))
                        Case "INTO"
                            s = "INTO"
                            If k + 1 <= b AndAlso t(k + 1).Text.StartsWith("#") AndAlso a = 0 AndAlso t(0).U = "SELECT" Then s = "INTO TEMP"
                        Case Else
                            If inOrderBy AndAlso ctx.Aliases.ContainsKey(x.Text) AndAlso Not (k + 1 <= b AndAlso t(k + 1).P(".")) AndAlso Not (k > 0 AndAlso t(k - 1).P(".")) Then
                                s = QuoteKeep(ctx.Aliases(x.Text))
                            Else
                                s = EmitTok(x, ctx)
                            End If
                    End Select
                Case TK.Quoted
                    s = If(ctx.Aliases.ContainsKey(x.Text) AndAlso k > 0 AndAlso t(k - 1).U = "AS", QuoteKeep(x.Text), Q(x.Text))
                Case Else : s = EmitTok(x, ctx)
            End Select
            If x.Kind = TK.Word AndAlso k > 0 AndAlso t(k - 1).U = "AS" AndAlso ctx.Aliases.ContainsKey(x.Text) Then s = QuoteKeep(x.Text)
            If x.P(".") OrElse (k > a AndAlso t(k - 1).P(".")) Then
                If sb.Length > 0 AndAlso sb(sb.Length - 1) = " "c Then sb.Length -= 1
            End If
            sb.Append(s)
            If Not x.P(".") Then sb.Append(" "c)
            k += 1
        End While
        Return sb.ToString().TrimEnd()
    End Function
End Module
