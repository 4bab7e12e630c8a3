' A dialog for picking one element from a bound list. ShowDialog binds the list with optional
' display and value members. Result gives the shown text of the selection. ResultValue gives the
' bound value, the ID of a cListItem, or the element itself. Double-clicking an element accepts it
' like OK.
Imports Syvoza.slBase

''' <summary>
''' Choix d'un élément dans une liste : Result est le texte choisi, ResultValue sa valeur
''' (le membre "value" de l'élément, ou l'élément lui-même).
''' </summary>
Public Class frmList
    Inherits frmBaseDlg

    Protected Friend WithEvents lstItems As New ListBox With {.Location = New Point(8, 8), .Size = New Size(276, 260), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(128, 276), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(209, 276), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    Public Sub New()
        ClientSize = New Size(292, 308)
        Controls.AddRange(New Control() {lstItems, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' The display and value members are set before DataSource, so the binding uses them from the
    ''' start. Empty strings leave the elements shown as themselves. OK is disabled for an empty
    ''' list.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal title As String, ByVal items As IList, Optional ByVal disp As String = "", Optional ByVal value As String = "") As DialogResult
        Text = title
        lstItems.DisplayMember = disp
        lstItems.ValueMember = value
        lstItems.DataSource = items
        btOK.Enabled = items.Count > 0
        Return MyBase.ShowDialog()
    End Function

    Public ReadOnly Property Result() As String
        Get
            Return lstItems.GetItemText(lstItems.SelectedItem)
        End Get
    End Property

    Public ReadOnly Property ResultValue() As Object
        Get
            ' A value member takes precedence. Without one, a cListItem yields its ID and any
            ' other element is returned as is, or Nothing when no element is selected.
            If lstItems.ValueMember <> "" Then Return lstItems.SelectedValue
            Dim it As cListItem = TryCast(lstItems.SelectedItem, cListItem)
            Return If(it Is Nothing, lstItems.SelectedItem, CObj(it.ID))
        End Get
    End Property

    Private Sub lstItems_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstItems.DoubleClick
        ' A double-click with nothing selected does not close the dialog.
        If lstItems.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub
End Class
