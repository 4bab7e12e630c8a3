Imports System.Data.SqlClient
Imports Syvoza.slConnect

''' <summary>Droits d'un poste : les bits de Poste.options.</summary>
Public Class cBaseAdminOptMgr
    Protected options As Integer

    Public Sub New(ByVal idPoste As Integer)
        Using c As New SqlCommand("SELECT options FROM Poste WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", idPoste)
            Dim o As Object = c.ExecuteScalar()
            If o IsNot Nothing AndAlso Not IsDBNull(o) Then options = CInt(o)
        End Using
    End Sub

    Public Function HasRight(ByVal right As Integer) As Boolean
        Return (options And right) = right
    End Function
End Class

''' <summary>Droits du poste de détail.</summary>
Public Class cDetailAdminOptMgr
    Inherits cBaseAdminOptMgr
    Public Sub New(ByVal idPoste As Integer)
        MyBase.New(idPoste)
    End Sub
End Class

''' <summary>Formule de prix de revente n (GlobalOptions "PR&lt;n&gt;" : "1|formule" si utilisée).</summary>
Public Class cFormuleRevente
    Public Property IsUsed As Boolean
    Public Property Formule As String = ""

    Public Sub SetValues(ByVal used As Boolean, ByVal f As String)
        IsUsed = used
        Formule = f
    End Sub

    ''' <summary>La formule lisible ; withState ajoute "(inutilisée)" quand elle n'est pas utilisée.</summary>
    Public Function ReadableFormule(ByVal withState As Boolean) As String
        Return If(withState AndAlso Not IsUsed, Formule & " (inutilisée)", Formule)
    End Function
End Class

''' <summary>Les formules de prix de revente des caisses (1 à 5).</summary>
Public Class cPrixReventeMgr
    Public Const NbFormules As Integer = 5
    Private ReadOnly formules(NbFormules) As cFormuleRevente

    Public Sub New()
        LoadData()
    End Sub

    Public ReadOnly Property FormuleRevente(ByVal n As Integer) As cFormuleRevente
        Get
            Return formules(n)
        End Get
    End Property

    Public Sub LoadData()
        For n As Integer = 0 To NbFormules
            formules(n) = New cFormuleRevente
            Using c As New SqlCommand("SELECT valeur FROM GlobalOptions WHERE nom = @n", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@n", "PR" & n)
                Dim v As String = TryCast(c.ExecuteScalar(), String)
                If v IsNot Nothing Then formules(n).SetValues(v.StartsWith("1"), Syvoza.slBase.Utils.SubstringAfterFirst(v, "|"))
            End Using
        Next
    End Sub

    Public Sub Save()
        For n As Integer = 0 To NbFormules
            Using c As New SqlCommand("DELETE FROM GlobalOptions WHERE nom = @n; INSERT INTO GlobalOptions (nom, valeur) VALUES (@n, @v)", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@n", "PR" & n)
                c.Parameters.AddWithValue("@v", If(formules(n).IsUsed, "1|", "0|") & formules(n).Formule)
                c.ExecuteNonQuery()
            End Using
        Next
    End Sub
End Class

''' <summary>Informations de modèle du poste de détail (créées au démarrage de frmDetail).</summary>
Public Class cModInfo
End Class

''' <summary>Options d'impression des tickets.</summary>
Public Class cTicketOptMgr
End Class

''' <summary>Options de l'afficheur client.</summary>
Public Class cAfficheurOptMgr
End Class

''' <summary>Imprimante de tickets, passée aux délégués d'impression de defs.</summary>
Public Class cTicketPrinter
End Class
