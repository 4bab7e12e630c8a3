' Manages size grids: it loads the grids and their sizes into a dataset and shows only the
' selected grid's sizes through a row filter. The user can add, edit, rename, delete and print
' grids. After each change, the whole dataset is reloaded with RefreshData and
' ChangeGrilleSelection is called again, because the size filter depends on the list's current
' selection. The BeforeFill handler runs on every fill. Adding and editing go through the frmGri
' dialog, while renaming and deleting send commands to the database directly.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Public Class frmGriList

    Private Sub frmGriList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.taille_16)
        DSGriList.Fill()
        ' The filter is applied after the fill, so the size view follows whichever grid the list
        ' selects first.
        ChangeGrilleSelection()

    End Sub

    Private Sub ChangeGrilleSelection()
        ' For a selected grid with id 5, the size view gets the filter "id=5".
        Dim idGri As Integer = lstGrilles.SelectedValue
        ' An empty selection converts to 0, and since id 0 rows are never loaded, the size list
        ' then shows nothing.
        dvGriTail.RowFilter = "id=" & idGri
    End Sub

    Private Sub RefreshData()
        ' Clears the rows already held so the next Fill starts from an empty dataset.
        DSGriList.Clear()
        DSGriList.Fill()
    End Sub

    Private Sub AddGrille()
        Dim nouvelleGrille As String
NOUVELLE_CAT:
        ' The prompt allows up to 50 characters, the same size the rename passes for its
        ' parameter; a Nothing result means the prompt was cancelled and ends the add without
        ' changes.
        nouvelleGrille = slBase.Utils.GetInput("Nouvelle Grille", 50)
        If nouvelleGrille Is Nothing Then
            Exit Sub
        End If
        ' A name already in the list sends the user back to enter another one.
        If dvGri.Find(nouvelleGrille) >= 0 Then
            SyvozaMessage.Show("Cette grille est déjà dans la liste", My.Resources.TitleGestionDesGrilles)
            GoTo NOUVELLE_CAT
        End If
        Using frm As New frmGri
            ' A new grid is opened with id -1 and the typed name, whereas an edit passes the
            ' selected grid's id; only an OK result reloads the data.
            If frm.ShowDialog(-1, nouvelleGrille) = Windows.Forms.DialogResult.OK Then
                RefreshData()
                ChangeGrilleSelection()
            End If
        End Using

    End Sub

    Private Sub ChangeGrille()
        Dim idx As Integer = lstGrilles.SelectedIndex
        Using frm As New frmGri
            ' The dialog receives the selected grid's id together with its displayed name.
            If frm.ShowDialog(lstGrilles.SelectedValue, lstGrilles.Text) = Windows.Forms.DialogResult.OK Then
                RefreshData()
                ' The reload loses the selection, so it is restored by position, not by id.
                lstGrilles.SelectedIndex = idx
                ChangeGrilleSelection()
            End If
        End Using
    End Sub

    Private Sub RenameGrille()
        If lstGrilles.SelectedIndex < 0 Then Exit Sub
        Dim idGrille As Integer = CInt(lstGrilles.SelectedValue)
        Dim nom As String = slBase.Utils.GetInput("Renommage de la grille", 50, lstGrilles.Text)
        If nom Is Nothing Then Exit Sub
        ' Find returns the matching row's index or a negative value; a match on the grid being
        ' renamed is accepted, so keeping the current name passes.
        Dim i As Integer = dvGri.Find(nom)
        If i >= 0 AndAlso CInt(dvGri(i)("id")) <> idGrille Then
            SyvozaMessage.Show("Cette grille est déjà dans la liste", My.Resources.TitleGestionDesGrilles)
            Exit Sub
        End If
        Try
            ' The RenameGrille stored procedure does the update; on any exception the error is
            ' shown and no reload happens.
            Using pExec As New slConnect.cProcExec("RenameGrille")
                pExec.AddParam("id", idGrille)
                pExec.AddParam("nom", nom, 50, ParameterDirection.Input)
                pExec.Exec()
            End Using
        Catch ex As Exception
            SyvozaMessage.Show("Une erreur s'est produite durant le renommage de la Grille:", ex.Message, My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        RefreshData()
        ' After the reload the grid is reselected by its id, unlike the edit path, which restores
        ' the selection by position.
        lstGrilles.SelectedValue = idGrille
        ChangeGrilleSelection()
    End Sub

    Private Sub DeleteGrille()

        Dim idGrille As Integer = lstGrilles.SelectedValue
        '
        Dim nbCat As Integer = SqlUtils.GetIntegerFromBase(String.Format("SELECT COUNT(*) FROM cat_Gri WHERE (idGri = {0})", idGrille))
        ' A grid still used by any category is kept.
        If nbCat <> 0 Then
            SyvozaMessage.Show("Cette Grille est associée à " & nbCat & " catégories(s). Elle ne peut pas être effacée.", "Gestion des Grilles")
            Exit Sub
        End If
        '
        Dim Cmd As String = SqlUtils.ExecuteCommand("DELETE FROM Gri_Tail WHERE idGri = " & idGrille)
        If Cmd <> Nothing Then
            SyvozaMessage.Show("Une erreur s'est produite durant l'effacement de la Grille:", Cmd, "Gestion des Grilles", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Cmd = SqlUtils.ExecuteCommand("DELETE FROM Grille WHERE id = " & idGrille)
        If Cmd <> Nothing Then
            SyvozaMessage.Show("Une erreur s'est produite durant l'effacement de la Grille:", Cmd, "Gestion des Grilles", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        RefreshData()
        ChangeGrilleSelection()

    End Sub

    Private Sub lstGrilles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGrilles.SelectedIndexChanged
        ' Ignores changes that leave nothing selected.
        If lstGrilles.SelectedIndex = -1 Then Exit Sub
        ChangeGrilleSelection()
    End Sub

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        AddGrille()
    End Sub

    Private Sub btChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChange.Click
        ChangeGrille()
    End Sub
    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click
        RenameGrille()
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        DeleteGrille()
    End Sub

    Private Sub DSGriList_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSGriList.BeforeFill
        ' Rows with id 0 are left out of both the grid list and the size view, so they are never
        ' listed or selectable.
        e.Filter.Add(New C1.Data.FilterCondition(DSGriList, "Grille", "id <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(DSGriList, dvGriTail.TableViewName, "grille.id <> 0"))

    End Sub

    ''' <summary>
    ''' Passes both views and the nomTail field name to the print routine.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        ' Holding Shift while clicking passes True as the last argument.
        Utils.PrintGamGri(dvGri, dvGriTail, "nomTail", "Liste des grilles de taille", (ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub
End Class
