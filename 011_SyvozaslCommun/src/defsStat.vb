''' <summary>Statistiques des articles spéciaux (hors stock) : ce qu'elles comptent.</summary>
Public Enum TypeArticleSpecial
    Ventes = 1
End Enum
