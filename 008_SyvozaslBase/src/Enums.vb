''' <summary>
''' Jeux de boutons de SyvozaMessage. _OK et cMsgOKCancel sont d'autres orthographes de OK et OKCancel.
''' </summary>
Public Enum SyvozaMessageBoxButtons
    OK = 0
    OKCancel = 1
    YesNo = 2
    NoYes = 3
    YesNoCancel = 4
    NoYesCancel = 5
    AbortRetryIgnore = 6
    _OK = OK
    cMsgOKCancel = OKCancel
End Enum

''' <summary>
''' Niveaux d'accès protégés par mot de passe : admin (le plus élevé) à formation, consécutifs.
''' Config, DBCaisse et Manager désignent des niveaux de cette échelle.
''' </summary>
Public Enum AccessLevel
    None = 0
    admin = 1
    modif = 2
    creation = 3
    formation = 4
    Config = admin
    DBCaisse = admin
    Manager = modif
    Both = admin : PrimaryOnly = modif : SecondaryOnly = creation : NoAccess = None
End Enum

''' <summary>
''' Pages du fichier d'aide ; la valeur numérique est l'identifiant de la rubrique.
''' </summary>
Public Enum HelpPage
    Aucun = 0
    gestion_acces
    GestionMagasinPoste
    TransferertSTkFile
    AdminOptionGeneral2010
    AdminOptionCaisses1_2010
    AdminOptionCaisses2_8_5
    AdminOptionCaisseAccess
    AdminOptionPosteAccess
    AdminOptionLicence
    GraphSuiviCharge
    PageOptionsApplication
    PageOptionsOther
    PageOptionsPoste
    PageOptionsSync
    DetailCdeClients
    Ficheetat
    OrdersByProviders
    TB_des_caisses
    pg_Gestion_des_fournisseurs
End Enum

Public Enum InterfaceLanguage
    lngFr = 0
    lngEn = 1
    lngDe = 2
    lngRu = 3
    lngAf = 4
    FRENCH = lngFr
    ENGLISH = lngEn
    RUSSIAN = lngRu
End Enum

''' <summary>
''' Appelé par cAccessRightsMgr à chaque changement de niveau.
''' </summary>
Public Delegate Sub LevelChanges(ByVal level As AccessLevel)

''' <summary>Type des contacts de FournMag écrits par l'import : 1 = fournisseur.</summary>
Public Enum typeContact
    _INCONNU = 0
    _CLIENT_ADEBITER = 1
End Enum

''' <summary>Type FournMag des clients (ni fournisseur 1 ni magasin 2).</summary>
Public Enum TypePersonne
    tpsFantome = 0
    tpsClient = 3
End Enum

Public Enum EtatCommande
    Activate = 0
    Suspendu = 1
    Attente = 2
End Enum

''' <summary>Sens de l'arrondi des prix de vente d'un fournisseur (FournMag.formule_arrondi).</summary>
Public Enum SensArrondi
    Aucun = 0
    _EGAL = 1
    _VERS_INFERIEUR = 2
    _VERS_SUPERIEUR = 3
    Superieur = _VERS_SUPERIEUR
End Enum

''' <summary>Type d'arrondi des prix de vente (FournMag.type_arrondi).</summary>
Public Enum TypeArrondi
    Aucun = 0
    _ARRONDI_A_UNITES = 1
    _ARRONDI_A_VOLONTE = 2
    _ARRONDI_SUPERIEUR_AU_DIXIEME = 3
    _ARRONDI_SUPERIEUR_AU_CENTIME = 4
    _PAS_ARRONDI = Aucun
    AuCentime = _ARRONDI_SUPERIEUR_AU_CENTIME
End Enum


''' <summary>Type des factures et avoirs (FactureAvoir.type).</summary>
Public Enum TypeFact
    Facture = 0
    Avoir = 1
    FactureInterne = 2
    AvoirInterne = 3
    FactureClient = 4
    AvoirClient = 5
    Facture_fournisseur = Facture
    Avoir_fournisseur = Avoir
    Facture_interne = FactureInterne
    Avoir_interne = AvoirInterne
    Fact = Facture : tfFact = Facture : cFacture = Facture : Vente = Facture : tfAvoir = Avoir : Divers = Avoir
    FactInterne = FactureInterne : FactureInt = FactureInterne : BLI = FactureInterne : BonTransfertFact = FactureInterne
    AvoirInt = AvoirInterne : AvoirI = AvoirInterne : BonTransfertFactAvoir = AvoirInterne
    TounFacture = FactureClient : FactureBase = FactureClient : FactureLibre = FactureClient : AvoirBase = AvoirClient : AvoirLibre = AvoirClient
    FactClientLibre = FactureClient : AvClientLibre = AvoirClient
End Enum
