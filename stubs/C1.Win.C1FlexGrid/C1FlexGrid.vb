' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the grid control, drawn by itself with GDI+.
Imports System.ComponentModel
Imports System.Globalization
Namespace C1.Win.C1FlexGrid
    ''' <summary>
    ''' Draws a spreadsheet-like grid itself with GDI+ and keeps its data in row and column objects,
    ''' where a row holds per-column values, cell styles and check states unless it is bound to a
    ''' list item. Painting runs EnsureLayout (which rows and columns show, skipping rows under
    ''' collapsed nodes), then ComputeViewport (where each shown row and column sits after
    ''' scrolling), then PaintCells, which draws merged ranges once from their top-left shown cell.
    ''' Each cell's look comes from the first style that sets a key, taken in the order cell, row,
    ''' column, fixed or new-row style, Normal. Binding reads the list and its properties through
    ''' the form's CurrencyManager when there is one and keeps the current row and the cursor
    ''' matched both ways. Editing puts a TextBox or ComboBox over the cell until FinishEditing
    ''' stores the parsed value, and printing reuses PaintCells page by page.
    ''' </summary>
    Public Class HitTestInfo
        Public ReadOnly Row, Column As Integer
        Public ReadOnly Type As HitTestTypeEnum
        Friend Sub New(r As Integer, c As Integer, t As HitTestTypeEnum)
            Row = r : Column = c : Type = t
        End Sub
    End Class

    ''' <summary>A grid of cells with fixed header rows/columns, styles, tree nodes, subtotals,
    ''' merging, sorting, in-place editing, check cells and binding to any list.</summary>
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private Structure Span
            Public Index, Pos, Size As Integer
            Public Sub New(i As Integer, p As Integer, s As Integer)
                Index = i : Pos = p : Size = s
            End Sub
        End Structure

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private ReadOnly _tree As GridTree
        Private ReadOnly _merged As CellRangeCollection
        Private ReadOnly _vsb As New VScrollBar(), _hsb As New HScrollBar()
        Private _row As Integer = -1, _col As Integer = -1, _rowSel As Integer = -1, _colSel As Integer = -1
        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1
        Private _ready, _init, _layoutDirty, _barsBusy, _dragging, _finishing, _syncing, _opening As Boolean
        Private _redraw As Boolean = True
        Private _updating As Integer
        Private ReadOnly _disp As New List(Of Integer), _dcols As New List(Of Integer)
        Private _dispFixed, _dcolsFixed, _vScroll, _hScroll As Integer
        Private ReadOnly _rl As New List(Of Span), _cl As New List(Of Span)
        Private _editor As Control, _editRow, _editCol As Integer
        Private _dataSource As Object, _list As IList, _bl As IBindingList, _cm As CurrencyManager
        Private _colInfo As String
        Private _allowAddNew As Boolean
        Private _sortCol As Column

        Public Event BeforeEdit As RowColEventHandler
        Public Event StartEdit As RowColEventHandler
        Public Event ValidateEdit As ValidateEditEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event MouseEnterCell As RowColEventHandler
        Public Event MouseLeaveCell As RowColEventHandler
        Public Event RowColChange As EventHandler
        Public Event AfterSort As SortColEventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            MyBase.BackColor = SystemColors.Window
            _rows = New RowCollection(Me) : _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me) : _tree = New GridTree(Me) : _merged = New CellRangeCollection(Me)
            _cols.Count = 10 : _rows.Count = 50
            _vsb.Visible = False : _hsb.Visible = False
            AddHandler _vsb.ValueChanged, Sub()
                                              If _barsBusy Then Return
                                              FinishEditing(False) : _vScroll = _vsb.Value : Invalidate()
                                          End Sub
            AddHandler _hsb.ValueChanged, Sub()
                                              If _barsBusy Then Return
                                              FinishEditing(False) : _hScroll = _hsb.Value : Invalidate()
                                          End Sub
            Controls.Add(_vsb) : Controls.Add(_hsb)
            _ready = True
        End Sub

