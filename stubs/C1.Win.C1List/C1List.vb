' Stand-in for ComponentOne C1.Win.C1List: a read-only multi-column list bound to a data source, on DataGridView.
Imports System.ComponentModel
Namespace C1.Win.C1List
    Public Enum RowSizingEnum
        None = 0
    End Enum
    Public Enum LineStyleEnum
        [Single] = 1
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))> Public Class GridLines
        Private ReadOnly _list As C1List
        Friend Sub New(list As C1List)
            _list = list
        End Sub
        ''' <summary>
        ''' Only stored in this stub, so row dividers always use the DataGridView's own cell
        ''' borders. In C1List this selects the line style drawn between rows.
        ''' </summary>
        Public Property Style As LineStyleEnum
        Public Property Color As Color
            Get
                Return _list.GridColor
            End Get
            Set(value As Color)
                If Not value.IsEmpty Then _list.GridColor = value
            End Set
        End Property
    End Class

    Public Class C1DisplayColumn
        Private ReadOnly _list As C1List, _index As Integer
        Friend Sub New(list As C1List, index As Integer)
            _list = list : _index = index
        End Sub
        Public Property Visible As Boolean
            Get
                Return Not _list.Hidden.Contains(_index)
            End Get
            Set(value As Boolean)
                If value Then _list.Hidden.Remove(_index) Else _list.Hidden.Add(_index)
                _list.ApplyColumns()
            End Set
        End Property
    End Class

    Public Class Split
        Private ReadOnly _list As C1List
        Friend Sub New(list As C1List)
            _list = list
        End Sub
        Public ReadOnly Property DisplayColumns(index As Integer) As C1DisplayColumn
            Get
                Return New C1DisplayColumn(_list, index)
            End Get
        End Property
    End Class

    Public Class C1List
        Inherits DataGridView
        Friend ReadOnly Hidden As New HashSet(Of Integer)
        Public Event ItemChanged As EventHandler
        Public Property AddItemSeparator As Char = ";"c
        Public Property AllowColSelect As Boolean
        Public Property AllowRowSizing As RowSizingEnum
        Public Property AllowSort As Boolean = True
        Public Property CaptionHeight As Integer
        Public Property ColumnFooterHeight As Integer
        Public Property ColumnWidth As Integer
        Public Property ExtendRightColumn As Boolean
        ''' <summary>
        ''' Only stored in this stub, which does no incremental search while typing. In C1List this
        ''' sets the pause that ends a typed match-entry search.
        ''' </summary>
        Public Property MatchEntryTimeout As Long
        Public Property PropBag As String
        Public Property RowSubDividerColor As Color
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property RowDivider As GridLines

        Public Sub New()
            RowDivider = New GridLines(Me)
            Me.ReadOnly = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            RowHeadersVisible = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End Sub

        Public Property AllowColMove As Boolean
            Get
                Return AllowUserToOrderColumns
            End Get
            Set(value As Boolean)
                AllowUserToOrderColumns = value
            End Set
        End Property
        Public Property AlternatingRows As Boolean
            Get
                Return Not AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
            End Get
            Set(value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.FromArgb(240, 240, 240), Color.Empty)
            End Set
        End Property
        Public Property ColumnCaptionHeight As Integer
            Get
                Return ColumnHeadersHeight
            End Get
            Set(value As Integer)
                If value > 4 Then ColumnHeadersHeight = value
            End Set
        End Property
        ''' <summary>Row height, no lower than a DataGridView row of the font (Mono draws no text in a lower cell).</summary>
        Public Property ItemHeight As Integer
            Get
                Return RowTemplate.Height
            End Get
            Set(value As Integer)
                If value > 0 Then RowTemplate.Height = Math.Max(value, Font.Height + 9)
            End Set
        End Property
        Public Property DeadAreaBackColor As Color
            Get
                Return BackgroundColor
            End Get
            Set(value As Color)
                BackgroundColor = value
            End Set
        End Property
        ''' <summary>
        ''' The index is ignored in this stub: every call returns a new Split over the whole list.
        ''' In C1List each index selects its own split.
        ''' </summary>
        Public ReadOnly Property Splits(index As Integer) As Split
            Get
                Return New Split(Me)
            End Get
        End Property
        Public ReadOnly Property ListCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return If(CurrentRow Is Nothing, -1, CurrentRow.Index)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= Rows.Count Then ClearSelection() : Return
                Dim c = Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Visible)
                If c IsNot Nothing Then CurrentCell = Rows(value).Cells(c.Index)
            End Set
        End Property

        Friend Sub ApplyColumns()
            For Each c As DataGridViewColumn In Columns
                c.Visible = Not Hidden.Contains(c.Index)
                If Not AllowSort Then c.SortMode = DataGridViewColumnSortMode.NotSortable
                If ColumnWidth > 0 Then c.Width = ColumnWidth
                c.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            Next
            Dim last = Columns.Cast(Of DataGridViewColumn).LastOrDefault(Function(x) x.Visible)
            If ExtendRightColumn AndAlso last IsNot Nothing Then last.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End Sub
        Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            ApplyColumns()
            RaiseEvent ItemChanged(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub OnRowsRemoved(e As DataGridViewRowsRemovedEventArgs)
            MyBase.OnRowsRemoved(e)
            RaiseEvent ItemChanged(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            MyBase.OnRowsAdded(e)
            RaiseEvent ItemChanged(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
