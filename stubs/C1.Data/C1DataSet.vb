' Stand-in for ComponentOne C1.Data C1DataSet: the DataSetDef's table views (read from the schema class) filled from SQL Server and their changes written back.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml

Namespace C1.Data

    ''' <summary>One table view of a DataSetDef: SQL source, key, base table of its updates, parent relation.</summary>
    Friend Class TableViewDef
        Public Name, Src, Base, Parent, Fk As String, Keys As String()
    End Class

    Public Class C1DataSet
        Inherits BaseFormAwareMarshalByValueComponent
        Implements ISupportInitialize

        Friend ReadOnly Data As New DataSet With {.Locale = New CultureInfo("fr-FR")}
        Private defs As List(Of TableViewDef)
        Private ReadOnly rows As New Dictionary(Of DataRow, C1DataRow)
        Private _filled As Boolean

        Public Property DataLibrary As String = ""
        Public Property DataLibraryUrl As String = ""
        Public Property DataSetDef As String = ""
        Public Property SchemaClassName As String = ""
        Public Property SchemaDef As Object
        ''' <summary>
        ''' Only stored. Nothing here fills on demand, and the tables stay empty until a Fill call,
        ''' whereas ComponentOne's C1DataSet fills itself on first request when this is True.
        ''' </summary>
        Public Property FillOnRequest As Boolean
        ''' <summary>
        ''' Only stored and never applied to Data, unlike ComponentOne's C1DataSet, which follows it
        ''' when enforcing constraint rules.
        ''' </summary>
        Public Property EnforceConstraints As Boolean
        Public Property Name As String
        Public Property CaseSensitive As Boolean
            Get
                Return Data.CaseSensitive
            End Get
            Set(value As Boolean)
                Data.CaseSensitive = value
            End Set
        End Property
        Public Property Locale As CultureInfo
            Get
                Return Data.Locale
            End Get
            Set(value As CultureInfo)
                Data.Locale = value
            End Set
        End Property
        Public ReadOnly Property Filled As Boolean
            Get
                Return _filled
            End Get
        End Property

        Public Event BeforeFill(sender As Object, e As FillEventArgs)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Function SchemaType() As Type
            Dim t As Type = Nothing
            For Each a In AppDomain.CurrentDomain.GetAssemblies()
                t = a.GetType(SchemaClassName, False, True)
                If t IsNot Nothing Then Return t
            Next
            For Each f In {"Syvoza" & DataLibrary, DataLibrary}
                Dim p = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f & ".dll")
                If File.Exists(p) Then t = Assembly.LoadFrom(p).GetType(SchemaClassName, False, True)
                If t IsNot Nothing Then Return t
            Next
            Throw New InvalidOperationException("Schéma introuvable : " & SchemaClassName & " (" & DataLibrary & ")")
        End Function

        Private Function Connect() As SqlConnection
            Dim cx As New SqlConnection(CStr(SchemaType().GetProperty("ConnectionString").GetValue(Nothing)))
            cx.Open()
            Return cx
        End Function

        ''' <summary>Reads the DataSetDef from the schema class and makes one table per table view.</summary>
        Private Sub Load()
            If defs IsNot Nothing Then Return
            Dim doc = CType(SchemaType().GetProperty("Schema").GetValue(Nothing), XmlDocument)
            Dim dsNode As XmlNode = Nothing
            For Each n As XmlNode In doc.DocumentElement.ChildNodes
                If n.Attributes IsNot Nothing AndAlso String.Equals(n.Attributes("name")?.Value, DataSetDef, StringComparison.OrdinalIgnoreCase) Then dsNode = n
            Next
            If dsNode Is Nothing Then Throw New InvalidOperationException("DataSetDef inconnu : " & DataSetDef)
            Dim l As New List(Of TableViewDef)
            For Each n As XmlElement In dsNode.SelectNodes("tv")
                Dim d As New TableViewDef With {.Name = n.GetAttribute("name"), .Src = n.GetAttribute("src"), .Base = n.GetAttribute("base"),
                    .Parent = n.GetAttribute("parent"), .Fk = n.GetAttribute("fk"), .Keys = n.GetAttribute("key").Split({","c}, StringSplitOptions.RemoveEmptyEntries)}
                If d.Src = "" Then d.Src = d.Name
                If d.Base = "" AndAlso Not d.Src.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then d.Base = d.Src
                l.Add(d)
            Next
            Using cx = Connect()
                For Each d In l
                    Using da As New SqlDataAdapter(SelectText(d, "1=0"), cx)
                        da.Fill(Data, d.Name)
                    End Using
                    Dim t = Data.Tables(d.Name)
                    If d.Keys.Length = 1 AndAlso {GetType(Integer), GetType(Long), GetType(Short)}.Contains(t.Columns(d.Keys(0)).DataType) Then
                        With t.Columns(d.Keys(0))
                            .AutoIncrement = True : .AutoIncrementSeed = -1 : .AutoIncrementStep = -1
                        End With
                    End If
                Next
            End Using
            For Each d In l
                If d.Parent <> "" Then
                    Dim p = l.First(Function(x) String.Equals(x.Name, d.Parent, StringComparison.OrdinalIgnoreCase))
                    Data.Relations.Add(p.Name & "_" & d.Name, Data.Tables(p.Name).Columns(p.Keys(0)), Data.Tables(d.Name).Columns(d.Fk), False)
                End If
            Next
            defs = l
        End Sub

        ''' <summary>A table view comes in key order, as SQL Server reads it along its clustered key: forms that group consecutive rows rely on it.</summary>
        Private Shared Function SelectText(d As TableViewDef, where As String) As String
            If Not d.Src.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then Return "SELECT * FROM " & d.Src & " WHERE " & where & If(d.Keys.Length > 0, " ORDER BY " & String.Join(", ", d.Keys), "")
            Return d.Src & If(d.Src.IndexOf(" WHERE ", StringComparison.OrdinalIgnoreCase) >= 0, " AND ", " WHERE ") & where
        End Function

        Friend Function Table(name As String) As DataTable
            Load()
            Dim t = Data.Tables(name)
            If t Is Nothing Then Throw New ArgumentException("Vue de table inconnue dans " & DataSetDef & " : " & name)
            Return t
        End Function

        Friend Function Wrap(r As DataRow) As C1DataRow
            Dim w As C1DataRow = Nothing
            If Not rows.TryGetValue(r, w) Then
                w = New C1DataRow(Me, r)
                rows(r) = w
            End If
            Return w
        End Function

        Friend Function Def(t As DataTable) As TableViewDef
            Return defs.First(Function(d) d.Name = t.TableName)
        End Function

        Public Sub Fill()
            DoFill(Nothing, Nothing)
        End Sub
        Public Sub Fill(tableViews As String())
            DoFill(Nothing, tableViews)
        End Sub
        Public Sub Fill(filter As FilterCondition, flag As Boolean)
            Dim f As New FilterConditions
            f.Add(filter)
            DoFill(f, Nothing)
        End Sub
        Public Sub Fill(filter As FilterConditions, tableViews As String())
            DoFill(filter, tableViews)
        End Sub

        ''' <summary>Raises BeforeFill, then reloads each table view with its conditions as the WHERE clause.</summary>
        Private Sub DoFill(given As FilterConditions, names As String())
            Load()
            Dim e As New FillEventArgs
            If given IsNot Nothing Then
                For Each c As FilterCondition In given
                    e.Filter.Add(c)
                Next
            End If
            RaiseEvent BeforeFill(Me, e)
            Using cx = Connect()
                For Each d In defs
                    If names IsNot Nothing AndAlso Not names.Contains(d.Name, StringComparer.OrdinalIgnoreCase) Then Continue For
                    Dim w As New List(Of String) From {"1=1"}
                    For Each c As FilterCondition In e.Filter
                        If String.Equals(c.TableViewName, d.Name, StringComparison.OrdinalIgnoreCase) Then w.Add("(" & c.Condition & ")")
                    Next
                    Dim t = Data.Tables(d.Name)
                    t.Clear()
                    Using da As New SqlDataAdapter(SelectText(d, String.Join(" AND ", w)), cx)
                        da.Fill(t)
                    End Using
                Next
            End Using
            _filled = True
        End Sub

        Public Sub Clear()
            Data.Clear()
            rows.Clear()
            _filled = False
        End Sub

        Public Function HasChanges() As Boolean
            Return Data.HasChanges()
        End Function

        ''' <summary>A data set holding only the rows of the named table views in the given state; Nothing when there are none.</summary>
        Public Function GetChanges(tableViews As String(), state As DataRowStateEnum) As C1DataSet
            Load()
            Dim ch As New C1DataSet With {.DataLibrary = DataLibrary, .SchemaClassName = SchemaClassName, .DataSetDef = DataSetDef}
            ch.Load()
            Dim any = False
            For Each n In tableViews
                For Each r As DataRow In Data.Tables(n).Rows
                    If r.RowState = CType(state, DataRowState) Then ch.Data.Tables(n).ImportRow(r) : any = True
                Next
            Next
            Return If(any, ch, Nothing)
        End Function

        ''' <summary>Writes deleted rows (children first), then added and changed rows (parents first) in one
        ''' transaction; an added row's temporary negative key takes the identity the database gives.</summary>
        Public Sub Update()
            Load()
            Dim undo As New List(Of Tuple(Of DataRow, String, Object))
            Dim written As New List(Of DataRow)
            Using cx = Connect(), tx = cx.BeginTransaction()
                Try
                    For i = defs.Count - 1 To 0 Step -1
                        For Each r In Data.Tables(defs(i).Name).Select("", "", DataViewRowState.Deleted)
                            Exec(cx, tx, defs(i), r, "DELETE FROM " & defs(i).Base, Nothing, DataRowVersion.Original)
                            written.Add(r)
                        Next
                    Next
                    For Each d In defs
                        For Each r In Data.Tables(d.Name).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)
                            If r.RowState = DataRowState.Added Then Insert(cx, tx, d, r, undo) Else Modify(cx, tx, d, r)
                            written.Add(r)
                        Next
                    Next
                    tx.Commit()
                Catch ex As Exception
                    Try : tx.Rollback() : Catch : End Try
                    For i = undo.Count - 1 To 0 Step -1
                        undo(i).Item1(undo(i).Item2) = undo(i).Item3
                    Next
                    Throw New OperationFailureException(ex.Message, ex)
                End Try
            End Using
            For Each r In written
                r.AcceptChanges()
            Next
        End Sub

        Private ReadOnly baseCols As New Dictionary(Of String, HashSet(Of String))(StringComparer.OrdinalIgnoreCase)

        Private Function Writable(cx As SqlConnection, tx As SqlTransaction, d As TableViewDef) As HashSet(Of String)
            If d.Base = "" Then Throw New InvalidOperationException("La vue " & d.Name & " est en lecture seule.")
            If Not baseCols.ContainsKey(d.Base) Then
                Using cmd As New SqlCommand("SELECT * FROM " & d.Base & " WHERE 1=0", cx, tx), rd = cmd.ExecuteReader()
                    Dim s As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    For i = 0 To rd.FieldCount - 1
                        s.Add(rd.GetName(i))
                    Next
                    baseCols(d.Base) = s
                End Using
            End If
            Return baseCols(d.Base)
        End Function

        Private Sub Insert(cx As SqlConnection, tx As SqlTransaction, d As TableViewDef, r As DataRow, undo As List(Of Tuple(Of DataRow, String, Object)))
            Dim ws = Writable(cx, tx, d), cols As New List(Of String), vals As New List(Of Object)
            Dim ident = d.Keys.Length = 1 AndAlso r.Table.Columns(d.Keys(0)).AutoIncrement AndAlso (r.IsNull(d.Keys(0)) OrElse CLng(r(d.Keys(0))) < 0)
            For Each c As DataColumn In r.Table.Columns
                If ws.Contains(c.ColumnName) AndAlso Not r.IsNull(c) AndAlso Not (ident AndAlso c.ColumnName = d.Keys(0)) Then cols.Add(c.ColumnName) : vals.Add(r(c))
            Next
            Using cmd As New SqlCommand("INSERT INTO " & d.Base & " (" & String.Join(", ", cols.Select(Function(c) "[" & c & "]")) & ") VALUES (" &
                                        String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")" & If(ident, "; SELECT SCOPE_IDENTITY()", ""), cx, tx)
                For i = 0 To vals.Count - 1
                    cmd.Parameters.AddWithValue("@p" & i, vals(i))
                Next
                If Not ident Then cmd.ExecuteNonQuery() : Return
                Dim newId = cmd.ExecuteScalar(), oldId = r(d.Keys(0))
                For Each rel As DataRelation In r.Table.ChildRelations
                    For Each ch In r.GetChildRows(rel)
                        undo.Add(Tuple.Create(ch, rel.ChildColumns(0).ColumnName, ch(rel.ChildColumns(0))))
                        ch(rel.ChildColumns(0)) = newId
                    Next
                Next
                undo.Add(Tuple.Create(r, d.Keys(0), oldId))
                r(d.Keys(0)) = newId
            End Using
        End Sub

        Private Sub Modify(cx As SqlConnection, tx As SqlTransaction, d As TableViewDef, r As DataRow)
            Dim ws = Writable(cx, tx, d), cols As New List(Of String)
            For Each c As DataColumn In r.Table.Columns
                If ws.Contains(c.ColumnName) AndAlso Not r(c, DataRowVersion.Original).Equals(r(c)) Then cols.Add(c.ColumnName)
            Next
            If cols.Count = 0 Then Return
            Exec(cx, tx, d, r, "UPDATE " & d.Base & " SET " & String.Join(", ", cols.Select(Function(c, i) "[" & c & "]=@v" & i)), cols, DataRowVersion.Current)
        End Sub

        ''' <summary>Runs an UPDATE or DELETE on the row's original key; updating a row gone from the database fails.</summary>
        Private Sub Exec(cx As SqlConnection, tx As SqlTransaction, d As TableViewDef, r As DataRow, sql As String, cols As List(Of String), v As DataRowVersion)
            Writable(cx, tx, d)
            If d.Keys.Length = 0 Then Throw New InvalidOperationException("La vue " & d.Name & " n'a pas de clé.")
            Using cmd As New SqlCommand(sql & " WHERE " & String.Join(" AND ", d.Keys.Select(Function(k, i) "[" & k & "]=@k" & i)), cx, tx)
                If cols IsNot Nothing Then
                    For i = 0 To cols.Count - 1
                        cmd.Parameters.AddWithValue("@v" & i, r(cols(i), v))
                    Next
                End If
                For i = 0 To d.Keys.Length - 1
                    cmd.Parameters.AddWithValue("@k" & i, r(d.Keys(i), DataRowVersion.Original))
                Next
                If cmd.ExecuteNonQuery() = 0 AndAlso cols IsNot Nothing Then Throw New DBConcurrencyException("La ligne de " & d.Base & " n'existe plus dans la base.")
            End Using
        End Sub

    End Class

End Namespace
