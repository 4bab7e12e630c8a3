''' <summary>Édition de l'inventaire : stock et valeur au PAM par magasin et par catégorie.</summary>
Public Class frmInventStock
    Inherits frmStockRech

    Public Sub New()
        Text = "Édition de l'inventaire"
        colList = New cGridColDesc() {New cGridColDesc("Magasin"), New cGridColDesc("Catégorie"), New cGridColDesc("Sous-catégorie"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Valeur", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>
    ''' One row per store, category and subcategory, limited to the stores in filterMag and the
    ''' articles passing the product filter. Valeur sums quantity times PAM per stock line: 2 at 10
    ''' and 3 at 20 give a quantity of 5 and a value of 80.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Return FillFromQuery("SELECT m.raison_sociale, a.cat, a.SCat, SUM(s.quantite), SUM(s.quantite * s.prixAchatMoy) " &
            "FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt JOIN FournMag m ON m.id = s.idMag WHERE " & StockWhere("s.idMag") &
            " GROUP BY m.raison_sociale, a.cat, a.SCat ORDER BY m.raison_sociale, a.cat, a.SCat")
    End Function
End Class
