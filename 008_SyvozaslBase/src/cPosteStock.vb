Partial Public Class cPoste
    ''' <summary>Format des fichiers d'inventaire du poste (cFormatInventaire), vide = format par défaut.</summary>
    Public Property FormatInventaire As String = ""
    ''' <summary>Les recherches prennent le filtre produit simplifié.</summary>
    Public Property LoadSimpleProductFilter As Boolean
End Class
