''' <summary>
''' Éléments proposés par le sélecteur d'une recherche (slBaseGrid.frmBaseRech.ElemSelectorType) :
''' les magasins, les magasins et clients destinataires de produits, ou les dépôts seuls.
''' </summary>
Public Enum FilterTableType
    Detail = 0
    DestProd = 1
    DepotsOnly = 2
End Enum
