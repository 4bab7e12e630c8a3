Imports Syvoza.slBase
Imports Syvoza.slCommun

Public Module Utils
    ''' <summary>Vrai quand un modèle par défaut est choisi pour cet usage.</summary>
    Public Function HasDefaultEtiq(ByVal t As typeEtiqEnum) As Boolean
        Return DefaultEtiqId(t) <> 0
    End Function

    ''' <summary>Id du modèle par défaut de l'usage, 0 s'il n'y en a pas.</summary>
    Public Function DefaultEtiqId(ByVal t As typeEtiqEnum) As Integer
        Dim o As Object = Db.Scalar("SELECT MIN(id) FROM Etiquette WHERE utilisation = @t AND defaut = 1", "@t", CInt(t))
        Return If(o Is Nothing OrElse IsDBNull(o), 0, CInt(o))
    End Function

    Public Sub SetDefaultEtiq(ByVal t As typeEtiqEnum, ByVal id As Integer)
        Db.Exec("UPDATE Etiquette SET defaut = CASE WHEN id = @id THEN 1 ELSE 0 END WHERE utilisation = @t", "@id", id, "@t", CInt(t))
    End Sub

    ''' <summary>Vide la liste d'impression des étiquettes produit : toute, ou celle des magasins choisis dans gMagSelector.</summary>
    Public Sub DeleteEtiqList(ByVal all As Boolean)
        If all Then
            Db.Exec("DELETE FROM EtiqPrintQueue")
        Else
            Db.Exec("DELETE FROM EtiqPrintQueue WHERE " & gMagSelector.BuildElemFilter("idMag"))
        End If
    End Sub

    ''' <summary>Vide la liste d'impression des cartes de fidélité de cette option.</summary>
    Public Sub DeleteFidelPrintList(ByVal opt As EtiqPrintOpt)
        Db.Exec("DELETE FROM FidelPrintQueue WHERE opt = @opt", "@opt", CInt(opt))
    End Sub
End Module
