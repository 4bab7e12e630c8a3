''' <summary>
''' Fiche des modèles : liste, création (un article par couleur cochée et taille de la grille),
''' modification et suppression d'un modèle sans mouvement. Rend Retry quand la liste a changé,
''' pour que le programme resynchronise ses données.
''' </summary>
Public Class frmMod
    Inherits frmBaseDlg

    Protected Friend WithEvents lblRech As New Label With {.Name = "lblRech", .Text = "Rechercher", .Location = New Point(8, 12), .AutoSize = True}
    Protected Friend WithEvents tbRech As New TextBox With {.Name = "tbRech", .Location = New Point(80, 8), .Width = 200}
    ''' <summary>
    ''' Read-only list; the hidden column 0 holds the model id used by the row handler.
    ''' </summary>
    Protected Friend WithEvents fgMod As New C1FlexGrid With {.Name = "fgMod", .Location = New Point(8, 36), .Size = New Size(400, 380), .AllowEditing = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents gbMod As New GroupBox With {.Name = "gbMod", .Text = "Modèle", .Location = New Point(416, 30), .Size = New Size(300, 352)}
    Protected Friend WithEvents lblNom As New Label With {.Name = "lblNom", .Text = "Nom", .Location = New Point(8, 24), .AutoSize = True}
    ''' <summary>
    ''' Limited to 50 characters.
    ''' </summary>
    Protected Friend WithEvents tbNom As New TextBox With {.Name = "tbNom", .Location = New Point(100, 20), .Width = 190, .MaxLength = 50}
    Protected Friend WithEvents lblFourn As New Label With {.Name = "lblFourn", .Text = "Fournisseur", .Location = New Point(8, 52), .AutoSize = True}
    Protected Friend WithEvents cbFourn As New ComboBox With {.Name = "cbFourn", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 48), .Width = 190}
    Protected Friend WithEvents lblSCat As New Label With {.Name = "lblSCat", .Text = "Sous-catégorie", .Location = New Point(8, 80), .AutoSize = True}
    Protected Friend WithEvents cbSCat As New ComboBox With {.Name = "cbSCat", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 76), .Width = 190}
    Protected Friend WithEvents lblGri As New Label With {.Name = "lblGri", .Text = "Grille de tailles", .Location = New Point(8, 108), .AutoSize = True}
    Protected Friend WithEvents cbGri As New ComboBox With {.Name = "cbGri", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 104), .Width = 190}
    Protected Friend WithEvents lblCoul As New Label With {.Name = "lblCoul", .Text = "Couleurs", .Location = New Point(8, 134), .AutoSize = True}
    Protected Friend WithEvents clbCoul As New CheckedListBox With {.Name = "clbCoul", .Location = New Point(100, 132), .Size = New Size(190, 150), .CheckOnClick = True}
    ''' <summary>
    ''' New models are visible by default.
    ''' </summary>
    Protected Friend WithEvents chkVisible As New CheckBox With {.Name = "chkVisible", .Text = "Visible", .Location = New Point(100, 290), .AutoSize = True, .Checked = True}
    Protected Friend WithEvents btNouveau As New Button With {.Name = "btNouveau", .Text = "Nouveau", .Location = New Point(8, 318), .Size = New Size(86, 23)}
    Protected Friend WithEvents btEnregistrer As New Button With {.Name = "btEnregistrer", .Text = "Enregistrer", .Location = New Point(104, 318), .Size = New Size(86, 23)}
    Protected Friend WithEvents btSupprimer As New Button With {.Name = "btSupprimer", .Text = "Supprimer", .Location = New Point(200, 318), .Size = New Size(86, 23)}
    Protected Friend WithEvents btClose As New Button With {.Name = "btClose", .Text = "Fermer", .Location = New Point(641, 392), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    ''' <summary>
    ''' -1 means a new model: Enregistrer inserts and Supprimer ignores it. Selecting a row sets the
    ''' real id.
    ''' </summary>
    Private idMod As Integer = -1
    ''' <summary>
    ''' Set after a save or a delete, so Fermer reports that the list changed.
    ''' </summary>
    Private changed As Boolean

    Public Sub New()
        Name = "frmMod"
        ClientSize = New Size(724, 424)
        gbMod.Controls.AddRange(New Control() {lblNom, tbNom, lblFourn, cbFourn, lblSCat, cbSCat, lblGri, cbGri, lblCoul, clbCoul, chkVisible, btNouveau, btEnregistrer, btSupprimer})
        Controls.AddRange(New Control() {lblRech, tbRech, fgMod, gbMod, btClose})
        Text = "Modèles"
        CancelButton = btClose
        ' Five columns that match the FillModels SELECT; column 4 is Boolean so it shows as a
        ' check box.
        fgMod.Cols.Count = 5
        fgMod.Rows.Count = 1
        fgMod.Rows.Fixed = 1
        Dim caps() As String = {"id", "Modèle", "Fournisseur", "Sous-catégorie", "Visible"}
        For c As Integer = 0 To 4
            fgMod.Cols(c).Caption = caps(c)
        Next
        ' The id column stays hidden but is still read by fgMod_RowColChange.
        fgMod.Cols(0).Visible = False
        fgMod.Cols(1).Width = 150
        fgMod.Cols(4).DataType = GetType(Boolean)
    End Sub

    Private Sub frmMod_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Skips database access when the form is opened in the designer.
        If DesignMode Then Return
        FillFournMag(cbFourn, FournType.Fournisseur)
        BindCombo(cbSCat, "SELECT id, nom FROM SousCategorie ORDER BY nom")
        BindCombo(cbGri, "SELECT id, nom FROM Grille ORDER BY nom")
        clbCoul.DisplayMember = "nom"
        ' Each color is a cListItem carrying its id, which the check marks and the save use.
        For Each r As DataRow In LoadTable("SELECT id, nom FROM Couleur ORDER BY nom").Rows
            clbCoul.Items.Add(New cListItem(CStr(r("nom")), CInt(r("id"))))
        Next
        FillModels()
    End Sub

    Private Shared Sub BindCombo(ByVal cb As ComboBox, ByVal sql As String)
        ' The display and value members are set before DataSource, so binding uses them; each
        ' query must return id and nom.
        cb.DisplayMember = "nom"
        cb.ValueMember = "id"
        cb.DataSource = LoadTable(sql)
    End Sub

    ''' <summary>Modèles dont le nom contient le texte recherché.</summary>
    Private Sub FillModels()
        ' Keeps only the header row before reloading.
        fgMod.Rows.Count = 1
        ' Model 0 is never listed. The search text is wrapped in % so it matches anywhere in the
        ' name; an empty search lists every other model.
        For Each r As DataRow In LoadTable("SELECT m.id, m.nom, f.raison_sociale, s.nom, m.visible FROM Model m LEFT JOIN FournMag f ON f.id = m.idFourn " &
                                           "LEFT JOIN SousCategorie s ON s.id = m.idSCat WHERE m.id <> 0 AND m.nom LIKE @p0 ORDER BY m.nom", "%" & tbRech.Text & "%").Rows
            Dim row As Row = fgMod.Rows.Add()
            For c As Integer = 0 To 4
                row(c) = r(c)
            Next
        Next
    End Sub

    Private Sub tbRech_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbRech.TextChanged
        ' The list reloads on every keystroke.
        FillModels()
    End Sub

    ''' <summary>Le modèle de la ligne choisie dans la fiche.</summary>
    Private Sub fgMod_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles fgMod.RowColChange
        ' Ignores the header row, positions outside the rows, and rows whose id cell is not
        ' numeric.
        If fgMod.Row < 1 OrElse fgMod.Row >= fgMod.Rows.Count OrElse Not IsNumeric(fgMod(fgMod.Row, 0)) Then Return
        idMod = CInt(fgMod(fgMod.Row, 0))
        Dim m As DataRow = LoadTable("SELECT nom, idFourn, idSCat, idGri1, visible FROM Model WHERE id = @p0", idMod).Rows(0)
        tbNom.Text = CStr(m(0))
        cbFourn.SelectedValue = m(1)
        cbSCat.SelectedValue = m(2)
        cbGri.SelectedValue = m(3)
        ' The size grid cannot change on an existing model: the UPDATE leaves idGri1 alone, and
        ' existing articles were created from it.
        cbGri.Enabled = False
        chkVisible.Checked = CBool(m(4))
        ' A color is checked when the model has at least one article in it.
        Dim couls As List(Of Integer) = LoadTable("SELECT DISTINCT idCoul FROM Article WHERE idMod = @p0", idMod).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToList
        For i As Integer = 0 To clbCoul.Items.Count - 1
            clbCoul.SetItemChecked(i, couls.Contains(CType(clbCoul.Items(i), cListItem).ID))
        Next
    End Sub

    Private Sub btNouveau_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btNouveau.Click
        ' Back to new-model mode. Supplier, sub-category and grid keep their current selections.
        idMod = -1
        tbNom.Clear()
        cbGri.Enabled = True
        chkVisible.Checked = True
        For i As Integer = 0 To clbCoul.Items.Count - 1
            clbCoul.SetItemChecked(i, False)
        Next
        tbNom.Focus()
    End Sub

    ''' <summary>Crée ou modifie le modèle ; les couleurs cochées sans article reçoivent un article par taille de la grille.</summary>
    Private Sub btEnregistrer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEnregistrer.Click
        ' Name, supplier, sub-category, grid and at least one color are all required.
        If tbNom.Text.Trim = "" OrElse cbFourn.SelectedValue Is Nothing OrElse cbSCat.SelectedValue Is Nothing OrElse cbGri.SelectedValue Is Nothing OrElse clbCoul.CheckedItems.Count = 0 Then
            SyvozaMessage.Show("Saisissez le nom, le fournisseur, la sous-catégorie, la grille et au moins une couleur.", Text)
            Return
        End If
        gTxMgr.StartTransaction()
        Try
            If idMod < 0 Then
                ' The insert and SCOPE_IDENTITY run in one batch, so the new id comes back; later
                ' saves on this form then update that model.
                idMod = CInt(ExecScalar("INSERT INTO Model (nom, idSCat, idFourn, idGri1, visible) VALUES (@p0, @p1, @p2, @p3, @p4); SELECT CAST(SCOPE_IDENTITY() AS int)",
                                        tbNom.Text.Trim, cbSCat.SelectedValue, cbFourn.SelectedValue, cbGri.SelectedValue, chkVisible.Checked))
            Else
                ' The result is ignored; the size grid is not changed.
                ExecScalar("UPDATE Model SET nom = @p0, idSCat = @p1, idFourn = @p2, visible = @p3 WHERE id = @p4", tbNom.Text.Trim, cbSCat.SelectedValue, cbFourn.SelectedValue, chkVisible.Checked, idMod)
            End If
            For Each it As cListItem In clbCoul.CheckedItems
                ' Articles are created only for a checked color that has none for this model: one
                ' per size of the model's grid, with ids after the highest Article id, in the
                ' order rang then idTail. Example: highest id 500 and three sizes give 501, 502
                ' and 503, each with idLong 0. Unchecking a color deletes nothing.
                ExecScalar("INSERT INTO Article (id, idMod, idCoul, idTail, idLong) SELECT (SELECT MAX(id) FROM Article) + ROW_NUMBER() OVER (ORDER BY gt.rang, gt.idTail), @p0, @p1, gt.idTail, 0 " &
                           "FROM Gri_Tail gt JOIN Model m ON m.idGri1 = gt.idGri WHERE m.id = @p0 AND NOT EXISTS (SELECT 1 FROM Article a WHERE a.idMod = @p0 AND a.idCoul = @p1)", idMod, it.ID)
            Next
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("L'enregistrement du modèle a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        changed = True
        ' Reloads the list so renamed or new models appear.
        FillModels()
    End Sub

    ''' <summary>Supprime le modèle et ses articles s'ils n'ont ni commande, ni bon, ni stock.</summary>
    Private Sub btSupprimer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSupprimer.Click
        If idMod < 0 Then Return
        ' Counts articles that have an order line, a delivery line or a non-zero stock. Stock rows
        ' at zero do not block the deletion.
        Dim used As Integer = CInt(ExecScalar("SELECT COUNT(*) FROM Article a WHERE a.idMod = @p0 AND (EXISTS (SELECT 1 FROM LigneCom l WHERE l.idArt = a.id) " &
                                              "OR EXISTS (SELECT 1 FROM LigneLivr l WHERE l.idArt = a.id) OR EXISTS (SELECT 1 FROM StockMag s WHERE s.idArt = a.id AND s.quantite <> 0))", idMod))
        If used > 0 Then
            SyvozaMessage.Show("Ce modèle a des mouvements : il ne peut pas être supprimé. Rendez-le invisible.", Text)
            Return
        End If
        ' Asks for confirmation before deleting anything.
        If SyvozaMessage.Show(String.Format("Supprimer le modèle {0} ?", tbNom.Text), Text, SyvozaMessageBoxButtons.YesNo) <> DialogResult.Yes Then Return
        ' Removes the zero-quantity stock rows, then the articles, then the model, so the rows
        ' that refer to the model go first.
        ExecScalar("DELETE FROM StockMag WHERE idArt IN (SELECT id FROM Article WHERE idMod = @p0); DELETE FROM Article WHERE idMod = @p0; DELETE FROM Model WHERE id = @p0", idMod)
        changed = True
        ' Clears the form back to new-model mode.
        btNouveau.PerformClick()
        FillModels()
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        ' Retry tells the caller the models changed; Cancel tells it nothing did.
        DialogResult = If(changed, DialogResult.Retry, DialogResult.Cancel)
    End Sub
End Class