#Region "Settings"
        Public Property AllowDelete As Boolean
        ''' <summary>
        ''' Stored only: no mouse code here moves columns or rows, while the library's grid lets the
        ''' user drag them to new places as this setting allows.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As AllowMergingEnum
        ''' <summary>
        ''' Stored only: no mouse code here changes widths or heights, while the library's grid lets
        ''' the user drag cell borders to resize as this setting allows.
        ''' </summary>
        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        ''' <summary>
        ''' Stored only: OnKeyDown handles no copy or paste keys, while the library's grid copies
        ''' and pastes through the clipboard when this is set.
        ''' </summary>
        Public Property AutoClipboard As Boolean
        Public Property AutoResize As Boolean = True
        ''' <summary>
        ''' OnPaint draws the same one-pixel ControlDark frame for every value but None, while the
        ''' library's grid draws each border style its own way.
        ''' </summary>
        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property ExtendLastCol As Boolean
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Light
        Public Property HighLight As HighLightEnum = HighLightEnum.Always
        Public Property KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public Property KeyActionTab As KeyActionEnum = KeyActionEnum.None
        Public Property ScrollBars As ScrollBars = ScrollBars.Both
        Public Property SelectionMode As SelectionModeEnum
        ''' <summary>
        ''' Stored only: no painting here draws a sort arrow in the header, while the library's grid
        ''' marks the sorted column when this is set.
        ''' </summary>
        Public Property ShowSort As Boolean = True
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property SubtotalPosition As SubtotalPositionEnum
        Public Property DataMember As String = ""

        Public Property AllowAddNew As Boolean
            Get
                Return _allowAddNew
            End Get
            Set(value As Boolean)
                _allowAddNew = value : EnsureNewRow()
            End Set
        End Property

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Tree As GridTree
            Get
                Return _tree
            End Get
        End Property
        Public ReadOnly Property MergedRanges As CellRangeCollection
            Get
                Return _merged
            End Get
        End Property
        ''' <summary>The named styles; assigning a collection copies its styles in.</summary>
        Public Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
            Set(value As CellStyleCollection)
                If value Is Nothing Then Return
                For Each s As CellStyle In value
                    _styles.Add(s.Name).MergeWith(s)
                Next
            End Set
        End Property
        ''' <summary>Style definitions as "Name{Key:Value;...}" entries separated by tabs.</summary>
        Public Property StyleInfo As String
            Get
                ' Always gives an empty string here, while the library's grid gives back the
                ' definitions of its styles; only setting this has any effect.
                Return ""
            End Get
            Set(value As String)
                _styles.Parse(value)
            End Set
        End Property
        ''' <summary>"count,fixed,...,Columns:i{Name:"x";Caption:"y";Width:n;Visible:False;...}" entries.</summary>
        Public Property ColumnInfo As String
            Get
                ' Gives back the string last assigned, so later changes to the columns do not show
                ' in it, while the library's grid builds the string from its columns as they are
                ' now.
                Return _colInfo
            End Get
            Set(value As String)
                _colInfo = value
                If String.IsNullOrEmpty(value) Then Return
                Dim k = value.IndexOf("Columns:", StringComparison.Ordinal)
                Dim nums = If(k >= 0, value.Substring(0, k), value).Split(","c)
                Dim n As Integer
                If nums.Length > 0 AndAlso Integer.TryParse(nums(0), n) Then _cols.Count = n
                If nums.Length > 1 AndAlso Integer.TryParse(nums(1), n) Then _cols.Fixed = n
                If k < 0 Then Return
                For Each entry In value.Substring(k + 8).Split({ControlChars.Tab, "}"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim b = entry.IndexOf("{"c), ci As Integer
                    If b <= 0 OrElse Not Integer.TryParse(entry.Substring(0, b).Trim(), ci) OrElse ci >= _cols.Count Then Continue For
                    Dim col = _cols(ci)
                    For Each kv In entry.Substring(b + 1).Split(";"c)
                        Dim p = kv.IndexOf(":"c)
                        If p <= 0 Then Continue For
                        Dim v = kv.Substring(p + 1).Trim().Trim(""""c)
                        Try
                            Select Case kv.Substring(0, p).Trim()
                                Case "Width" : col.Width = Integer.Parse(v)
                                Case "Caption" : col.Caption = v
                                Case "Name" : col.Name = v
                                Case "Visible" : col.Visible = Boolean.Parse(v)
                                Case "AllowEditing" : col.AllowEditing = Boolean.Parse(v)
                                Case "AllowSorting" : col.AllowSorting = Boolean.Parse(v)
                                Case "DataType" : col.DataType = Type.GetType(v)
                                Case "Format" : col.Format = v
                                Case "TextAlign" : col.TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), v), TextAlignEnum)
                            End Select
                        Catch ex As Exception
                        End Try
                    Next
                Next
            End Set
        End Property

        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                If OnOwnThread(Sub() Redraw = value) Then Return
                _redraw = value
                If value Then LayoutChanged()
            End Set
        End Property
        Public Sub BeginUpdate()
            _updating += 1
        End Sub
        Public Sub EndUpdate()
            _updating = Math.Max(0, _updating - 1)
            If _updating = 0 Then LayoutChanged()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            If _dataSource IsNot Nothing Then Bind()
            LayoutChanged()
        End Sub

        ''' <summary>Runs change on the grid's thread and waits for it when a worker (Détail's panels) changes the grid;
        ''' False on the grid's thread. Under Mono a control changed off its thread breaks while it paints.</summary>
        Private Function OnOwnThread(change As Action) As Boolean
            If Not InvokeRequired Then Return False
            Invoke(change) : Return True
        End Function
        Friend Sub Repaint()
            If OnOwnThread(AddressOf Repaint) Then Return
            If _updating = 0 AndAlso _redraw Then Invalidate()
        End Sub
        Friend Sub LayoutChanged()
            _layoutDirty = True : Repaint()
        End Sub
        Friend Sub StructureChanged()
            If _ready Then ClampCursor()
            LayoutChanged()
        End Sub
        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e) : LayoutChanged()
        End Sub
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e) : LayoutChanged()
        End Sub
#End Region

#Region "Cells"
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(value As Object)
                SetData(row, col, value)
            End Set
        End Property
        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return GetData(row, _cols(colName).Index)
            End Get
            Set(value As Object)
                SetData(row, _cols(colName).Index, value)
            End Set
        End Property
        Public Function GetData(row As Integer, col As Integer) As Object
            Return _rows(row).GetValue(_cols(col))
        End Function

        ''' <summary>Stores a value, converted to the column's DataType; bound rows write to their list item.</summary>
        Public Function SetData(row As Integer, col As Integer, value As Object) As Boolean
            If OnOwnThread(Sub() SetData(row, col, value)) Then Return True
            Dim rw = _rows(row), cl = _cols(col)
            Dim t = If(cl.DataType IsNot Nothing, If(Nullable.GetUnderlyingType(cl.DataType), cl.DataType), Nothing)
            If t IsNot Nothing AndAlso value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso Not t.IsInstanceOfType(value) AndAlso row >= _rows.Fixed Then
                If TypeOf value Is String AndAlso CStr(value).Trim() = "" AndAlso t IsNot GetType(String) Then
                    value = Nothing
                Else
                    Try
                        value = Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
                    Catch ex As Exception
                    End Try
                End If
            End If
            If rw._item IsNot Nothing AndAlso cl._pd IsNot Nothing Then
                Dim eo = TryCast(rw._item, IEditableObject)
                If eo IsNot Nothing Then eo.BeginEdit()
                cl._pd.SetValue(rw._item, If(value, DBNull.Value))
                If eo IsNot Nothing Then eo.EndEdit()
            Else
                If rw._data Is Nothing Then rw._data = New Dictionary(Of Column, Object)
                rw._data(cl) = value
            End If
            If rw._check IsNot Nothing Then rw._check.Remove(cl)
            Repaint()
            Return True
        End Function

        ''' <summary>The cell's value as shown: formatted, check cells empty.</summary>
        Public Function GetDataDisplay(row As Integer, col As Integer) As String
            Dim v = GetData(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Dim fmt = CStr(Resolve(StyleChain(row, col), "Format"))
            If TypeOf v Is Boolean Then
                If fmt.Contains(";") Then Return fmt.Split(";"c)(If(CBool(v), 0, 1))
                Return If(row < _rows.Fixed, v.ToString(), "")
            End If
            If fmt <> "" AndAlso TypeOf v Is IFormattable Then
                Try
                    Return CType(v, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
                Catch ex As FormatException
                End Try
            End If
            If TypeOf v Is Date AndAlso CDate(v).TimeOfDay = TimeSpan.Zero Then Return CDate(v).ToString("d", CultureInfo.CurrentCulture)
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function
        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function
        Public Function GetCellStyle(row As Integer, col As Integer) As CellStyle
            Dim s As CellStyle = Nothing, rw = _rows(row)
            If rw._cstyle IsNot Nothing Then rw._cstyle.TryGetValue(_cols(col), s)
            Return s
        End Function
        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            Dim rw = _rows(row)
            If rw._cstyle Is Nothing Then rw._cstyle = New Dictionary(Of Column, CellStyle)
            If style Is Nothing Then rw._cstyle.Remove(_cols(col)) Else rw._cstyle(_cols(col)) = style
            Repaint()
        End Sub

        Private Function IsBoolCell(row As Integer, col As Integer) As Boolean
            If row < _rows.Fixed Then Return False
            Dim v = GetData(row, col)
            If Not (TypeOf v Is Boolean OrElse _cols(col).DataType Is GetType(Boolean)) Then Return False
            Return Not CStr(Resolve(StyleChain(row, col), "Format")).Contains(";")
        End Function
        ''' <summary>The check box of a cell: set by SetCellCheck, else from a Boolean value.</summary>
        Public Function GetCellCheck(row As Integer, col As Integer) As CheckEnum
            Dim rw = _rows(row), ck As CheckEnum
            If rw._check IsNot Nothing AndAlso rw._check.TryGetValue(_cols(col), ck) Then Return ck
            If IsBoolCell(row, col) Then
                Dim v = GetData(row, col)
                Return If(TypeOf v Is Boolean AndAlso CBool(v), CheckEnum.Checked, CheckEnum.Unchecked)
            End If
            Return CheckEnum.None
        End Function
        Public Sub SetCellCheck(row As Integer, col As Integer, check As CheckEnum)
            Dim rw = _rows(row)
            If IsBoolCell(row, col) Then SetData(row, col, check = CheckEnum.Checked OrElse check = CheckEnum.TSChecked)
            If rw._check Is Nothing Then rw._check = New Dictionary(Of Column, CheckEnum)
            rw._check(_cols(col)) = check
            Repaint()
        End Sub

        Public Sub Clear()
            Clear(ClearFlags.All)
        End Sub
        Public Sub Clear(flags As ClearFlags)
            If OnOwnThread(Sub() Clear(flags)) Then Return
            FinishEditing(True)
            For Each r In _rows._list.ToList()
                If (flags And ClearFlags.Content) <> 0 Then r._data = Nothing : r._check = Nothing
                ' A bound row's cells are emptied in its list item.
                If (flags And ClearFlags.Content) <> 0 AndAlso r._item IsNot Nothing Then
                    For Each c In _cols._list.Where(Function(x) x._pd IsNot Nothing AndAlso Not x._pd.IsReadOnly).ToList()
                        SetData(r._idx, c.Index, Nothing)
                    Next
                End If
                If (flags And ClearFlags.Style) <> 0 Then r._cstyle = Nothing
                If (flags And ClearFlags.UserData) <> 0 Then r.UserData = Nothing
            Next
            Repaint()
        End Sub
        Public Sub RemoveItem(row As Integer)
            _rows.Remove(row)
        End Sub
        Public Sub RemoveItem()
            _rows.Remove(_rows.Count - 1)
        End Sub

        ''' <summary>First row from rowStart whose cell text equals (or starts with) value; -1 if none.</summary>
        Public Function FindRow(value As String, rowStart As Integer, col As Integer, caseSensitive As Boolean, fullMatch As Boolean, wrap As Boolean) As Integer
            Dim n = _rows.Count, cmp = If(caseSensitive, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
            Dim order = Enumerable.Range(Math.Max(0, rowStart), Math.Max(0, n - Math.Max(0, rowStart)))
            If wrap Then order = order.Concat(Enumerable.Range(_rows.Fixed, Math.Max(0, Math.Min(rowStart, n) - _rows.Fixed)))
            For Each r In order
                Dim v = GetData(r, col)
                Dim t = If(v Is Nothing OrElse TypeOf v Is DBNull, "", v.ToString())
                If If(fullMatch, String.Equals(t, value, cmp), t.StartsWith(If(value, ""), cmp)) Then Return r
            Next
            Return -1
        End Function
#End Region

#Region "Rows, new row, subtotals, sort"
        Friend ReadOnly Property HasNewRow As Boolean
            Get
                Return _rows._list.Count > 0 AndAlso _rows._list(_rows._list.Count - 1)._isNew
            End Get
        End Property
        Private Sub EnsureNewRow()
            Dim want = _allowAddNew AndAlso (_list Is Nothing OrElse (_bl IsNot Nothing AndAlso _bl.AllowNew))
            If want = HasNewRow Then Return
            If want Then
                _rows._list.Add(New Row(Me) With {._isNew = True})
            Else
                _rows._list.RemoveAt(_rows._list.Count - 1)
            End If
            _rows.Renumber(_rows._list.Count - 1)
        End Sub
        ''' <summary>Sets the row count (the new-row line of AllowAddNew comes on top).</summary>
        Friend Sub SetRowCount(n As Integer)
            Dim l = _rows._list
            If HasNewRow Then l.RemoveAt(l.Count - 1)
            If l.Count > n Then l.RemoveRange(Math.Max(0, n), l.Count - Math.Max(0, n))
            While l.Count < n
                l.Add(New Row(Me))
            End While
            If _allowAddNew AndAlso (_list Is Nothing OrElse (_bl IsNot Nothing AndAlso _bl.AllowNew)) Then l.Add(New Row(Me) With {._isNew = True})
            _rows.Renumber(0)
        End Sub

        Public Sub Subtotal(func As AggregateEnum)
            If func <> AggregateEnum.Clear Then Return
            _rows._list.RemoveAll(Function(r) r._subtotal)
            _rows.Renumber(0)
        End Sub

        ''' <summary>Adds (or refreshes) a node row per group of rows equal in groupOn and the scrollable
        ''' columns on its left (one for all data when groupOn &lt; 0) holding the aggregate of totalOn;
        ''' caption may hold {0}, the group value, and goes in the tree column when that is a visible
        ''' scrollable column, else in groupOn.</summary>
        Public Sub Subtotal(func As AggregateEnum, level As Integer, groupOn As Integer, totalOn As Integer, caption As String)
            If func = AggregateEnum.Clear Then Subtotal(func) : Return
            Dim l = _rows._list, below = SubtotalPosition = SubtotalPositionEnum.BelowData
            Dim groups As New List(Of List(Of Row)), keys As New List(Of Object)
            Dim cur As List(Of Row) = Nothing
            For i = _rows.Fixed To l.Count - 1
                Dim rw = l(i)
                If rw._isNew Then Continue For
                If rw._isNode Then
                    If rw._level < level Then cur = Nothing
                    Continue For
                End If
                Dim key = If(groupOn >= 0, Plain(rw.GetValue(_cols(groupOn))), Nothing), c0 = Math.Min(_cols.Fixed, groupOn)
                If cur Is Nothing OrElse (groupOn >= 0 AndAlso Enumerable.Range(c0, groupOn - c0 + 1).Any(
                    Function(c) Not Object.Equals(Plain(rw.GetValue(_cols(c))), Plain(cur(cur.Count - 1).GetValue(_cols(c)))))) Then
                    cur = New List(Of Row) : groups.Add(cur) : keys.Add(key)
                End If
                cur.Add(rw)
            Next
            If groupOn < 0 Then
                groups = New List(Of List(Of Row)) From {groups.SelectMany(Function(g) g).ToList()}
                keys = New List(Of Object) From {Nothing}
            End If
            Dim totCol = _cols(totalOn)
            For gi = 0 To groups.Count - 1
                Dim grp = groups(gi), st As Row = Nothing
                If groupOn < 0 Then
                    st = l.FirstOrDefault(Function(r) r._subtotal AndAlso r._groupOn < 0 AndAlso r._level = level)
                Else
                    Dim j = If(below, grp(grp.Count - 1)._idx + 1, grp(0)._idx - 1), d = If(below, 1, -1)
                    While j >= _rows.Fixed AndAlso j < l.Count AndAlso l(j)._subtotal AndAlso l(j)._level > level
                        j += d
                    End While
                    If j >= _rows.Fixed AndAlso j < l.Count AndAlso l(j)._subtotal AndAlso l(j)._level = level AndAlso l(j)._groupOn = groupOn Then st = l(j)
                End If
                If st Is Nothing Then
                    Dim at As Integer
                    If groupOn < 0 Then
                        at = If(below, l.Count - If(HasNewRow, 1, 0), _rows.Fixed)
                    Else
                        at = If(below, grp(grp.Count - 1)._idx + 1, grp(0)._idx)
                    End If
                    st = _rows.Insert(at)
                    st._isNode = True : st._subtotal = True : st._level = level : st._groupOn = groupOn
                    st.Style = _styles(If(level < 0, "GrandTotal", "Subtotal" & Math.Min(5, level)))
                    Dim tc = _tree.Column, cc = If(tc >= _cols.Fixed AndAlso tc < _cols.Count AndAlso _cols(tc).Visible, tc, If(groupOn >= 0, groupOn, If(tc >= 0, tc, _cols.Fixed)))
                    If cc <> totalOn AndAlso cc < _cols.Count Then SetData(st._idx, cc, String.Format(If(caption, ""), keys(gi)))
                End If
                SetData(st._idx, totalOn, SumOf(grp.Select(Function(r) r.GetValue(totCol))))
            Next
        End Sub

        Private Shared Function Plain(v As Object) As Object
            Return If(TypeOf v Is DBNull, Nothing, v)
        End Function

        Private Shared Function SumOf(values As IEnumerable(Of Object)) As Object
            Return values.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso IsNumeric(v)).Sum(Function(v) Convert.ToDouble(v, CultureInfo.CurrentCulture))
        End Function

        Public ReadOnly Property SortColumn As Column
            Get
                Return _sortCol
            End Get
        End Property
        Public Sub Sort(flags As SortFlags, col As Integer)
            Sort(flags, col, col)
        End Sub
        Public Sub Sort(flags As SortFlags, col1 As Integer, col2 As Integer)
            SortRows(flags, _rows.Fixed, _rows.Count - 1, Math.Min(col1, col2), Math.Max(col1, col2))
        End Sub
        Public Sub Sort(flags As SortFlags, rg As CellRange)
            SortRows(flags, rg.TopRow, rg.BottomRow, rg.LeftCol, rg.RightCol)
        End Sub

        ''' <summary>Sorts rows r1..r2 on columns c1..c2 (stable); node rows stay put and the runs
        ''' of rows between them are sorted each on their own.</summary>
        Private Sub SortRows(flags As SortFlags, r1 As Integer, r2 As Integer, c1 As Integer, c2 As Integer)
            If (flags And (SortFlags.Ascending Or SortFlags.Descending)) = 0 Then Return
            FinishEditing(False)
            Dim l = _rows._list, sign = If((flags And SortFlags.Descending) <> 0, -1, 1), ic = (flags And SortFlags.IgnoreCase) <> 0
            r1 = Math.Max(r1, _rows.Fixed) : r2 = Math.Min(r2, l.Count - 1 - If(HasNewRow, 1, 0))
            Dim keys = Enumerable.Range(c1, c2 - c1 + 1).Select(Function(c) _cols(c)).ToList()
            Dim cmp As Comparison(Of Row) = Function(a, b)
                                                For Each k In keys
                                                    Dim x = CompareValues(a.GetValue(k), b.GetValue(k), ic)
                                                    If x <> 0 Then Return sign * x
                                                Next
                                                Return a._idx.CompareTo(b._idx)
                                            End Function
            Dim s = r1
            While s <= r2
                If l(s)._isNode Then s += 1 : Continue While
                Dim e = s
                While e + 1 <= r2 AndAlso Not l(e + 1)._isNode
                    e += 1
                End While
                Dim seg = l.GetRange(s, e - s + 1)
                seg.Sort(cmp)
                For k = 0 To seg.Count - 1
                    l(s + k) = seg(k)
                Next
                s = e + 1
            End While
            _sortCol = _cols(c1) : _sortCol.Sort = flags
            _rows.Renumber(r1)
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object, ic As Boolean) As Integer
            Dim na = a Is Nothing OrElse TypeOf a Is DBNull, nb = b Is Nothing OrElse TypeOf b Is DBNull
            If na OrElse nb Then Return If(na, If(nb, 0, -1), 1)
            If IsNum(a) AndAlso IsNum(b) Then Return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable AndAlso Not TypeOf a Is String Then Return CType(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), ic, CultureInfo.CurrentCulture)
        End Function
        Private Shared Function IsNum(v As Object) As Boolean
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal,
                     TypeCode.SByte, TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64
                    Return Not TypeOf v Is [Enum]
            End Select
            Return False
        End Function
#End Region

#Region "Binding"
        ''' <summary>A DataTable, DataView or any IList/IListSource (ITypedList for the columns);
        ''' bound through the form's BindingContext when there is one, so the current row follows.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                If OnOwnThread(Sub() DataSource = value) Then Return
                _dataSource = value
                If Not _init Then Bind()
            End Set
        End Property

        Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            If _dataSource IsNot Nothing AndAlso Not _init Then Bind()
        End Sub

        Private Sub Unbind()
            If _bl IsNot Nothing Then RemoveHandler _bl.ListChanged, AddressOf OnListChanged
            If _cm IsNot Nothing Then RemoveHandler _cm.PositionChanged, AddressOf OnPositionChanged
            _bl = Nothing : _cm = Nothing : _list = Nothing
        End Sub

        Private Sub Bind()
            FinishEditing(True)
            Unbind()
            If _dataSource Is Nothing Then
                For Each c In _cols._list
                    c._pd = Nothing
                Next
                SetRowCount(_rows.Fixed)
                Return
            End If
            Dim props As PropertyDescriptorCollection
            If BindingContext IsNot Nothing Then
                Try
                    _cm = TryCast(BindingContext(_dataSource, DataMember), CurrencyManager)
                Catch ex As ArgumentException
                End Try
            End If
            If _cm IsNot Nothing Then
                _list = _cm.List : props = _cm.GetItemProperties()
                AddHandler _cm.PositionChanged, AddressOf OnPositionChanged
            Else
                _list = TryCast(ListBindingHelper.GetList(_dataSource, DataMember), IList)
                props = ListBindingHelper.GetListItemProperties(_dataSource, DataMember, Nothing)
            End If
            _bl = TryCast(_list, IBindingList)
            If _bl IsNot Nothing Then AddHandler _bl.ListChanged, AddressOf OnListChanged
            Dim nf = Math.Min(_cols.Fixed, _cols.Count)
            Dim old = _cols._list.Skip(nf).ToList(), cols As New List(Of Column)
            For Each pd As PropertyDescriptor In props
                If GetType(IList).IsAssignableFrom(pd.PropertyType) Then Continue For
                Dim c = old.FirstOrDefault(Function(x) String.Equals(x.Name, pd.Name, StringComparison.OrdinalIgnoreCase))
                If c Is Nothing Then c = New Column(Me) With {.Name = pd.Name}
                c._pd = pd
                If c.DataType Is Nothing Then c.DataType = If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType)
                cols.Add(c)
            Next
            _cols._list.RemoveRange(nf, _cols._list.Count - nf)
            _cols._list.AddRange(cols)
            _cols.Renumber()
            BindRows()
            If _rows.Fixed > 0 Then
                For Each c In cols
                    If c.Caption = "" Then c.Caption = c._pd.DisplayName
                Next
            End If
        End Sub

        Private Sub BindRows()
            If _list Is Nothing Then Return
            Dim l = _rows._list, nf = Math.Min(_rows.Fixed, l.Count)
            l.RemoveRange(nf, l.Count - nf)
            While l.Count < _rows.Fixed
                l.Add(New Row(Me))
            End While
            For Each it In _list
                l.Add(New Row(Me) With {._item = it})
            Next
            If _allowAddNew AndAlso _bl IsNot Nothing AndAlso _bl.AllowNew Then l.Add(New Row(Me) With {._isNew = True})
            _rows.Renumber(0)
            OnPositionChanged(Nothing, EventArgs.Empty)
        End Sub

        Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
            If OnOwnThread(Sub() OnListChanged(sender, e)) Then Return
            Select Case e.ListChangedType
                Case ListChangedType.ItemChanged : Repaint()
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorDeleted, ListChangedType.PropertyDescriptorChanged : Bind()
                Case Else
                    If _cols._list.Exists(Function(c) c._pd IsNot Nothing) Then BindRows() Else Bind()
            End Select
        End Sub

        Private Sub OnPositionChanged(sender As Object, e As EventArgs)
            If _syncing OrElse _cm Is Nothing OrElse _cm.Position < 0 OrElse _cm.Position >= _cm.Count Then Return
            Dim cur = _cm.Current
            Dim rw = _rows._list.FirstOrDefault(Function(r) r._item Is cur)
            If rw IsNot Nothing AndAlso rw._idx <> _row Then
                _syncing = True
                SetCursor(rw._idx, Math.Max(_col, _cols.Fixed), rw._idx, Math.Max(_col, _cols.Fixed), True)
                _syncing = False
            End If
        End Sub

        Private Sub SyncCurrency()
            If _syncing OrElse _cm Is Nothing OrElse _row < 0 OrElse _row >= _rows.Count Then Return
            Dim it = _rows(_row)._item
            If it Is Nothing Then Return
            Dim i = _list.IndexOf(it)
            If i >= 0 AndAlso i <> _cm.Position Then
                _syncing = True
                _cm.Position = i
                _syncing = False
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Unbind()
            MyBase.Dispose(disposing)
        End Sub
#End Region

#Region "Selection"
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                SetCursor(value, _col, value, _col, True)
            End Set
        End Property
        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                SetCursor(_row, value, _row, value, True)
            End Set
        End Property
        Public Property RowSel As Integer
            Get
                Return _rowSel
            End Get
            Set(value As Integer)
                _rowSel = value : Repaint()
            End Set
        End Property
        Public Property ColSel As Integer
            Get
                Return _colSel
            End Get
            Set(value As Integer)
                _colSel = value : Repaint()
            End Set
        End Property
        ''' <summary>The selected block (whole rows in the row selection modes).</summary>
        Public ReadOnly Property Selection As CellRange
            Get
                Select Case SelectionMode
                    ' ListBox is handled like RowRange, one unbroken block from Row to RowSel,
                    ' while the library's ListBox mode lets single rows be picked and dropped
                    ' separately, as in a list box.
                    Case SelectionModeEnum.Row, SelectionModeEnum.RowRange, SelectionModeEnum.ListBox
                        Return New CellRange(Me, _row, _cols.Fixed, _rowSel, _cols.Count - 1)
                    Case SelectionModeEnum.Cell
                        Return New CellRange(Me, _row, _col, _row, _col)
                End Select
                Return New CellRange(Me, _row, _col, _rowSel, _colSel)
            End Get
        End Property
        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property
        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property
        ''' <summary>The last column shown in the grid's window.</summary>
        Public ReadOnly Property RightCol As Integer
            Get
                EnsureLayout() : ComputeViewport()
                Return If(_cl.Count = 0, _cols.Count - 1, _cl(_cl.Count - 1).Index)
            End Get
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer)
            SetCursor(row, col, row, col, True)
        End Sub
        Public Overloads Sub [Select](row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            SetCursor(row1, col1, row2, col2, True)
        End Sub

        Private Sub SetCursor(r As Integer, c As Integer, rs As Integer, cs As Integer, show As Boolean)
            Dim changed = r <> _row OrElse c <> _col
            If changed AndAlso _editor IsNot Nothing AndAlso Not FinishEditing(False) Then Return
            _row = r : _col = c : _rowSel = rs : _colSel = cs
            If show AndAlso r >= 0 AndAlso r < _rows.Count Then ShowCell(rs, cs)
            SyncCurrency()
            Repaint()
            If changed Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        Private Sub ClampCursor()
            Dim r = _row, c = _col
            If r >= _rows.Count Then r = _rows.Count - 1
            If r < _rows.Fixed Then r = If(_rows.Count > _rows.Fixed, _rows.Fixed, -1)
            If c >= _cols.Count Then c = _cols.Count - 1
            If c < _cols.Fixed Then c = If(_cols.Count > _cols.Fixed, _cols.Fixed, -1)
            If r = _row AndAlso c = _col Then
                _rowSel = Math.Min(_rowSel, _rows.Count - 1) : _colSel = Math.Min(_colSel, _cols.Count - 1)
                Return
            End If
            Dim ed = _editor
            If ed IsNot Nothing Then _editor = Nothing : Controls.Remove(ed) : ed.Dispose()
            _row = r : _col = c : _rowSel = r : _colSel = c
            If Not _init Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        Private Function InRowMode() As Boolean
            Return SelectionMode = SelectionModeEnum.Row OrElse SelectionMode = SelectionModeEnum.RowRange OrElse SelectionMode = SelectionModeEnum.ListBox
        End Function
        Private Function IsSelected(r As Integer, c As Integer) As Boolean
            If HighLight = HighLightEnum.Never OrElse _row < 0 Then Return False
            If HighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus Then Return False
            Dim inRows = r >= Math.Min(_row, _rowSel) AndAlso r <= Math.Max(_row, _rowSel)
            If InRowMode() Then Return inRows
            If r = _row AndAlso c = _col Then Return False
            Select Case SelectionMode
                Case SelectionModeEnum.Cell : Return False
                Case SelectionModeEnum.Column, SelectionModeEnum.ColumnRange : Return c >= Math.Min(_col, _colSel) AndAlso c <= Math.Max(_col, _colSel)
            End Select
            Return inRows AndAlso c >= Math.Min(_col, _colSel) AndAlso c <= Math.Max(_col, _colSel)
        End Function

        ''' <summary>Scrolls so that the cell is in view.</summary>
        Public Sub ShowCell(row As Integer, col As Integer)
            EnsureLayout()
            Dim k = _disp.IndexOf(row) - _dispFixed
            If row >= _rows.Fixed AndAlso k >= 0 Then
                If k < _vScroll Then
                    _vScroll = k
                Else
                    Dim avail = ViewHeight() - Enumerable.Range(0, _dispFixed).Sum(Function(i) RowHeight(_disp(i)))
                    While _vScroll < k AndAlso Enumerable.Range(_dispFixed + _vScroll, k - _vScroll + 1).Sum(Function(i) RowHeight(_disp(i))) > avail
                        _vScroll += 1
                    End While
                End If
            End If
            Dim j = _dcols.IndexOf(col) - _dcolsFixed
            If col >= _cols.Fixed AndAlso j >= 0 Then
                If j < _hScroll Then
                    _hScroll = j
                Else
                    Dim avail = ViewWidth() - Enumerable.Range(0, _dcolsFixed).Sum(Function(i) ColWidth(_dcols(i)))
                    While _hScroll < j AndAlso Enumerable.Range(_dcolsFixed + _hScroll, j - _hScroll + 1).Sum(Function(i) ColWidth(_dcols(i))) > avail
                        _hScroll += 1
                    End While
                End If
            End If
            UpdateScrollBars() : Repaint()
        End Sub
#End Region

#Region "Layout"
        Private Function RowHeight(r As Integer) As Integer
            Dim h = _rows._list(r).Height
            Return If(h > 0, h, _rows.DefaultSize)
        End Function
        Private Function ColWidth(c As Integer) As Integer
            Dim w = _cols._list(c).Width
            Return If(w >= 0, w, _cols.DefaultSize)
        End Function
        Private Function ViewWidth() As Integer
            Return ClientSize.Width - If(_vsb.Visible, _vsb.Width, 0)
        End Function
        Private Function ViewHeight() As Integer
            Return ClientSize.Height - If(_hsb.Visible, _hsb.Height, 0)
        End Function

        ''' <summary>Works out which rows show (visible and not under a collapsed node) and which columns.</summary>
        Private Sub EnsureLayout()
            If Not _layoutDirty Then Return
            _layoutDirty = False
            Dim l = _rows._list, n = l.Count, hidden(n) As Boolean
            Dim stack As New List(Of Row), rev = SubtotalPosition = SubtotalPositionEnum.BelowData
            For k = 0 To n - 1
                Dim i = If(rev, n - 1 - k, k), r = l(i)
                If i < _rows.Fixed Then Continue For
                If r._isNode Then
                    While stack.Count > 0 AndAlso stack(stack.Count - 1)._level >= r._level
                        stack.RemoveAt(stack.Count - 1)
                    End While
                End If
                hidden(i) = stack.Exists(Function(s) s._collapsed)
                If r._isNode Then stack.Add(r)
            Next
            _disp.Clear() : _dispFixed = 0
            For i = 0 To n - 1
                If l(i).Visible AndAlso Not hidden(i) Then
                    _disp.Add(i)
                    If i < _rows.Fixed Then _dispFixed += 1
                End If
            Next
            _dcols.Clear() : _dcolsFixed = 0
            For c = 0 To _cols.Count - 1
                If _cols(c).Visible Then
                    _dcols.Add(c)
                    If c < _cols.Fixed Then _dcolsFixed += 1
                End If
            Next
            UpdateScrollBars()
        End Sub

        Private Sub UpdateScrollBars()
            Dim cw = ClientSize.Width, ch = ClientSize.Height
            Dim totH = _disp.Sum(Function(r) RowHeight(r)), totW = _dcols.Sum(Function(c) ColWidth(c))
            Dim allowV = ScrollBars = ScrollBars.Vertical OrElse ScrollBars = ScrollBars.Both
            Dim allowH = ScrollBars = ScrollBars.Horizontal OrElse ScrollBars = ScrollBars.Both
            Dim needV = allowV AndAlso totH > ch
            Dim needH = allowH AndAlso totW > cw - If(needV, _vsb.Width, 0)
            If needH AndAlso Not needV Then needV = allowV AndAlso totH > ch - _hsb.Height
            _barsBusy = True
            _vsb.Visible = needV : _hsb.Visible = needH
            If needV Then _vsb.SetBounds(cw - _vsb.Width, 0, _vsb.Width, ch - If(needH, _hsb.Height, 0))
            If needH Then _hsb.SetBounds(0, ch - _hsb.Height, cw - If(needV, _vsb.Width, 0), _hsb.Height)
            Dim nRows = _disp.Count - _dispFixed, nCols = _dcols.Count - _dcolsFixed
            Dim fixedH = Enumerable.Range(0, _dispFixed).Sum(Function(i) RowHeight(_disp(i)))
            Dim page = Math.Max(1, (ViewHeight() - fixedH) \ Math.Max(1, _rows.DefaultSize))
            _vScroll = If(needV, Math.Max(0, Math.Min(_vScroll, nRows - page)), 0)
            _hScroll = If(needH, Math.Max(0, Math.Min(_hScroll, nCols - 1)), 0)
            If needV Then _vsb.Minimum = 0 : _vsb.Maximum = Math.Max(0, nRows - 1) : _vsb.LargeChange = page : _vsb.SmallChange = 1 : _vsb.Value = _vScroll
            If needH Then _hsb.Minimum = 0 : _hsb.Maximum = Math.Max(0, nCols - 1) : _hsb.LargeChange = 1 : _hsb.SmallChange = 1 : _hsb.Value = _hScroll
            _barsBusy = False
        End Sub

        ''' <summary>Places the shown rows and columns: fixed ones first, then the scrolled ones.</summary>
        Private Sub ComputeViewport()
            _rl.Clear() : _cl.Clear()
            Dim w = ViewWidth(), h = ViewHeight(), y = 0, x = 0
            For k = 0 To _disp.Count - 1
                If k >= _dispFixed AndAlso k < _dispFixed + _vScroll Then Continue For
                If y >= h Then Exit For
                Dim rh = RowHeight(_disp(k))
                _rl.Add(New Span(_disp(k), y, rh)) : y += rh
            Next
            For k = 0 To _dcols.Count - 1
                If k >= _dcolsFixed AndAlso k < _dcolsFixed + _hScroll Then Continue For
                If x >= w Then Exit For
                Dim cw = ColWidth(_dcols(k))
                If ExtendLastCol AndAlso k = _dcols.Count - 1 AndAlso x + cw < w Then cw = w - x
                _cl.Add(New Span(_dcols(k), x, cw)) : x += cw
            Next
        End Sub

        Private Function CellRect(r As Integer, c As Integer) As Rectangle
            EnsureLayout() : ComputeViewport()
            Dim rs = _rl.FindIndex(Function(s) s.Index = r), cs = _cl.FindIndex(Function(s) s.Index = c)
            If rs < 0 OrElse cs < 0 Then Return Rectangle.Empty
            Return New Rectangle(_cl(cs).Pos, _rl(rs).Pos, _cl(cs).Size, _rl(rs).Size)
        End Function

        Public Function HitTest(x As Integer, y As Integer) As HitTestInfo
            EnsureLayout() : ComputeViewport()
            Dim rs = _rl.FindIndex(Function(s) y >= s.Pos AndAlso y < s.Pos + s.Size)
            Dim cs = _cl.FindIndex(Function(s) x >= s.Pos AndAlso x < s.Pos + s.Size)
            If rs < 0 OrElse cs < 0 OrElse x >= ViewWidth() OrElse y >= ViewHeight() Then Return New HitTestInfo(-1, -1, HitTestTypeEnum.None)
            Dim r = _rl(rs).Index, c = _cl(cs).Index
            Dim t = If(r < _rows.Fixed, HitTestTypeEnum.ColumnHeader, If(c < _cols.Fixed, HitTestTypeEnum.RowHeader, HitTestTypeEnum.Cell))
            Dim glyph, check As Rectangle
            ContentLayout(r, c, New Rectangle(_cl(cs).Pos, _rl(rs).Pos, _cl(cs).Size, _rl(rs).Size), glyph, check)
            If glyph.Contains(x, y) Then t = HitTestTypeEnum.TreeButton
            If check.Contains(x, y) Then t = HitTestTypeEnum.Checkbox
            Return New HitTestInfo(r, c, t)
        End Function

        ''' <summary>The range a cell shows merged with: a MergedRanges entry, or equal neighbours in
        ''' rows/columns whose AllowMerging is set (Free and similar modes).</summary>
        Public Function GetMergedRange(row As Integer, col As Integer) As CellRange
            Dim one = New CellRange(Me, row, col, row, col)
            If AllowMerging = AllowMergingEnum.None Then Return one
            Dim m = _merged.Find(row, col)
            If m IsNot Nothing Then Return m
            ' Spill returns the single cell here and long text is clipped to it, while in the
            ' library's grid Spill lets text run on into empty cells beside it.
            If AllowMerging = AllowMergingEnum.Custom OrElse AllowMerging = AllowMergingEnum.Spill Then Return one
            Dim fr = _rows.Fixed, fc = _cols.Fixed
            If AllowMerging = AllowMergingEnum.FixedOnly AndAlso row >= fr AndAlso col >= fc Then Return one
            Dim t = GetDataDisplay(row, col)
            If t = "" Then Return one
            If _rows(row).AllowMerging Then
                Dim a = col, b = col
                While a > 0 AndAlso (a - 1 < fc) = (col < fc) AndAlso GetDataDisplay(row, a - 1) = t
                    a -= 1
                End While
                While b < _cols.Count - 1 AndAlso (b + 1 < fc) = (col < fc) AndAlso GetDataDisplay(row, b + 1) = t
                    b += 1
                End While
                If a <> b Then Return New CellRange(Me, row, a, row, b)
            End If
            If _cols(col).AllowMerging Then
                Dim a = row, b = row
                While a > 0 AndAlso (a - 1 < fr) = (row < fr) AndAlso _rows(a - 1).Visible AndAlso GetDataDisplay(a - 1, col) = t
                    a -= 1
                End While
                While b < _rows.Count - 1 AndAlso (b + 1 < fr) = (row < fr) AndAlso _rows(b + 1).Visible AndAlso GetDataDisplay(b + 1, col) = t
                    b += 1
                End While
                If a <> b Then Return New CellRange(Me, a, col, b, col)
            End If
            Return one
        End Function

        Public Sub AutoSizeCols()
            If OnOwnThread(Sub() AutoSizeCols()) Then Return
            EnsureLayout()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                For Each c In _dcols
                    AutoSizeCol(g, c)
                Next
            End Using
        End Sub
        Public Sub AutoSizeCol(col As Integer)
            EnsureLayout()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                AutoSizeCol(g, col)
            End Using
        End Sub
        Private Sub AutoSizeCol(g As Graphics, c As Integer)
            Dim w = 0, n = 0, seen As New HashSet(Of String)
            For Each r In _disp
                n += 1
                If n > 2000 Then Exit For
                If AllowMerging <> AllowMergingEnum.None Then
                    Dim rg = GetMergedRange(r, c)
                    If rg.LeftCol <> rg.RightCol Then Continue For
                End If
                Dim t = GetDataDisplay(r, c), f = CType(Resolve(StyleChain(r, c), "Font"), Font)
                If Not _rows(r)._isNode AndAlso Not seen.Add(t & ChrW(0) & f.ToString()) Then Continue For
                Dim cw = If(t = "", 0, CInt(Math.Ceiling(g.MeasureString(t, f).Width)))
                Dim glyph, check As Rectangle
                Dim txt = ContentLayout(r, c, New Rectangle(0, 0, 1000, 20), glyph, check)
                w = Math.Max(w, cw + txt.X + 4)
            Next
            _cols(c).Width = Math.Max(w, 8)
        End Sub
        Public Sub AutoSizeRows()
            EnsureLayout()
            For Each r In _disp
                Dim lines = 1
                For Each c In _dcols
                    lines = Math.Max(lines, GetDataDisplay(r, c).Split(ControlChars.Lf).Length)
                Next
                _rows(r).Height = If(lines > 1, lines * Font.Height + 4, -1)
            Next
        End Sub
#End Region

#Region "Painting"
        Private Function StyleChain(r As Integer, c As Integer) As CellStyle()
            Dim fixedCell = r < _rows.Fixed OrElse c < _cols.Fixed
            Return {GetCellStyle(r, c), _rows(r).OwnStyle, _cols(c).OwnStyle,
                    If(fixedCell, _styles.Fixed, If(_rows(r)._isNew, _styles.NewRow, Nothing)), _styles.Normal}
        End Function
        Private Function Resolve(chain As CellStyle(), key As String) As Object
            For Each s In chain
                If s IsNot Nothing AndAlso s.P.ContainsKey(key) Then Return s.P(key)
            Next
            Return _styles.Fallback(key, Nothing)
        End Function

        ''' <summary>Splits a cell into tree glyph, check box and text areas; returns the text area.</summary>
        Private Function ContentLayout(r As Integer, c As Integer, rect As Rectangle, ByRef glyph As Rectangle, ByRef check As Rectangle) As Rectangle
            glyph = Rectangle.Empty : check = Rectangle.Empty
            Dim inner = Rectangle.Inflate(rect, -2, 0)
            Dim rw = _rows._list(r)
            If c = _tree.Column AndAlso rw._isNode AndAlso _tree.Style <> TreeStyleFlags.None Then
                Dim ind = Math.Max(0, rw._level) * _tree.Indent
                If (_tree.Style And TreeStyleFlags.Symbols) <> 0 Then glyph = New Rectangle(inner.X + ind, inner.Y + (inner.Height - 9) \ 2, 9, 9)
                ind += 12
                inner = New Rectangle(inner.X + ind, inner.Y, Math.Max(0, inner.Width - ind), inner.Height)
            End If
            If GetCellCheck(r, c) <> CheckEnum.None Then
                Dim al = CType(Resolve(StyleChain(r, c), "TextAlign"), TextAlignEnum), x = inner.X
                If al >= TextAlignEnum.RightTop AndAlso al <= TextAlignEnum.RightBottom Then
                    x = inner.Right - 13
                ElseIf al < TextAlignEnum.CenterTop AndAlso GetDataDisplay(r, c) <> "" Then
                    x = inner.X
                Else
                    x = inner.X + (inner.Width - 13) \ 2
                End If
                check = New Rectangle(x, inner.Y + (inner.Height - 13) \ 2, 13, 13)
                If x = inner.X Then inner = New Rectangle(inner.X + 16, inner.Y, Math.Max(0, inner.Width - 16), inner.Height)
            End If
            Return inner
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            EnsureLayout() : ComputeViewport()
            Using b As New SolidBrush(_styles.EmptyArea.BackColor)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            PaintCells(e.Graphics, _rl, _cl, True)
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintCells(g As Graphics, rows As List(Of Span), cols As List(Of Span), screen As Boolean)
            For Each rs In rows
                For Each cs In cols
                    Dim rect = New Rectangle(cs.Pos, rs.Pos, cs.Size, rs.Size)
                    Dim rg = GetMergedRange(rs.Index, cs.Index)
                    If Not rg.IsSingleCell Then
                        Dim rgc = rg
                        Dim fr = rows.FindIndex(Function(s) s.Index >= rgc.TopRow AndAlso s.Index <= rgc.BottomRow)
                        Dim lr = rows.FindLastIndex(Function(s) s.Index >= rgc.TopRow AndAlso s.Index <= rgc.BottomRow)
                        Dim fc = cols.FindIndex(Function(s) s.Index >= rgc.LeftCol AndAlso s.Index <= rgc.RightCol)
                        Dim lc = cols.FindLastIndex(Function(s) s.Index >= rgc.LeftCol AndAlso s.Index <= rgc.RightCol)
                        If rows(fr).Index <> rs.Index OrElse cols(fc).Index <> cs.Index Then Continue For
                        rect = Rectangle.FromLTRB(cols(fc).Pos, rows(fr).Pos, cols(lc).Pos + cols(lc).Size, rows(lr).Pos + rows(lr).Size)
                        PaintCell(g, rg.TopRow, rg.LeftCol, rect, screen, rs.Index, cs.Index)
                    Else
                        PaintCell(g, rs.Index, cs.Index, rect, screen, rs.Index, cs.Index)
                    End If
                Next
            Next
        End Sub

        Private Sub PaintCell(g As Graphics, r As Integer, c As Integer, rect As Rectangle, screen As Boolean, sr As Integer, sc As Integer)
            Dim chain = StyleChain(r, c), fixedCell = r < _rows.Fixed OrElse c < _cols.Fixed
            Dim back = CType(Resolve(chain, "BackColor"), Color), fore = CType(Resolve(chain, "ForeColor"), Color)
            Dim font = CType(Resolve(chain, "Font"), Font), align = CType(Resolve(chain, "TextAlign"), TextAlignEnum)
            Dim cursor = screen AndAlso sr = _row AndAlso sc = _col
            If screen AndAlso Not fixedCell AndAlso IsSelected(sr, sc) Then back = _styles.Highlight.BackColor : fore = _styles.Highlight.ForeColor
            If cursor AndAlso _styles.Focus.P.ContainsKey("BackColor") Then back = _styles.Focus.BackColor
            If cursor AndAlso _styles.Focus.P.ContainsKey("ForeColor") Then fore = _styles.Focus.ForeColor
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            Dim pen = If(fixedCell, SystemPens.ControlDark, SystemPens.ControlLight)
            g.DrawLine(pen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
            g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
            Dim glyph, check As Rectangle
            Dim txt = ContentLayout(r, c, rect, glyph, check)
            If Not glyph.IsEmpty Then
                g.FillRectangle(Brushes.White, glyph) : g.DrawRectangle(SystemPens.ControlDarkDark, glyph)
                g.DrawLine(Pens.Black, glyph.X + 2, glyph.Y + 4, glyph.X + 6, glyph.Y + 4)
                If _rows(r)._collapsed Then g.DrawLine(Pens.Black, glyph.X + 4, glyph.Y + 2, glyph.X + 4, glyph.Y + 6)
            End If
            If Not check.IsEmpty Then
                Dim ck = GetCellCheck(r, c), st = ButtonState.Flat
                If ck = CheckEnum.Checked OrElse ck = CheckEnum.TSChecked Then st = st Or ButtonState.Checked
                If ck = CheckEnum.Grayed OrElse ck = CheckEnum.TSGrayed Then st = st Or ButtonState.Checked Or ButtonState.Inactive
                ControlPaint.DrawCheckBox(g, check, st)
            End If
            Dim v = GetData(r, c), text = GetDataDisplay(r, c), col = _cols(c)
            If col.ImageMap IsNot Nothing AndAlso v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso col.ImageMap.Contains(v) Then
                Dim img = TryCast(col.ImageMap(v), Image)
                If img IsNot Nothing Then
                    Dim ia = col.ImageAlign, ix = txt.X, iy = txt.Y + (txt.Height - img.Height) \ 2
                    If ia >= ImageAlignEnum.CenterTop AndAlso ia <= ImageAlignEnum.CenterBottom Then ix = txt.X + (txt.Width - img.Width) \ 2
                    If ia >= ImageAlignEnum.RightTop Then ix = txt.Right - img.Width
                    g.DrawImage(img, ix, iy, img.Width, img.Height)
                    If Not col.ImageAndText Then text = ""
                    If ix = txt.X Then txt = New Rectangle(txt.X + img.Width + 2, txt.Y, Math.Max(0, txt.Width - img.Width - 2), txt.Height)
                End If
            End If
            If text <> "" Then
                Using sf As New StringFormat(), b As New SolidBrush(fore)
                    Dim h = CInt(align) \ 3, vpos = CInt(align) Mod 3
                    If align >= TextAlignEnum.GeneralTop Then h = If(IsNum(v), 2, 0)
                    sf.Alignment = CType(h, StringAlignment)
                    sf.LineAlignment = CType(vpos, StringAlignment)
                    If Not CBool(Resolve(chain, "WordWrap")) AndAlso Not text.Contains(ControlChars.Lf) Then sf.FormatFlags = StringFormatFlags.NoWrap
                    g.DrawString(text, font, b, New RectangleF(txt.X, txt.Y, txt.Width, txt.Height), sf)
                End Using
            End If
            If cursor AndAlso FocusRect <> FocusRectEnum.None AndAlso ContainsFocus AndAlso _editor Is Nothing Then
                Dim fr = Rectangle.Inflate(rect, -1, -1)
                fr.Width -= 1 : fr.Height -= 1
                If FocusRect = FocusRectEnum.Light Then
                    ControlPaint.DrawFocusRectangle(g, fr)
                Else
                    Using p As New Pen(fore, If(FocusRect = FocusRectEnum.Heavy, 2, 1))
                        g.DrawRectangle(p, fr)
                    End Using
                End If
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
#End Region

#Region "Mouse and keys"
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If _editor IsNot Nothing AndAlso Not FinishEditing(False) Then Return
            If CanFocus AndAlso Not ContainsFocus Then Focus()
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim ht = HitTest(e.X, e.Y)
            If ht.Row < 0 Then Return
            If ht.Type = HitTestTypeEnum.TreeButton Then
                _rows(ht.Row)._collapsed = Not _rows(ht.Row)._collapsed : LayoutChanged() : Return
            End If
            If ht.Row < _rows.Fixed Then
                If ht.Row = _rows.Fixed - 1 AndAlso AllowSorting <> AllowSortingEnum.None AndAlso ht.Column >= _cols.Fixed AndAlso _cols(ht.Column).AllowSorting Then
                    Sort(If(_sortCol Is _cols(ht.Column) AndAlso (_sortCol.Sort And SortFlags.Ascending) <> 0, SortFlags.Descending, SortFlags.Ascending), ht.Column)
                    RaiseEvent AfterSort(Me, New SortColEventArgs(ht.Column))
                End If
                Return
            End If
            Dim c = If(ht.Column < _cols.Fixed, Math.Max(_col, _cols.Fixed), ht.Column)
            If (ModifierKeys And Keys.Shift) <> 0 AndAlso SelectionMode <> SelectionModeEnum.Cell AndAlso SelectionMode <> SelectionModeEnum.Row AndAlso _row >= 0 Then
                SetCursor(_row, _col, ht.Row, c, False)
            Else
                SetCursor(ht.Row, c, ht.Row, c, False)
            End If
            _dragging = True
            If ht.Type = HitTestTypeEnum.Checkbox Then ToggleCheck(ht.Row, ht.Column)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim ht = HitTest(e.X, e.Y)
            If ht.Row <> _mouseRow OrElse ht.Column <> _mouseCol Then
                If _mouseRow >= 0 AndAlso _mouseCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(_mouseRow, _mouseCol))
                _mouseRow = ht.Row : _mouseCol = ht.Column
                If ht.Row >= 0 AndAlso ht.Column >= 0 Then RaiseEvent MouseEnterCell(Me, New RowColEventArgs(ht.Row, ht.Column))
            End If
            If _dragging AndAlso e.Button = MouseButtons.Left AndAlso ht.Row >= _rows.Fixed AndAlso ht.Column >= _cols.Fixed AndAlso
               SelectionMode <> SelectionModeEnum.Cell AndAlso SelectionMode <> SelectionModeEnum.Row AndAlso
               (ht.Row <> _rowSel OrElse ht.Column <> _colSel) Then
                SetCursor(_row, _col, ht.Row, ht.Column, False)
            End If
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _dragging = False
            MyBase.OnMouseUp(e)
        End Sub
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            If _mouseRow >= 0 AndAlso _mouseCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(_mouseRow, _mouseCol))
            _mouseRow = -1 : _mouseCol = -1
        End Sub
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            FinishEditing(False)
            _vScroll = Math.Max(0, _vScroll - Math.Sign(e.Delta) * 3)
            EnsureLayout() : UpdateScrollBars() : Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
                Case Keys.Enter
                    Return KeyActionEnter <> KeyActionEnum.None
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None AndAlso (keyData And (Keys.Control Or Keys.Alt)) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _editor IsNot Nothing Then Return
            Dim page = Math.Max(1, ViewHeight() \ Math.Max(1, _rows.DefaultSize) - 1)
            Dim ext = e.Shift AndAlso SelectionMode <> SelectionModeEnum.Cell AndAlso SelectionMode <> SelectionModeEnum.Row
            e.Handled = True
            Select Case e.KeyCode
                Case Keys.Up : MoveCursor(-1, 0, ext)
                Case Keys.Down : MoveCursor(1, 0, ext)
                Case Keys.Left : MoveCursor(0, -1, ext)
                Case Keys.Right : MoveCursor(0, 1, ext)
                Case Keys.PageUp : MoveCursor(-page, 0, ext)
                Case Keys.PageDown : MoveCursor(page, 0, ext)
                Case Keys.Home : MoveCursor(If(e.Control, -_rows.Count, 0), -_cols.Count, ext)
                Case Keys.End : MoveCursor(If(e.Control, _rows.Count, 0), _cols.Count, ext)
                Case Keys.Enter : MoveAfterKey(KeyActionEnter)
                Case Keys.Tab : MoveAfterKey(KeyActionTab)
                Case Keys.F2 : StartEditing()
                Case Keys.Space
                    If _row >= 0 AndAlso _col >= 0 AndAlso GetCellCheck(_row, _col) <> CheckEnum.None Then ToggleCheck(_row, _col) Else e.Handled = False
                Case Keys.Delete
                    If AllowDelete Then DeleteSelectedRows() Else e.Handled = False
                Case Else : e.Handled = False
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse _editor IsNot Nothing OrElse _row < 0 OrElse _col < 0 Then Return
            If GetCellCheck(_row, _col) <> CheckEnum.None Then Return
            If BeginEditing(_row, _col, e.KeyChar.ToString()) Then e.Handled = True
        End Sub

        Private Sub MoveCursor(dr As Integer, dc As Integer, extend As Boolean)
            EnsureLayout()
            Dim fromR = If(extend, _rowSel, _row), fromC = If(extend, _colSel, _col)
            Dim r = fromR, c = fromC
            If dr <> 0 AndAlso _disp.Count > _dispFixed Then
                Dim k = Math.Max(_dispFixed, _disp.IndexOf(fromR))
                r = _disp(Math.Max(_dispFixed, Math.Min(_disp.Count - 1, k + dr)))
            End If
            If dc <> 0 AndAlso _dcols.Count > _dcolsFixed Then
                Dim k = Math.Max(_dcolsFixed, _dcols.IndexOf(fromC))
                c = _dcols(Math.Max(_dcolsFixed, Math.Min(_dcols.Count - 1, k + dc)))
            End If
            If r < 0 OrElse c < 0 Then Return
            If extend Then SetCursor(_row, _col, r, c, True) Else SetCursor(r, c, r, c, True)
        End Sub

        Private Sub MoveAfterKey(action As KeyActionEnum)
            EnsureLayout()
            If action = KeyActionEnum.MoveDown Then
                MoveCursor(1, 0, False)
            ElseIf action = KeyActionEnum.MoveAcross Then
                If _dcols.Count > 0 AndAlso _col = _dcols(_dcols.Count - 1) Then
                    Dim k = _disp.IndexOf(_row)
                    If k >= 0 AndAlso k + 1 < _disp.Count AndAlso _dcols.Count > _dcolsFixed Then SetCursor(_disp(k + 1), _dcols(_dcolsFixed), _disp(k + 1), _dcols(_dcolsFixed), True)
                Else
                    MoveCursor(0, 1, False)
                End If
            End If
        End Sub

        Private Sub DeleteSelectedRows()
            Dim a = Math.Max(_rows.Fixed, Math.Min(_row, _rowSel)), b = Math.Max(_row, _rowSel)
            For i = b To a Step -1
                If i >= _rows.Count OrElse _rows(i)._isNew Then Continue For
                Dim it = _rows(i)._item
                If it IsNot Nothing AndAlso _list IsNot Nothing Then
                    _list.Remove(it)
                    If _bl Is Nothing Then BindRows()
                Else
                    _rows.Remove(i)
                End If
            Next
        End Sub

        Private Sub ToggleCheck(r As Integer, c As Integer)
            If Not CanEdit(r, c) Then Return
            Dim e As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            RaiseEvent StartEdit(Me, e)
            If e.Cancel Then Return
            Dim old = GetCellCheck(r, c), ts = old >= CheckEnum.TSChecked
            Dim nw = If(old = CheckEnum.Checked OrElse old = CheckEnum.TSChecked,
                        If(ts, CheckEnum.TSUnchecked, CheckEnum.Unchecked), If(ts, CheckEnum.TSChecked, CheckEnum.Checked))
            Dim ve As New ValidateEditEventArgs(r, c, nw)
            RaiseEvent ValidateEdit(Me, ve)
            If ve.Cancel Then Return
            If _rows(r)._isNew Then r = CommitNewRow(r)
            SetCellCheck(r, c, nw)
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub
#End Region

#Region "Editing"
        Private Class GridTextBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Tab, Keys.Up, Keys.Down : Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class
        Private Class GridComboBox
            Inherits ComboBox
            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Tab : Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        ''' <summary>The control editing a cell now (Nothing when not editing).</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return _editor
            End Get
        End Property

        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            If r < _rows.Fixed OrElse c < _cols.Fixed OrElse r >= _rows.Count OrElse c >= _cols.Count Then Return False
            Dim cl = _cols(c)
            If Not (AllowEditing AndAlso _rows(r).AllowEditing AndAlso cl.AllowEditing) Then Return False
            Return cl._pd Is Nothing OrElse Not cl._pd.IsReadOnly
        End Function

        Public Function StartEditing() As Boolean
            Return BeginEditing(_row, _col, Nothing)
        End Function
        Public Function StartEditing(row As Integer, col As Integer) As Boolean
            Return BeginEditing(row, col, Nothing)
        End Function

        Private Function BeginEditing(row As Integer, col As Integer, firstChar As String) As Boolean
            If _editor IsNot Nothing AndAlso Not FinishEditing(False) Then Return False
            If Not CanEdit(row, col) OrElse GetCellCheck(row, col) <> CheckEnum.None Then Return False
            Dim e As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return False
            If row <> _row OrElse col <> _col Then SetCursor(row, col, row, col, True)
            ShowCell(row, col)
            Dim cl = _cols(col), ed As Control
            If Not String.IsNullOrEmpty(cl.ComboList) Then
                Dim cb As New GridComboBox()
                cb.Items.AddRange(cl.ComboList.Split("|"c))
                ed = cb
            Else
                ed = New GridTextBox() With {.BorderStyle = Windows.Forms.BorderStyle.None}
            End If
            ed.Font = CType(Resolve(StyleChain(row, col), "Font"), Font)
            Dim v = GetData(row, col)
            ed.Text = If(firstChar, If(v Is Nothing OrElse TypeOf v Is DBNull, "", Convert.ToString(v, CultureInfo.CurrentCulture)))
            _editor = ed : _editRow = row : _editCol = col
            RaiseEvent StartEdit(Me, e)
            If e.Cancel Then _editor = Nothing : ed.Dispose() : Return False
            Dim rect = CellRect(row, col)
            ed.Bounds = New Rectangle(rect.X + 1, rect.Y + 1, Math.Max(10, rect.Width - 2), Math.Max(10, rect.Height - 2))
            AddHandler ed.KeyDown, AddressOf EditorKeyDown
            AddHandler ed.Leave, Sub()
                                     If Not _opening Then FinishEditing(False)
                                 End Sub
            _opening = True
            Controls.Add(ed)
            ed.Focus()
            _opening = False
            Dim tb = TryCast(ed, TextBox)
            If tb IsNot Nothing Then
                If firstChar IsNot Nothing Then tb.SelectionStart = tb.Text.Length Else tb.SelectAll()
            End If
            Return True
        End Function

        ''' <summary>Ends editing: ValidateEdit (may cancel), value stored in the column's type, AfterEdit.</summary>
        Public Function FinishEditing(cancel As Boolean) As Boolean
            If _editor Is Nothing OrElse _finishing Then Return True
            _finishing = True
            Try
                Dim r = _editRow, c = _editCol, ed = _editor
                If Not cancel Then
                    Dim ve As New ValidateEditEventArgs(r, c)
                    RaiseEvent ValidateEdit(Me, ve)
                    If ve.Cancel Then Return False
                    Dim v As Object = Nothing
                    If Not ParseEdit(ed.Text, _cols(c), v) Then
                        Media.SystemSounds.Beep.Play()
                        Return False
                    End If
                    Try
                        If _rows(r)._isNew Then r = CommitNewRow(r)
                        SetData(r, c, v)
                    Catch ex As Exception When TypeOf ex Is DataException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidOperationException
                        Dim eo = If(r < _rows.Count, TryCast(_rows(r)._item, IEditableObject), Nothing)
                        If eo IsNot Nothing Then eo.CancelEdit()
                        MessageBox.Show(ex.Message, If(FindForm()?.Text, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        cancel = True
                    End Try
                End If
                Dim hadFocus = ed.ContainsFocus OrElse (FindForm() IsNot Nothing AndAlso FindForm().ActiveControl Is ed)
                _editor = Nothing
                Controls.Remove(ed) : ed.Dispose()
                If hadFocus Then Focus()
                Invalidate()
                If Not cancel Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return True
            Finally
                _finishing = False
            End Try
        End Function

        Private Function ParseEdit(text As String, col As Column, ByRef v As Object) As Boolean
            Dim t = col.DataType
            If t IsNot Nothing Then t = If(Nullable.GetUnderlyingType(t), t)
            If t Is Nothing OrElse t Is GetType(String) OrElse t Is GetType(Object) Then v = text : Return True
            If text.Trim() = "" Then v = Nothing : Return True
            For Each ci In {CultureInfo.CurrentCulture, CultureInfo.InvariantCulture}
                Try
                    v = Convert.ChangeType(text.Trim(), t, ci) : Return True
                Catch ex As Exception
                End Try
            Next
            Return False
        End Function

        ''' <summary>Turns the new-row line into a data row (a new list item when bound).</summary>
        Private Function CommitNewRow(r As Integer) As Integer
            Dim rw = _rows(r)
            If _bl IsNot Nothing Then
                Dim it = _bl.AddNew()
                If _list.IndexOf(it) < 0 Then Return r
                BindRows()
                Dim nr = _rows._list.FirstOrDefault(Function(x) x._item Is it)
                Return If(nr Is Nothing, r, nr._idx)
            End If
            rw._isNew = False
            EnsureNewRow()
            Return r
        End Function

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape : FinishEditing(True)
                Case Keys.Enter : If FinishEditing(False) Then MoveAfterKey(KeyActionEnter)
                Case Keys.Tab : If FinishEditing(False) Then MoveAfterKey(KeyActionEnum.MoveAcross)
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is ComboBox Then Return
                    If FinishEditing(False) Then MoveCursor(If(e.KeyCode = Keys.Up, -1, 1), 0, False)
                Case Else : Return
            End Select
            e.Handled = True : e.SuppressKeyPress = True
        End Sub
#End Region

#Region "Printing"
        ''' <summary>Prints the grid (fixed rows repeated on each page), or previews it.</summary>
        Public Function PrintGrid(docName As String) As Boolean
            Return PrintGrid(docName, PrintGridFlags.FitToPageWidth)
        End Function
        Public Function PrintGrid(docName As String, flags As PrintGridFlags) As Boolean
            Using doc As New Printing.PrintDocument()
                doc.DocumentName = docName
                Dim pos(0) As Integer
                AddHandler doc.BeginPrint, Sub() pos(0) = 0
                AddHandler doc.PrintPage, Sub(s, e) e.HasMorePages = PrintPage(e.Graphics, e.MarginBounds, pos(0), (flags And PrintGridFlags.FitToPageWidth) <> 0)
                If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                    Using dlg As New PrintPreviewDialog()
                        dlg.Document = doc
                        dlg.ShowDialog()
                    End Using
                    Return True
                End If
                If (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
                    Using dlg As New PrintDialog()
                        dlg.Document = doc
                        If dlg.ShowDialog() <> DialogResult.OK Then Return False
                    End Using
                End If
                doc.Print()
            End Using
            Return True
        End Function

        ''' <summary>Draws one page from the nextRow-th scrollable shown row; True while rows remain.</summary>
        Public Function PrintPage(g As Graphics, bounds As Rectangle, ByRef nextRow As Integer, fitWidth As Boolean) As Boolean
            EnsureLayout()
            Dim cols As New List(Of Span), x = 0
            For Each c In _dcols
                cols.Add(New Span(c, x, ColWidth(c))) : x += ColWidth(c)
            Next
            Dim scale = If(fitWidth AndAlso x > bounds.Width, bounds.Width / CDbl(x), 1.0)
            Dim avail = bounds.Height / scale, rows As New List(Of Span), y = 0
            For k = 0 To _dispFixed - 1
                rows.Add(New Span(_disp(k), y, RowHeight(_disp(k)))) : y += RowHeight(_disp(k))
            Next
            Dim first = True
            While _dispFixed + nextRow < _disp.Count
                Dim r = _disp(_dispFixed + nextRow), h = RowHeight(r)
                If y + h > avail AndAlso Not first Then Exit While
                rows.Add(New Span(r, y, h)) : y += h : nextRow += 1 : first = False
            End While
            Dim st = g.Save()
            g.TranslateTransform(bounds.X, bounds.Y) : g.ScaleTransform(CSng(scale), CSng(scale))
            PaintCells(g, rows, cols, False)
            g.Restore(st)
            Return _dispFixed + nextRow < _disp.Count
        End Function

        ''' <summary>Makes this grid a copy of another's cells, rows, columns and styles.</summary>
        Friend Sub CopyFrom(src As C1FlexGrid)
            Font = src.Font : BackColor = src.BackColor : ForeColor = src.ForeColor
            Styles = src.Styles
            AllowMerging = src.AllowMerging : ExtendLastCol = src.ExtendLastCol : HighLight = src.HighLight
            SubtotalPosition = src.SubtotalPosition : _tree.Column = src.Tree.Column : _tree.Style = src.Tree.Style
            _cols.Count = src.Cols.Count : _cols.Fixed = src.Cols.Fixed
            For c = 0 To src.Cols.Count - 1
                Dim s = src.Cols(c), d = _cols(c)
                d.Name = s.Name : d.Width = s.Width : d.Visible = s.Visible : d.DataType = s.DataType : d.AllowMerging = s.AllowMerging
                d.ImageMap = s.ImageMap : d.ImageAndText = s.ImageAndText : d.ImageAlign = s.ImageAlign
                If s.OwnStyle IsNot Nothing Then d.Style = s.OwnStyle
            Next
            _rows.Fixed = src.Rows.Fixed : _rows.DefaultSize = src.Rows.DefaultSize
            _rows._list.Clear()
            For Each s As Row In src.Rows
                If s._isNew Then Continue For
                Dim d As New Row(Me) With {._isNode = s._isNode, ._level = s._level, ._collapsed = s._collapsed, ._subtotal = s._subtotal, .AllowMerging = s.AllowMerging, .Visible = s.Visible, .Height = s.Height}
                If s.OwnStyle IsNot Nothing Then d.Style = s.OwnStyle
                d._data = New Dictionary(Of Column, Object)
                For c = 0 To src.Cols.Count - 1
                    d._data(_cols(c)) = s.GetValue(src.Cols(c))
                    Dim cs = src.GetCellStyle(s._idx, c)
                    If cs IsNot Nothing Then
                        If d._cstyle Is Nothing Then d._cstyle = New Dictionary(Of Column, CellStyle)
                        d._cstyle(_cols(c)) = cs
                    End If
                    Dim ck As CheckEnum
                    If s._check IsNot Nothing AndAlso s._check.TryGetValue(src.Cols(c), ck) Then
                        If d._check Is Nothing Then d._check = New Dictionary(Of Column, CheckEnum)
                        d._check(_cols(c)) = ck
                    End If
                Next
                _rows._list.Add(d)
            Next
            _rows.Renumber(0)
            For Each m As CellRange In src.MergedRanges
                _merged.Add(New CellRange(Me, m.r1, m.c1, m.r2, m.c2))
            Next
        End Sub
#End Region
    End Class

    ''' <summary>A printable copy of a grid, handed to the suite's grid printer.</summary>
    Public Class C1FlexGridPrintable
        Inherits C1FlexGrid
        Public Sub New(grid As C1FlexGrid)
            MyBase.New()
            CopyFrom(grid)
        End Sub
    End Class
End Namespace
