''' <summary>Services (retouches) déposés dans la période, par magasin ; Retrait vide : pas encore rendu.</summary>
Public Class frmRechService
    Inherits frmBaseRechCaisse

    Public Sub New()
        Name = "frmRechService"
        Text = "Recherche des services"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Dépôt", cGridColDesc.gridColType.Date),
            New cGridColDesc("Retrait", cGridColDesc.gridColType.Date),
            New cGridColDesc("Client"),
            New cGridColDesc("Description"),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>
    ''' The period and shop filter apply to the deposit date. The LEFT JOIN keeps services with no
    ''' matching shop, which show an empty Magasin. The selected columns follow colList order,
    ''' because FillFromQuery copies them by position. A NULL withdrawal date becomes an empty cell.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Return FillFromQuery("SELECT s.id, m.raison_sociale, s.dateDepot, s.dateRetrait, s.client, s.description, s.montant FROM Service s " &
                             "LEFT JOIN FournMag m ON m.id = s.idMag WHERE " & PeriodFilter("s.dateDepot", "s.idMag", args) & " ORDER BY s.dateDepot, m.raison_sociale", args)
    End Function
End Class
