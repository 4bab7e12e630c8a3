''' <summary>
''' Articles spéciaux (hors stock) vendus aux caisses des magasins sur la période : quantités et
''' montants par article.
''' </summary>
Public Class frmStatArticlesSpeciaux
    Inherits frmBaseRechStat

    Private typeArt As TypeArticleSpecial = TypeArticleSpecial.Ventes

    Public Sub New()
        Name = "frmStatArticlesSpeciaux"
        Text = "Statistiques des articles spéciaux"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Article"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    Public Overloads Function ShowDialog(ByVal type As TypeArticleSpecial) As DialogResult
        typeArt = type
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Ventes : lignes des tickets non annulés (comme les comptes de ventes de Détail).</summary>
    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Return FillFromQuery("SELECT a.id, a.nom, SUM(l.quantite), SUM(l.quantite * l.prixVente - l.remise) " &
                             "FROM TicketLigne l JOIN Ticket t ON t.id = l.idTicket JOIN Caisse c ON c.id = t.idCaisse JOIN ArticleSpecial a ON a.id = l.idArtSpecial " &
                             "WHERE t.optionTicket & 14 = 0 AND " & PeriodFilter("c.date", "c.idMag", args) & " GROUP BY a.id, a.nom ORDER BY a.nom", args)
    End Function
End Class
