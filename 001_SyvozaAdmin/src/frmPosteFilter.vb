Imports Syvoza.slCommun

''' <summary>
''' Grid layout: row 0 holds store captions, hidden row 1 the store ids; column 0 holds poste
''' descriptions, hidden column 1 the poste ids. Cells from (2,2) onwards are the visibility ticks.
''' </summary>
Public Class frmPosteFilter
    Inherits slBase.frmBaseDlg


    ' defined in after each kind of magview selection
    Protected ttips As New Hashtable()
    Protected magV As New cMagView

    Protected ttipString As String


    ' Actually shows the current dialog
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult

        Dim magCol As C1.Win.C1FlexGrid.Column ' Used to add new mag column
        Dim magList As C1.Data.C1DataView ' Liste of all the magasins

        magList = gMagSelector.ElemList()

        ' Creation of column and fill of mag list header row
        magV.Init()
        fgResult.Cols(1).Visible = False
        For i As Integer = 0 To magList.Count - 1
            magCol = fgResult.Cols.Add()
            ' Extract an unique ID for every magasin
            If magList(i)("initiales") Is DBNull.Value OrElse CStr(magList(i)("initiales")) = "" Then
                ' Stores without initials all show "??"; the header tooltip from ttips still gives
                ' the full name.
                magCol.Caption = "??"
            Else
                magCol.Caption = CStr(magList(i)("initiales"))
            End If
            magCol.DataType = GetType(Boolean)
            magCol.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            ' Keyed by column index so ShowTTip can look up the store name for the hovered column.
            ttips.Add(magCol.Index, CStr(magList(i)("raison_sociale")))
            ' Read back as the store id by the fill and save loops.
            magCol(1) = CInt(magList(i)("id"))
        Next

        ' Fill the list of poste
        fgResult.Rows(1).Visible = False
        DSPoste.Fill()
        Dim poste As C1.Win.C1FlexGrid.Row
        For i As Integer = 0 To dvPoste.Count - 1
            poste = fgResult.Rows.Add()
            poste(0) = dvPoste(i)("description")
            poste(1) = dvPoste(i)("id")
        Next
        fgResult.AutoSizeCols()

        ' fill the matrix itself
        For i As Integer = 2 To fgResult.Rows.Count - 1
            For j As Integer = 2 To fgResult.Cols.Count - 1
                ' Relies on magV.Init having loaded the existing pairs; any pair not found shows
                ' as unticked.
                fgResult(i, j) = magV.CanView(CInt(fgResult(i, 1)), CInt(fgResult(1, j)))
            Next
        Next

        ' Sort the combination to print entries quickly
        fgResult.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)

        Return MyBase.ShowDialog()
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    'frmPosteFilter Must override _ValidateForm to save data
    Protected Overridable Sub ValidateForm()

        For i As Integer = 2 To fgResult.Rows.Count - 1
            For j As Integer = 2 To fgResult.Cols.Count - 1
                ' Every cell is written. Unticked pairs are deleted, ticked ones added, and
                ' unchanged cells leave the data as is.
                magV.SetVisibility(CInt(fgResult(i, 1)), CInt(fgResult(1, j)), CBool(fgResult(i, j)))
            Next
        Next

        magV.Save()
        magV = Nothing  ' such it can be collected

        ' Closes the dialog on the F8 path too, which does not go through btOK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ' Fill or empty all appropriate magasins given the state of the row
    Protected Overridable Sub HandleDoubleClick()
        Dim state As Boolean ' Current state used to invert state on double click
        ' Column 2 decides for the whole row. If the first store is ticked, every store is
        ' cleared, otherwise every store is ticked, so a mixed row becomes uniform.
        state = CBool(fgResult(fgResult.Row, 2))

        ' Base on the current row state check or uncheck all
        For i As Integer = 2 To fgResult.Cols.Count - 1
            fgResult(fgResult.Row, i) = Not state
        Next
    End Sub

    Private Sub ShowTTip()
        Dim row As Integer ' Current row mouse is hovering
        Dim col As Integer ' Current col mouse is hovering

        row = fgResult.MouseRow
        col = fgResult.MouseCol

        If row = 0 AndAlso col >= 2 Then

            tTip.SetToolTip(fgResult, CStr(ttips(col)))

        ElseIf col = 0 Then

            tTip.SetToolTip(fgResult, My.Resources.TxtDoubleClickPourChangerTouteLaLigne)

        ElseIf row > 0 AndAlso col > 0 Then

            ' ttipString gets the poste description as {0} and the store name as {1}.
            tTip.SetToolTip(fgResult, String.Format(ttipString, fgResult(row, 0), ttips(col)))

        Else
            tTip.SetToolTip(fgResult, "")
        End If

    End Sub

    Private Sub fgResult_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.MouseEnterCell
        ShowTTip()
    End Sub

    Private Sub fgResult_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.MouseLeaveCell
        tTip.SetToolTip(fgResult, "")
    End Sub

    Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgResult.DoubleClick
        ' Rows 0 and 1 are headers, so only poste rows toggle.
        If fgResult.Col = 0 AndAlso fgResult.Row >= 2 Then
            HandleDoubleClick()
        End If
    End Sub

    'Validation


    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateForm()
    End Sub

    Private Sub frmPosteFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 Then ValidateForm()
    End Sub
End Class
