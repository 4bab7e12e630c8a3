Public Module defs
    ''' <summary>
    ''' Dossier du site de mise à jour pour la version ver : la variable d'environnement
    ''' DETAIL2DOWNLOADURL remplace l'adresse du site.
    ''' </summary>
    Public Function Detail2DownloadURL(ByVal ver As String) As String
        Dim site As String = Environment.GetEnvironmentVariable("DETAIL2DOWNLOADURL")
        If String.IsNullOrEmpty(site) Then site = "http://www.syvoza.example/detail2/"
        Return String.Format("{0}{1}/", site.TrimEnd("/"c) & "/", ver)
    End Function
End Module
