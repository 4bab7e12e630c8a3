' Manages the colour ranges held in DSGamList: dvGam lists the ranges, and dvGamCoul lists their
' colours, narrowed to the selected range by ChangeGammeSelection. Each action changes the
' database through frmGam, a stored procedure or plain SQL. It then refills the data set and calls
' ChangeGammeSelection so the colour list and the edit buttons match the selection again. Id 0 is
' filtered out at every fill and also serves as the no-selection value.
Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Lists the colour ranges with their colours; new, change, rename, delete and print, as frmGriList
''' does for the size grids.
''' </summary>
Public Class frmGamList

    Private Sub frmGamList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.color_16)
        DSGamList.Fill()
        ChangeGammeSelection()
    End Sub

    Private Sub ChangeGammeSelection()
        ' No selection maps to id 0, which BeforeFill filters out, so the colour view empties and
        ' the edit buttons turn off. For example, an empty list gives SelectedIndex -1, idGam 0
        ' and the filter "id=0".
        Dim idGam As Integer = If(lstGammes.SelectedIndex < 0, 0, CInt(lstGammes.SelectedValue))
        dvGamCoul.RowFilter = "id=" & idGam
        btChange.Enabled = idGam <> 0
        btRename.Enabled = idGam <> 0
        btDelete.Enabled = idGam <> 0
    End Sub

    Private Sub RefreshData()
        DSGamList.Clear()
        DSGamList.Fill()
    End Sub

    Private Sub AddGamme()
        Dim nom As String
        Do
            ' The user is asked again until the name is not found in dvGam or GetInput returns
            ' Nothing, which ends the add. Names are capped at 50 characters.
            nom = slBase.Utils.GetInput(My.Resources.TxtNouvelleGamme, 50)
            If nom Is Nothing Then Exit Sub
            If dvGam.Find(nom) < 0 Then Exit Do
            SyvozaMessage.Show("Cette gamme est déjà dans la liste", My.Resources.TitleGestionDesGammes)
        Loop
        Using frm As New frmGam
            ' -1 tells frmGam the range is new. On OK, the refilled list is selected by the new
            ' name.
            If frm.ShowDialog(-1, nom) = Windows.Forms.DialogResult.OK Then
                RefreshData()
                lstGammes.Text = nom
                ChangeGammeSelection()
            End If
        End Using
    End Sub

    Private Sub ChangeGamme()
        If lstGammes.SelectedIndex < 0 Then Exit Sub
        Dim idGam As Integer = CInt(lstGammes.SelectedValue)
        Using frm As New frmGam
            If frm.ShowDialog(idGam, lstGammes.Text) = Windows.Forms.DialogResult.OK Then
                RefreshData()
                ' The range is selected by id rather than by position, because the refill rebuilds
                ' the rows.
                lstGammes.SelectedValue = idGam
                ChangeGammeSelection()
            End If
        End Using
    End Sub

    Private Sub RenameGamme()
        If lstGammes.SelectedIndex < 0 Then Exit Sub
        Dim idGam As Integer = CInt(lstGammes.SelectedValue)
        Dim nom As String = slBase.Utils.GetInput("Renommage de la gamme", 50, lstGammes.Text)
        If nom Is Nothing Then Exit Sub
        Dim i As Integer = dvGam.Find(nom)
        ' Only a match on another id is refused, so keeping the same name passes. Renaming range 5
        ' to a name held by range 7 stops here, while renaming it to a name held by range 5 goes
        ' on.
        If i >= 0 AndAlso CInt(dvGam(i)("id")) <> idGam Then
            SyvozaMessage.Show("Cette gamme est déjà dans la liste", My.Resources.TitleGestionDesGammes)
            Exit Sub
        End If
        Try
            Using pExec As New slConnect.cProcExec("RenameGamme")
                pExec.AddParam("id", idGam)
                pExec.AddParam("nom", nom, 50, ParameterDirection.Input)
                pExec.Exec()
            End Using
        Catch ex As Exception
            SyvozaMessage.Show("Une erreur s'est produite durant le renommage de la gamme :", ex.Message, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On error the list is left as it was, with no refill.
            Exit Sub
        End Try
        RefreshData()
        lstGammes.SelectedValue = idGam
        ChangeGammeSelection()
    End Sub

    ' A range still used by a category is kept; otherwise its colours and then the range go.
    Private Sub DeleteGamme()
        If lstGammes.SelectedIndex < 0 Then Exit Sub
        Dim idGam As Integer = CInt(lstGammes.SelectedValue)
        Dim nbCat As Integer = SqlUtils.GetIntegerFromBase("SELECT COUNT(*) FROM Cat_Gam WHERE idGam = " & idGam)
        If nbCat <> 0 Then
            SyvozaMessage.Show("Cette gamme est associée à " & nbCat & " catégorie(s). Elle ne peut pas être effacée.", My.Resources.TitleGestionDesGammes)
            Exit Sub
        End If
        ' The colours go before the range row, and the second delete runs only if the first
        ' reported no error. ExecuteCommand returning Nothing or an empty string counts as
        ' success.
        Dim err As String = SqlUtils.ExecuteCommand("DELETE FROM gam_coul WHERE idGam = " & idGam)
        If err = Nothing Then err = SqlUtils.ExecuteCommand("DELETE FROM Gamme WHERE id = " & idGam)
        If err <> Nothing Then
            SyvozaMessage.Show("Une erreur s'est produite durant l'effacement de la gamme :", err, My.Resources.TitleGestionDesGammes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        RefreshData()
        ChangeGammeSelection()
    End Sub

    Private Sub lstGammes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGammes.SelectedIndexChanged
        ' Index -1 is ignored here; the edit methods call ChangeGammeSelection themselves after a
        ' refill.
        If lstGammes.SelectedIndex >= 0 Then ChangeGammeSelection()
    End Sub

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        AddGamme()
    End Sub

    Private Sub btChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChange.Click, lstGammes.DoubleClick
        ChangeGamme()
    End Sub

    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click
        RenameGamme()
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        DeleteGamme()
    End Sub

    Private Sub DSGamList_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSGamList.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSGamList, "Gamme", "id <> 0"))
        e.Filter.Add(New C1.Data.FilterCondition(DSGamList, dvGamCoul.TableViewName, "gamme.id <> 0"))
    End Sub

    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        ' Holding Shift while clicking passes True as the last argument of PrintGamGri.
        Utils.PrintGamGri(dvGam, dvGamCoul, "nomCoul", "Liste des gammes de couleurs", (ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub
End Class
