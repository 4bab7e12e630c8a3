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
