''' <summary>
''' Ligne de lstBackup : type, dernière exécution, résultat, prochaine exécution. Le texte donné à
''' la création est "type,dernière exécution,résultat" (le dernier résultat gardé dans la base de
''' registre).
''' </summary>
Friend Class BackupListItem
    Inherits ListViewItem

    Public Sub New(ByVal text As String)
        MyBase.New((text & ",,").Split(","c).Take(3).Concat({""}).ToArray())
    End Sub

    Public Property LastRun() As String
        Get
            Return SubItems(1).Text
        End Get
        Set(ByVal value As String)
            SubItems(1).Text = value
        End Set
    End Property

    Public Property Result() As String
        Get
            Return SubItems(2).Text
        End Get
        Set(ByVal value As String)
            SubItems(2).Text = value
        End Set
    End Property

    Public Property NextRun() As String
        Get
            Return SubItems(3).Text
        End Get
        Set(ByVal value As String)
            SubItems(3).Text = value
        End Set
    End Property
End Class
