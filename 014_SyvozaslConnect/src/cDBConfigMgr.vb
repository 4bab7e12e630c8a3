Imports System.Xml

''' <summary>
''' Configuration de la connexion : serveur et base lus dans dbconfig.xml à côté du programme
''' (ou pris de la ligne de commande), login et mot de passe de la dernière connexion.
''' </summary>
Public Class cDBConfigMgr
    ''' <summary>Nothing tant qu'aucune configuration n'existe.</summary>
    Public server As String
    Public database As String
    ''' <summary>Faux quand la ligne de commande donne serveur et base : rien n'est alors écrit.</summary>
    Public saveOptionsToFile As Boolean = True
    ''' <summary>Identifiant de l'utilisateur dans la base (USER_ID()), clé uid des filtres par utilisateur.</summary>
    Public userId As Integer
    ''' <summary>Login SQL de la connexion ouverte.</summary>
    Public UserName As String
    Friend password As String

    Private ReadOnly Property FileName() As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "dbconfig.xml")
        End Get
    End Property

    Public Sub LoadOptions()
        If commandLineServerName IsNot Nothing AndAlso commandLineDatabaseName IsNot Nothing Then
            server = commandLineServerName
            database = commandLineDatabaseName
        ElseIf IO.File.Exists(FileName) Then
            Dim doc As New XmlDocument
            doc.Load(FileName)
            server = doc.SelectSingleNode("/dbconfig/server")?.InnerText
            database = doc.SelectSingleNode("/dbconfig/database")?.InnerText
        End If
    End Sub

    Public Sub SaveOptions()
        If Not saveOptionsToFile Then Return
        Dim doc As New XmlDocument
        Dim root As XmlNode = doc.AppendChild(doc.CreateElement("dbconfig"))
        root.AppendChild(doc.CreateElement("server")).InnerText = server
        root.AppendChild(doc.CreateElement("database")).InnerText = database
        doc.Save(FileName)
    End Sub

    ''' <summary>Chaîne de connexion SqlClient du login courant.</summary>
    Public ReadOnly Property cxString() As String
        Get
            Dim b As New SqlConnectionStringBuilder
            b.DataSource = server
            b.InitialCatalog = database
            If UserName IsNot Nothing Then b.UserID = UserName : b.Password = password
            Return b.ConnectionString
        End Get
    End Property
End Class
