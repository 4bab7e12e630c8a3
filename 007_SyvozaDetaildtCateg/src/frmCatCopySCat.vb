' The dialog is built entirely in code. ShowDialog loads the candidate categories from the
' database and preselects the first, and the caller reads RefCat after an OK.
Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Offered when a category is created: picks a reference category whose subcategories the new one
''' starts with. Returns Cancel at once when there is no category to copy from.
''' </summary>
Public Class frmCatCopySCat
    Inherits frmBaseDlg

    Private WithEvents lstCat As New ListBox With {.Name = "lstCat"}
    Private ReadOnly lblCat As New Label
    Private WithEvents btOK As New Button With {.Name = "btOK"}
    Private ReadOnly btCancel As New Button With {.Name = "btCancel"}

    Public Sub New()
        MyBase.New()
        Text = "Copie de sous-catégories"
        ClientSize = New Size(320, 300)
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        lblCat.SetBounds(10, 10, 300, 30)
        lblCat.Text = "Copier les sous-catégories de la catégorie :"
        lstCat.SetBounds(10, 42, 300, 210)
        btOK.SetBounds(140, 262, 80, 25)
        btOK.Text = "Copier"
        ' Setting DialogResult on the buttons makes a click close the modal dialog with that
        ' result, so no Click handler is needed.
        btOK.DialogResult = Windows.Forms.DialogResult.OK
        btCancel.SetBounds(230, 262, 80, 25)
        btCancel.Text = "Aucune"
        btCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        AcceptButton = btOK
        CancelButton = btCancel
        Controls.AddRange(New Control() {lblCat, lstCat, btOK, btCancel})
    End Sub

    ''' <summary>Id of the category picked, -1 when none.</summary>
    Public ReadOnly Property RefCat() As Integer
        Get
            If lstCat.SelectedItem Is Nothing Then Return -1
            ' This relies on FillListBox having filled the list with cListItem objects; DirectCast
            ' throws on any other item type.
            Return DirectCast(lstCat.SelectedItem, cListItem).ID
        End Get
    End Property

    Public Overloads Function ShowDialog() As DialogResult
        SetIcon(My.Resources.categ_16)
        ' Only categories with at least one subcategory are listed, id 0 is left out, and the
        ' names come sorted.
        SqlUtils.FillListBox(lstCat, "SELECT id, nom FROM Categorie WHERE id <> 0 AND id IN (SELECT idCat FROM SousCategorie) ORDER BY nom")
        If lstCat.Items.Count = 0 Then Return Windows.Forms.DialogResult.Cancel
        ' With the first row preselected, pressing Enter at once still returns a category.
        lstCat.SelectedIndex = 0
        Return MyBase.ShowDialog()
    End Function

    Private Sub lstCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCat.DoubleClick
        ' The double-click is routed through btOK, so it closes the dialog with OK exactly like
        ' the button.
        btOK.PerformClick()
    End Sub
End Class
