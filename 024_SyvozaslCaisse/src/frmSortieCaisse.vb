''' <summary>Sorties de caisse (dépenses payées par la caisse) par magasin et période.</summary>
Public Class frmSortieCaisse
    Inherits frmBaseRechCaisse

    Public Sub New()
        Name = "frmSortieCaisse"
        Text = "Sorties de caisse"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Motif"),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>
    ''' Filters on the expense date for the chosen shops. The LEFT JOIN keeps expenses whose shop is
    ''' missing. The columns follow colList order, because FillFromQuery copies them by position.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Return FillFromQuery("SELECT d.id, m.raison_sociale, d.date, d.motif, d.montant FROM Depense d LEFT JOIN FournMag m ON m.id = d.idMag " &
                             "WHERE " & PeriodFilter("d.date", "d.idMag", args) & " ORDER BY d.date, m.raison_sociale", args)
    End Function
End Class
