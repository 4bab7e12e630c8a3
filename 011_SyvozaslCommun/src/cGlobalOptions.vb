' Keeps the GlobalOptions name/value pairs in a case-insensitive dictionary, filled once by the
' constructor, and exposes them as typed properties. Getters read only the dictionary and fall
' back to a default when a name is absent. Setters go through SetVal, which updates the dictionary
' and at once rewrites that row with a delete-then-insert on the shared connection and
' transaction. Save rewrites every cached pair inside one transaction, and rolls back and rethrows
' on any error. Booleans are stored as "1"/"0" and numbers as invariant-culture text.
Imports System.Data.SqlClient
Imports Syvoza.slConnect

Public Enum ModeModifArticlePA
    ModeLibre = 0
    ModeGeré = 1
End Enum

''' <summary>
''' Options communes à toute la base (table GlobalOptions, une ligne nom/valeur par option), lues
''' à la création et écrites dès qu'elles changent (Save les réécrit toutes).
''' </summary>
Public Class cGlobalOptions
    ''' <summary>
    ''' Keys that differ only by case share one entry, and the last such row read wins.
    ''' </summary>
    Private ReadOnly values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        ' The connection in gTxMgr must be open before construction; the read runs in whatever
        ' transaction is current.
        Using c As New SqlCommand("SELECT nom, valeur FROM GlobalOptions", gTxMgr.cx, gTxMgr.tx), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                ' A NULL value is kept as "", which GetInt reads as 0 and GetBool as False.
                values(CStr(r(0))) = If(r.IsDBNull(1), "", CStr(r(1)))
            End While
        End Using
    End Sub

    Public Sub Save()
        ' A failure on any row also undoes the rows already rewritten earlier in the loop.
        gTxMgr.StartTransaction()
        Try
            For Each kv In values
                Store(kv.Key, kv.Value)
            Next
            gTxMgr.CommitTransaction()
        Catch
            gTxMgr.RollbackTransaction()
            Throw
        End Try
    End Sub

    Private Sub Store(ByVal name As String, ByVal v As String)
        ' Deleting before inserting keeps at most one row per name, whether or not the option
        ' existed.
        Using c As New SqlCommand("DELETE FROM GlobalOptions WHERE nom = @n; INSERT INTO GlobalOptions (nom, valeur) VALUES (@n, @v)", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@n", name)
            c.Parameters.AddWithValue("@v", v)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Private Function GetStr(ByVal name As String, ByVal dflt As String) As String
        Dim v As String = Nothing
        ' An absent name yields dflt, while a name present with an empty value yields "".
        Return If(values.TryGetValue(name, v), v, dflt)
    End Function
    Private Function GetInt(ByVal name As String) As Integer
        ' Val reads the leading number with "." as decimal separator and ignores the rest: "12abc"
        ' gives 12, "" gives 0. CInt then rounds half to even, so "2.5" gives 2.
        Return CInt(Val(GetStr(name, "0")))
    End Function
    Private Function GetBool(ByVal name As String) As Boolean
        ' Only the exact text "1" is true; "true" or "2" read as False.
        Return GetStr(name, "0") = "1"
    End Function
    ''' <summary>Garde la valeur et l'écrit aussitôt dans la base.</summary>
    Private Sub SetVal(ByVal name As String, ByVal v As Object)
        ' Invariant culture makes a Double such as 0.25 stored as "0.25" rather than "0,25", which
        ' Val in TauxMarqueMin can read back.
        values(name) = If(TypeOf v Is Boolean, If(CBool(v), "1", "0"), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
        Store(name, values(name))
    End Sub

    Public Property ServerName() As String
        Get
            Return GetStr("ServerName", "")
        End Get
        Set(ByVal value As String)
            SetVal("ServerName", value)
        End Set
    End Property
    Public Property IdDepot() As Integer
        Get
            Return GetInt("IdDepot")
        End Get
        Set(ByVal value As Integer)
            SetVal("IdDepot", value)
        End Set
    End Property
    Public Property IdEAN() As Integer
        Get
            Return GetInt("IdEAN")
        End Get
        Set(ByVal value As Integer)
            SetVal("IdEAN", value)
        End Set
    End Property
    Public Property ArrondiRemise() As Integer
        Get
            Return GetInt("ArrondiRemise")
        End Get
        Set(ByVal value As Integer)
            SetVal("ArrondiRemise", value)
        End Set
    End Property
    Public Property ModePAArt() As ModeModifArticlePA
        Get
            ' The integer is cast unchecked, so a stored value outside the enum comes back as an
            ' undefined ModeModifArticlePA.
            Return CType(GetInt("ModePAArt"), ModeModifArticlePA)
        End Get
        Set(ByVal value As ModeModifArticlePA)
            SetVal("ModePAArt", CInt(value))
        End Set
    End Property
    Public Property TauxMarqueMin() As Double
        Get
            Return Val(GetStr("TauxMarqueMin", "0"))
        End Get
        Set(ByVal value As Double)
            SetVal("TauxMarqueMin", value)
        End Set
    End Property
    ''' <summary>Cartes de crédit acceptées, séparées par "|".</summary>
    Public Property CardList() As String
        Get
            ' "CB" applies only when the row is absent; an empty stored value returns "".
            Return GetStr("CardList", "CB")
        End Get
        Set(ByVal value As String)
            SetVal("CardList", value)
        End Set
    End Property
    Public Property TauxFidelFixes() As String
        Get
            Return GetStr("TauxFidelFixes", "")
        End Get
        Set(ByVal value As String)
            SetVal("TauxFidelFixes", value)
        End Set
    End Property
    Public Property FormuleFidel() As String
        Get
            Return GetStr("FormuleFidel", "")
        End Get
        Set(ByVal value As String)
            SetVal("FormuleFidel", value)
        End Set
    End Property
    Public Property OptMaxRemise() As String
        Get
            Return GetStr("OptMaxRemise", "")
        End Get
        Set(ByVal value As String)
            SetVal("OptMaxRemise", value)
        End Set
    End Property
    Public Property FormatInventaire() As String
        Get
            ' An empty result is the case that cFormatInventaire.Initialize replaces with its
            ' DefaultFormat "{0};{1}".
            Return GetStr("FormatInventaire", "")
        End Get
        Set(ByVal value As String)
            SetVal("FormatInventaire", value)
        End Set
    End Property
    Public Property UseLongueur() As Boolean
        Get
            ' Like every Boolean option, this reads False when the row is absent.
            Return GetBool("UseLongueur")
        End Get
        Set(ByVal value As Boolean)
            SetVal("UseLongueur", value)
        End Set
    End Property
    Public Property UseEANFourn() As Boolean
        Get
            Return GetBool("UseEANFourn")
        End Get
        Set(ByVal value As Boolean)
            SetVal("UseEANFourn", value)
        End Set
    End Property
    Public Property ShowFourn() As Boolean
        Get
            Return GetBool("ShowFourn")
        End Get
        Set(ByVal value As Boolean)
            SetVal("ShowFourn", value)
        End Set
    End Property
    Public Property UseFidel() As Boolean
        Get
            Return GetBool("UseFidel")
        End Get
        Set(ByVal value As Boolean)
            SetVal("UseFidel", value)
        End Set
    End Property
    Public Property ShareFidelInMags() As Boolean
        Get
            Return GetBool("ShareFidelInMags")
        End Get
        Set(ByVal value As Boolean)
            SetVal("ShareFidelInMags", value)
        End Set
    End Property
    Public Property AvoirGlobal() As Boolean
        Get
            Return GetBool("AvoirGlobal")
        End Get
        Set(ByVal value As Boolean)
            SetVal("AvoirGlobal", value)
        End Set
    End Property
    Public Property AcompteGlobal() As Boolean
        Get
            Return GetBool("AcompteGlobal")
        End Get
        Set(ByVal value As Boolean)
            SetVal("AcompteGlobal", value)
        End Set
    End Property
    Public Property AutoriserQttNegSurBLC() As Boolean
        Get
            Return GetBool("AutoriserQttNegSurBLC")
        End Get
        Set(ByVal value As Boolean)
            SetVal("AutoriserQttNegSurBLC", value)
        End Set
    End Property
    Public Property CanUsePR() As Boolean
        Get
            Return GetBool("CanUsePR")
        End Get
        Set(ByVal value As Boolean)
            SetVal("CanUsePR", value)
        End Set
    End Property
End Class
