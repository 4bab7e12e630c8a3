''' <summary>
''' Chiffre d'affaires des vendeurs sur la période (StatVendeur) : ventes, articles, CA, remises et panier moyen.
''' </summary>
Public Class frmSyntCAVendeur
    Inherits frmBaseRechStat

    ''' <summary>
    ''' The values are grid column indexes, in colList and SELECT order.
    ''' </summary>
    Private Enum colDef
        idVendeur
        vendeur
        nbrVente
        nbrArticle
        ca
        remise
        panier
    End Enum

    Public Sub New()
        Name = "frmSyntCAVendeur"
        Text = "Chiffre d'affaires par vendeur"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Vendeur"),
            New cGridColDesc("Ventes", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Articles", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("CA", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Remises", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Panier moyen", cGridColDesc.gridColType.Money)}
        ' Declares Panier moyen as CA divided by Ventes. Its descriptor has no COL_TOTAL flag.
        AddAverageCol(colDef.panier, colDef.ca, colDef.nbrVente)
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        ' Grouping by seller alone merges a seller's sales across stores into one row, sorted by
        ' CA with the highest first. The literal 0 fills the panier slot until PostFillGrid
        ' overwrites it.
        Return FillFromQuery("SELECT s.idVendeur, v.nom + ' ' + COALESCE(v.prenom, ''), SUM(s.nbrVente), SUM(s.nbrArticle), SUM(s.totVente), SUM(s.remise), 0 " &
                             "FROM StatVendeur s LEFT JOIN Vendeur v ON v.id = s.idVendeur WHERE " & PeriodFilter("s.date", "s.idMag", args) &
                             " GROUP BY s.idVendeur, v.nom, v.prenom ORDER BY SUM(s.totVente) DESC", args)
    End Function

    ''' <summary>
    ''' Computes the average basket per seller. For example, CA 4 200 over 60 sales gives 70. A
    ''' seller with no sales gets 0.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        For r As Integer = firstDataRow To lastDataRow
            Dim n As Double = Dbl(fgResult(r, colDef.nbrVente))
            fgResult(r, colDef.panier) = If(n = 0, 0.0, Dbl(fgResult(r, colDef.ca)) / n)
        Next
    End Sub
End Class
