Imports System.Data.SqlClient
Imports Syvoza.slConnect

''' <summary>
''' Raccourcis clavier de saisie de période : a, m, s, j par défaut (traités par ucDateRange) et
''' ceux de l'utilisateur (table DateShortcut), chacun une lettre avec une période fixe.
''' </summary>
Public Class cDateShortcutMgr
    Private Class cShortcut
        Public Desc As String, FromD As Date, ToD As Date
    End Class

    Private Shared ReadOnly defaults As New SortedList(Of Char, String) From {
        {"a"c, "Année en cours"}, {"m"c, "Mois en cours"}, {"s"c, "Semaine en cours"}, {"j"c, "Aujourd'hui"}}
    Private ReadOnly user As New SortedList(Of Char, cShortcut)

    ''' <summary>Lit les raccourcis de l'utilisateur dans la base.</summary>
    Public Sub Initialize()
        user.Clear()
        Using c As New SqlCommand("SELECT lettre, description, fromD, toD FROM DateShortcut", gTxMgr.cx, gTxMgr.tx)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    user(Char.ToLower(CStr(r(0))(0))) = New cShortcut With {.Desc = CStr(r(1)), .FromD = CDate(r(2)), .ToD = CDate(r(3))}
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Réécrit la table DateShortcut avec les raccourcis en mémoire.</summary>
    Public Sub SaveShortcuts()
        gTxMgr.StartTransaction()
        Try
            Using c As New SqlCommand("DELETE FROM DateShortcut", gTxMgr.cx, gTxMgr.tx)
                c.ExecuteNonQuery()
            End Using
            For Each kv In user
                Using c As New SqlCommand("INSERT INTO DateShortcut (lettre, description, fromD, toD) VALUES (@l, @d, @f, @t)", gTxMgr.cx, gTxMgr.tx)
                    c.Parameters.AddWithValue("@l", CStr(kv.Key))
                    c.Parameters.AddWithValue("@d", kv.Value.Desc)
                    c.Parameters.AddWithValue("@f", kv.Value.FromD)
                    c.Parameters.AddWithValue("@t", kv.Value.ToD)
                    c.ExecuteNonQuery()
                End Using
            Next
            gTxMgr.CommitTransaction()
        Catch
            gTxMgr.RollbackTransaction()
            Throw
        End Try
    End Sub

    ''' <summary>Ajoute un raccourci ; False si la lettre est déjà prise.</summary>
    Public Function AddShortcut(ByVal c As Char, ByVal desc As String, ByVal fromD As String, ByVal toD As String) As Boolean
        c = Char.ToLower(c)
        If IsValid(c) Then Return False
        user(c) = New cShortcut With {.Desc = desc, .FromD = CDate(fromD), .ToD = CDate(toD)}
        Return True
    End Function

    Public Sub DeleteShortcut(ByVal c As Char)
        user.Remove(Char.ToLower(c))
    End Sub

    Public Function IsDefault(ByVal c As Char) As Boolean
        Return defaults.ContainsKey(Char.ToLower(c))
    End Function

    Public Function IsValid(ByVal c As Char) As Boolean
        c = Char.ToLower(c)
        Return defaults.ContainsKey(c) OrElse user.ContainsKey(c)
    End Function

    Public Function GetStartDate(ByVal c As Char) As Date
        Return user(Char.ToLower(c)).FromD
    End Function

    Public Function GetEndDate(ByVal c As Char) As Date
        Return user(Char.ToLower(c)).ToD
    End Function

    ''' <summary>Toutes les lettres de raccourci, par défaut puis de l'utilisateur.</summary>
    Public ReadOnly Property ShortcutStringList() As String
        Get
            Return New String(defaults.Keys.Concat(user.Keys).ToArray())
        End Get
    End Property

    Public Function GetShortcutFullDesc(ByVal c As Char) As String
        c = Char.ToLower(c)
        If defaults.ContainsKey(c) Then Return defaults(c)
        Dim s As cShortcut = user(c)
        Return String.Format("{0} (du {1:d} au {2:d})", s.Desc, s.FromD, s.ToD)
    End Function

    ''' <summary>Aide affichée sur les saisies de période : une ligne par raccourci.</summary>
    Public ReadOnly Property ToolTipString() As String
        Get
            Dim sb As New System.Text.StringBuilder("Raccourcis clavier :")
            For Each c As Char In ShortcutStringList
                sb.AppendLine().AppendFormat("{0} : {1}", c, GetShortcutFullDesc(c))
            Next
            Return sb.ToString()
        End Get
    End Property
End Class
