' Sums due amounts into a store-by-date grid. FillGrid refills the DSConsultEcheance dataset,
' whose BeforeFill handler keeps sale and miscellaneous invoices due within twelve months from the
' reference month, then adds each record's amount to the cell chosen from its due date and store.
' ZoomGrid opens a frmRechFA search for the selected cell, saving and restoring the store
' selection around it when several stores are shown.
Imports Syvoza.slBase
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun
Imports C1.Data


Public Class frmEchFourn
    Inherits slBaseGrid.frmBaseEch

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        periodLines = True
    End Sub

#End Region


    Protected Overrides Function FillGrid() As Integer
        Dim i As Integer
        Dim curDate As C1DataRow
        Dim d As Date
        Dim l As Integer
        Dim c As Integer

        SetGridDisplay()

        ' Lancement de la requete dans la base
        BeginDatabaseSearch()

        ' Emptying first keeps records from an earlier fill from being summed again.
        DSConsultEcheance.Clear()
        ' Lancement du remplissage du dataset issu de la requete
        DSConsultEcheance.Fill()

        ' Si on  trouve des resultats alors enlever le message d'attente
        ' et le replacer par la grille contenant les résultats
        If dvEcheance.Count = 0 Then
            ' With no records this returns before EndDatabaseSearch is called.
            Return 0
        End If

        ' Arret de la recherche
        EndDatabaseSearch()

        For i = 0 To dvEcheance.Count - 1

            ' Fraction done, e.g. record 5 of 20 gives 0.25.
            StepProgressBar(i / dvEcheance.Count)

            curDate = dvEcheance(i)
            d = Date.Parse(CStr(curDate("dateEch")))

            l = GetGridLine(d, curDate("idMag"))
            c = GetGridCol(d)
            ' CDbl of an empty cell gives 0, so records sharing a line and column accumulate in
            ' one cell.
            fgResult(l, c) = CDbl(fgResult(l, c)) + CDbl(curDate("montant"))

        Next

        ' The returned count is magCount * 3 whatever the number of records.
        Return magCount * 3

    End Function


    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)

        'si on est sur une plage de résultat
        If fgResult.ColSel > 3 Then

            If gridRow(fgResult.ColSel) Is Nothing Then Exit Sub
            If magCount > 1 Then

                ' Rows whose store id is -1 open nothing.
                If CInt(gridRow(2)) = -1 Then Exit Sub

                ' The store selection is saved here and restored after the search form closes,
                ' only in multi-store mode.
                slCommun.defs.gMagSelector.SaveMagSelection()
            End If

            ' Creation du detail
            Using oForm As New frmRechFA()

                If magCount > 1 Then
                    ' The date is read from header row 0 of the selected column; the store comes
                    ' from column 2, or from the selector with one store.
                    oForm.ShowDialog(gridRow(2), CDate(fgResult(0, fgResult.ColSel)), gridRow(3))
                Else
                    oForm.ShowDialog(slCommun.defs.gMagSelector.SelectedElemId, CDate(fgResult(0, fgResult.ColSel)), gridRow(3))
                End If

            End Using

            If magCount > 1 Then
                slCommun.defs.gMagSelector.RestoreMagSelection()
            End If
        End If
    End Sub


    Private Sub DSConsultEcheance_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSConsultEcheance.BeforeFill
        ' Style 103 reads the literal as day/month/year, so the first two filters keep due dates
        ' from the 1st of the reference month up to, not including, the 1st of that month a year
        ' later.
        e.Filter.Add(New C1.Data.FilterCondition( _
                        DSConsultEcheance, _
                        dvEcheance.TableViewName, _
                        String.Format("dateEch >= CONVERT(DATETIME, '01/{0}/{1}', 103)", _
                                      CDate(dtpRef.Value).Month, _
                                      CDate(dtpRef.Value).Year)))

        e.Filter.Add(New C1.Data.FilterCondition( _
                        DSConsultEcheance, _
                        dvEcheance.TableViewName, _
                        String.Format("dateEch < CONVERT(DATETIME, '01/{0}/{1}', 103)", _
                                      CDate(dtpRef.Value).Month, _
                                      CDate(dtpRef.Value).Year + 1)))

        ' The d format writes each enum as its integer value.
        e.Filter.Add(New C1.Data.FilterCondition( _
                        DSConsultEcheance, _
                        dvEcheance.TableViewName, _
                        String.Format("type={0:d} or type={1:d}", _
                                      TypeFact.Vente, _
                                      TypeFact.Divers)))
    End Sub

End Class
