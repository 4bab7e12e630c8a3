''' <summary>Détail d'une commande (fournisseur ou interne) : quantités commandées et restant à livrer.</summary>
Public Class frmDetailBaseBC
    Inherits frmDetailBon

    Public Sub New()
        Name = "frmDetailBaseBC"
        colList = New cGridColDesc() {New cGridColDesc("Modèle"), New cGridColDesc("Couleur"), New cGridColDesc("Taille"),
            New cGridColDesc("Qté", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Reste", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("PA", cGridColDesc.gridColType.Money), New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
        hasTotalRow = True
        typeBonText = "Commande"
        lblTSource.Text = "Fournisseur"
        lblTDest.Text = "Magasin"
    End Sub

    Protected Overrides Sub LoadBon()
        Dim t As DataTable = LoadTable("SELECT c.idFourn, c.idMag, f.raison_sociale, m.raison_sociale, c.numero, c.dateCom FROM Commande c " &
                                       "LEFT JOIN FournMag f ON f.id = c.idFourn LEFT JOIN FournMag m ON m.id = c.idMag WHERE c.id = @p0", idBon)
        If t.Rows.Count = 0 Then Throw New slBase.Utils.SyvozaException(String.Format("La commande {0} n'existe pas.", idBon))
        Dim r As DataRow = t.Rows(0)
        idSource = CInt(r(0)) : idDest = CInt(r(1))
        lblSource.Text = CStr(r(2)) : lblDest.Text = CStr(r(3))
        tbNum.Text = CStr(If(IsDBNull(r(4)), "", r(4)))
        lblDate.Value = r(5)
        lblDate.Text = If(IsDBNull(r(5)), "", CDate(r(5)).ToString("dd/MM/yyyy"))
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Return FillFromSql("SELECT a.nomMod, a.couleur, a.taille, lc.quantiteCom AS qte, lc.quantiteRest, lc.prixAchat, lc.quantiteCom * lc.prixAchat " &
                           "FROM LigneCom lc JOIN ArtInfo a ON a.idArt = lc.idArt WHERE lc.idCom = @p0 ORDER BY a.nomMod, a.idCoul, a.idTail")
    End Function
End Class
