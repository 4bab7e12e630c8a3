''' <summary>
''' Declares shared enumerations, several of which give one value more than one name, so a
''' comparison or Select Case on an alias matches the member it copies, and ToString on such a value
''' may return either name.
''' </summary>
Public Enum TypeTVA As Byte
    National = 0
    Export = 1
    ''' <summary>
    ''' International, AucuneTVA and tvaHT all equal Export (1), and tvaTTC equals National (0), so
    ''' this Byte type holds only two distinct values.
    ''' </summary>
    International = Export
    AucuneTVA = Export
    tvaHT = Export
    tvaTTC = National
End Enum

''' <summary>
''' None (0) and Aucun (10) are distinct values, so testing against one never matches the other.
''' </summary>
Public Enum TypeRegl
    None = 0
    Especes = 1
    Cheque = 2
    CarteCredit = 3
    Acompte = 4
    Devise = 5
    Compose = 6
    Differe = 7
    Avoir = 8
    PlusieursCheques = 9
    Aucun = 10
    ChequeCadeau = 11
End Enum

''' <summary>
''' NonDefini is -1, so an unassigned field, which defaults to 0, reads as PrixExpediteur rather
''' than NonDefini.
''' </summary>
Public Enum TypeRetro
    NonDefini = -1
    PrixExpediteur = 0
    AvecMarge = 1
    SansChangerPAMDestinataire = 2
    PrixReventeDestinataire = 3
    PrixReventeExpediteur1 = 4
    PrixReventeExpediteur2 = 5
    PrixReventeExpediteur3 = 6
    PrixReventeExpediteur4 = 7
    PrixReventeExpediteur5 = 8
    NonSpecifie = NonDefini
    cTrAvecMarge = AvecMarge
    Remise = AvecMarge
    TypeRetro1 = PrixReventeExpediteur1
End Enum

''' <summary>
''' Each member is a separate power of two, so rights combine with Or and are tested with And; for
''' example VisuMarges Or CreaArt gives 3.
''' </summary>
<Flags()> Public Enum UserAccess
    Aucun = 0
    VisuMarges = 1
    CreaArt = 2
    BonSortieStock = 4
    GestionCaisse = 8
    GestionStats = 16
    Administration = 32
    EtiquettesOld = 64
    BonCreationStock = 128
    VisuBonsOld = 256
    SortieStockInterne = 512
    VisuCaissesNonCloturees = 1024
    AnnulationVente = 2048
    ImpressionCaisse = 4096
    ChangementOptions = 8192
    CreationModele = 16384
    VentesDiff = 32768
    ModificationAjoutVente = 65536
    VisuPAMMag = 131072
    Caisses = 262144
    ChangerCaisse = 524288
    InfoCaisse = 1048576
    CreateBL = 2097152
    CreateBR = 4194304
    Detail = 8388608
    Read = 16777216
    Write = 33554432
    acAnyAdmin = 67108864
    cUaRetrocession = 134217728
    uaSommaire = 268435456
    ''' <summary>
    ''' Admin is another name for Administration (32), not a combination of every right.
    ''' </summary>
    Admin = Administration
End Enum
