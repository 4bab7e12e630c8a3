''' <summary>
''' Préparation de l'inventaire : la feuille de comptage (articles, stock théorique, case à
''' remplir) des magasins choisis, à imprimer.
''' </summary>
Public Class frmPrepareInvent
    Inherits frmStockRech

    Public Sub New()
        Text = "Préparation de l'inventaire"
        colList = New cGridColDesc() {New cGridColDesc("Magasin"), New cGridColDesc("Code"), New cGridColDesc("Modèle"), New cGridColDesc("Couleur"),
            New cGridColDesc("Taille"), New cGridColDesc("Stock théorique", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Compté")}
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' The NULL column leaves Compté empty on the sheet, to be filled by hand. With no
        ' condition on quantite, lines at a stock of 0 are printed as well.
        Return FillFromQuery("SELECT m.raison_sociale, s.idArt, a.nomMod, a.couleur, a.taille, s.quantite, NULL " &
            "FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt JOIN FournMag m ON m.id = s.idMag WHERE " & StockWhere("s.idMag") &
            " ORDER BY m.raison_sociale, a.nomMod, s.idArt")
    End Function

    Protected Overrides Function GetTextReportHeader() As String
        ' The sheet carries the date it is produced on, as day/month/year.
        Return "Feuille d'inventaire du " & Date.Today.ToString("dd/MM/yyyy")
    End Function
End Class
