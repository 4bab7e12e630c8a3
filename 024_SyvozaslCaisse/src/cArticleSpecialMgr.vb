''' <summary>Articles spéciaux (hors stock) vendus en caisse : liste, création, modification.</summary>
Public Class cArticleSpecialMgr
    Private m_Articles As DataTable

    Public Sub New()
        Reload()
    End Sub

    ''' <summary>Les articles (id, nom, prix, actif), par nom.</summary>
    Public ReadOnly Property Articles() As DataTable
        Get
            Return m_Articles
        End Get
    End Property

    Public Sub Reload()
        m_Articles = LoadTable("SELECT id, nom, prix, actif FROM ArticleSpecial ORDER BY nom")
    End Sub

    ''' <summary>Crée l'article ; rend son id.</summary>
    Public Function Add(ByVal nom As String, ByVal prix As Double) As Integer
        Using p As New cProcExec("AddArticleSpecial")
            p.AddParam("nom", nom)
            p.AddParam("prix", prix)
            p.AddParam("id", 0, ParameterDirection.Output)
            p.Exec()
            Reload()
            Return p.IntParamValue("id")
        End Using
    End Function

    Public Sub Change(ByVal id As Integer, ByVal nom As String, ByVal prix As Double, ByVal actif As Boolean)
        ExecSimpleProc("ChangeArticleSpecial", "id", id, "nom", nom, "prix", prix, "actif", actif)
        Reload()
    End Sub
End Class
