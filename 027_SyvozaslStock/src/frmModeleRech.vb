''' <summary>Stock par modèle : quantité et valeur de chaque modèle dans chaque magasin choisi.</summary>
Public Class frmModeleRech
    Inherits frmStockRech

    Public Sub New()
        Text = "Stock par modèle"
        colList = New cGridColDesc() {New cGridColDesc("Fournisseur"), New cGridColDesc("Catégorie"), New cGridColDesc("Modèle"),
            New cGridColDesc("Magasin"), New cGridColDesc("Stock", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Valeur", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>
    ''' Quantities are summed over all colours and sizes of a model in each store. HAVING drops a
    ''' group whose quantities cancel out, such as +3 at a PAM of 10 and -3 at 12, even though its
    ''' value (-6) is not 0.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Return FillFromQuery("SELECT a.fourn, a.cat, a.nomMod, m.raison_sociale, SUM(s.quantite), SUM(s.quantite * s.prixAchatMoy) " &
            "FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt JOIN FournMag m ON m.id = s.idMag WHERE " & StockWhere("s.idMag") &
            " GROUP BY a.fourn, a.cat, a.nomMod, m.raison_sociale HAVING SUM(s.quantite) <> 0 ORDER BY a.fourn, a.nomMod, m.raison_sociale")
    End Function
End Class
