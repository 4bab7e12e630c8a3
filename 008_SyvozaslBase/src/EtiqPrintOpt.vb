''' <summary>
''' Listes d'impression d'étiquettes : produits, cartes de fidélité choisies (EtiqFidel est un autre
''' nom de Fidel), nouvelles cartes.
''' </summary>
Public Enum EtiqPrintOpt
    Product = 0
    Fidel = 1
    FidelNew = 2
    EtiqFidel = Fidel
End Enum
