''' <summary>Accès aux tables pour l'import des commandes fournisseur (cImportSplCom).</summary>
Public Class cDBAccess
    Public Enum eSDTableId
        Spfo_Commande
    End Enum

    ''' <summary>Total des enregistrements comptés avant l'affichage des imports.</summary>
    Public Shared currentCountDisplay As Single

    Private Shared ReadOnly tableNames() As String = {"Commande"}

    ''' <summary>Nombre de lignes déjà présentes dans la table.</summary>
    Public Shared Sub GetBeforeDisplay(ByVal id As eSDTableId, ByRef count As Single)
        Using c As New SqlCommand("SELECT COUNT(*) FROM " & tableNames(id), gTxMgr.cx, gTxMgr.tx)
            count = CSng(c.ExecuteScalar())
        End Using
    End Sub

    ''' <summary>Ajoute une commande fournisseur ; Nothing laisse la colonne à NULL.</summary>
    Public Shared Sub AddCommandeFourni(ByVal numero As Object, ByVal idFourn As Object, ByVal dateCom As Object, ByVal dateLiv As Object, _
                                        ByVal idMag As Object, ByVal remise As Object, ByVal obs As Object, ByVal client As Object, ByVal etat As Object)
        Using c As New SqlCommand("INSERT INTO Commande (numero, idFourn, dateCom, dateLiv, idMag, remise, obs, client, etat) " & _
                                  "VALUES (@numero, @idFourn, @dateCom, @dateLiv, @idMag, @remise, @obs, @client, @etat)", gTxMgr.cx, gTxMgr.tx)
            Dim values() As Object = {numero, idFourn, dateCom, dateLiv, idMag, remise, obs, client, etat}
            Dim names() As String = {"numero", "idFourn", "dateCom", "dateLiv", "idMag", "remise", "obs", "client", "etat"}
            For i As Integer = 0 To names.Length - 1
                c.Parameters.AddWithValue("@" & names(i), If(values(i), DBNull.Value))
            Next
            c.ExecuteNonQuery()
        End Using
    End Sub
End Class
