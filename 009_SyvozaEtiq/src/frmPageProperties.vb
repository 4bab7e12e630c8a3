' Dialog that manages label page formats through a cEtiqPageManager passed to ShowDialog. FillList
' rebuilds the list from the manager and selects a page, and ShowPage loads that page into
' ucPageLayout, held in m_page. New, Save and Delete change m_page and the manager, and each save
' or delete reloads the list. OK saves a new or changed format first, then returns its id in
' Result.
Imports Syvoza.slBase
Imports Syvoza.slEtiq

''' <summary>
''' Formats de page : liste des formats, détail dans ucPageLayout, création, enregistrement et
''' suppression. OK rend dans Result le format choisi (enregistré d'abord s'il a changé).
''' </summary>
Public Class frmPageProperties
    Inherits frmBaseDlg

    Protected Friend WithEvents lstPages As New ListBox With {.Location = New Point(8, 8), .Size = New Size(200, 300), .DisplayMember = "pageName"}
    Protected Friend ucLayout As New ucPageLayout With {.Location = New Point(216, 8)}
    Protected Friend WithEvents btNew As New Button With {.Text = "Nouveau", .Location = New Point(8, 316), .Size = New Size(96, 24)}
    Protected Friend WithEvents btSave As New Button With {.Text = "Enregistrer", .Location = New Point(112, 316), .Size = New Size(96, 24)}
    Protected Friend WithEvents btDelete As New Button With {.Text = "Supprimer", .Location = New Point(216, 316), .Size = New Size(96, 24)}
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .Location = New Point(420, 316), .Size = New Size(80, 24)}
    Protected Friend btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(508, 316), .Size = New Size(80, 24)}
    Private m_mgr As cEtiqPageManager
    Private m_page As cEtiqPage
    Private m_result As Integer

    Public Sub New()
        Text = "Formats de page"
        Controls.AddRange(New Control() {lstPages, ucLayout, btNew, btSave, btDelete, btOK, btCancel})
        ' The list and the buttons follow the height of ucPageLayout, so the dialog adapts to that
        ' control's size.
        lstPages.Height = ucLayout.Height
        For Each b As Button In {btNew, btSave, btDelete, btOK, btCancel}
            b.Top = ucLayout.Bottom + 8
        Next
        ClientSize = New Size(Math.Max(596, ucLayout.Right + 8), btOK.Bottom + 8)
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Overloads Function ShowDialog(ByVal mgr As cEtiqPageManager) As DialogResult
        m_mgr = mgr
        FillList(0)
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Id du format choisi.</summary>
    Public ReadOnly Property Result As Integer
        Get
            Return m_result
        End Get
    End Property

    Private Sub FillList(ByVal selId As Integer)
        ' Clearing the source first forces the list to bind to the new list.
        lstPages.DataSource = Nothing
        lstPages.DataSource = m_mgr.Pages.Select(Function(p) New cListItem(p.pageName, p.id)).ToList()
        ' The items are cListItem objects, so this replaces the pageName set in the field
        ' initialiser.
        lstPages.DisplayMember = "Value"
        If lstPages.Items.Count = 0 Then
            ' With no saved formats, an unsaved default format is shown instead.
            NewPage()
            Return
        End If
        ' When selId is not found, FindIndex gives -1 and the first format is selected. ShowPage
        ' is then called directly, because the selection handler only acts while the list has
        ' focus.
        lstPages.SelectedIndex = Math.Max(0, m_mgr.Pages.FindIndex(Function(p) p.id = selId))
        ShowPage()
    End Sub

    Private Sub ShowPage()
        If lstPages.SelectedItem Is Nothing Then Return
        m_page = m_mgr.GetPage(CType(lstPages.SelectedItem, cListItem).ID)
        ucLayout.LoadEtiq(m_page)
    End Sub

    Private Sub NewPage()
        ' The new format is not in the manager and its id is left unset, so Delete ignores it and
        ' OK saves it first.
        m_page = New cEtiqPage With {.pageName = "Nouveau format", .etiqWidth = 70, .etiqHeight = 37, .etiqSpaceWidth = 70, .etiqSpaceHeight = 37, .nbEtiqCol = 3, .nbEtiqRow = 8, .printerName = ""}
        ucLayout.LoadEtiq(m_page)
    End Sub

    ''' <summary>Enregistre le format affiché ; False si ucPageLayout refuse ses valeurs.</summary>
    Public Function SavePage() As Boolean
        If Not ucLayout.SaveEtiq(m_page) Then Return False
        ' The manager returns the stored id. The list is then reloaded with that format selected,
        ' which reloads m_page from the manager.
        m_page.id = m_mgr.Save(m_page)
        FillList(m_page.id)
        Return True
    End Function

    Private Sub lstPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPages.SelectedIndexChanged
        ' Only selections made by the user reload the page; selections set by FillList are ignored
        ' here.
        If lstPages.Focused Then ShowPage()
    End Sub

    Private Sub btNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btNew.Click
        NewPage()
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        SavePage()
    End Sub

    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
        If m_page.id = 0 Then Return
        If Not m_mgr.Delete(m_page.id) Then
            SyvozaMessage.Show("Ce format est utilisé par une étiquette et ne peut pas être supprimé.", "Formats de page", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        FillList(0)
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' An unchanged, already saved format is returned as it is. If saving fails, the dialog
        ' stays open.
        If (ucLayout.HasChanged OrElse m_page.id = 0) AndAlso Not SavePage() Then Return
        m_result = m_page.id
        DialogResult = DialogResult.OK
    End Sub
End Class
