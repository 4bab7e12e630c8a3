' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): rows, columns, ranges, tree nodes, event args.
Imports System.ComponentModel
Namespace C1.Win.C1FlexGrid
    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub ValidateEditEventHandler(sender As Object, e As ValidateEditEventArgs)
    Public Delegate Sub SortColEventHandler(sender As Object, e As SortColEventArgs)

    Public Class RowColEventArgs
        Inherits EventArgs
        Private ReadOnly _r, _c As Integer
        Public Property Cancel As Boolean
        Public Sub New(row As Integer, col As Integer)
            _r = row : _c = col
        End Sub
        Public ReadOnly Property Row As Integer
            Get
                Return _r
            End Get
        End Property
        Public ReadOnly Property Col As Integer
            Get
                Return _c
            End Get
        End Property
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        ''' <summary>For a check box click, the state it is about to take (None for text edits).</summary>
        Public ReadOnly Property Checkbox As CheckEnum
        Public Sub New(row As Integer, col As Integer, Optional checkbox As CheckEnum = CheckEnum.None)
            MyBase.New(row, col)
            Me.Checkbox = checkbox
        End Sub
    End Class

    ''' <summary>The column a header click has just sorted on.</summary>
    Public Class SortColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Col As Integer
        Public Sub New(col As Integer)
            Me.Col = col
        End Sub
    End Class

    ''' <summary>A grid row: its cells, style, visibility and tree-node state.</summary>
    Public Class Row
        Friend _g As C1FlexGrid
        Friend _idx As Integer
        Friend _data As Dictionary(Of Column, Object)
        Friend _cstyle As Dictionary(Of Column, CellStyle)
        Friend _check As Dictionary(Of Column, CheckEnum)
        Friend _item As Object
        Friend _isNode, _collapsed, _subtotal, _isNew As Boolean
        Friend _level, _groupOn As Integer
        Private _visible As Boolean = True, _allowMerging As Boolean
        Private _height As Integer = -1
        Private _style As CellStyle
        Public Property UserData As Object
        Public Property AllowEditing As Boolean = True

        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub

        Default Public Property Item(col As Integer) As Object
            Get
                Return _g.GetData(_idx, col)
            End Get
            Set(value As Object)
                _g.SetData(_idx, col, value)
            End Set
        End Property
        Default Public Property Item(colName As String) As Object
            Get
                Return _g.GetData(_idx, _g.Cols(colName).Index)
            End Get
            Set(value As Object)
                _g.SetData(_idx, _g.Cols(colName).Index, value)
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return _idx
            End Get
        End Property
        Public ReadOnly Property DataSource As Object
            Get
                Return _item
            End Get
        End Property
        Public ReadOnly Property IsNode As Boolean
            Get
                Return _isNode
            End Get
        End Property
        ''' <summary>The row's node; for a plain row, the node of the group that holds it (Nothing outside any group).</summary>
        Public ReadOnly Property Node As Node
            Get
                Return If(_isNode, New Node(Me), New Node(Me).GetNode(NodeTypeEnum.Parent))
            End Get
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : _g.LayoutChanged()
            End Set
        End Property
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value : _g.LayoutChanged()
            End Set
        End Property
        Public Property AllowMerging As Boolean
            Get
                Return _allowMerging
            End Get
            Set(value As Boolean)
                _allowMerging = value : _g.Repaint()
            End Set
        End Property
        ''' <summary>The row's own style, made on first use.</summary>
        Public Property Style As CellStyle
            Get
                If _style Is Nothing Then _style = _g.Styles.NewStyle()
                Return _style
            End Get
            Set(value As CellStyle)
                _style = value : _g.Repaint()
            End Set
        End Property
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Return Style
            End Get
        End Property
        Friend ReadOnly Property OwnStyle As CellStyle
            Get
                Return _style
            End Get
        End Property
        Public Property TextAlign As TextAlignEnum
            Get
                Return Style.TextAlign
            End Get
            Set(value As TextAlignEnum)
                Style.TextAlign = value
            End Set
        End Property

        Friend Function GetValue(c As Column) As Object
            If _item IsNot Nothing AndAlso c._pd IsNot Nothing Then Return c._pd.GetValue(_item)
            Dim v As Object = Nothing
            If _data IsNot Nothing Then _data.TryGetValue(c, v)
            Return v
        End Function
    End Class

    ''' <summary>The grid's rows; the first Fixed ones are header rows.</summary>
    Public Class RowCollection
        Implements IEnumerable
        Friend _g As C1FlexGrid
        Friend ReadOnly _list As New List(Of Row)
        Private _fixed As Integer = 1, _default As Integer = -1

        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub

        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                _g.SetRowCount(value)
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                If _list.Count < _fixed Then _g.SetRowCount(_fixed)
                _g.LayoutChanged()
            End Set
        End Property
        Public Property DefaultSize As Integer
            Get
                Return If(_default > 0, _default, _g.Font.Height + 4)
            End Get
            Set(value As Integer)
                _default = value : _g.LayoutChanged()
            End Set
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return _list(index)
            End Get
        End Property

        ''' <summary>Adds a row at the end (before the new-row line when AllowAddNew).</summary>
        Public Function Add() As Row
            Return Insert(If(_g.HasNewRow, _list.Count - 1, _list.Count))
        End Function
        Public Function Insert(index As Integer) As Row
            Dim r As New Row(_g)
            _list.Insert(index, r)
            Renumber(index)
            Return r
        End Function
        Public Function InsertNode(index As Integer, level As Integer) As Node
            Dim r = Insert(index)
            r._isNode = True : r._level = level
            Return r.Node
        End Function
        Public Sub Remove(index As Integer)
            _list.RemoveAt(index)
            Renumber(index)
        End Sub
        Public Sub Remove(row As Row)
            Remove(row._idx)
        End Sub
        Public Sub RemoveRange(index As Integer, count As Integer)
            _list.RemoveRange(index, Math.Max(0, Math.Min(count, _list.Count - index)))
            Renumber(index)
        End Sub

        Friend Sub Renumber(from As Integer)
            For i = Math.Max(0, from) To _list.Count - 1
                _list(i)._idx = i
            Next
            _g.StructureChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ''' <summary>A grid column: caption, name, data type, format, width and display options.</summary>
    Public Class Column
        Friend _g As C1FlexGrid
        Friend _idx As Integer
        Friend _pd As PropertyDescriptor
        Private _caption, _name As String
        Private _type As Type
        Private _visible As Boolean = True, _allowMerging As Boolean
        Private _width As Integer = -1
        Private _style As CellStyle
        Public Property AllowEditing As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property ImageMap As IDictionary
        Public Property ImageAndText As Boolean = True
        Public Property ImageAlign As ImageAlignEnum = ImageAlignEnum.LeftCenter
        Public Property EditMask As String
        Public Property ComboList As String
        Public Property UserData As Object
        Public Property Sort As SortFlags

        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub

        Default Public Property Item(row As Integer) As Object
            Get
                Return _g.GetData(row, _idx)
            End Get
            Set(value As Object)
                _g.SetData(row, _idx, value)
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return _idx
            End Get
        End Property
        ''' <summary>The text of the column's cell in row 0 (kept aside when there is no fixed row).</summary>
        Public Property Caption As String
            Get
                If _g.Rows.Fixed > 0 AndAlso _g.Rows.Count > 0 Then
                    Dim v = _g.GetData(0, _idx)
                    Return If(v Is Nothing, "", v.ToString())
                End If
                Return If(_caption, "")
            End Get
            Set(value As String)
                _caption = value
                If _g.Rows.Fixed > 0 AndAlso _g.Rows.Count > 0 Then _g.SetData(0, _idx, value)
            End Set
        End Property
        Public Property Name As String
            Get
                Return If(_name, "")
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property
        Public Property DataType As Type
            Get
                Return _type
            End Get
            Set(value As Type)
                _type = value : _g.Repaint()
            End Set
        End Property
        Public Property Format As String
            Get
                Return Style.Format
            End Get
            Set(value As String)
                Style.Format = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : _g.LayoutChanged()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : _g.LayoutChanged()
            End Set
        End Property
        Public Property AllowMerging As Boolean
            Get
                Return _allowMerging
            End Get
            Set(value As Boolean)
                _allowMerging = value : _g.Repaint()
            End Set
        End Property
        Public Property Style As CellStyle
            Get
                If _style Is Nothing Then _style = _g.Styles.NewStyle()
                Return _style
            End Get
            Set(value As CellStyle)
                _style = value : _g.Repaint()
            End Set
        End Property
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Return Style
            End Get
        End Property
        Friend ReadOnly Property OwnStyle As CellStyle
            Get
                Return _style
            End Get
        End Property
        Public Property TextAlign As TextAlignEnum
            Get
                Return Style.TextAlign
            End Get
            Set(value As TextAlignEnum)
                Style.TextAlign = value
            End Set
        End Property

        ''' <summary>Moves the column, with its cells, to another position.</summary>
        Public Sub Move(newIndex As Integer)
            Dim l = _g.Cols._list
            l.RemoveAt(_idx)
            l.Insert(Math.Max(0, Math.Min(newIndex, l.Count)), Me)
            _g.Cols.Renumber()
        End Sub
    End Class

    ''' <summary>The grid's columns; the first Fixed ones are header columns.</summary>
    Public Class ColumnCollection
        Implements IEnumerable
        Friend _g As C1FlexGrid
        Friend ReadOnly _list As New List(Of Column)
        Private _fixed As Integer = 1
        Private _default As Integer = 75

        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub

        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                While _list.Count > Math.Max(0, value)
                    _list.RemoveAt(_list.Count - 1)
                End While
                While _list.Count < value
                    _list.Add(New Column(_g))
                End While
                Renumber()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                If _list.Count < _fixed Then Count = _fixed
                _g.LayoutChanged()
            End Set
        End Property
        Public Property DefaultSize As Integer
            Get
                Return _default
            End Get
            Set(value As Integer)
                _default = value : _g.LayoutChanged()
            End Set
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return _list(index)
            End Get
        End Property
        ''' <summary>The column of that Name (or, failing that, that Caption).</summary>
        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("Colonne introuvable : " & name)
                Return _list(i)
            End Get
        End Property
        Public Function IndexOf(name As String) As Integer
            Dim i = _list.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then i = _list.FindIndex(Function(c) String.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase))
            Return i
        End Function
        Public Function Add() As Column
            Return Insert(_list.Count)
        End Function
        Public Function Insert(index As Integer) As Column
            Dim c As New Column(_g)
            _list.Insert(index, c)
            Renumber()
            Return c
        End Function
        Public Sub Remove(index As Integer)
            _list.RemoveAt(index)
            Renumber()
        End Sub

        Friend Sub Renumber()
            For i = 0 To _list.Count - 1
                _list(i)._idx = i
            Next
            _g.StructureChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ''' <summary>A block of cells, from (r1, c1) to (r2, c2).</summary>
    Public Class CellRange
        ''' <summary>
        ''' CellRange is a class in this stub, so assigning a range to another variable shares these
        ''' four fields; in C1FlexGrid CellRange is a structure, and each copy has its own.
        ''' </summary>
        Public r1, c1, r2, c2 As Integer
        Friend _g As C1FlexGrid

        Friend Sub New(g As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            _g = g : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
        Public ReadOnly Property LeftCol As Integer
            Get
                Return Math.Min(c1, c2)
            End Get
        End Property
        Public ReadOnly Property RightCol As Integer
            Get
                Return Math.Max(c1, c2)
            End Get
        End Property
        Public ReadOnly Property IsSingleCell As Boolean
            Get
                Return r1 = r2 AndAlso c1 = c2
            End Get
        End Property
        Public Function Contains(row As Integer, col As Integer) As Boolean
            Return row >= TopRow AndAlso row <= BottomRow AndAlso col >= LeftCol AndAlso col <= RightCol
        End Function

        Private Iterator Function Cells() As IEnumerable(Of Point)
            For r = Math.Max(0, TopRow) To Math.Min(BottomRow, _g.Rows.Count - 1)
                For c = Math.Max(0, LeftCol) To Math.Min(RightCol, _g.Cols.Count - 1)
                    Yield New Point(c, r)
                Next
            Next
        End Function

        ''' <summary>Reads the top-left cell; writing fills every cell of the range.</summary>
        Public Property Data As Object
            Get
                Return _g.GetData(TopRow, LeftCol)
            End Get
            Set(value As Object)
                For Each p In Cells()
                    _g.SetData(p.Y, p.X, value)
                Next
            End Set
        End Property
        Public Property Style As CellStyle
            Get
                Return _g.GetCellStyle(TopRow, LeftCol)
            End Get
            Set(value As CellStyle)
                For Each p In Cells()
                    _g.SetCellStyle(p.Y, p.X, value)
                Next
            End Set
        End Property
        ''' <summary>A style of the range's own, shared by its cells (made if they have none).</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Dim s = Style
                If s Is Nothing OrElse s.Name IsNot Nothing OrElse Cells().Any(Function(p) _g.GetCellStyle(p.Y, p.X) IsNot s) Then
                    Dim old = s
                    s = _g.Styles.NewStyle()
                    s.MergeWith(old)
                    Style = s
                End If
                Return s
            End Get
        End Property
        ''' <summary>The style that shows the top-left cell: its own, else its row's, column's or the base style.</summary>
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                Dim r = TopRow, c = LeftCol
                Dim s = _g.GetCellStyle(r, c)
                If s Is Nothing Then s = _g.Rows(r).OwnStyle
                If s Is Nothing Then s = _g.Cols(c).OwnStyle
                If s Is Nothing Then s = If(r < _g.Rows.Fixed OrElse c < _g.Cols.Fixed, _g.Styles.Fixed, _g.Styles.Normal)
                Return s
            End Get
        End Property
    End Class

    Public Class CellRangeCollection
        Implements IEnumerable
        Friend _g As C1FlexGrid
        Private ReadOnly _list As New List(Of CellRange)
        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As CellRange
            Get
                Return _list(index)
            End Get
        End Property
        Public Function Add(rg As CellRange) As Integer
            _list.Add(rg) : _g.Repaint()
            Return _list.Count - 1
        End Function
        Public Sub RemoveAt(index As Integer)
            _list.RemoveAt(index) : _g.Repaint()
        End Sub
        Public Sub Clear()
            _list.Clear() : _g.Repaint()
        End Sub
        Friend Function Find(row As Integer, col As Integer) As CellRange
            For Each rg In _list
                If rg.Contains(row, col) Then Return rg
            Next
            Return Nothing
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ''' <summary>A tree view of a row. Node rows own the rows below them (above them when
    ''' SubtotalPosition is BelowData) down to the next node of the same or a lower level.</summary>
    Public Class Node
        Private ReadOnly _r As Row
        Friend Sub New(r As Row)
            _r = r
        End Sub
        Public ReadOnly Property Row As Row
            Get
                Return _r
            End Get
        End Property
        Private ReadOnly Property G As C1FlexGrid
            Get
                Return _r._g
            End Get
        End Property
        Private Shared Function Lvl(r As Row) As Integer
            Return If(r._isNode, r._level, Integer.MaxValue)
        End Function
        Public Property Level As Integer
            Get
                Return Lvl(_r)
            End Get
            Set(value As Integer)
                _r._level = value : G.LayoutChanged()
            End Set
        End Property
        Public Property Collapsed As Boolean
            Get
                Return _r._collapsed
            End Get
            Set(value As Boolean)
                _r._collapsed = value : G.LayoutChanged()
            End Set
        End Property
        Public Property Expanded As Boolean
            Get
                Return Not _r._collapsed
            End Get
            Set(value As Boolean)
                Collapsed = Not value
            End Set
        End Property

        ''' <summary>First and last row this node owns, itself included.</summary>
        Friend Function Scope() As Point
            Dim l = G.Rows._list, i = _r._idx, me_ = Lvl(_r)
            If G.SubtotalPosition = SubtotalPositionEnum.BelowData Then
                Dim s = i
                While s - 1 >= G.Rows.Fixed AndAlso Lvl(l(s - 1)) > me_
                    s -= 1
                End While
                Return New Point(s, i)
            End If
            Dim e = i
            While e + 1 < l.Count AndAlso Lvl(l(e + 1)) > me_
                e += 1
            End While
            Return New Point(i, e)
        End Function

        Public Function GetCellRange() As CellRange
            Dim s = Scope()
            Return New CellRange(G, s.X, 0, s.Y, G.Cols.Count - 1)
        End Function

        ''' <summary>Number of direct child nodes (of child rows when the node holds no nodes).</summary>
        Public ReadOnly Property Children As Integer
            Get
                Dim s = Scope(), l = G.Rows._list, childLvl = Integer.MaxValue, n = 0
                For j = s.X To s.Y
                    If j <> _r._idx AndAlso l(j)._isNode Then childLvl = Math.Min(childLvl, l(j)._level)
                Next
                For j = s.X To s.Y
                    If j <> _r._idx AndAlso Lvl(l(j)) = childLvl Then n += 1
                Next
                Return n
            End Get
        End Property

        Public Function GetNode(type As NodeTypeEnum) As Node
            Dim l = G.Rows._list, i = _r._idx, me_ = Lvl(_r)
            Dim below = G.SubtotalPosition = SubtotalPositionEnum.BelowData
            Select Case type
                Case NodeTypeEnum.Parent
                    Dim j = i
                    Do
                        j += If(below, 1, -1)
                        If j < G.Rows.Fixed OrElse j >= l.Count Then Return Nothing
                    Loop Until l(j)._isNode AndAlso l(j)._level < me_
                    Return l(j).Node
                Case NodeTypeEnum.FirstChild
                    Dim s = Scope()
                    For j = s.X To s.Y
                        If j <> i AndAlso l(j)._isNode Then Return l(j).Node
                    Next
                Case NodeTypeEnum.NextSibling
                    For j = i + 1 To l.Count - 1
                        If l(j)._isNode AndAlso l(j)._level <= me_ Then Return If(l(j)._level = me_, l(j).Node, Nothing)
                    Next
            End Select
            Return Nothing
        End Function
    End Class

    ''' <summary>Outline settings: the tree column, its look, and Show to collapse by level.</summary>
    Public Class GridTree
        Private ReadOnly _g As C1FlexGrid
        Private _col As Integer = -1
        Private _style As TreeStyleFlags = TreeStyleFlags.Complete
        Public Property LineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Dot
        Public Property Indent As Integer = 12
        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub
        Public Property Column As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                _col = value : _g.Repaint()
            End Set
        End Property
        Public Property Style As TreeStyleFlags
            Get
                Return _style
            End Get
            Set(value As TreeStyleFlags)
                _style = value : _g.Repaint()
            End Set
        End Property
        ''' <summary>Expands the nodes above the given level and collapses the others.</summary>
        Public Sub Show(level As Integer)
            For Each r In _g.Rows._list
                If r._isNode Then r._collapsed = r._level >= level
            Next
            _g.LayoutChanged()
        End Sub
    End Class
End Namespace
