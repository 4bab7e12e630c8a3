''' <summary>Fusion de deux vendeurs : le premier passe sur le second (ventes, statistiques, pointages) puis est désactivé.</summary>
Public Class frmMergeVendeurs
    Inherits frmBaseDlg

    ''' <summary>
    ''' Labels and buttons placed directly on the form. The Fusionner button is AcceptButton and
    ''' Annuler is CancelButton.
    ''' </summary>
    Protected Friend WithEvents Label1 As New Label With {.Name = "Label1", .Text = "Vendeur à fusionner", .Location = New Point(12, 15), .AutoSize = True}
    Protected Friend WithEvents cbSrc As New ComboBox With {.Name = "cbSrc", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(140, 12), .Width = 200}
    Protected Friend WithEvents Label2 As New Label With {.Name = "Label2", .Text = "Fusionner avec", .Location = New Point(12, 45), .AutoSize = True}
    Protected Friend WithEvents cbDest As New ComboBox With {.Name = "cbDest", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(140, 42), .Width = 200}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "Fusionner", .Location = New Point(184, 80), .Size = New Size(75, 23)}
    Protected Friend WithEvents btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .Location = New Point(265, 80), .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Name = "frmMergeVendeurs"
        Controls.AddRange(New Control() {Label1, cbSrc, Label2, cbDest, btOK, btCancel})
        ClientSize = New Size(352, 114)
        Text = "Fusion de vendeurs"
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    ''' <summary>
    ''' Each combo gets its own LoadTable result. Choosing in one therefore does not move the other,
    ''' as a shared DataSource would.
    ''' </summary>
    Private Sub frmMergeVendeurs_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        For Each cb As ComboBox In New ComboBox() {cbSrc, cbDest}
            cb.DisplayMember = "nom"
            cb.ValueMember = "id"
            ' Lists only active sellers and leaves out id 0. COALESCE keeps sellers with no first
            ' name, who would otherwise get a NULL label.
            cb.DataSource = LoadTable("SELECT id, nom + ' ' + COALESCE(prenom, '') AS nom FROM Vendeur WHERE actif = 1 AND id <> 0 ORDER BY nom, prenom")
        Next
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' Both combos must have a selection. With an empty list the click does nothing.
        If cbSrc.SelectedValue Is Nothing OrElse cbDest.SelectedValue Is Nothing Then Return
        ' Merging a seller into itself is refused before anything is asked.
        If CInt(cbSrc.SelectedValue) = CInt(cbDest.SelectedValue) Then
            SyvozaMessage.Show("Choisissez deux vendeurs différents.", Text)
            Return
        End If
        ' Anything other than Yes leaves the data untouched.
        If SyvozaMessage.Show(String.Format("Les ventes, statistiques et pointages de {0} passeront sur {1}.", cbSrc.Text, cbDest.Text),
                              "Confirmez-vous la fusion ?", Text, SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' Errors from the merge are not caught here, and the dialog stays open.
        cVendeurMgr.MergeVendeurs(CInt(cbSrc.SelectedValue), CInt(cbDest.SelectedValue))
        ' Setting DialogResult closes the modal form with OK.
        DialogResult = DialogResult.OK
    End Sub
End Class
