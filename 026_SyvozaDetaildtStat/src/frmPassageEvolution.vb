''' <summary>
''' Évolution mensuelle des passages en magasin, comparée à l'année précédente, avec les ventes et le
''' taux de transformation (ventes / passages).
''' </summary>
Public Class frmPassageEvolution
    Inherits frmBaseEvolution

    Public Sub New()
        Name = "frmPassageEvolution"
        Text = "Évolution des passages"
        sumExprs = New String() {"nbrPassage", "nbrVente"}
        graphFormat = "N0"
        colList = New cGridColDesc() {
            New cGridColDesc("Début", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Mois"),
            New cGridColDesc("Passages", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Passages N-1", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Évolution", cGridColDesc.gridColType.Percent),
            New cGridColDesc("Ventes", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Transformation", cGridColDesc.gridColType.Percent)}
    End Sub

    ''' <summary>
    ''' cur(0) is the summed nbrPassage and cur(1) the summed nbrVente, in sumExprs order. Ventes
    ''' goes to column 5 and Transformation to column 6. For example, 40 sales over 200 passages
    ''' gives 0.2, and the cell stays blank when there were no passages.
    ''' </summary>
    Protected Overrides Sub FillRow(ByVal row As Row, ByVal cur() As Double, ByVal prev() As Double)
        MyBase.FillRow(row, cur, prev)
        row(5) = cur(1)
        row(6) = If(cur(0) = 0, Nothing, CObj(cur(1) / cur(0)))
    End Sub

    ''' <summary>
    ''' Transformation has no COL_TOTAL flag, so the total row's rate is recomputed as total Ventes
    ''' (column 5) over total Passages (column 2) rather than derived from the monthly rates.
    ''' </summary>
    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        If totalRow < 0 Then Return
        Dim p As Double = Dbl(fgResult(totalRow, 2))
        fgResult(totalRow, 6) = If(p = 0, Nothing, CObj(Dbl(fgResult(totalRow, 5)) / p))
    End Sub
End Class
