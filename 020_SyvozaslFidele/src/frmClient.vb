''' <summary>
''' Nouvelle carte de fidélité : le client est enregistré dans CarteFidel sous le numéro libre suivant,
''' et la carte est mise dans la liste d'impression des nouvelles cartes (EtiqPrintOpt.FidelNew).
''' </summary>
Public Class frmClient
    Inherits frmBaseDlg

    Friend fiche As New ucFidelFiche With {.Location = New Point(10, 10)}
    Friend WithEvents btOK As New Button With {.Text = "Créer la carte", .Size = New Size(110, 26)}
    Friend btCancel As New Button With {.Text = "Annuler", .Size = New Size(90, 26), .DialogResult = DialogResult.Cancel}
    ''' <summary>Numéro de la carte créée (0 tant qu'aucune ne l'est).</summary>
    Public Property IdFidel As Integer

    Public Sub New()
        Text = "Nouvelle carte de fidélité"
        Controls.Add(fiche)
        ' The buttons are placed from fiche's bounds, so resizing the card control moves them with
        ' it.
        btOK.Location = New Point(fiche.Right - 205, fiche.Bottom + 10)
        btCancel.Location = New Point(fiche.Right - 90, fiche.Bottom + 10)
        Controls.AddRange(New Control() {btOK, btCancel})
        CancelButton = btCancel
        ClientSize = New Size(fiche.Right + 10, btOK.Bottom + 10)
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        Dim p As List(Of Object) = fiche.GetParams()
        ' Nothing from GetParams means the card was not accepted; the dialog stays open.
        If p Is Nothing Then Return
        ' Checked outside the transaction on the trimmed name and first name, so the same person
        ' cannot get a second card through this dialog.
        If GetTable("SELECT id FROM CarteFidel WHERE nom = @nom AND prenom = @prenom", "@nom", fiche.tbNom.Text.Trim(), "@prenom", fiche.tbPrenom.Text.Trim()).Rows.Count <> 0 Then
            SyvozaMessage.Show("Ce client a déjà une carte de fidélité.", "Carte de fidélité")
            Return
        End If
        gTxMgr.StartTransaction()
        Try
            ' The number is read inside the transaction; an empty table gives ISNULL(NULL, 0) + 1
            ' = 1, and a highest id of 57 gives 58.
            Using c As SqlCommand = NewCommand("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel")
                IdFidel = CInt(c.ExecuteScalar())
            End Using
            ' @id is appended to the list from the card form, so the INSERT gets every field plus
            ' the computed number.
            p.AddRange(New Object() {"@id", IdFidel})
            Using c As SqlCommand = NewCommand("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, tel, mobile, email, adr, adr2, cp, ville, pays, moisNaiss, anneeNaiss, dateCreation, obs) " &
                    "VALUES (@id, @idMag, @intitule, @nom, @prenom, @tel, @mobile, @email, @adr, @adr2, @cp, @ville, @pays, @moisNaiss, @anneeNaiss, GETDATE(), @obs)", p.ToArray())
                c.ExecuteNonQuery()
            End Using
            ' Queued before the commit, so the card and its print entry are committed together.
            AddFidelPrint(IdFidel, EtiqPrintOpt.FidelNew)
            gTxMgr.CommitTransaction()
        Catch ex As SqlException
            gTxMgr.RollbackTransaction()
            ' Reset so callers reading IdFidel after a failure see 0, as for no card.
            IdFidel = 0
            SyvozaMessage.Show("La carte n'a pas pu être créée.", ex.Message, "Carte de fidélité")
            Return
        End Try
        ' Set only on success, which closes the modal dialog; after an error it stays open for
        ' another try.
        DialogResult = DialogResult.OK
    End Sub
End Class
