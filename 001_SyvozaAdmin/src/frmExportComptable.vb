' Edits accounting account numbers per store and per payment type in a grid, reading and saving
' them through a cOptCompta instance. ShowDialog builds the grid, fills it from the saved options,
' then shows the form modally. Hidden row 1 holds each store column's id and hidden column 1 holds
' each row's payment key; every read and write to cOptCompta uses this pair. A copy tool can
' derive neighbouring columns by adding an increment. OK or F8 writes every cell back, saves, and
' closes the dialog with OK.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun

Public Class frmExportComptable

    ''' <summary>
    ''' Maps a grid column index to that store's raison_sociale; filled in PrepareGrid and read by
    ''' the tooltips.
    ''' </summary>
    Private magNames As New Hashtable
    Private tTipFormatStr As String = My.Resources.TxtFormatEntrezLeNumeroDeCompte0PourLeMagasin1

    Private opt As New Syvoza.slCommun.cOptCompta

    ''' <summary>
    ''' Shadows is not an override, so a call through a plain Form reference would skip building and
    ''' filling the grid.
    ''' </summary>
    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
        PrepareGrid()
        FillGrid()
        Return MyBase.ShowDialog()
    End Function

#Region " Création du tableau "
    Private Sub PrepareGrid()
        slCommun.Utils.SetGridVisualStyle(fgExport)

        ' Bricolage ID Magasin
        fgExport.Cols.Count = 2
        ' Column 1 holds the key passed to GetNumCompte/SetNumCompte for each row; row 1 holds the
        ' store id for each column.
        fgExport.Cols(1).Visible = False
        fgExport.Rows.Count = 6
        fgExport.Rows(1).Visible = False

        fgExport(1, 0) = "idMag"
        fgExport(2, 0) = "Chiffre d'affaire" : fgExport(2, 1) = "ca"
        fgExport(3, 0) = "Espèces" : fgExport(3, 1) = "esp"
        fgExport(4, 0) = "Chèques" : fgExport(4, 1) = "ch"
        fgExport(5, 0) = "Chèques différés" : fgExport(5, 1) = "di"

        ' Each card name from the pipe-separated list becomes one row, used as both label and key;
        ' "A|B" adds rows 6 and 7.
        For Each cardName As String In gGlobalOptions.CardList.Split("|"c)
            Dim r As Row = fgExport.Rows.Add()
            r(0) = cardName
            r(1) = cardName
        Next


        Dim dv As C1.Data.C1DataView = gMagSelector.ElemList
        Dim col As C1.Win.C1FlexGrid.Column
        For i As Integer = 0 To dv.Count - 1
            col = fgExport.Cols.Add
            ' A null or empty initials value shows "??" as the column header.
            If dv(i)("initiales") Is DBNull.Value OrElse _
            dv(i)("initiales") = "" Then
                col.Caption = "??"
            Else : col.Caption = dv(i)("initiales")
            End If
            col.DataType = GetType(Integer)
            ' Adding the same column index twice would throw, but each added column gets a new
            ' index.
            magNames.Add(col.Index, CStr(dv(i)("raison_sociale")))
            col(1) = CInt(dv(i)("id"))
        Next
    End Sub

    Private Sub FillGrid()
        For row As Integer = 2 To fgExport.Rows.Count - 1
            For col As Integer = 2 To fgExport.Cols.Count - 1
                ' Zero from GetNumCompte means no account, so the cell stays empty.
                Dim num As Integer = opt.GetNumCompte(fgExport(1, col), fgExport(row, 1))
                If num <> 0 Then fgExport(row, col) = num
            Next
        Next
        fgExport.AutoSizeCols()
    End Sub

    Private Sub CopySelection()
        Dim rg As CellRange = fgExport.Selection
        ' Only a single column that has a column to its right can be copied, since results are
        ' written to the right.
        If rg.c2 = fgExport.Cols.Count - 1 Then Return
        If rg.c1 <> rg.c2 Then Return
        Using frm As New frmExportComptable_CopyOpt()
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim col As Integer = rg.c1
                For row As Integer = rg.r1 To rg.r2
                    If frm.ExtendCopy Then
                        ' Each column is derived from the one just written, so 100 with increment
                        ' 1 gives 101, 102, 103 across the stores; an empty source leaves the
                        ' target unchanged.
                        For c As Integer = col + 1 To fgExport.Cols.Count - 1
                            If fgExport(row, c - 1) IsNot Nothing Then _
                                fgExport(row, c) = CInt(fgExport(row, c - 1)) + frm.Increment
                        Next
                    Else
                        If fgExport(row, col) IsNot Nothing Then _
                            fgExport(row, col + 1) = CInt(fgExport(row, col)) + frm.Increment
                    End If
                Next
                fgExport.AutoSizeCols()
            End If
        End Using
    End Sub
#End Region

#Region " Sauvegarde des données "
    Private Sub SaveData()
        Dim num As Integer
        For row As Integer = 2 To fgExport.Rows.Count - 1
            For col As Integer = 2 To fgExport.Cols.Count - 1
                ' An empty cell is stored as 0, which FillGrid shows as blank again.
                If fgExport(row, col) Is Nothing Then
                    num = 0
                Else : num = fgExport(row, col)
                End If
                opt.SetNumCompte(fgExport(1, col), fgExport(row, 1), num)
            Next
        Next
        opt.Save()
        ' Setting DialogResult closes the modal dialog and returns OK to the ShowDialog caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region " Gestion des infobulles "
    Private Sub ShowTTip()
        Dim row As Integer = fgExport.MouseRow, col As Integer = fgExport.MouseCol
        ' Row 0 over a store column shows the full name; a data cell shows the prompt with the row
        ' label as {0} and the store as {1}; other cells clear the tip.
        If row = 0 AndAlso col > 1 Then ' Cellule entete (noms des magasins)
            tTip.SetToolTip(fgExport, magNames(col))
        ElseIf row > 1 AndAlso col > 1 Then ' Cellule entrée de données
            tTip.SetToolTip(fgExport, String.Format(tTipFormatStr, _
                fgExport(row, 0), _
                magNames(col)))
        Else : tTip.SetToolTip(fgExport, "")
        End If
    End Sub

    Private Sub fgExport_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgExport.AfterEdit
        fgExport.AutoSizeCols()
    End Sub

    Private Sub fgResult_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgExport.MouseEnterCell
        ShowTTip()
    End Sub

    Private Sub fgResult_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgExport.MouseLeaveCell
        tTip.SetToolTip(fgExport, "")
    End Sub
#End Region

#Region " Gestion des boutons et des raccourcis "
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveData()
    End Sub

    Private Sub frmOptions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 saves only when the OK button could be clicked.
        If e.KeyCode = Keys.F8 AndAlso btOK.Enabled AndAlso btOK.Visible Then
            Me.ActiveControl = btOK
            SaveData()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CopySelection()
    End Sub
#End Region

End Class
