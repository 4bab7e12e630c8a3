''' <summary>
''' Répartition des achats ou des ventes (TypeStatEnum) de la période entre les magasins : quantités,
''' montants et part de chaque magasin dans le total.
''' </summary>
Public Class frmRepartStat
    Inherits frmBaseRechStat

    ''' <summary>
    ''' The values are grid column indexes, in colList and SELECT order.
    ''' </summary>
    Private Enum colDef
        idMag
        nomMag
        quantite
        montant
        partQte
        partMontant
    End Enum

    Public Sub New()
        Name = "frmRepartStat"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("% quantité", cGridColDesc.gridColType.Percent, COL_TOTAL),
            New cGridColDesc("% montant", cGridColDesc.gridColType.Percent, COL_TOTAL)}
        AddProdFilter()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Text = StatTitle("Répartition")
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Dim px As String = If(typeStat = TypeStatEnum.Achats, "prixAchat", "prixVente")
        ' Grouping by idMag and nomMag gives one row per store. Amounts use purchase price for
        ' Achats and sale price otherwise.
        Return FillFromQuery("SELECT idMag, nomMag, SUM(quantite), SUM(quantite * " & px & ") FROM " & StatSource(args) &
                             " GROUP BY idMag, nomMag ORDER BY nomMag", args)
    End Function

    ''' <summary>
    ''' Works in two passes. The first sums quantity and amount over every data row, and the second
    ''' divides each row by those sums, so the shares add up to 1. For example, quantities 30, 50
    ''' and 20 give 0.3, 0.5 and 0.2. A zero total sets every share to 0.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        Dim q, m As Double
        For r As Integer = firstDataRow To lastDataRow
            q += Dbl(fgResult(r, colDef.quantite)) : m += Dbl(fgResult(r, colDef.montant))
        Next
        For r As Integer = firstDataRow To lastDataRow
            fgResult(r, colDef.partQte) = If(q = 0, 0.0, Dbl(fgResult(r, colDef.quantite)) / q)
            fgResult(r, colDef.partMontant) = If(m = 0, 0.0, Dbl(fgResult(r, colDef.montant)) / m)
        Next
    End Sub
End Class
