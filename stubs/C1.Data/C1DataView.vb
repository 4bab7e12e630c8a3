' Stand-in for ComponentOne C1.Data C1DataView, C1DataRow and SimpleTableRow/SimpleTableViewRow: a bindable, sortable, filterable list over one table view of a C1DataSet.
Imports System.ComponentModel

Namespace C1.Data

    Public Class C1DataRow
        Private ReadOnly ds As C1DataSet
        Private discarded As Boolean
        Friend ReadOnly Row As DataRow
        Friend Sub New(ds As C1DataSet, r As DataRow)
            Me.ds = ds : Row = r
        End Sub

        Default Public Property Item(column As String) As Object
            Get
                Return If(Row.RowState = DataRowState.Deleted, Row(column, DataRowVersion.Original), Row(column))
            End Get
            Set(value As Object)
                Row(column) = If(value, DBNull.Value)
            End Set
        End Property
        Default Public Property Item(index As Integer) As Object
            Get
                Return If(Row.RowState = DataRowState.Deleted, Row(index, DataRowVersion.Original), Row(index))
            End Get
            Set(value As Object)
                Row(index) = If(value, DBNull.Value)
            End Set
        End Property

        Public ReadOnly Property RowState As DataRowStateEnum
            Get
                Return CType(Row.RowState, DataRowStateEnum)
            End Get
        End Property

        Public Sub BeginEdit()
            If Row.RowState <> DataRowState.Detached Then Row.BeginEdit()
        End Sub
        ''' <summary>Ends the edit; a row made by AddNew joins its table here.</summary>
        Public Sub EndEdit()
            If Row.RowState <> DataRowState.Detached Then
                Row.EndEdit()
            ElseIf Not discarded Then
                Row.Table.Rows.Add(Row)
            End If
        End Sub
        ''' <summary>Cancels the edit; a row made by AddNew and not yet ended is dropped.</summary>
        Public Sub CancelEdit()
            If Row.RowState = DataRowState.Detached Then discarded = True Else Row.CancelEdit()
        End Sub
        Public Sub Delete()
            If Row.RowState = DataRowState.Detached Then discarded = True Else Row.Delete()
        End Sub

        ''' <summary>The rows of the child table views whose foreign key holds this row's key.</summary>
        Public Function GetChildRows() As C1DataRow()
            Return Row.Table.ChildRelations.Cast(Of DataRelation)().SelectMany(Function(rel) Row.GetChildRows(rel)).Select(Function(r) ds.Wrap(r)).ToArray()
        End Function
    End Class

    ''' <summary>An item of a list bound to a C1DataView; exposes the row's columns as properties.</summary>
    Public Class SimpleTableRow
        Inherits CustomTypeDescriptor
        Private ReadOnly view As C1DataView
        Public ReadOnly Property DataRow As C1DataRow
        Friend Sub New(view As C1DataView, row As C1DataRow)
            Me.view = view : DataRow = row
        End Sub
        Public Overrides Function GetProperties() As PropertyDescriptorCollection
            Return view.GetItemProperties(Nothing)
        End Function
        Public Overrides Function GetProperties(attributes() As Attribute) As PropertyDescriptorCollection
            Return view.GetItemProperties(Nothing)
        End Function
    End Class

    Public Class SimpleTableViewRow
        Inherits SimpleTableRow
        Friend Sub New(view As C1DataView, row As C1DataRow)
            MyBase.New(view, row)
        End Sub
    End Class

    Friend Class ColumnProperty
        Inherits PropertyDescriptor
        Private ReadOnly col As DataColumn
        Public Sub New(col As DataColumn)
            MyBase.New(col.ColumnName, Nothing)
            Me.col = col
        End Sub
        Public Overrides ReadOnly Property ComponentType As Type = GetType(SimpleTableRow)
        Public Overrides ReadOnly Property IsReadOnly As Boolean = False
        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return col.DataType
            End Get
        End Property
        Public Overrides Function CanResetValue(component As Object) As Boolean
            Return False
        End Function
        Public Overrides Function GetValue(component As Object) As Object
            Dim r = CType(component, SimpleTableRow).DataRow.Row
            Return If(r.RowState = DataRowState.Deleted, r(col, DataRowVersion.Original), r(col))
        End Function
        Public Overrides Sub ResetValue(component As Object)
        End Sub
        Public Overrides Sub SetValue(component As Object, value As Object)
            CType(component, SimpleTableRow).DataRow.Item(col.Ordinal) = value
            OnValueChanged(component, EventArgs.Empty)
        End Sub
        Public Overrides Function ShouldSerializeValue(component As Object) As Boolean
            Return False
        End Function
    End Class

    Public Class C1DataView
        Inherits BaseFormAwareComponent
        Implements ISupportInitialize, IBindingList, ITypedList

        Private _ds As C1DataSet, _tv As String = "", _tn As String = "", _sort As String = "", _filter As String = ""
        Private _state As DataViewRowStateEnum = DataViewRowStateEnum.CurrentRows
        Private dv As DataView
        Private props As PropertyDescriptorCollection
        Private ReadOnly items As New Dictionary(Of C1DataRow, SimpleTableViewRow)

        Public Property AllowAddNew As Boolean = True
        Public Property AllowDelete As Boolean = True
        Public Property [ReadOnly] As Boolean
        ''' <summary>
        ''' AutoRefresh is stored but read nowhere in this stub, so clearing it does not stop the
        ''' view from following changes in the data set, as it does in C1DataView.
        ''' </summary>
        Public Property AutoRefresh As Boolean = True

        Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property DataSet As C1DataSet
            Get
                Return _ds
            End Get
            Set(value As C1DataSet)
                _ds = value : Reset()
            End Set
        End Property
        Public Property TableViewName As String
            Get
                Return _tv
            End Get
            Set(value As String)
                _tv = If(value, "") : Reset()
            End Set
        End Property
        Public Property TableName As String
            Get
                Return _tn
            End Get
            Set(value As String)
                _tn = If(value, "") : Reset()
            End Set
        End Property
        Public Property Sort As String
            Get
                Return _sort
            End Get
            Set(value As String)
                _sort = If(value, "")
                If dv IsNot Nothing Then dv.Sort = _sort
            End Set
        End Property
        Public Property RowFilter As String
            Get
                Return _filter
            End Get
            Set(value As String)
                _filter = If(value, "")
                If dv IsNot Nothing Then dv.RowFilter = _filter
            End Set
        End Property
        Public Property RowStateFilter As DataViewRowStateEnum
            Get
                Return _state
            End Get
            Set(value As DataViewRowStateEnum)
                _state = value
                If dv IsNot Nothing Then dv.RowStateFilter = CType(value, DataViewRowState)
            End Set
        End Property

        Private Sub Reset()
            If dv IsNot Nothing Then RemoveHandler dv.ListChanged, AddressOf InnerChanged
            dv = Nothing : props = Nothing : items.Clear()
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.PropertyDescriptorChanged, -1))
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Private Function View() As DataView
            If dv Is Nothing Then
                Dim n = If(_tv <> "", _tv, _tn)
                If _ds Is Nothing OrElse n = "" Then Return New DataView(New DataTable())
                dv = New DataView(_ds.Table(n), _filter, _sort, CType(_state, DataViewRowState))
                AddHandler dv.ListChanged, AddressOf InnerChanged
            End If
            Return dv
        End Function

        Private Sub InnerChanged(sender As Object, e As ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.Reset Then items.Clear()
            RaiseEvent ListChanged(Me, e)
        End Sub

        Public ReadOnly Property Count As Integer Implements ICollection.Count
            Get
                Return View().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1DataRow
            Get
                Return _ds.Wrap(View()(index).Row)
            End Get
        End Property

        Private Function ListItem(index As Integer) As SimpleTableViewRow
            Dim r = Item(index), w As SimpleTableViewRow = Nothing
            If Not items.TryGetValue(r, w) Then
                w = New SimpleTableViewRow(Me, r)
                items(r) = w
            End If
            Return w
        End Function

        ''' <summary>A new row with the table's defaults (and a temporary negative key); it joins the view at EndEdit.</summary>
        Public Function AddNew() As C1DataRow
            Return _ds.Wrap(View().Table.NewRow())
        End Function

        Public Sub Delete(index As Integer)
            Item(index).Delete()
        End Sub

        ''' <summary>Index of the row whose sort columns (the key columns when unsorted) hold the value(s); -1 if none.</summary>
        Public Function Find(key As Object) As Integer
            Return Find(New Object() {key})
        End Function
        Public Function Find(keys As Object()) As Integer
            Dim v = View()
            If v.Sort = "" Then v.Sort = String.Join(",", _ds.Def(v.Table).Keys)
            Return v.Find(keys)
        End Function

        Public ReadOnly Property Position As Integer
            Get
                Return If(BindingContextCtrl Is Nothing, 0, BindingContextCtrl.BindingContext(Me).Position)
            End Get
        End Property

        Public Sub Refresh()
            Dim v = View()
            v.Sort = _sort
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Public Function GetItemProperties(listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
            If props Is Nothing Then
                Dim t = View().Table
                props = New PropertyDescriptorCollection(t.Columns.Cast(Of DataColumn)().Select(Function(c) New ColumnProperty(c)).ToArray())
            End If
            Return props
        End Function
        Public Function GetListName(listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
            Return If(_tv <> "", _tv, _tn)
        End Function

        Private Property IListItem(index As Integer) As Object Implements IList.Item
            Get
                Return ListItem(index)
            End Get
            Set(value As Object)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Function IBindingListAddNew() As Object Implements IBindingList.AddNew
            Dim r = AddNew()
            r.EndEdit()
            For i = 0 To Count - 1
                If Item(i) Is r Then Return ListItem(i)
            Next
            Return New SimpleTableViewRow(Me, r)
        End Function
        Private ReadOnly Property AllowEdit As Boolean Implements IBindingList.AllowEdit
            Get
                Return Not [ReadOnly]
            End Get
        End Property
        Private ReadOnly Property AllowNew As Boolean Implements IBindingList.AllowNew
            Get
                Return AllowAddNew AndAlso Not [ReadOnly]
            End Get
        End Property
        Private ReadOnly Property AllowRemove As Boolean Implements IBindingList.AllowRemove
            Get
                Return AllowDelete AndAlso Not [ReadOnly]
            End Get
        End Property
        Private ReadOnly Property SupportsChangeNotification As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property
        Private ReadOnly Property SupportsSearching As Boolean Implements IBindingList.SupportsSearching
            Get
                Return True
            End Get
        End Property
        Private ReadOnly Property SupportsSorting As Boolean Implements IBindingList.SupportsSorting
            Get
                Return True
            End Get
        End Property
        Private ReadOnly Property IsSorted As Boolean Implements IBindingList.IsSorted
            Get
                Return View().Sort <> ""
            End Get
        End Property
        Private ReadOnly Property SortProperty As PropertyDescriptor Implements IBindingList.SortProperty
            Get
                Dim s = View().Sort.Split(","c)(0).Trim().Split(" "c)(0).Trim("["c, "]"c)
                Return If(s = "", Nothing, GetItemProperties(Nothing).Find(s, True))
            End Get
        End Property
        Private ReadOnly Property SortDirection As ListSortDirection Implements IBindingList.SortDirection
            Get
                Return If(View().Sort.Split(","c)(0).TrimEnd().EndsWith(" DESC", StringComparison.OrdinalIgnoreCase), ListSortDirection.Descending, ListSortDirection.Ascending)
            End Get
        End Property
        Private Sub ApplySort(p As PropertyDescriptor, direction As ListSortDirection) Implements IBindingList.ApplySort
            Sort = "[" & p.Name & "]" & If(direction = ListSortDirection.Descending, " DESC", "")
        End Sub
        Private Sub RemoveSort() Implements IBindingList.RemoveSort
            Sort = ""
        End Sub
        Private Function FindBy(p As PropertyDescriptor, key As Object) As Integer Implements IBindingList.Find
            For i = 0 To Count - 1
                If Equals(Item(i)(p.Name), key) Then Return i
            Next
            Return -1
        End Function
        Private Sub AddIndex(p As PropertyDescriptor) Implements IBindingList.AddIndex
        End Sub
        Private Sub RemoveIndex(p As PropertyDescriptor) Implements IBindingList.RemoveIndex
        End Sub
        Private Function Add(value As Object) As Integer Implements IList.Add
            Throw New NotSupportedException()
        End Function
        Private Sub Clear() Implements IList.Clear
            Throw New NotSupportedException()
        End Sub
        Private Sub Insert(index As Integer, value As Object) Implements IList.Insert
            Throw New NotSupportedException()
        End Sub
        Private Function Contains(value As Object) As Boolean Implements IList.Contains
            Return IndexOf(value) >= 0
        End Function
        Private Function IndexOf(value As Object) As Integer Implements IList.IndexOf
            Dim r = TryCast(value, SimpleTableRow)
            If r Is Nothing Then Return -1
            For i = 0 To Count - 1
                If Item(i) Is r.DataRow Then Return i
            Next
            Return -1
        End Function
        Private Sub Remove(value As Object) Implements IList.Remove
            Dim i = IndexOf(value)
            If i >= 0 Then Delete(i)
        End Sub
        Private Sub RemoveAt(index As Integer) Implements IList.RemoveAt
            Delete(index)
        End Sub
        Private ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property
        Private ReadOnly Property IsReadOnlyList As Boolean Implements IList.IsReadOnly
            Get
                Return [ReadOnly]
            End Get
        End Property
        Private ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property
        Private ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property
        Private Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
            For i = 0 To Count - 1
                array.SetValue(ListItem(i), index + i)
            Next
        End Sub
        Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) ListItem(i)).ToList().GetEnumerator()
        End Function
    End Class

End Namespace
