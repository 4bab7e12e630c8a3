''' <summary>Détail d'une commande (fournisseur ou interne) : quantités commandées et restant à livrer.</summary>
Public Class frmDetailBaseBC
    Inherits frmDetailBon

    ''' <summary>
    ''' The 17 descriptors follow the order of the 17 columns selected by FillGrid, from model name
    ''' to stock.
    ''' </summary>
    Public Sub New()
        Name = "frmDetailBaseBC"
        Dim m As cGridColDesc.gridColType = cGridColDesc.gridColType.Money, q As cGridColDesc.gridColType = cGridColDesc.gridColType.Int
        ' "Montant PA exp." is both totalled and hidden, and "PA exp." is hidden, so the buyer's
        ' cost columns stay out of view by default.
        colList = New cGridColDesc() {New cGridColDesc("Modèle"), New cGridColDesc("Couleur"), New cGridColDesc("Code"), New cGridColDesc("Taille"),
            New cGridColDesc("Qté", q, COL_TOTAL), New cGridColDesc("Reste", q, COL_TOTAL), New cGridColDesc("Montant PA exp.", m, COL_TOTAL Or COL_HIDDEN),
            New cGridColDesc("PA exp.", m, COL_HIDDEN), New cGridColDesc("PA", m), New cGridColDesc("Montant PA", m, COL_TOTAL), New cGridColDesc("Reste PA", m, COL_TOTAL),
            New cGridColDesc("Marge", cGridColDesc.gridColType.Percent), New cGridColDesc("PV", m), New cGridColDesc("Montant", m, COL_TOTAL),
            New cGridColDesc("Reste PV", m, COL_TOTAL), New cGridColDesc("Catégorie"), New cGridColDesc("Stock", q)}
        ' Makes room for the totals row that SetTotalCols fills after FillGrid.
        hasTotalRow = True
        ' Arguments come in groups of four: control, left, top, width; the first five controls
        ' share one row and the last eight a second row lower down.
        LayoutBon(lblTDateLiv, 180, 22, 70, dtpLivraison, 250, 18, 110, lblTObs, 370, 22, 90, tbObs, 460, 18, 230, chkAffichageDesPrixDachatExpediteur, 700, 18, 160,
                  lblTGainGlobal, 8, 52, 80, lblGainGlobal, 90, 52, 80, lblTMargeGlobale, 180, 52, 90, lblMargeGlobale, 270, 52, 80, lblRemise, 360, 52, 70, tbRemise, 430, 48, 60)
        typeBonText = "Commande"
        lblTSource.Text = "Fournisseur"
        lblTDest.Text = "Magasin"
    End Sub

    Protected Overrides Sub LoadBon()
        Dim t As DataTable = LoadTable("SELECT c.idFourn, c.idMag, f.raison_sociale, m.raison_sociale, c.numero, c.dateCom, COALESCE(c.remise, 0), c.obs, c.dateLiv FROM Commande c " &
                                       "LEFT JOIN FournMag f ON f.id = c.idFourn LEFT JOIN FournMag m ON m.id = c.idMag WHERE c.id = @p0", idBon)
        ' An unknown idBon stops loading with an exception naming that id.
        If t.Rows.Count = 0 Then Throw New slBase.Utils.SyvozaException(String.Format("La commande {0} n'existe pas.", idBon))
        Dim r As DataRow = t.Rows(0)
        idSource = CInt(r(0)) : idDest = CInt(r(1))
        lblSource.Text = CStr(r(2)) : lblDest.Text = CStr(r(3))
        ' In client mode the store becomes the source and the supplier the destination, for both
        ' ids and labels.
        If modeDeBon = ModeBon.Client Then idSource = CInt(r(1)) : idDest = CInt(r(0)) : lblSource.Text = CStr(r(3)) : lblDest.Text = CStr(r(2))
        ' A null number or order date is shown as empty text, and a date is written as dd/MM/yyyy.
        tbNum.Text = CStr(If(IsDBNull(r(4)), "", r(4)))
        lblDate.Value = r(5)
        lblDate.Text = If(IsDBNull(r(5)), "", CDate(r(5)).ToString("dd/MM/yyyy"))
        ' The discount is already set to 0 in the query when null, so tbRemise gets a number.
        tbRemise.Value = r(6) : tbObs.Text = CStr(If(IsDBNull(r(7)), "", r(7)))
        ' A null delivery date leaves dtpLivraison as it was.
        If Not IsDBNull(r(8)) Then dtpLivraison.Value = r(8)
    End Sub

    ''' <summary>Lignes (colList) ; montants de vente remisés ; coût au PA exp., au PA sans expéditeur (PA exp. 0) ; Stock : celui du magasin qui commande.</summary>
    Protected Overrides Function FillGrid() As Integer
        ' The cost is prixAchatExpediteur, or prixAchat when that is null or 0. Margin is the
        ' discounted sale price over that cost, 0 when the cost is 0: PV 50, discount 10, cost 30
        ' gives 50 × 0.9 / 30 = 1.5. Stock is the ordering store's stock, 0 when there is no
        ' StockMag row.
        Return FillFromSql("SELECT a.nomMod, a.couleur, lc.idArt, a.taille, lc.quantiteCom AS qte, lc.quantiteRest, lc.quantiteCom * COALESCE(NULLIF(lc.prixAchatExpediteur, 0), lc.prixAchat), COALESCE(NULLIF(lc.prixAchatExpediteur, 0), lc.prixAchat), " &
                           "lc.prixAchat, lc.quantiteCom * lc.prixAchat, lc.quantiteRest * lc.prixAchat, " &
                           "CASE WHEN COALESCE(NULLIF(lc.prixAchatExpediteur, 0), lc.prixAchat) = 0 THEN 0 ELSE lc.prixVente * (1 - COALESCE(c.remise, 0) / 100) / COALESCE(NULLIF(lc.prixAchatExpediteur, 0), lc.prixAchat) END, lc.prixVente, " &
                           "lc.quantiteCom * lc.prixVente * (1 - COALESCE(c.remise, 0) / 100), lc.quantiteRest * lc.prixVente * (1 - COALESCE(c.remise, 0) / 100), a.cat, COALESCE(s.quantite, 0) " &
                           "FROM LigneCom lc JOIN Commande c ON c.id = lc.idCom JOIN ArtInfo a ON a.idArt = lc.idArt LEFT JOIN StockMag s ON s.idArt = lc.idArt AND s.idMag = c.idMag " &
                           "WHERE lc.idCom = @p0 ORDER BY a.nomMod, a.idCoul, a.idTail")
    End Function

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        ChangeVisualisation()
    End Sub

    Protected Overrides Sub PostFillGrid()
        SetTotalCols()
    End Sub

    ''' <summary>Adresses (PrintHeader) avant le tableau d'en-tête.</summary>
    Protected Overrides Sub PrepareHeaders()
        PrintHeader()
        MyBase.PrepareHeaders()
    End Sub
End Class
