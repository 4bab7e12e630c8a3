Imports Syvoza.slConnect.defs

''' <summary>Consultations de stock ouvertes depuis les autres parties.</summary>
Public Module Utils
    ''' <summary>Stock d'un article (code barre) dans un magasin, ou dans tous (idMag = -1).</summary>
    Public Sub DisplayStockArt(ByVal code As String, ByVal idMag As Integer)
        Using f As New frmArticleRecherche
            f.ShowDialog(CLng(code), idMag)
        End Using
    End Sub

    ''' <summary>Commande paramétrée (@nom, valeur, …) sur la connexion et la transaction en cours.</summary>
    Friend Function NewCommand(ByVal sql As String, ByVal ParamArray p() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
        cmd.Parameters.AddWithValue("@uid", gDBConfigMgr.userId)
        For i As Integer = 0 To p.Length - 2 Step 2
            cmd.Parameters.AddWithValue(CStr(p(i)), If(p(i + 1), DBNull.Value))
        Next
        Return cmd
    End Function
End Module

''' <summary>Description d'un article : modèle, couleur, taille, fournisseur.</summary>
Public Class cArtInfo
    Public Shared Function GetArtInfo(ByVal idArt As String) As String
        Using cmd As SqlCommand = NewCommand("SELECT nomMod, couleur, taille, fourn FROM ArtInfo WHERE idArt = @id", "@id", CLng(idArt))
            Using r As SqlDataReader = cmd.ExecuteReader()
                If Not r.Read() Then Return ""
                Return String.Format("{0} {1} {2} ({3})", r(0), r(1), r(2), r(3)).Replace("  ", " ")
            End Using
        End Using
    End Function
End Class

Partial Public Module Utils
    ''' <summary>Identifiant de l'article de ce code, -1 s'il n'existe pas (message si showMessage).</summary>
    Public Function CheckCode(ByVal code As String, ByVal showMessage As Boolean) As Long
        Using cmd As SqlCommand = NewCommand("SELECT COUNT(*) FROM Article WHERE id = @id", "@id", CLng(code))
            If CInt(cmd.ExecuteScalar()) > 0 Then Return CLng(code)
        End Using
        If showMessage Then SyvozaMessage.Show("Code inexistant : " & code, "Erreur")
        Return -1
    End Function
End Module
