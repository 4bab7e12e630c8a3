''' <summary>
''' Kind of a FournMag row (its type column): supplier, shop, customer or depot.
''' </summary>
Public Enum DestType
    Fournisseur = 1
    Magasin = 2
    Client = 3
    Depot = 4
    DestMagasin = Magasin
End Enum
