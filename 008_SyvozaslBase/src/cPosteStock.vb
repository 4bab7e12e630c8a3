Partial Public Class cPoste
    ''' <summary>Format des fichiers d'inventaire du poste (cFormatInventaire), vide = format par défaut.</summary>
    Public Property FormatInventaire As String
        Get
            Return Opt("FormatInventaire", "")
        End Get
        Set(ByVal value As String)
            SetOpt("FormatInventaire", value)
        End Set
    End Property
    ''' <summary>Les recherches prennent le filtre produit simplifié.</summary>
    Public Property LoadSimpleProductFilter As Boolean
        Get
            Return CBool(Opt("LoadSimpleProductFilter", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("LoadSimpleProductFilter", value)
        End Set
    End Property
End Class
