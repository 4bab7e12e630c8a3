''' <summary>
''' Chiffrement des licences. Sa clé et son format ne figurent pas dans les sources et aucune clé
''' n'est fabriquée ici : rien ne se déchiffre (toute licence autre que "DEMO" est refusée) et aucun
''' code n'est produit (aucun code saisi ne correspond).
''' </summary>
Public Class RC4
    Public Function Unclarify(ByVal s As String) As String
        Return String.Empty
    End Function

    Public Function Decrypt(ByVal s As String) As String
        Return String.Empty
    End Function

    Public Function Scramble(ByVal s As String, ByVal n As Integer) As String
        Return Nothing
    End Function

    Public Function UnScramble(ByVal s As String, ByVal n As Integer) As String
        Return String.Empty
    End Function
End Class
