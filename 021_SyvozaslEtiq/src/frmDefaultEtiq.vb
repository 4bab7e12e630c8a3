' Dialog that lists the label models of one use and saves the chosen one as that use's default.
' Callers must use ShowDialog(t) rather than the base overload. It stores the use in m_type, fills
' the list from cEtiqManager and preselects the current default before opening. When no model
' exists, the dialog never opens, and ShowDialog returns Retry or Abort depending on the user's
' answer.
Imports Syvoza.slBase

''' <summary>
''' Choix du modèle par défaut d'un usage. OK enregistre le choix, Retry demande l'éditeur
''' d'étiquettes, Abort : aucun modèle et pas d'éditeur demandé.
''' </summary>
Public Class frmDefaultEtiq
    Inherits frmBaseDlg

    Protected Friend WithEvents lstEtiq As New ListBox With {.Location = New Point(8, 8), .Size = New Size(276, 200), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    ''' <summary>
    ''' This button has no DialogResult. btOK_Click sets OK only after saving, so pressing OK with
    ''' nothing selected leaves the dialog open.
    ''' </summary>
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .Location = New Point(47, 216), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    ''' <summary>
    ''' Closes the dialog with Retry, the same result as answering yes to the editor question when
    ''' no model exists.
    ''' </summary>
    Protected Friend WithEvents btEditor As New Button With {.Text = "Editeur...", .DialogResult = DialogResult.Retry, .Location = New Point(128, 216), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(209, 216), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Private m_type As typeEtiqEnum

    Public Sub New()
        ClientSize = New Size(292, 248)
        Controls.AddRange(New Control() {lstEtiq, btOK, btEditor, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Overloads Function ShowDialog(ByVal t As typeEtiqEnum) As DialogResult
        m_type = t
        Text = If(t = typeEtiqEnum.Fidel, "Modèle par défaut des cartes de fidélité", "Modèle par défaut des étiquettes produit")
        Using mgr As New cEtiqManager(t)
            If mgr.etiqListArray.Count = 0 Then
                If SyvozaMessage.Show("Aucun modèle d'étiquette n'existe pour cet usage. Voulez-vous lancer l'éditeur d'étiquettes ?", "Modèle par défaut",
                                      SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then Return DialogResult.Retry
                Return DialogResult.Abort
            End If
            lstEtiq.DisplayMember = "Value"
            lstEtiq.DataSource = mgr.etiqListArray.Cast(Of cListItem).ToList()
        End Using
        Dim cur As Integer = Utils.DefaultEtiqId(t)
        For i As Integer = 0 To lstEtiq.Items.Count - 1
            ' Matches on cListItem.ID. If no item carries the current default id, the selection is
            ' left as data binding set it.
            If CType(lstEtiq.Items(i), cListItem).ID = cur Then lstEtiq.SelectedIndex = i
        Next
        Return MyBase.ShowDialog()
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        If lstEtiq.SelectedItem Is Nothing Then Return
        Utils.SetDefaultEtiq(m_type, CType(lstEtiq.SelectedItem, cListItem).ID)
        DialogResult = DialogResult.OK
    End Sub
End Class
