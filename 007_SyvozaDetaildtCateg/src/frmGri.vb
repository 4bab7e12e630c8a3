' Edits one size grid in a dialog, with lstTail listing every size and lstTailGri holding the
' grid's sizes in display order. Adding or removing a size in the grid only changes lstTailGri and
' records the size id in TailChanges: positive for an addition, negative for a removal. On OK,
' ValidateForm opens a transaction, creates the grid if it is new, deletes the removed links, then
' walks lstTailGri to insert or renumber each link so its rang matches its list position. Sizes
' themselves are added, renamed and deleted at once through DSTail, and a rename is carried into
' lstTailGri.
Option Explicit On 
Option Strict On

Imports Syvoza.slCommun.SqlUtils
Imports Syvoza.slBase
Imports Syvoza.slConnect.defs
Imports System.Windows.Forms

Public Class frmGri
    Inherits frmBaseDlg

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Id of the grid being edited; -1 means a new grid that ValidateForm creates on its first
    ''' successful save.
    ''' </summary>
    Private idGri As Integer

    ''' <summary>
    ''' Loads the size dataset before showing the form, so dvTail and lstTail are filled. nomGri is
    ''' both the label shown and the name stored when a new grid is created.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal idGri As Integer, ByVal nomGri As String) As DialogResult
        DSTail.Fill()
        Me.idGri = idGri

        SetIcon(My.Resources.taille_16)
        lblGri.Text = nomGri
        ' A new grid starts with an empty grid list. An existing grid's sizes are loaded in rang
        ' order, so list position matches the stored rank.
        If idGri = -1 Then
            Me.Text = My.Resources.TxtNouvelleGrille
        Else
            Me.Text = My.Resources.TxtModificationDeGrille
            FillListBox(lstTailGri, _
                        String.Format("SELECT id, nom FROM taille INNER JOIN Gri_Tail ON taille.id = Gri_Tail.idTail WHERE Gri_Tail.idGri = {0} ORDER BY Gri_Tail.rang", idGri))
        End If
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Pending grid edits as boxed integers: +id means the size was added to the grid, -id means an
    ''' existing link was removed. Each size appears at most once, because adding and removing
    ''' cancel each other out.
    ''' </summary>
    Private TailChanges As New ArrayList

    ''' <summary>
    ''' Saves the grid and returns False to keep the dialog open. Every rollback path returns False,
    ''' and only a full pass over both loops reaches the commit.
    ''' </summary>
    Private Function ValidateForm() As Boolean


        If lstTailGri.Items.Count = 0 Then
            SyvozaMessage.Show(My.Resources.ErrorUneGrilleDoitAvoirAuMoinsUneTaille, _
                               My.Resources.TitleGestionDesGrilles)
            Return False
        End If

        Dim oldIdGri As Integer = idGri
        Dim committed As Boolean = False
        Try

            ' The grid creation and all link writes share this one transaction, so a failure
            ' leaves neither a half-built grid nor partly renumbered ranks.
            gTxMgr.StartTransaction()

            ' The stored procedure returns the new id through its output parameter "id". Later
            ' statements in this method use it, so it must run before either loop.
            If idGri = -1 Then
                idGri = ExecReturnProc("AddGri", "nom", lblGri.Text, "id", 0)
            End If

            Dim idTail As Integer
            ' Only negative entries are handled here, and the id is negated back before the
            ' DELETE. Deletions run before the rank pass, so a removed size is never renumbered.
            For Each idTail In TailChanges
                If idTail < 0 Then
                    Dim Error1 As String = ExecuteCommandInTransaction( _
                        String.Format("DELETE FROM Gri_Tail WHERE idTail = {0} AND idGri = {1}", -idTail, idGri))
                    If Error1 <> Nothing Then
                        SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLEffacementDeLaTailleDans, Error1, My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        gTxMgr.RollbackTransaction()
                        Return False
                    End If
                End If
            Next

            ' Ranks are numbered 1..n in list order. Example: TailChanges = {5, -3} with list [id
            ' 2, id 5] gives DELETE for size 3, UPDATE size 2 to rang 1, then INSERT size 5 at
            ' rang 2.
            Dim Rang As Integer = 1
            Dim ct As cListItem
            For Each ct In lstTailGri.Items
                Dim Error2 As String
                idTail = ct.ID

                ' A positive entry means no link row exists yet, so it is inserted. Any other
                ' listed size already has a row, including one removed and re-added in this
                ' session.
                If TailChanges.Contains(idTail) Then
                    Error2 = ExecuteCommandInTransaction( _
                        String.Format("INSERT INTO Gri_Tail (idTail, idGri, rang) VALUES ({0}, {1}, {2})", _
                                      idTail, idGri, Rang))
                    If Error2 = Nothing Then
                    Else
                        SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLAjoutDeLaTailleDansLaGrille, Error2, My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        gTxMgr.RollbackTransaction()
                        Return False
                    End If
                Else
                    ' Existing links are always rewritten, because moving any item shifts the rank
                    ' of those after it.
                    Error2 = ExecuteCommandInTransaction( _
                        String.Format("UPDATE Gri_Tail SET rang = {0} WHERE (idTail = {1}) AND (idGri = {2})", Rang, idTail, idGri))
                    If Error2 <> Nothing Then
                        SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLaModificationDeLaTaille, Error2, My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        gTxMgr.RollbackTransaction()
                        Return False
                    End If
                End If

                Rang = Rang + 1
            Next

            gTxMgr.CommitTransaction()
            committed = True
            Return True

        Catch ex As Exception
            SyvozaMessage.Show(My.Resources.ErrorUneErreurSEstProduiteDurantLeStockageDeLaGrille, ex.Message, My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            gTxMgr.RollbackTransaction()
            Return False
        Finally
            ' A grid created in a transaction that did not commit does not exist, so its id is
            ' dropped and the next save creates it again.
            If Not committed Then idGri = oldIdGri
        End Try
    End Function

    ''' <summary>
    ''' Adds a size to the master list at once, outside the grid transaction. A Nothing result means
    ''' the input was cancelled. Names are capped at 25 characters.
    ''' </summary>
    Private Sub AddTail()
        Dim nTail As String = slBase.Utils.GetInput("Nouvelle taille", 25)
        If nTail Is Nothing Then Exit Sub
        ' The duplicate check relies on dvTail.Find searching by name; any index of 0 or more
        ' means the name is already taken.
        If dvTail.Find(nTail) >= 0 Then
            SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, _
                               My.Resources.TitleGestionDesGrilles, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        With dvTail.AddNew
            .Item("nom") = nTail
            .EndEdit()
        End With
        DSTail.Update()
    End Sub

    ''' <summary>
    ''' Renames the selected size in the dataset, then updates the grid list, whose items keep their
    ''' own copy of the text.
    ''' </summary>
    Private Sub RenameTail()
        If lstTail.SelectedIndex < 0 Then Exit Sub
        Dim nTail As String = slBase.Utils.GetInput(My.Resources.TxtNouveauNomDeTaille, 25, lstTail.Text)
        If nTail Is Nothing Then Exit Sub
        If dvTail.Find(nTail) >= 0 Then SyvozaMessage.Show(My.Resources.TxtCeNomExisteDejaDansLaListe, _
                               My.Resources.TitleGestionDesGrilles) : Exit Sub

        Dim oTail As String = lstTail.Text
        Dim PosTail As Integer = dvTail.Find(oTail)
        ' Looks up the row by the old name and sets the new one. This has to happen before
        ' RenameTailGri, which also searches by the old name.
        dvTail.Item(PosTail).Item("nom") = nTail

        DSTail.Update()
        RenameTailGri(oTail, nTail)
    End Sub

    ''' <summary>
    ''' Deletes a size permanently. It refuses while the size has a pending grid change, or while
    ''' any grid link or article still refers to it.
    ''' </summary>
    Private Sub DeleteTail()
        If lstTail.SelectedIndex < 0 Then Exit Sub
        Dim idTail As Integer = CInt(lstTail.SelectedValue)
        ' Both pending states block deletion, because saving the grid later would insert or delete
        ' a link to a size that no longer exists.
        If TailChanges.Contains(idTail) Then SyvozaMessage.Show(My.Resources.ErrorLaTailleEstDansLaListeDesTaillesDeLaGrilleCourante, _
                                          My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes) : Exit Sub
        If TailChanges.Contains(-idTail) Then SyvozaMessage.Show(My.Resources.ErrorLaTailleAEteRetireeDeLaGrilleMaisLaGrilleDoitEtreValidee, _
                                          My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGammes) : Exit Sub

        ' Counts links across all grids, not just this one.
        Dim cnt As Integer = GetIntegerFromBase( _
            String.Format("SELECT COUNT(*) FROM Gri_Tail WHERE (idTail = {0})", idTail) _
            )
        If cnt <> 0 Then
            SyvozaMessage.Show(String.Format(My.Resources.ErrorCetteTailleEstLieeA0Grilles, cnt), _
                               My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGrilles)
            Exit Sub
        End If
        cnt = GetIntegerFromBase( _
            String.Format("SELECT COUNT(*) FROM article WHERE (idTail = {0})", idTail) _
            )
        If cnt <> 0 Then
            SyvozaMessage.Show(String.Format(My.Resources.ErrorCetteTailleEstLieeA0Articles, cnt), _
                               My.Resources.ErrorTxtSonEffacementEstImpossible, My.Resources.TitleGestionDesGrilles)
            Exit Sub
        End If
        ' Deletes the row at the view's current position and saves the dataset straight away.
        dvTail.Delete(dvTail.Position)
        DSTail.Update()
    End Sub

    ''' <summary>
    ''' Adding a size that was removed earlier in this session only cancels the pending removal. The
    ''' link row still exists, so ValidateForm updates it instead of inserting a duplicate.
    ''' </summary>
    Private Sub AddTailGri()
        If lstTail.SelectedIndex < 0 Then Exit Sub
        If lstTailGri.FindStringExact(lstTail.Text) <> -1 Then SyvozaMessage.Show( _
                My.Resources.ErrorCetteTailleEstDejaDansLaListe, _
                My.Resources.TitleGestionDesGrilles) : Exit Sub

        If TailChanges.Contains(-CInt(lstTail.SelectedValue)) Then
            TailChanges.Remove(-CInt(lstTail.SelectedValue))
        Else
            TailChanges.Add(CInt(lstTail.SelectedValue))
        End If

        lstTailGri.Items.Add(New cListItem(lstTail.Text, CInt(lstTail.SelectedValue)))
    End Sub

    ''' <summary>
    ''' Removing a size added in this session just drops the pending addition. Removing a stored
    ''' link first checks that no article uses this size in this grid.
    ''' </summary>
    Private Sub DelTailGri()
        If lstTailGri.SelectedIndex < 0 Then Exit Sub
        Dim idTail As Integer = CType(lstTailGri.SelectedItem, cListItem).ID
        If TailChanges.Contains(idTail) Then
            TailChanges.Remove(idTail)
            lstTailGri.Items.RemoveAt(lstTailGri.SelectedIndex)
        Else
            ' The stored procedure returns its count in the output parameter "cnt". A count above
            ' zero cancels the removal and leaves TailChanges unchanged.
            Using p As New slConnect.cProcExec("CountArtTailGri")
                p.AddParam("idTail", idTail)
                p.AddParam("idGri", idGri)
                p.AddParam("cnt", 0, ParameterDirection.Output)
                p.Exec()
                If p.IntParamValue("cnt") > 0 Then
                    SyvozaMessage.Show(My.Resources.ErrorOperationImpossible, String.Format(My.Resources.ErrorFormatingArticlesUtilisentCetteTailleDansCetteGrille, p.IntParamValue("cnt")), My.Resources.TitleGestionDesGrilles)
                    Exit Sub
                End If
                ' The removal is only recorded here; the DELETE runs in ValidateForm.
                TailChanges.Add(-idTail)
                lstTailGri.Items.RemoveAt(lstTailGri.SelectedIndex)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reordering only changes list positions. The new order reaches the database through the rank
    ''' pass in ValidateForm.
    ''' </summary>
    Private Sub MoveTailUp()
        If lstTailGri.SelectedIndex < 0 Then Exit Sub
        Dim t As Integer = lstTailGri.SelectedIndex

        ' do nothing for the 1st item
        If t = 0 Then Exit Sub


        Dim Obj As cListItem = CType(lstTailGri.SelectedItem, cListItem)
        lstTailGri.Items.RemoveAt(t)
        lstTailGri.Items.Insert(t - 1, Obj)
        lstTailGri.SelectedIndex = t - 1

    End Sub

    Private Sub MoveTailDown()
        If lstTailGri.SelectedIndex < 0 Then Exit Sub
        Dim t As Integer = lstTailGri.SelectedIndex

        ' do nothing for the last item
        If t = lstTailGri.Items.Count - 1 Then Exit Sub

        Dim Obj As cListItem = CType(lstTailGri.SelectedItem, cListItem)
        lstTailGri.Items.RemoveAt(t)
        lstTailGri.Items.Insert(t + 1, Obj)
        lstTailGri.SelectedIndex = t + 1

    End Sub
    ''' <summary>
    ''' Called after a master rename. Nothing happens if the size is not in this grid.
    ''' </summary>
    Private Sub RenameTailGri(ByVal oldName As String, ByVal newName As String)
        Dim Pos As Integer = lstTailGri.FindStringExact(oldName)
        If Pos = -1 Then Exit Sub
        ' The item is rebuilt with the same ID and reinserted at the same position, so its rank
        ' and any pending change stay as they were.
        Dim NewTail As New cListItem(newName, CType(lstTailGri.Items(Pos), cListItem).ID)
        lstTailGri.Items.RemoveAt(Pos)
        lstTailGri.Items.Insert(Pos, NewTail)
    End Sub

    Private Sub btNewTail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btNewTail.Click
        AddTail()
    End Sub

    Private Sub btRenameTail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRenameTail.Click
        RenameTail()
    End Sub

    Private Sub btDelTail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelTail.Click
        DeleteTail()
    End Sub

    Private Sub btDelTailGri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelTailGri.Click, lstTailGri.DoubleClick
        DelTailGri()
    End Sub

    Private Sub btAddTailGri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddTailGri.Click, lstTail.DoubleClick
        AddTailGri()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Setting DialogResult to None stops the form from closing, so the user can correct the
        ' grid after a failed save.
        If Not ValidateForm() Then Me.DialogResult = DialogResult.None
    End Sub

    ''' <summary>
    ''' Excludes the size with id 0 from every fill of the dataset, so it never appears in lstTail.
    ''' </summary>
    Private Sub DSTail_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSTail.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSTail, "Taille", "id <> 0"))
    End Sub

    Private Sub btUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUp.Click
        MoveTailUp()
    End Sub

    Private Sub btDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDown.Click
        MoveTailDown()
    End Sub
End Class
