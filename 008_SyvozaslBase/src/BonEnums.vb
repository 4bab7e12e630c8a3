''' <summary>Bon saisi par les fenêtres de saisie (frmCommande, frmSaisieCB) : commandes, livraisons, retours, bons internes, entrées et sorties de stock.</summary>
Public Enum TypeBon
    Modele = 0
    Livraison = 1
    Retour = 2
    InterRetro = 3
    InterCommande = 4
    Entree = 5
    Sortie = 6
    Facture = 7
    Avoir = 8
    CommandeClient = 9
    BLClient = 10
    BC = Modele : CommandeFourn = Modele : CF = Modele
    BL = Livraison : BonLivraison = Livraison
    BR = Retour : BonRetour = Retour
    CommandeInterne = InterRetro
    BRClient = 11
    BLCdeClient = 12
    BLAtyp = Livraison : BRAtyp = Retour : FactAtyp = Facture : AvoirAtyp = Avoir : bcClient = CommandeClient
    BonLivraisonClient = BLClient : BonRetourClient = BRClient : FactureClient = Facture : AvoirClient = Avoir : TounFactureClient = Facture
    FactureInterne = Facture : AvoirInterne = Avoir : FactureAvoirInterne = Facture : tbFact = Facture
    cTBRetroMag = InterCommande : cTBMagSpontanee = InterRetro
    Achat = Modele : eVTE_COM = Modele : Vente = CommandeClient : ePVC = CommandeClient : Location = InterRetro : eCVDir = InterRetro : cRet = InterCommande
End Enum

''' <summary>Type d'un bon de livraison (colonne type de Livraison). Les entrées et sorties de stock sont des bons internes d'un magasin vers lui-même.</summary>
Public Enum TypeBonLivraison
    Tout = 0
    Livraison = 1
    Retour = 2
    LivraisonInterne = 3
    RetourInterne = 4
    BLClient = 5
    BonLivraison = Livraison
    BonRetour = Retour
    Internes = LivraisonInterne
    ParReference = LivraisonInterne : Commande = LivraisonInterne : Importe = Livraison : BonCommande = BLClient
    blClientARetourner = 6
    cBLLibre = 7
    FactFrmBL = Livraison : Avoir = Retour : FactClient = BLClient : AvClient = blClientARetourner
End Enum

''' <summary>Origine d'un bon : fournisseur (magasin), interne entre magasins, client.</summary>
Public Enum ModeBon
    Magasin = 0
    Interne = 1
    Client = 2
    Externe = Magasin
    Base = Client
    CommandeClient = Client : BLClient = Client : Emetteur = Interne : mbRech = Magasin
End Enum

''' <summary>Opération du journal (colonne typeOp de Log ; 6 n'est pas montré).</summary>
Public Enum TypeOperation
    Divers = 0
    CreationCommande = 1
    CreationLivraison = 2
    CreationFact = 3
    BonClient = 4
    BonLivraison = 5
    Cache = 6
    suppression = 7
    BonPreparation = 8
    Inventaire = 9
    Erasement = suppression : Suppression_données = suppression
    cSaisieFact = CreationFact : TvaVenteFact = CreationFact : Facturation = CreationFact : Sortie = CreationLivraison
    opEnlèvement = suppression : FactureAvoirInterneDelete = suppression
    articleDeleteOp = suppression : mvstNegatif = suppression
End Enum

''' <summary>Compteur de numéros de bons (colonne type de NumBons).</summary>
Public Enum TypeNumerotationBon
    BC = 1
    BCInterne = 2
    BL = 3
    BR = 4
    BLInterne = 5
    BRInterne = 6
    BLClient = 7
    FactureInterne = 8
    cBonTransfert = 9
    intFact = FactureInterne
End Enum
