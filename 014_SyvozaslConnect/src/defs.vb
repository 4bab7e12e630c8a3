Public Module defs
    ''' <summary>Serveur et base de la connexion (dbconfig.xml ou ligne de commande).</summary>
    Public gDBConfigMgr As New cDBConfigMgr
    ''' <summary>La connexion du programme et sa transaction en cours.</summary>
    Public gTxMgr As New cTxMgr
    ''' <summary>Valeurs de -S et -d : quand les deux sont données, LoadOptions les prend à la place du fichier.</summary>
    Public commandLineServerName As String
    Public commandLineDatabaseName As String
    ''' <summary>Dossier où les mises à jour du poste sont téléchargées.</summary>
    Public ClientUpdateDirectory As String = IO.Path.Combine(Application.StartupPath, "Update")
End Module
