''' <summary>Évolution mensuelle du chiffre d'affaires des magasins, comparée à l'année précédente.</summary>
Public Class frmCAEvolution
    Inherits frmBaseEvolution

    Public Sub New()
        Name = "frmCAEvolution"
        Text = "Évolution du chiffre d'affaires"
        ' Only totVente is summed. frmPassageEvolution shows that each entry here becomes one
        ' element of the cur and prev arrays passed to FillRow, in this order.
        sumExprs = New String() {"totVente"}
        ' Column order is fixed: hidden Début, then Mois, CA, CA N-1 and the Évolution percentage.
        colList = New cGridColDesc() {
            New cGridColDesc("Début", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Mois"),
            New cGridColDesc("CA", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("CA N-1", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Évolution", cGridColDesc.gridColType.Percent)}
    End Sub
End Class
