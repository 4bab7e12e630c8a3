' Formats values for display: amounts rounded to the cent, and the French label of each kind of
' voucher, delivery note or invoice.
Imports Syvoza.slBase

''' <summary>Conversions d'affichage : montants arrondis au centime, libellés des types de bons.</summary>
Public Module CV
    ''' <summary>Montant arrondi au centime (une valeur vide vaut 0).</summary>
    Public Function CMoney(ByVal v As Object) As Double
        ' Nothing and DBNull give 0; any other value goes through CDbl, which throws on text that
        ' is not a number.
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        ' AwayFromZero rounds halves away from zero: 2.125 gives 2.13 and −2.125 gives −2.13,
        ' where banker's rounding would give 2.12.
        Return Math.Round(CDbl(v), 2, MidpointRounding.AwayFromZero)
    End Function

    Public Function TypeBonText(ByVal t As TypeBon) As String
        Select Case t
            Case TypeBon.Modele : Return "Bon de commande"
            Case TypeBon.Livraison : Return "Bon de livraison"
            Case TypeBon.Retour : Return "Bon de retour"
            Case TypeBon.InterRetro : Return "Rétrocession"
            Case TypeBon.InterCommande : Return "Commande interne"
            Case TypeBon.Entree : Return "Entrée de stock"
            Case TypeBon.Sortie : Return "Sortie de stock"
            Case TypeBon.Facture : Return "Facture"
            Case TypeBon.Avoir : Return "Avoir"
            Case TypeBon.CommandeClient : Return "Commande client"
            Case TypeBon.BLClient : Return "Bon de livraison client"
            ' A value with no case falls back to the enum's name, or to its digits when the value
            ' is undefined.
            Case Else : Return t.ToString()
        End Select
    End Function

    Public Function TypeBonText(ByVal t As TypeBonLivraison) As String
        Select Case t
            Case TypeBonLivraison.Livraison : Return "Bon de livraison"
            Case TypeBonLivraison.Retour : Return "Bon de retour"
            Case TypeBonLivraison.LivraisonInterne : Return "Bon de livraison interne"
            Case TypeBonLivraison.RetourInterne : Return "Bon de retour interne"
            Case TypeBonLivraison.BLClient : Return "Bon de livraison client"
            Case Else : Return t.ToString()
        End Select
    End Function

    ''' <summary>Libellé du type de bon de livraison t (colonne type de Livraison).</summary>
    Public Function TypeBonText(ByVal t As Integer) As String
        ' The integer is read as a TypeBonLivraison, so a number with no label comes back as its
        ' digits.
        Return TypeBonText(CType(t, TypeBonLivraison))
    End Function

    Public Function TypeBonText(ByVal t As TypeFact) As String
        Select Case t
            ' Facture and Avoir share their labels with the TypeBon overload.
            Case TypeFact.Facture : Return "Facture"
            Case TypeFact.Avoir : Return "Avoir"
            Case TypeFact.FactureInterne : Return "Facture interne"
            Case TypeFact.AvoirInterne : Return "Avoir interne"
            Case TypeFact.FactureClient : Return "Facture client"
            Case TypeFact.AvoirClient : Return "Avoir client"
            Case Else : Return t.ToString()
        End Select
    End Function
End Module
