''' <summary>Ventes différées (articles vendus, livrés ou payés plus tard) par magasin et période.</summary>
Public Class frmVentesDiff
    Inherits frmBaseRechCaisse

    Public Sub New()
        Name = "frmVentesDiff"
        Text = "Ventes différées"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Client"),
            New cGridColDesc("Code", GetType(Long)),
            New cGridColDesc("Modèle"),
            New cGridColDesc("Couleur"),
            New cGridColDesc("Taille"),
            New cGridColDesc("Qté", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>
    ''' The amount is quantity × sale price, and a missing price counts as 0. For example, 3 items
    ''' with no price give 0. The LEFT JOINs keep lines whose article or shop is missing, and idArt
    ''' fills the Code column.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Return FillFromQuery("SELECT v.id, m.raison_sociale, v.date, v.client, v.idArt, a.nomMod, a.couleur, a.taille, v.quantite, v.quantite * COALESCE(v.prixVente, 0) " &
                             "FROM VenteDiffDetail v LEFT JOIN ArtInfo a ON a.idArt = v.idArt LEFT JOIN FournMag m ON m.id = v.idMag " &
                             "WHERE " & PeriodFilter("v.date", "v.idMag", args) & " ORDER BY v.date, m.raison_sociale", args)
    End Function
End Class
