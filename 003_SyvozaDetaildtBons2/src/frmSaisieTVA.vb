''' <summary>
''' A dialog that lists every rate and amount from slCommun.defs.TVATable in a grid with a summed
''' "Total" row, and writes edited amounts back into that table on OK or F8. The parameterless
''' ShowDialog shows the stored amounts as they are. The overload first scales each amount by the
''' given remise, escompte and TP. SaveData then sets the dialog result to report whether anything
''' changed.
''' </summary>
Public Class frmSaisieTVA
    Inherits slBase.frmBaseDlg

    Private Enum colDef
        tx
        tva
        tvaInit
        lastcol
    End Enum

    Private fixedValues As Boolean

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        fixedValues = True
        FillGrid()
        Return MyBase.ShowDialog()
    End Function

    Public Overloads Function ShowDialog(ByVal pRemise As Double, ByVal pEscompte As Double, ByVal pTP As Double) As System.Windows.Forms.DialogResult
        Dim i As Integer, tva As Double
        fixedValues = False
        FillGrid()
        For i = 1 To fgTVA.Rows.Count - 1
            ' Scales by (1-remise)(1-escompte)(1+TP), rounded to cents; e.g. 100 with 0.1, 0.02,
            ' 0.05 gives 100*0.9*0.98*1.05 = 92.61.
            tva = Math.Round(CDbl(fgTVA.Rows(i)(colDef.tva)) * (1 - pRemise) * (1 - pEscompte) * (1 + pTP), 2)
            fgTVA.Rows(i)(colDef.tva) = tva
            ' Resetting the initial value means SaveData counts only the user's later edits as
            ' changes, not this scaling.
            fgTVA.Rows(i)(colDef.tvaInit) = tva
        Next
        Return MyBase.ShowDialog()
    End Function

    Private Sub FillGrid()
        Dim iRow As C1.Win.C1FlexGrid.Row
        Dim tx As Double

        For Each tx In slCommun.defs.TVATable.Keys
            iRow = fgTVA.Rows.Add
            iRow.Item(colDef.tx) = tx
            iRow.Item(colDef.tva) = slCommun.defs.TVATable.Item(tx)
            iRow.Item(colDef.tvaInit) = slCommun.defs.TVATable.Item(tx)
        Next
        ' Clearing first removes any existing subtotal rows so only one total over the tva column
        ' remains.
        fgTVA.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Clear)
        fgTVA.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colDef.tva, "Total")
    End Sub

    Private Sub SaveData()
        Dim valueChanged As Boolean, i As Integer, iRow As C1.Win.C1FlexGrid.Row

        valueChanged = False
        ' Stops one row early so the bottom total row is never written back as a rate.
        For i = 1 To fgTVA.Rows.Count - 2
            iRow = fgTVA.Rows(i)
            If CDbl(iRow(colDef.tva)) <> CDbl(iRow(colDef.tvaInit)) Then
                With iRow
                    slCommun.defs.TVATable.Item(CDbl(.Item(colDef.tx))) = CDbl(.Item(colDef.tva))
                    valueChanged = True
                End With
            End If
        Next

        ' In fixed-values mode OK is returned even when nothing was edited.
        If valueChanged Or fixedValues Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveData()
    End Sub

    Private Sub frmSaisieTVA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 Then
            SaveData()
            e.Handled = True
        End If
    End Sub
End Class
