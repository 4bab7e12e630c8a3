' A check-list dialog: ShowDialog binds a data source to lstItems, and the ItemCheck and chkAll
' handlers keep btOK enabled only while something is selected. After the dialog closes, callers
' read Result, IndexResult, Count or ResultList. When chkAll is checked, Result and IndexResult
' first check every item, while Count returns -1 and ResultList returns Nothing, so callers must
' test for the "all" case. Derived forms override ListSelectionChanged, SelectAllItems and
' ValidateSelection to change this behaviour.
Imports C1.Data
Imports Syvoza.slBase

Partial Class frmChkList

#Region " RESULT "

    ''' <summary>
    ''' Reading this property has a side effect: when chkAll is checked, it checks every item in the
    ''' list.
    ''' </summary>
    Public ReadOnly Property Result() As CheckedListBox.CheckedItemCollection
        Get
            If Me.chkAll.Checked Then
                Dim g As Integer
                ' Looping g from 1 to Count and using g - 1 visits indices 0 to Count - 1. An
                ' empty list does nothing.
                For g = 1 To lstItems.Items.Count
                    lstItems.SetItemChecked(g - 1, True)
                Next
            End If
            Return lstItems.CheckedItems
        End Get
    End Property

    ' IndexResult : accès à un tableau d'entiers
    Public ReadOnly Property IndexResult() As CheckedListBox.CheckedIndexCollection
        Get
            If Me.chkAll.Checked Then
                Dim g As Integer
                For g = 1 To lstItems.Items.Count
                    lstItems.SetItemChecked(g - 1, True)
                Next
            End If
            ' Same side effect as Result, but returns positions instead of item objects.
            Return lstItems.CheckedIndices
        End Get
    End Property

    Public Overridable ReadOnly Property Count() As Integer
        Get
            If Me.chkAll.Checked Then
                ' -1 means "all selected", matching MULTILIST_FULLSELECTION.
                Return -1
            Else
                Return lstItems.CheckedItems.Count
            End If
        End Get
    End Property

    ' ResultList : accès à la liste des identifiants cochés
    Public Property ResultList() As List(Of Integer)
        Get
            Dim moi As SimpleTableRow
            Dim id As Integer
            ' Returns Nothing both for "all" and for "none", so only Count can tell the two cases
            ' apart.
            If Me.chkAll.Checked OrElse lstItems.CheckedItems.Count = 0 Then
                Return Nothing
            End If
            Dim lst As New List(Of Integer)
            For Each o As Object In lstItems.CheckedItems
                ' Items are either cListItem objects, which carry an ID, or bound SimpleTableRow
                ' rows. A row's ID comes from the ValueMember column, or from the "id" column when
                ' ValueMember is empty.
                If TypeOf o Is cListItem Then
                    id = CType(o, cListItem).ID
                Else
                    moi = o
                    If String.IsNullOrEmpty(lstItems.ValueMember) Then
                        id = moi.DataRow.Item("id")
                    Else
                        id = CInt(moi.DataRow.Item(lstItems.ValueMember))
                    End If
                End If
                lst.Add(id)
            Next
            Return lst
        End Get
        Set(ByVal Value As List(Of Integer))
            ' Only checks items whose IDs are in Value. Items already checked stay checked.
            If Value Is Nothing OrElse Value.Count = 0 Then
                Return
            End If
            Dim g As Integer
            Dim i As cListItem
            Dim moi As SimpleTableRow
            ' The first item's type name decides how every item is read.
            If lstItems.Items(0).GetType().Name = "cListItem" Then
                For g = 0 To lstItems.Items.Count - 1
                    i = lstItems.Items(g)
                    If Value.Contains(i.ID) Then
                        lstItems.SetItemChecked(g, True)
                    End If
                Next
            Else
                For g = 0 To lstItems.Items.Count - 1
                    moi = lstItems.Items(g)
                    If Value.Contains(CInt(moi.DataRow.Item(lstItems.ValueMember))) Then
                        lstItems.SetItemChecked(g, True)
                    End If
                Next
            End If
        End Set
    End Property

#End Region

    Public Overloads Function ShowDialog(ByVal titre As String, _
                            ByVal source As Object, _
                            ByVal disp As String, _
                            ByVal value As String) As DialogResult

        Me.Text = titre
        ' DisplayMember and ValueMember are set before DataSource so the binding applies them
        ' immediately.
        lstItems.DisplayMember = disp
        lstItems.ValueMember = value
        lstItems.DataSource = source
        ' OK stays disabled until the user checks an item or the "all" box.
        btOK.Enabled = False
        Return MyBase.ShowDialog()
    End Function

    ' La méthode par laquelle une classe dérivée réagit à un changement de sélection.
    'Pour les classes qui autorisent les sélections multiples utilisent "checkAdded"
    Protected Overridable Sub ListSelectionChanged(ByVal checkAdded As Boolean)
        ' ItemCheck fires before the state changes, so CheckedItems still includes the item being
        ' unchecked. A count of 1 means the last checked item is going, so OK is disabled. With 2
        ' checked, unchecking one leaves OK enabled.
        If checkAdded Then
            'ajout d'un item pour les listes multiselect
            btOK.Enabled = True
        ElseIf lstItems.CheckedItems.Count = 1 Then
            'suppression du dernier item
            btOK.Enabled = False
        Else
            btOK.Enabled = True
        End If
    End Sub

    Protected Overridable Sub SelectAllItems()
        ' In "all" mode the list is locked and OK is always available. Leaving that mode restores
        ' OK according to the individual checks.
        If chkAll.Checked Then
            btOK.Enabled = True
            lstItems.Enabled = False
        Else
            lstItems.Enabled = True
            If lstItems.CheckedItems.Count = 0 Then
                btOK.Enabled = False
            Else
                btOK.Enabled = True
            End If
        End If
    End Sub

    ' Méthode appelée lorsque "Enter" a été pressé.
    ' La classe dérivée peut éventuellement changer le texte du bouton "OK" pour être utilisé
    ' à la place de "Enter"
    Protected Overridable Sub ValidateSelection()
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateSelection()
    End Sub

    Private Sub lstItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstItems.ItemCheck
        ' NewValue is the state the item is about to take, not its current state.
        ListSelectionChanged(e.NewValue = CheckState.Checked)
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        SelectAllItems()
    End Sub

    Private Sub frmChkList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' F4 toggles the "all" box only while it is visible, so forms that hide it ignore the key.
        If e.KeyCode = Keys.F4 Then
            If Me.chkAll.Visible Then
                Me.chkAll.Checked = Not Me.chkAll.Checked
            End If
        End If
    End Sub

    Private Sub frmChkList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter works like OK only when OK is enabled. Handled stops further processing of the
        ' key, and setting DialogResult closes the modal dialog.
        If CStr(e.KeyChar) = vbCr AndAlso Me.btOK.Enabled Then
            e.Handled = True
            ValidateSelection()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
