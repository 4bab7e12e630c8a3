Partial Public Module Utils
    ''' <summary>Texte de l'interface dans la langue du poste ; l'interface est en français, le texte reste tel quel.</summary>
    Public Function Translate(ByVal s As String) As String
        Return s
    End Function
End Module
