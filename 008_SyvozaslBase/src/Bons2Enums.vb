''' <summary>Droits d'un poste (bits de Poste.options, lus par cBaseAdminOptMgr.HasRight).</summary>
Public Enum PosteAccess
    AdminGlobal = 1
    BR_STOCK_NEG = 2
    SuiviStock = 4
    TltHistorique = 8
    JPO = 16
    ngManagerStockLimit = 32
    acSyvoza = 64
End Enum

''' <summary>Type d'une fiche FournMag.</summary>
Public Enum FournType
    Fournisseur = 1
    Magasin = 2
    Client = 3
End Enum

''' <summary>Etat de paiement d'une facture client (colonne etat de FactureAvoir).</summary>
Public Enum EtatPaiementEnum
    NonReglee = 0
    EnPortefeuille = 1
    Reglee = 2
End Enum

Public Enum EtatBon
    EnCours = 0
    ReglePartiellement = 1
    Regle = 2
End Enum

''' <summary>Type stocké d'un bon client (colonne type de Livraison).</summary>
Public Enum BonType
    BLClient = TypeBonLivraison.BLClient
    BRClient = TypeBonLivraison.blClientARetourner
    BLCdeClient = 8
End Enum

Public NotInheritable Class cConst
    ''' <summary>Opération du journal pour la modification d'un bon de livraison client (frmDetailBLClient).</summary>
    Public Const gtOperationUpdate As TypeOperation = TypeOperation.BonLivraison
End Class
