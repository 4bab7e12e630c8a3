' Edits the colours of one range, shown with its name. The dialog lists all colours and the
' colours linked to the range, and lets the user create, rename and delete colours and add them to
' or remove them from the range. Colour edits are written to the database at once through the
' DSCoul dataset. Range membership edits are only queued in coulChanges and are applied in a
' single transaction when OK is pressed. ShowDialog(idGam, nomGam) is the entry point: it loads
' the colours, stores the range id and fills the range list before the form opens.
Imports Syvoza.slBase
Imports Syvoza.slCommun.SqlUtils
Imports Syvoza.slConnect.defs

Public Class frmGam
    Inherits slBase.frmBaseDlg

    ''' <summary>
    ''' Range being edited; -1 means it is not stored yet. ValidateForm replaces it with the new id
    ''' once the creation commits.
    ''' </summary>
    Private idGam As Integer
    ''' <summary>
    ''' Net pending link edits: a positive id is a link to insert, a negative id is a link to
    ''' delete. The ids must be non-zero so the sign can tell them apart. For example, removing
    ''' colour 7 queues -7, and adding 7 back removes -7 again, leaving nothing to save.
    ''' </summary>
    Private coulChanges As New ArrayList()

    Public Overloads Function ShowDialog(ByVal idGam As Integer, ByVal nomGam As String) As DialogResult
        ' Loads the colour list before anything else uses dvCoul; DSCoul_BeforeFill filters out
        ' colour id 0 during this fill.
        Me.DSCoul.Fill()

        ' 1)tte Init formulaire - Titre / Icône
        '----------------------------------------

        ' idGam et composant d'édition
        Me.idGam = idGam
        Me.SetIcon(My.Resources.color_16)
        Me.lblGam.Text = nomGam

        ' Titre de la fiche et actions
        ' ----------------------------
        If idGam = -1 Then
            Me.Text = My.Resources.TxtNouvelleGamme

        Else
            ' For an existing range, the links already stored in gam_coul are loaded into
            ' lstCoulGam. coulChanges starts empty, so only edits made after this are saved.
            Me.Text = My.Resources.TxtModificationDeGamme

            'idGame <> -1 => on remplit IdCoulGam
            FillListBox(lstCoulGam, "SELECT id, nom FROM couleur INNER JOIN gam_coul ON couleur.id = gam_coul.idCoul WHERE gam_coul.idGam = " & idGam & " ORDER BY nom")

        End If

        ' Opens the dialog modally; saving happens in btOK_Click, which can keep the dialog open.
        Return Me.ShowDialog()
    End Function

    Private Function ValidateForm() As Boolean
        Dim id As Integer

        ' 1) Vérification top (empty list / modification ?)
        ' -------------------------------------------------

        ' notnull
        If lstCoulGam.Items.Count = 0 Then
            ' A range may not be saved with no colours, including a new range.
            SyvozaMessage.Show(My.Resources.ErrorUneGammeDoitAvoirAuMoinsUneCouleur, My.Resources.TitleGestionDesGammes)
            Return False
        End If

        ' Kept so the Finally block can restore the id if this save fails after AddGam ran.
        Dim oldIdGam As Integer = idGam
        Dim committed As Boolean = False
        Try
            ' 2) Commencer transaction (insert update delete)
            ' -----------------------------------------------
            gTxMgr.StartTransaction()

            ' !) Création de la gamme - On la met dans l'IdGam
            If idGam = -1 Then
                ' The range is created inside the same transaction as its links, so a failing link
                ' statement also undoes the creation. The returned id is then used by every insert
                ' and delete below.
                idGam = ExecReturnProc("AddGam", "nom", lblGam.Text, "id", 0)
            End If

            ' 3) Faire les UPDATE / INSERT /DELETE
            ' ------------------------------------
            For Each id In coulChanges
                Dim result As String
                ' The sign of the queued value chooses DELETE (negative, with the id negated back)
                ' or INSERT (positive).
                If id < 0 Then
                    ' à effacer
                    result = ExecuteCommandInTransaction("DELETE FROM gam_coul WHERE idCoul = " & -id & " AND idGam = " & idGam)
                    ' Any text returned is shown as the error. The transaction is rolled back and
                    ' False keeps the dialog open with coulChanges unchanged, so the user can
                    ' retry.
                    If result <> Nothing Then
                        SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLEffacementDeLaCouleurDans, result, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        gTxMgr.RollbackTransaction()
                        Return False
                    End If
                Else
                    ' à ajouter
                    result = ExecuteCommandInTransaction("INSERT INTO gam_coul (idCoul, idGam) VALUES (" & id & ", " & idGam & ")")
                    If result <> Nothing Then
                        SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLAjoutDeLaCouleurDansLaGamme, result, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        gTxMgr.RollbackTransaction()
                        Return False
                    End If
                End If
            Next

            ' 4) Commit = tout est bon !!
            ' ---------------------------
            gTxMgr.CommitTransaction()
            committed = True

            Return True

        Catch ex As Exception
            ' Exceptions from the transaction manager or AddGam take the same path: message,
            ' rollback, dialog stays open.
            SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLeStockageDeLaGamme, ex.Message, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            gTxMgr.RollbackTransaction()

            Return False
        Finally
            ' A range created in a transaction that did not commit does not exist, so its id is
            ' dropped and the next save creates it again.
            If Not committed Then idGam = oldIdGam
        End Try
    End Function

    ' ###################################################################################################################################################################
    ' ##         Handlers
    ' ###################################################################################################################################################################

    ' Nouvelle Couleur
    ' ----------------
    Private Sub AddCoul()
        Dim nom As String = slBase.Utils.GetInput(My.Resources.TitleNouvelleCouleur, 25)
        If nom IsNot Nothing Then
            ' Colour names must be unique; the check is against the loaded colour view.
            If dvCoul.Find(nom) >= 0 Then
                SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim row As C1.Data.C1DataRow = dvCoul.AddNew()
                row("nom") = nom
                row.EndEdit()
                ' Writes the new colour at once, outside the range transaction, so it remains even
                ' if the range is never saved.
                Me.DSCoul.Update()
            End If
        End If
    End Sub

    ' Renommer la couleur sélectionnée
    ' --------------------------------
    Private Sub RenameCoul()
        If lstCoul.SelectedIndex >= 0 Then
            Dim nom As String = slBase.Utils.GetInput(My.Resources.TxtNouveauNomDeCouleur, 25, lstCoul.Text)
            If nom IsNot Nothing Then
                If dvCoul.Find(nom) >= 0 Then
                    SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, My.Resources.TitleGestionDesGammes)
                Else
                    ' The row to rename is located by its old name, which the uniqueness check
                    ' keeps unambiguous.
                    Dim oldName As String = lstCoul.Text
                    Dim index As Integer = dvCoul.Find(oldName)
                    dvCoul.Item(index)("nom") = nom
                    Me.DSCoul.Update()
                    ' Keeps the range list showing the new name; the colour id is unchanged, so
                    ' coulChanges needs no update.
                    RenameCoulGam(oldName, nom)
                End If
            End If
        End If
    End Sub

    Private Sub DeleteCoul()
        If lstCoul.SelectedIndex >= 0 Then
            Dim idCoul As Integer = CInt(lstCoul.SelectedValue)
            ' A queued link exists only in the dialog, so the database count below would not see
            ' it.
            If coulChanges.Contains(idCoul) Then
                SyvozaMessage.Show(My.Resources.ErrorLaCouleurEstDansLaListeDesCouleursDeLaGammeCourante, My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes)
                Return
            End If
            ' The link still exists in the database until the range is saved; this gives a more
            ' specific message than the count would.
            If coulChanges.Contains(-idCoul) Then
                SyvozaMessage.Show(My.Resources.ErrorLaCouleurAEteRetireeDeLaGammeMaisLaGammeDoitEtreValidee, My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes)
                Return
            End If
            ' Deletion is refused while any range or article references the colour.
            Dim nb As Integer = GetIntegerFromBase("SELECT COUNT(*) FROM gam_coul WHERE (idCoul = " & idCoul & ")")
            If nb <> 0 Then
                SyvozaMessage.Show(String.Format(My.Resources.ErrorCetteCouleurEstLieeA0Gammes, nb), My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes)
                Return
            End If
            nb = GetIntegerFromBase("SELECT COUNT(*) FROM article WHERE (idCoul = " & idCoul & ")")
            If nb <> 0 Then
                SyvozaMessage.Show(String.Format(My.Resources.ErrorCetteCouleurEstLieeA0Articles, nb), My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes)
                Return
            End If
            ' Deletes the row at the view's current position, which relies on the lstCoul
            ' selection and dvCoul position moving together.
            dvCoul.Delete(dvCoul.Position)
            Me.DSCoul.Update()
        End If
    End Sub

    ' Ajouter la couleur sélectionnée dans la gamme
    ' ---------------------------------------------
    Private Sub AddCoulGam()
        If lstCoul.SelectedIndex >= 0 Then
            ' Duplicates are detected by display text, not by id.
            If lstCoulGam.FindStringExact(lstCoul.Text) <> -1 Then
                SyvozaMessage.Show(My.Resources.ErrorCetteCouleurEstDejaDansLaListe, My.Resources.TitleGestionDesGammes)
            Else
                Dim idCoul As Integer = CInt(lstCoul.SelectedValue)
                ' Re-adding a colour whose removal is still queued just cancels that removal.
                ' Otherwise an insert is queued.
                If coulChanges.Contains(-idCoul) Then
                    coulChanges.Remove(-idCoul)
                Else
                    coulChanges.Add(idCoul)
                End If
                lstCoulGam.Items.Add(New cListItem(lstCoul.Text, idCoul))
            End If
        End If
    End Sub

    Private Sub DelCoulGam()
        If lstCoulGam.SelectedIndex >= 0 Then
            Dim idCoul As Integer = CType(lstCoulGam.SelectedItem, cListItem).ID
            ' Mirror of AddCoulGam: removing a colour added in this session cancels the insert.
            ' Otherwise a delete is queued.
            If coulChanges.Contains(idCoul) Then
                coulChanges.Remove(idCoul)
            Else
                coulChanges.Add(-idCoul)
            End If
            lstCoulGam.Items.RemoveAt(lstCoulGam.SelectedIndex)
        End If
    End Sub

    Private Sub RenameCoulGam(ByVal oldName As String, ByVal newName As String)

        Dim index As Integer = lstCoulGam.FindStringExact(oldName)
        If index <> -1 Then
            ' The item is rebuilt with the same id; it is appended, so it moves to the end of the
            ' list.
            Dim idCoul As Integer = CType(lstCoulGam.Items(index), cListItem).ID
            lstCoulGam.Items.RemoveAt(index)

            lstCoulGam.Items.Add(New cListItem(newName, idCoul))
        End If
    End Sub

    Private Sub btNewCoul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewCoul.Click
        AddCoul()
    End Sub

    Private Sub btRenameCoul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRenameCoul.Click
        RenameCoul()
    End Sub

    Private Sub btDelCoul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelCoul.Click
        DeleteCoul()
    End Sub

    ''' <summary>
    ''' Double-clicking a colour in the range list also removes it.
    ''' </summary>
    Private Sub btDelCoulGam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelCoulGam.Click, lstCoulGam.DoubleClick
        DelCoulGam()
    End Sub

    ''' <summary>
    ''' Double-clicking a colour in the full list also adds it to the range.
    ''' </summary>
    Private Sub btAddCoulGam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddCoulGam.Click, lstCoul.DoubleClick
        AddCoulGam()
    End Sub

    ' 2)Valider (création/modification)
    ' re-Valider
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click

        ' 6.1)alidate form
        If (Not ValidateForm()) Then
            ' Resetting DialogResult to None keeps the modal form open after a failed save.
            Me.DialogResult = DialogResult.None
            Return
        End If
    End Sub


    Private Sub DSCoul_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSCoul.BeforeFill
        ' Excludes colour id 0 from every fill of the colour table. This keeps it out of lstCoul
        ' and preserves the non-zero ids that coulChanges' sign encoding needs.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSCoul, "Couleur", "id <> 0"))
    End Sub
End Class
