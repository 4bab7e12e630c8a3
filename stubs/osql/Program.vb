' Stand-in for the SQL Server osql command-line tool (-S -d -U -P -n -Q -b -p -i), on System.Data.SqlClient.
Module Program
    Private HadError As Boolean

    Function Main(args As String()) As Integer
        ' the output in the OEM code page 850, as osql writes it in a French console
        Console.SetOut(New IO.StreamWriter(Console.OpenStandardOutput(), Encoding.GetEncoding(850)) With {.AutoFlush = True})
        Dim opt As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Dim i = 0
        While i < args.Length
            Dim a = args(i)
            If a.Length >= 2 AndAlso (a(0) = "-"c OrElse a(0) = "/"c) Then
                Dim k = a.Substring(1, 1), v = a.Substring(2)
                If v = "" AndAlso "SdUPQqiHo".Contains(k) AndAlso i + 1 < args.Length Then i += 1 : v = args(i)
                opt(k) = v
            End If
            i += 1
        End While
        Dim exitOnError = opt.ContainsKey("b")
        ' With no -P the password is empty in this stub, whereas osql prompts for one.
        Dim cs As New SqlConnectionStringBuilder With {.DataSource = If(opt.ContainsKey("S"), opt("S"), "(local)"), .InitialCatalog = If(opt.ContainsKey("d"), opt("d"), "master"),
            .UserID = If(opt.ContainsKey("U"), opt("U"), "sa"), .Password = If(opt.ContainsKey("P"), opt("P"), ""), .Pooling = False}
        Dim batches As New List(Of String)
        If opt.ContainsKey("Q") OrElse opt.ContainsKey("q") Then
            ' This stub treats -q like -Q and exits after the query, whereas osql's -q runs the
            ' query and then stays open for more input.
            batches.Add(If(opt.ContainsKey("Q"), opt("Q"), opt("q")))
        ElseIf opt.ContainsKey("i") Then
            Dim file = opt("i")
            If Not IO.File.Exists(file) Then file = file.Replace("\"c, "/"c)
            batches = SplitBatches(ReadScript(file))
        Else
            batches = SplitBatches(Console.In.ReadToEnd())
        End If
        Try
            Using cn As New SqlConnection(cs.ConnectionString)
                AddHandler cn.InfoMessage, Sub(s, e)
                                               For Each er As SqlError In e.Errors : Console.WriteLine(er.Message) : Next
                                           End Sub
                cn.Open()
                Dim sw = Stopwatch.StartNew()
                For Each b In batches
                    If b.Trim() = "" Then Continue For
                    If Not RunBatch(cn, b) AndAlso exitOnError Then Return 1
                Next
                If opt.ContainsKey("p") Then Console.WriteLine($"Clock Time (ms.): total {sw.ElapsedMilliseconds}")
            End Using
        Catch ex As SqlException
            PrintErrors(ex) : Return 1
        End Try
        Return If(HadError AndAlso exitOnError, 1, 0)
    End Function

    Private Function ReadScript(file As String) As String
        Dim b = IO.File.ReadAllBytes(file)
        If b.Length >= 2 AndAlso ((b(0) = &HFF AndAlso b(1) = &HFE) OrElse (b(0) = &HFE AndAlso b(1) = &HFF)) Then Return New StreamReader(file, Encoding.Unicode, True).ReadToEnd()
        If b.Length >= 3 AndAlso b(0) = &HEF AndAlso b(1) = &HBB AndAlso b(2) = &HBF Then Return Encoding.UTF8.GetString(b, 3, b.Length - 3)
        Return Encoding.GetEncoding(1252).GetString(b)
    End Function

    Private Function SplitBatches(text As String) As List(Of String)
        Dim r As New List(Of String), cur As New StringBuilder()
        For Each line In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
            Dim t = line.Trim()
            If t.Equals("GO", StringComparison.OrdinalIgnoreCase) OrElse (t.StartsWith("GO ", StringComparison.OrdinalIgnoreCase) AndAlso IsNumeric(t.Substring(3))) Then
                Dim n = If(t.Length > 3, CInt(t.Substring(3)), 1)
                For k = 1 To n : r.Add(cur.ToString()) : Next
                cur.Clear()
            Else
                cur.AppendLine(line)
            End If
        Next
        r.Add(cur.ToString())
        Return r
    End Function

    Private Sub PrintErrors(ex As SqlException)
        HadError = True
        For Each er As SqlError In ex.Errors
            If er.Class > 10 Then
                Console.WriteLine($"Msg {er.Number}, Level {er.Class}, State {er.State}, Server {er.Server}, {If(er.Procedure <> "", "Procedure " & er.Procedure & ", ", "")}Line {er.LineNumber}")
            End If
            Console.WriteLine(er.Message)
        Next
    End Sub

    Private Function RunBatch(cn As SqlConnection, sql As String) As Boolean
        Try
            Using cmd As New SqlCommand(sql, cn) With {.CommandTimeout = 0}, rd = cmd.ExecuteReader()
                Do
                    If rd.FieldCount > 0 Then
                        Dim n = 0
                        ' Columns are joined by single spaces here, whereas osql pads each column
                        ' to a fixed width and prints a line of dashes under the headers.
                        Console.WriteLine(" " & String.Join(" ", Enumerable.Range(0, rd.FieldCount).Select(Function(c) rd.GetName(c))))
                        While rd.Read()
                            Console.WriteLine(" " & String.Join(" ", Enumerable.Range(0, rd.FieldCount).Select(Function(c) If(rd.IsDBNull(c), "NULL", rd.GetValue(c).ToString()))))
                            n += 1
                        End While
                        Console.WriteLine($"({n} row{If(n = 1, "", "s")} affected)")
                    End If
                Loop While rd.NextResult()
                If rd.RecordsAffected >= 0 Then Console.WriteLine($"({rd.RecordsAffected} row{If(rd.RecordsAffected = 1, "", "s")} affected)")
            End Using
            Return True
        Catch ex As SqlException
            PrintErrors(ex)
            Return False
        End Try
    End Function
End Module
