''' <summary>Recherche simple des cartes de fidélité, par numéro ou début de nom / prénom.</summary>
Public Class cFidelMgr
    Implements IDisposable

    Private result As DataTable

    ''' <summary>Ouvre la recherche ; une carte choisie s'ouvre dans sa fiche (frmFidelInfo).</summary>
    Public Sub RechFidel()
        Using frm As New frmFidelRech(Me)
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Cartes dont le numéro vaut txt ou dont le nom / prénom commence par txt.</summary>
    Public Function Search(ByVal txt As String) As DataTable
        If result IsNot Nothing Then result.Dispose()
        Dim num As Integer
        If Not Integer.TryParse(txt.Trim(), num) Then num = -1
        result = GetTable("SELECT id, intitule, nom, prenom, cp, ville, mobile, nomMag, nbrPassTot, montantTot, dernierAchat FROM fidelCarte " &
            "WHERE id = @num OR nom LIKE @txt OR prenom LIKE @txt OR nom + ' ' + prenom LIKE @txt ORDER BY nom, prenom", "@num", num, "@txt", txt.Trim() & "%")
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If result IsNot Nothing Then result.Dispose()
        result = Nothing
    End Sub
End Class
