' Loads every row of OptCompta once, in the constructor, into a case-insensitive dictionary keyed
' "idMag|cle". All reads and writes then go through that dictionary. Save replaces the whole table
' with the dictionary's contents in one transaction. Entries equal to 0 are never stored, so 0 and
' "no account" are the same thing. The constructor needs gTxMgr's connection to be usable.
Imports System.Data.SqlClient
Imports Syvoza.slConnect

''' <summary>
''' Numéros de compte de l'export comptable par magasin et par clé ("ca", "esp", "ch", "di" ou le nom
''' d'une carte) : table OptCompta, lue à la création, écrite par Save ; 0 = pas de compte.
''' </summary>
Public Class cOptCompta
    Implements IDisposable
    ''' <summary>
    ''' Key comparison ignores case, so "ESP" and "esp" are the same entry for a given store.
    ''' </summary>
    Private ReadOnly comptes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        Using c As New SqlCommand("SELECT idMag, cle, numCompte FROM OptCompta", gTxMgr.cx, gTxMgr.tx), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                ' The key is built from the store id and the key name. For example, store 3 and
                ' "esp" give "3|esp".
                comptes(r.GetInt32(0) & "|" & r.GetString(1)) = r.GetInt32(2)
            End While
        End Using
    End Sub

    Public Function GetNumCompte(ByVal idMag As Integer, ByVal cle As String) As Integer
        Dim n As Integer
        ' An unknown store/key pair returns 0.
        Return If(comptes.TryGetValue(idMag & "|" & cle, n), n, 0)
    End Function

    Public Sub SetNumCompte(ByVal idMag As Integer, ByVal cle As String, ByVal num As Integer)
        comptes(idMag & "|" & cle) = num
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        comptes.Clear()
    End Sub

    Public Sub Save()
        gTxMgr.StartTransaction()
        Try
            Using c As New SqlCommand("DELETE FROM OptCompta", gTxMgr.cx, gTxMgr.tx)
                c.ExecuteNonQuery()
            End Using
            For Each kv In comptes
                ' Zero accounts are skipped, so setting 0 removes the row on the next Save.
                If kv.Value = 0 Then Continue For
                Dim k() As String = kv.Key.Split("|"c)
                Using c As New SqlCommand("INSERT INTO OptCompta (idMag, cle, numCompte) VALUES (@m, @k, @n)", gTxMgr.cx, gTxMgr.tx)
                    c.Parameters.AddWithValue("@m", CInt(k(0)))
                    c.Parameters.AddWithValue("@k", k(1))
                    c.Parameters.AddWithValue("@n", kv.Value)
                    c.ExecuteNonQuery()
                End Using
            Next
            gTxMgr.CommitTransaction()
        Catch
            gTxMgr.RollbackTransaction()
            Throw
        End Try
    End Sub
End Class
