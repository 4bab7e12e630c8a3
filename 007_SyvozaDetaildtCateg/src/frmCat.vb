' Dialog that creates a category or edits an existing one: its TVA rate, its sub categories, and
' which grilles (lists of sizes) and gammes (sets of colours) it uses. ShowDialog fills the lists
' and combo box and then shows the form. Sub category edits are only queued in hashModifSCat,
' while grilles and gammes are tracked by their check state. ValidateForm runs from OK or F8 and
' writes everything in one transaction on the slConnect.defs.gTxMgr connection: first the category
' row, so its id is known, then SaveSCat, SaveGri and SaveGam. A failing step rolls the whole
' transaction back and keeps the dialog open.
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBase.Utils

Public Class frmCat
    ''' <summary>
    ''' -1 while the category does not yet exist in the database; this switches ShowDialog,
    ''' ValidateForm, LoadGri and LoadGam into creation mode.
    ''' </summary>
    Private idCat As Integer
    Private arrayTVA As New ArrayList
    ''' <summary>
    ''' Pending sub category changes keyed by name, applied by SaveSCat: -1 means insert the name, a
    ''' positive id means set that row's name to the key, and a value below -1 means delete the row
    ''' whose id is its negation.
    ''' </summary>
    Private hashModifSCat As New Hashtable
    ''' <summary>
    ''' TVA id the dialog opened with; ValidateForm compares against it so the category's TVA is
    ''' only updated when the user changed it.
    ''' </summary>
    Private idTVAInit As Integer

    ''' <summary>
    ''' Creation entry point: idCat -1 and TVA id 0.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal nomCat As String) As DialogResult
        Return ShowDialog(-1, nomCat, 0)
    End Function

    Public Overloads Function ShowDialog(ByVal idCat As Integer, ByVal nomCat As String, ByVal idTVA As Integer) As DialogResult
        SetIcon(My.Resources.categ_16)

        Me.idCat = idCat
        idTVAInit = idTVA
        Me.lblName.Text = nomCat

        If idCat = -1 Then 'création
            Me.Text = "Nouvelle catégorie"
            Dim lstTmp As ArrayList

            ' The user may start a new category from the sub category names of an existing one;
            ' each copied name is queued as an insert (-1) and will be attached to the new
            ' category on save.
            Using dlg As New frmCatCopySCat
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    lstTmp = New ArrayList

                    SqlUtils.FillListElemString(lstTmp, String.Format("select nom from SousCategorie where idCat={0} order by nom", dlg.RefCat))

                    For Each scatNom As String In lstTmp
                        hashModifSCat.Add(scatNom, -1)
                        Me.lstScat.Items.Add(New cListItem(scatNom, -1))
                    Next
                End If
            End Using
        Else 'modification'
            Me.Text = "Modification de catégorie"
            ' In edit mode the list items carry the real SousCategorie ids, which DeleteSCat and
            ' RenameSCat use to queue deletes and renames.
            SqlUtils.FillListBox(Me.lstScat, String.Format("select id, nom from SousCategorie where idCat={0} order by nom", idCat))

        End If

        ' Each TVA rate becomes a cListItem whose display text is the decimal rate and whose ID is
        ' the row id; the combo binds to these through its Value and id members.
        Dim cmd As New SqlClient.SqlCommand("select id, tva from tva", slConnect.defs.gTxMgr.cx)
        Dim rdr As SqlClient.SqlDataReader

        Try
            rdr = cmd.ExecuteReader

            While rdr.Read
                arrayTVA.Add(New cListItem(rdr.GetDecimal(1).ToString, rdr.GetInt32(0)))
            End While
            ' The reader is closed inside the Try, and the command is disposed in Finally even if
            ' reading throws.
            rdr.Close()
        Finally
            If cmd IsNot Nothing Then
                DirectCast(cmd, IDisposable).Dispose()
            End If
        End Try

        Me.cbTVA.DisplayMember = "Value"
        Me.cbTVA.ValueMember = "id"
        Me.cbTVA.DataSource = arrayTVA
        ' Selecting by value preselects the category's current TVA.
        Me.cbTVA.SelectedValue = idTVA

        ' True so that, in edit mode, the grilles and gammes already linked to the category come
        ' up checked.
        LoadGri(True)
        LoadGam(True)

        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Returns True only after every change has been committed. The check order means the first
    ''' empty section (grilles, then gammes, then sub categories) is the one reported. Each Save*
    ''' step shows its own message and returns False, and every False path rolls the transaction
    ''' back, so nothing is partly saved.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If Me.cLstGri.CheckedItems.Count = 0 Then
            SyvozaMessage.Show("Une catégorie doit avoir au moins une grille de taille", "Gestion des catégories")
            Return False
        End If
        If Me.cLstGam.CheckedItems.Count = 0 Then
            SyvozaMessage.Show("Une catégorie doit avoir au moins une gamme de couleur", "Gestion des catégories")
            Return False
        End If

        If lstScat.Items.Count = 0 Then
            SyvozaMessage.Show("Une catégorie doit avoir au moins une sous catégorie", "Gestion des catégories")
            Return False
        End If

        Try
            Dim idCatTmp As Integer
            Dim idTVA As Integer = CInt(Me.cbTVA.SelectedValue)

            ' Everything below, including the AddCateg procedure, runs inside this transaction, so
            ' a later failure also undoes a newly created category.
            slConnect.defs.gTxMgr.StartTransaction()

            If Me.idCat = -1 Then 'création'
                Using pExec As New cProcExec("AddCateg")
                    pExec.AddParam("nom", Me.lblName.Text, 50, ParameterDirection.Input)
                    pExec.AddParam("idTVA", idTVA)
                    pExec.AddParam("id", 0, ParameterDirection.Output)
                    pExec.Exec()
                    ' The id of the new row comes back through the output parameter and is used
                    ' for the sub category, grille and gamme rows; idCat itself stays -1, so a
                    ' retry after a rollback creates the category again.
                    idCatTmp = pExec.IntParamValue("id")
                End Using
            Else
                idCatTmp = idCat

                If idTVAInit <> idTVA Then
                    Dim ret As String = SqlUtils.ExecuteCommandInTransaction(String.Format("UPDATE Categorie SET idTVA = '{0}' WHERE (id = {1})", idTVA, Me.idCat))
                    ' In VB a Nothing and an empty string compare equal, so either one returned by
                    ' ExecuteCommandInTransaction counts as success; any other text is the error
                    ' shown to the user.
                    If ret <> Nothing Then
                        SyvozaMessage.Show(String.Format("Une erreur s'est produite durant le stockage de la TVA {0}:", idTVA), ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        slConnect.defs.gTxMgr.RollbackTransaction()
                        Return False
                    End If
                End If
            End If

            ' Sub categories are saved before the grille and gamme links, and each step stops the
            ' save at its first error.
            If Not SaveSCat(idCatTmp) Then
                slConnect.defs.gTxMgr.RollbackTransaction()
                Return False
            End If

            If Not SaveGri(idCatTmp) Then
                slConnect.defs.gTxMgr.RollbackTransaction()
                Return False
            End If

            If Not SaveGam(idCatTmp) Then
                slConnect.defs.gTxMgr.RollbackTransaction()
                Return False
            End If

            slConnect.defs.gTxMgr.CommitTransaction()
            Return True
        Catch ex As Exception
            ' Any exception, including one from the AddCateg call, is reported and rolled back in
            ' the same way as a failed step.
            SyvozaMessage.Show("Une erreur s'est produite durant le stockage de la catégorie:", ex.Message, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            slConnect.defs.gTxMgr.RollbackTransaction()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only changes the list and the pending table; the database row is deleted by SaveSCat when
    ''' the form is validated.
    ''' </summary>
    Private Sub DeleteSCat()
        If Me.lstScat.SelectedItem Is Nothing Then Exit Sub

        Dim idScat As Integer = DirectCast(Me.lstScat.SelectedItem, cListItem).ID

        ' A sub category that was never saved only needs its pending insert dropped.
        If idScat = -1 Then
            hashModifSCat.Remove(lstScat.Text)
            Me.lstScat.Items.RemoveAt(lstScat.SelectedIndex)
        Else
            ' A saved sub category is queued for deletion only if no Model row refers to it;
            ' otherwise it stays in the list.
            Dim nbLien As Integer = SqlUtils.GetIntegerFromBase(String.Format("SELECT COUNT(*) FROM Model WHERE (idSCat = {0})", idScat))
            If nbLien = 0 Then
                ' A pending entry under this name is replaced by the delete.
                hashModifSCat(lstScat.Text) = -idScat
                Me.lstScat.Items.RemoveAt(lstScat.SelectedIndex)
            Else
                SyvozaMessage.Show(String.Format("Cette sous catégorie est liée à {0} modèles.", nbLien), My.Resources.ErrorTxtSonEffacementEstImpossible, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queues a rename; a sub category that is not yet saved (ID -1) keeps -1 under its new name,
    ''' so it is inserted with that name.
    ''' </summary>
    Private Sub RenameSCat()
        If Me.lstScat.SelectedItem Is Nothing Then Exit Sub

        Dim idScat As Integer = DirectCast(Me.lstScat.SelectedItem, cListItem).ID
        Dim newName As String

        newName = slBase.Utils.GetInput("Nouveau nom de sous catégorie", 50, lstScat.Text)

        ' Nothing from GetInput means the user cancelled.
        If newName Is Nothing Then Exit Sub

        If slBase.Utils.FindStringInListBox(lstScat, newName) >= 0 Then
            SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf slBase.Utils.FindStringInHashTableKeys(hashModifSCat, newName) Then
            SyvozaMessage.Show("Ce nom existe déjà dans la liste des éléments à modifier.", "Validez vos modification avant d'effectuer ce renommage.", "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Removing the old key is a no-op when the item had no pending entry yet; the new
            ' entry then turns an unchanged saved item into an UPDATE of its name.
            hashModifSCat.Remove(lstScat.Text)
            hashModifSCat.Add(newName, idScat)
            Me.lstScat.Items.RemoveAt(lstScat.SelectedIndex)
            ' The renamed item is added at the end of the list, not at its sorted position.
            Me.lstScat.Items.Add(New cListItem(newName, idScat))
        End If
    End Sub

    Private Sub AddSCat()
        ' In demo mode the count limit covers every item in the list, copied or loaded ones
        ' included.
        If slCommun.Utils.IsDemoMode AndAlso Me.lstScat.Items.Count >= 3 Then
            SyvozaMessage.Show("Votre application est en mode démo.", "Vous ne pouvez pas créer plus de 3 sous catégories", "DEMO")
            Exit Sub
        End If
        Dim newName As String

        newName = slBase.Utils.GetInput("Nouvelle sous catégorie", 50)

        If newName Is Nothing Then Exit Sub

        If slBase.Utils.FindStringInListBox(lstScat, newName) >= 0 Then
            SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf slBase.Utils.FindStringInHashTableKeys(hashModifSCat, newName) Then
            ' Re-adding a name queued for deletion cancels the delete: e.g. sub category 7 "Robes"
            ' deleted gives hashModifSCat("Robes") = -7; adding "Robes" again gives an item with
            ' ID 7 and the entry becomes 7, so SaveSCat only rewrites the same name on row 7.
            Me.lstScat.Items.Add(New cListItem(newName, -CInt(hashModifSCat(newName))))
            hashModifSCat(newName) = -CInt(hashModifSCat(newName))
        Else
            hashModifSCat.Add(newName, -1)
            Me.lstScat.Items.Add(New cListItem(newName, -1))
        End If
    End Sub

    ''' <summary>
    ''' Walks every pending entry once and runs the matching INSERT, DELETE or UPDATE inside the
    ''' caller's transaction, doubling single quotes in names. It returns False at the first failing
    ''' statement; the caller then rolls back.
    ''' </summary>
    Private Function SaveSCat(ByVal idCat As Integer) As Boolean
        Dim id As Integer
        Dim ret As String

        For Each nomSCat As String In hashModifSCat.Keys
            id = CInt(hashModifSCat(nomSCat))

            Select Case id
                ' An id of -1 is always treated as an insert, never as the delete of row 1.
                Case -1 'créer la sous categorie
                    ret = SqlUtils.ExecuteCommandInTransaction(String.Format("INSERT INTO SousCategorie (nom, idCat) VALUES ('{0}', {1})", nomSCat.Replace("'", "''"), idCat))
                    If ret <> Nothing Then
                        SyvozaMessage.Show(String.Format("Une erreur s'est produite durant l'ajout de la sous catégorie {0}:", nomSCat), ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                Case Is < -1 'effacer la sous catégorie
                    ret = SqlUtils.ExecuteCommandInTransaction("DELETE FROM SousCategorie WHERE id = " & -id)
                    If ret <> Nothing Then
                        SyvozaMessage.Show(String.Format("Une erreur s'est produite durant l'effacement de la sous catégorie {0}:", nomSCat), ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                Case Is > 0 'renommer la sous catégorie
                    ret = SqlUtils.ExecuteCommandInTransaction(String.Format("UPDATE SousCategorie SET nom = '{0}' WHERE (id = {1})", nomSCat.Replace("'", "''"), id))
                    If ret <> Nothing Then
                        SyvozaMessage.Show(String.Format("Une erreur s'est produite durant le renommage de la sous catégorie {0}:", nomSCat), ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Fills cLstGri with every grille except id 0. For an existing category it can also check the
    ''' grilles already linked in cat_Gri; AddGri passes False so the user's unsaved check state is
    ''' not overwritten by database values.
    ''' </summary>
    Private Sub LoadGri(ByVal selectDefaultItems As Boolean)
        Dim i As Integer

        SqlUtils.FillListBox(Me.cLstGri, "select id, nom from grille where id <> 0")

        If Me.idCat <> -1 Then
            If selectDefaultItems Then
                Dim grisDefaut As New ArrayList

                SqlUtils.FillListElemInt(grisDefaut, "select idGri from cat_Gri where idCat = " & idCat)
                For i = 0 To Me.cLstGri.Items.Count - 1
                    If grisDefaut.Contains(DirectCast(Me.cLstGri.Items.Item(i), cListItem).ID) Then
                        Me.cLstGri.SetItemChecked(i, True)
                    End If
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the category's grille links as a whole: all Cat_Gri rows for the category are
    ''' deleted, then one row is inserted for each checked grille. ValidateForm ensures at least one
    ''' is checked.
    ''' </summary>
    Private Function SaveGri(ByVal idCat As Integer) As Boolean
        Dim item As cListItem
        Dim ret As String = SqlUtils.ExecuteCommandInTransaction("DELETE FROM Cat_Gri WHERE idCat = " & idCat)

        If ret <> Nothing Then
            SyvozaMessage.Show("Une erreur s'est produite durant la modification des grilles", ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        For Each item In Me.cLstGri.CheckedItems
            ret = SqlUtils.ExecuteCommandInTransaction(String.Format("INSERT INTO Cat_Gri (idCat, idGri) VALUES ({0}, {1})", idCat, item.ID))
            If ret <> Nothing Then
                SyvozaMessage.Show("Une erreur s'est produite durant la modification des grilles.", ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' Asks for a grille name and opens frmGri to create it. If the name is already listed the
    ''' prompt repeats; after the frmGri dialog closes, whether confirmed or not, the method exits.
    ''' </summary>
    Private Sub AddGri()
        Dim newName As String
        Dim posNewName As Integer
        Dim i As Integer
        Dim listItemAvant As ArrayList

        While True
            newName = GetInput("Nouvelle Grille", 50)

            If newName Is Nothing Then Exit Sub

            posNewName = FindStringInListBox(Me.cLstGri, newName)

            If posNewName >= 0 Then
                SyvozaMessage.Show("Cette grille est déjà dans la liste", "Gestion des catégories")
            Else
                Using dlg As New frmGri
                    ' On OK the list is reloaded from the database so the new grille appears in
                    ' it.
                    If dlg.ShowDialog(-1, newName) = Windows.Forms.DialogResult.OK Then
                        listItemAvant = New ArrayList

                        ' Check state is lost when the list is cleared, so the checked ids are
                        ' saved first and restored after the reload.
                        For Each checkedItem As cListItem In Me.cLstGri.CheckedItems
                            listItemAvant.Add(checkedItem.ID)
                        Next

                        Me.cLstGri.Items.Clear()
                        LoadGri(False)

                        For i = 0 To Me.cLstGri.Items.Count - 1
                            ' The new grille is found by its display text matching the name typed
                            ' by the user and is checked along with the earlier ones.
                            If listItemAvant.Contains(DirectCast(Me.cLstGri.Items.Item(i), cListItem).ID) OrElse DirectCast(Me.cLstGri.Items.Item(i), cListItem).Value = newName Then
                                Me.cLstGri.SetItemChecked(i, True)
                            End If
                        Next
                    End If
                End Using
                Exit Sub
            End If
        End While
    End Sub

    ''' <summary>
    ''' Lists the sizes of a grille in their Gri_Tail.rang order; no dialog is shown when the grille
    ''' has no sizes.
    ''' </summary>
    Private Sub ShowTailsInGri(ByVal idGri As Integer, ByVal grille As String)
        Dim arrayTaille As New ArrayList

        SqlUtils.FillListItems(arrayTaille, String.Format("SELECT Taille.id, Taille.nom FROM Gri_Tail INNER JOIN Taille ON Gri_Tail.idTail = Taille.id INNER JOIN Grille ON Gri_Tail.idGri = Grille.id WHERE (Grille.id = {0}) ORDER BY Gri_Tail.rang", idGri))

        If arrayTaille.Count <> 0 Then
            Using dlg As New slCommun.frmList
                dlg.ShowDialog("Tailles de " & grille, arrayTaille)
            End Using
        End If
        arrayTaille.Clear()
        arrayTaille = Nothing
    End Sub

    ''' <summary>
    ''' Same as LoadGri but for gammes, using cat_Gam and skipping gamme id 0.
    ''' </summary>
    Private Sub LoadGam(ByVal selectDefaultItems As Boolean)
        Dim i As Integer
        SqlUtils.FillListBox(Me.cLstGam, "select id, nom from gamme where id <> 0")

        If Me.idCat <> -1 Then
            If selectDefaultItems Then
                Dim gamDefaut As New ArrayList

                SqlUtils.FillListElemInt(gamDefaut, "select idGam from cat_Gam where idCat = " & idCat)
                For i = 0 To Me.cLstGam.Items.Count - 1

                    If gamDefaut.Contains(DirectCast(Me.cLstGam.Items.Item(i), cListItem).ID) Then
                        Me.cLstGam.SetItemChecked(i, True)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same delete-then-insert replacement as SaveGri, applied to Cat_Gam and the checked gammes.
    ''' </summary>
    Private Function SaveGam(ByVal idCat As Integer) As Boolean
        Dim item As cListItem

        Dim ret As String = SqlUtils.ExecuteCommandInTransaction("DELETE FROM Cat_Gam WHERE idCat = " & idCat)

        If ret <> Nothing Then
            SyvozaMessage.Show("Une erreur s'est produite durant la modification des gammes", ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End If

        For Each item In Me.cLstGam.CheckedItems
            ret = SqlUtils.ExecuteCommandInTransaction(String.Format("INSERT INTO Cat_Gam (idCat, idGam) VALUES ({0}, {1})", idCat, item.ID))
            If ret <> Nothing Then
                SyvozaMessage.Show("Une erreur s'est produite durant la modification des gammes.", ret, "Gestion des catégories", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same flow as AddGri, using frmGam and cLstGam: the prompt repeats on a duplicate name, and
    ''' the checked gammes plus the new one are restored after the reload.
    ''' </summary>
    Private Sub AddGam()
        Dim newName As String
        Dim posNewName As Integer
        Dim i As Integer
        Dim listItemAvant As ArrayList

        While True
            newName = GetInput("Nouvelle gamme", 50)

            If newName Is Nothing Then Exit Sub

            posNewName = FindStringInListBox(Me.cLstGam, newName)

            If posNewName >= 0 Then
                SyvozaMessage.Show("Cette gamme est déjà dans la liste", "Gestion des catégories")
            Else
                Using dlg As New frmGam
                    If dlg.ShowDialog(-1, newName) = Windows.Forms.DialogResult.OK Then
                        listItemAvant = New ArrayList

                        For Each checkedItem As cListItem In Me.cLstGam.CheckedItems
                            listItemAvant.Add(checkedItem.ID)
                        Next

                        Me.cLstGam.Items.Clear()
                        LoadGam(False)

                        For i = 0 To Me.cLstGam.Items.Count - 1
                            If listItemAvant.Contains(DirectCast(Me.cLstGam.Items.Item(i), cListItem).ID) OrElse DirectCast(Me.cLstGam.Items.Item(i), cListItem).Value = newName Then
                                Me.cLstGam.SetItemChecked(i, True)
                            End If
                        Next
                    End If
                End Using
                Exit Sub
            End If
        End While
    End Sub

    ''' <summary>
    ''' Lists the colours of a gamme; unlike the sizes of a grille, they are not ordered, and
    ''' nothing is shown when the gamme has none.
    ''' </summary>
    Private Sub ShowCoulsInGam(ByVal idGam As Integer, ByVal gamme As String)
        Dim arrayCoul As New ArrayList

        SqlUtils.FillListItems(arrayCoul, String.Format("SELECT couleur.id, couleur.nom FROM gam_coul INNER JOIN couleur ON gam_coul.idCoul = couleur.id INNER JOIN Gamme ON gam_coul.idGam = Gamme.id WHERE (Gamme.id = {0})", idGam))

        If arrayCoul.Count <> 0 Then
            Using dlg As New slCommun.frmList
                dlg.ShowDialog("Couleurs de " & gamme, arrayCoul)
            End Using
        End If
        arrayCoul.Clear()
        arrayCoul = Nothing
    End Sub

    ''' <summary>
    ''' When validation fails, DialogResult is reset to None so the form does not close with OK and
    ''' the user can correct the input.
    ''' </summary>
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not ValidateForm() Then
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub btRenameSCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRenameSCat.Click
        RenameSCat()
    End Sub

    Private Sub btDeleteSCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDeleteSCat.Click
        DeleteSCat()
    End Sub

    Private Sub btNewSCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewSCat.Click
        AddSCat()
    End Sub

    ''' <summary>
    ''' Double-clicking a grille shows its sizes; a click on empty space with no selection does
    ''' nothing.
    ''' </summary>
    Private Sub cLstGri_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cLstGri.MouseDoubleClick
        If Me.cLstGri.SelectedItem Is Nothing Then Exit Sub
        ShowTailsInGri(DirectCast(Me.cLstGri.SelectedItem, cListItem).ID, DirectCast(Me.cLstGri.SelectedItem, cListItem).Value)
    End Sub

    Private Sub cLstGam_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cLstGam.MouseDoubleClick
        If Me.cLstGam.SelectedItem Is Nothing Then Exit Sub
        ShowCoulsInGam(DirectCast(Me.cLstGam.SelectedItem, cListItem).ID, DirectCast(Me.cLstGam.SelectedItem, cListItem).Value)
    End Sub

    Private Sub btAddGri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddGri.Click
        AddGri()
    End Sub

    Private Sub btAddGam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddGam.Click
        AddGam()
    End Sub

    ''' <summary>
    ''' F8 validates and saves like OK; the dialog closes with OK only when the save succeeded.
    ''' </summary>
    Private Sub frmCat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 Then
            If ValidateForm() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

End Class
