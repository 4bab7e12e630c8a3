''' <summary>
''' Usage d'un modèle d'étiquette. Product et Matricielle sont d'autres noms de Ticket (étiquettes
''' produit), Fidelite un autre nom de Fidel (cartes de fidélité).
''' </summary>
Public Enum typeEtiqEnum
    All = 0
    Ticket = 1
    Fidel = 2
    PowerS = 3
    Product = Ticket
    Matricielle = Ticket
    Fidelite = Fidel
End Enum

''' <summary>Codage affiché par le champ "Code prix" : code à barres de l'article ou prix codé par une clé de 10 lettres.</summary>
Public Enum codeTypeEnum
    NONE = 0
    CODE_BARRE = 1
    CODE_CLE = 2
End Enum

''' <summary>Symbologies des codes à barres (mêmes valeurs que Barcode.Symbologies).</summary>
Public Enum barCodeTypeEnum
    EAN13 = 7
    Code128 = 10
End Enum

''' <summary>Nature d'un objet d'étiquette : texte fixe, champ rempli à l'impression, code à barres.</summary>
Public Enum ctrlTypeEnum
    Texte = 0
    Champ = 1
    CodeBarre = 2
End Enum

''' <summary>Élément de liste à identifiant texte.</summary>
Public Class cListItemStr
    Public Sub New(ByVal value As String, ByVal id As String)
        Me.Value = value
        Me.ID = id
    End Sub
    Public Property Value As String
    Public Property ID As String
    Public Overrides Function ToString() As String
        Return Value
    End Function
End Class
