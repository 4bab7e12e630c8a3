''' <summary>
''' Historique mois par mois des achats ou des ventes (TypeStatEnum) de la période : quantités et montants.
''' </summary>
Public Class frmStatHistorique
    Inherits frmBaseRechStat

    Public Sub New()
        Name = "frmStatHistorique"
        colList = New cGridColDesc() {
            New cGridColDesc("Début", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Mois"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Total P.A.", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Total P.V.", cGridColDesc.gridColType.Money, COL_TOTAL)}
        fgAllowSorting = AllowSortingEnum.None
        AddProdFilter()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Text = StatTitle("Historique")
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        ' The rows come back grouped per date, and the monthly totals are built in memory below.
        Dim t As DataTable = LoadTable("SELECT date, SUM(quantite), SUM(quantite * prixAchat), SUM(quantite * prixVente) FROM " & StatSource(args) &
                                       " GROUP BY date ORDER BY date", args.ToArray())
        Dim n As Integer
        ' Starts on the first day of the start month and loops while that month start is on or
        ' before the end date. A period from 15 January to 10 March therefore gives three rows,
        ' and a month with no data gets zeros.
        Dim d As Date = New Date(ucDateSel.StartDate.Year, ucDateSel.StartDate.Month, 1)
        While d <= ucDateSel.EndDate.Date
            Dim fin As Date = d.AddMonths(1)
            ' The values are reset explicitly because VB locals declared inside a loop body keep
            ' their value from the previous iteration.
            Dim q, pa, pv As Double
            q = 0 : pa = 0 : pv = 0
            For Each dr As DataRow In t.Rows
                ' The half-open interval [d, fin) puts each date in exactly one month.
                If CDate(dr(0)) >= d AndAlso CDate(dr(0)) < fin Then q += Dbl(dr(1)) : pa += Dbl(dr(2)) : pv += Dbl(dr(3))
            Next
            Dim row As Row = fgResult.Rows.Add()
            ' CInt rounds the summed quantity to the nearest integer, and .5 rounds to even.
            row(0) = d : row(1) = MonthKey(d) : row(2) = CInt(q) : row(3) = pa : row(4) = pv
            n += 1
            d = fin
        End While
        Return n
    End Function
End Class
