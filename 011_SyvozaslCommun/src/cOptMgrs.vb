' Rights are integer bit masks. The base class with a poste id reads that poste's options for
' HasRight(right). The parameterless subclasses load a map of id to mask for editing with
' HasRight(id, right) and SetRight. Their Save writes each entry back: to Poste.options for detail
' postes, or to GlobalOptions "CaisseAccess<id>" for stores. cPrixReventeMgr keeps resale formulas
' 0 to 5 as GlobalOptions "PR<n>" strings.
Imports System.Data.SqlClient
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>Droits d'un poste : les bits de Poste.options. Sans argument (Administration) : les droits de chaque poste ou magasin par id.</summary>
Public Class cBaseAdminOptMgr
    ''' <summary>
    ''' Stays 0 when the poste is missing or its options are NULL, meaning no rights.
    ''' </summary>
    Protected options As Integer
    Protected ReadOnly rights As New Dictionary(Of Integer, Integer)

    Protected Sub New()
    End Sub

    Public Sub New(ByVal idPoste As Integer)
        Using c As New SqlCommand("SELECT options FROM Poste WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", idPoste)
            Dim o As Object = c.ExecuteScalar()
            ' ExecuteScalar returns Nothing when no row matches, and DBNull when the column is
            ' NULL.
            If o IsNot Nothing AndAlso Not IsDBNull(o) Then options = CInt(o)
        End Using
    End Sub

    Public Function HasRight(ByVal right As Integer) As Boolean
        ' Every bit of right must be set. With options 4, right 6 gives False and right 4 gives
        ' True.
        Return (options And right) = right
    End Function

    Public Function HasRight(ByVal id As Integer, ByVal right As Object) As Boolean
        Dim v As Integer
        ' An id that was never loaded counts as mask 0.
        rights.TryGetValue(id, v)
        Return (v And CInt(right)) = CInt(right)
    End Function

    Public Sub SetRight(ByVal id As Integer, ByVal right As Object, ByVal value As Boolean)
        Dim v As Integer
        rights.TryGetValue(id, v)
        ' Sets or clears only the given bits. For example, v = 5 with right 4 cleared gives 1.
        rights(id) = If(value, v Or CInt(right), v And Not CInt(right))
    End Sub

    ''' <summary>Chaque droit de PosteAccess avec son libellé.</summary>
    Protected Shared Sub GetRightStrings(ByVal h As Hashtable)
        Dim labels As New Dictionary(Of String, String) From {{"AdminGlobal", "Administration globale"}, {"BR_STOCK_NEG", "Livraisons clients avec stock négatif"},
            {"SuiviStock", "Suivi des stocks"}, {"TltHistorique", "Historique des ventes"}, {"JPO", "Journées portes ouvertes"}, {"ngManagerStockLimit", "Seuils de stock (gérant)"}, {"acSyvoza", "Accès Syvoza"}}
        ' Keys are the enum values. Names without a French label fall back to the enum name
        ' itself.
        For Each a As PosteAccess In [Enum].GetValues(GetType(PosteAccess))
            Dim t As String = Nothing
            h(a) = If(labels.TryGetValue(a.ToString, t), t, a.ToString)
        Next
    End Sub
End Class

''' <summary>Droits des postes de détail (Poste.options).</summary>
Public Class cDetailAdminOptMgr
    Inherits cBaseAdminOptMgr
    Public Sub New(ByVal idPoste As Integer)
        MyBase.New(idPoste)
    End Sub

    Public Sub New()
        ' Only postes with no store (idMag NULL) are loaded, so Save only touches those plus any
        ' ids added through SetRight.
        Using c As New SqlCommand("SELECT id, options FROM Poste WHERE idMag IS NULL", gTxMgr.cx, gTxMgr.tx), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                rights(r.GetInt32(0)) = r.GetInt32(1)
            End While
        End Using
    End Sub

    Public Shared Sub GetPosteRightStrings(ByVal h As Hashtable)
        GetRightStrings(h)
    End Sub

    Public Sub Save()
        ' One UPDATE per entry, run on gTxMgr's current transaction. An id with no Poste row
        ' changes nothing.
        For Each kv In rights
            Using c As New SqlCommand("UPDATE Poste SET options = @o WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@o", kv.Value)
                c.Parameters.AddWithValue("@id", kv.Key)
                c.ExecuteNonQuery()
            End Using
        Next
    End Sub
End Class

''' <summary>Droits des caisses de chaque magasin (GlobalOptions "CaisseAccess&lt;idMag&gt;").</summary>
Public Class cCaisseAdminOptMgr
    Inherits cBaseAdminOptMgr

    Public Sub New()
        Using c As New SqlCommand("SELECT nom, valeur FROM GlobalOptions WHERE nom LIKE 'CaisseAccess%'", gTxMgr.cx, gTxMgr.tx), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                ' Substring(12) removes the 12-character "CaisseAccess" prefix, and Val reads the
                ' store id, so "CaisseAccess7" gives 7. A NULL value gives mask 0.
                rights(CInt(Val(CStr(r(0)).Substring(12)))) = CInt(Val(If(r.IsDBNull(1), "0", CStr(r(1)))))
            End While
        End Using
    End Sub

    Public Shared Sub GetCaisseRightStrings(ByVal h As Hashtable)
        GetRightStrings(h)
    End Sub

    Public Sub Save()
        For Each kv In rights
            ' The delete followed by the insert replaces any existing row for that name in a
            ' single command.
            Using c As New SqlCommand("DELETE FROM GlobalOptions WHERE nom = @n; INSERT INTO GlobalOptions (nom, valeur) VALUES (@n, @v)", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@n", "CaisseAccess" & kv.Key)
                c.Parameters.AddWithValue("@v", CStr(kv.Value))
                c.ExecuteNonQuery()
            End Using
        Next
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
    ''' <summary>
    ''' The upper bound is NbFormules, so the array holds indexes 0 to 5. Both LoadData and Save
    ''' cover all six.
    ''' </summary>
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
                ' A value starting with "1" marks the formula as used. The formula text comes from
                ' SubstringAfterFirst. With no row, the formula stays unused and empty.
                If v IsNot Nothing Then formules(n).SetValues(v.StartsWith("1"), Syvoza.slBase.Utils.SubstringAfterFirst(v, "|"))
            End Using
        Next
    End Sub

    Public Sub Save()
        For n As Integer = 0 To NbFormules
            Using c As New SqlCommand("DELETE FROM GlobalOptions WHERE nom = @n; INSERT INTO GlobalOptions (nom, valeur) VALUES (@n, @v)", gTxMgr.cx, gTxMgr.tx)
                c.Parameters.AddWithValue("@n", "PR" & n)
                ' Unused formulas are saved too, as "0|" followed by their text, so the text
                ' survives being switched off.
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
