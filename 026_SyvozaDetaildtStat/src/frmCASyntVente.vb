''' <summary>
''' Synthèse du chiffre d'affaires des magasins sur la période (StatMag) : ventes, articles, CA TTC
''' et HT, remises, panier moyen et passages.
''' </summary>
Public Class frmCASyntVente
    Inherits frmBaseRechStat

    ''' <summary>
    ''' The members follow the order of colList and of the SELECT fields. Each value is therefore
    ''' the grid column index used by AddAverageCol and PostFillGrid, so adding a column means
    ''' changing all three together.
    ''' </summary>
    Private Enum colDef
        idMag
        nomMag
        nbrVente
        nbrArticle
        ca
        caHT
        remise
        panier
        passages
    End Enum

    Public Sub New()
        Name = "frmCASyntVente"
        Text = "Synthèse du chiffre d'affaires"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Ventes", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Articles", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("CA TTC", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("CA HT", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Remises", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Panier moyen", cGridColDesc.gridColType.Money),
            New cGridColDesc("Passages", cGridColDesc.gridColType.Int, COL_TOTAL)}
        ' Declares Panier moyen as CA TTC divided by Ventes. Its descriptor has no COL_TOTAL flag,
        ' so it is not summed like its neighbours.
        AddAverageCol(colDef.panier, colDef.ca, colDef.nbrVente)
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        ' The literal 0 keeps one SELECT field per grid column in the panier slot, and
        ' PostFillGrid overwrites it. The LEFT JOIN keeps StatMag rows with no FournMag match,
        ' which then get a null store name.
        Return FillFromQuery("SELECT s.idMag, m.raison_sociale, SUM(s.nbrVente), SUM(s.nbrArticle), SUM(s.totVente), SUM(s.totVenteHT), SUM(s.totremise), 0, SUM(s.nbrPassage) " &
                             "FROM StatMag s LEFT JOIN FournMag m ON m.id = s.idMag WHERE " & PeriodFilter("s.date", "s.idMag", args) &
                             " GROUP BY s.idMag, m.raison_sociale ORDER BY m.raison_sociale", args)
    End Function

    ''' <summary>
    ''' Computes the average basket for each row. For example, CA 1 500 over 30 sales gives 50. A
    ''' row with no sales gets 0 instead of a division by zero.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        For r As Integer = firstDataRow To lastDataRow
            Dim n As Double = Dbl(fgResult(r, colDef.nbrVente))
            fgResult(r, colDef.panier) = If(n = 0, 0.0, Dbl(fgResult(r, colDef.ca)) / n)
        Next
    End Sub
End Class
