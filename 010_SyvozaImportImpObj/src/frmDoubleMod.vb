''' <summary>
''' Modal dialog that shows a model description with an old and a new criterion, and records which
''' of two buttons the user pressed. Callers call ShowDialog, check for OK, then read ShouldRename
''' and ApplyToAll. ShouldRename starts True and keeps its last value if the same instance is shown
''' again.
''' </summary>
Public Class frmDoubleMod
    Inherits Syvoza.slBase.frmBaseDlg

    Private _shouldRename As Boolean = True

    ''' <summary>
    ''' Fills the labels before showing the form modally. The tooltip repeats the full description.
    ''' The caller's result comes straight from the base dialog.
    ''' </summary>
    Public Function ShowDialog(ByVal modelDesc As String, ByVal oldCrit As String, ByVal newCrit As String) As DialogResult
        lblDesc.Text = modelDesc
        tTip.SetToolTip(lblDesc, modelDesc)
        lblOldCrit.Text = oldCrit
        lblNewCrit.Text = newCrit
        Return MyBase.ShowDialog()
    End Function

    Public Property ShouldRename() As Boolean
        Get
            Return _shouldRename
        End Get
        Private Set(ByVal value As Boolean)
            _shouldRename = value
        End Set
    End Property

    Public ReadOnly Property ApplyToAll() As Boolean
        Get
            Return chkApplyToAll.Checked
        End Get
    End Property

    Private Sub btCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCreate.Click
        ' Setting DialogResult closes the modal form. ShowDialog then returns OK with ShouldRename
        ' False.
        ShouldRename = False
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click
        ShouldRename = True
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
