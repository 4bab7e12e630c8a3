''' <summary>
''' Détail d'un bon de livraison ou de retour. Un bon copié d'une commande (CopyBCToBL) n'a pas encore
''' de numéro : Valider le numérote et fait bouger le stock, Fermer le supprime.
''' </summary>
Public Class frmDetailBaseBL
    Inherits frmDetailBon

    ''' <summary>
    ''' Read from Livraison.type. It chooses the title text, the header labels, the numbering series
    ''' in GetNumBon and the flags passed to AddStockFromBL.
    ''' </summary>
    Protected typeBL As TypeBonLivraison
    ''' <summary>
    ''' Grid column indices into colList: 2 is "En stock", 5 is "Qté" and 14 is the discounted
    ''' "Montant". ValidateBon also reads colQte + 2 = 7, "Montant PA". They must follow the column
    ''' order of colList and of the FillGrid SELECT.
    ''' </summary>
    Protected Const colEnStock As Integer = 2, colQte As Integer = 5, colVente As Integer = 14
    ''' <summary>
    ''' True only for a bon that has no number yet and is not opened read-only. It enables the
    ''' number box and Valider, and makes closing without validation delete the bon.
    ''' </summary>
    Protected modeSaisie As Boolean
    ''' <summary>
    ''' Set only after the validation transaction commits; FormClosed reads it to keep a validated
    ''' bon.
    ''' </summary>
    Private validated As Boolean

    Public Sub New()
        Name = "frmDetailBaseBL"
        Dim m As cGridColDesc.gridColType = cGridColDesc.gridColType.Money, q As cGridColDesc.gridColType = cGridColDesc.gridColType.Int
        ' Seventeen columns; FillFromSql copies by position, so the FillGrid SELECT returns the
        ' same columns in the same order.
        colList = New cGridColDesc() {New cGridColDesc("Modèle"), New cGridColDesc("Couleur"), New cGridColDesc("En stock", cGridColDesc.gridColType.BoolReadOnly, COL_HIDDEN),
            New cGridColDesc("Code"), New cGridColDesc("Taille"), New cGridColDesc("Qté", q, COL_TOTAL), New cGridColDesc("PA", m),
            New cGridColDesc("Montant PA", m, COL_TOTAL), New cGridColDesc("Stock", q), New cGridColDesc("PV mag.", m),
            New cGridColDesc("Montant PA exp.", m, COL_TOTAL Or COL_HIDDEN), New cGridColDesc("PA exp.", m, COL_HIDDEN), New cGridColDesc("Marge", cGridColDesc.gridColType.Percent),
            New cGridColDesc("PV", m), New cGridColDesc("Montant", m, COL_TOTAL), New cGridColDesc("Fournisseur"), New cGridColDesc("Catégorie")}
        ' Row 0 is kept for merged group titles and row 1 holds the column titles (see
        ' PrepareGrid).
        fixedRows = 2
        LayoutBon(lblTObs, 180, 22, 90, tbObs, 270, 18, 250, chkAffichageDesPrixDachatExpediteur, 700, 18, 160, lblTGainGlobal, 8, 52, 80, lblGainGlobal, 90, 52, 80,
                  lblTMargeGlobale, 180, 52, 90, lblMargeGlobale, 270, 52, 80, chkPrint, 8, 448, 90, chkEtiq, 100, 448, 100, dtpDate, 400, 446, 110)
        hasTotalRow = True
        ' Clicking Valider does not close the form by itself. btOK_Click sets OK only after a
        ' commit, so after a failed validation the form stays open.
        btOK.DialogResult = DialogResult.None
        ' These labels apply to supplier bons; LoadBon replaces them for internal bons.
        lblTSource.Text = "Magasin"
        lblTDest.Text = "Fournisseur"
    End Sub

    Protected Overrides Sub LoadBon()
        ' Positions 0 to 7 of this SELECT are read by index below; the LEFT JOINs keep the bon row
        ' even without a matching FournMag row.
        Dim t As DataTable = LoadTable("SELECT l.type, l.idMag, l.idFourn, m.raison_sociale, f.raison_sociale, l.numero, l.dateLivr, l.obs FROM Livraison l " &
                                       "LEFT JOIN FournMag f ON f.id = l.idFourn LEFT JOIN FournMag m ON m.id = l.idMag WHERE l.id = @p0", idBon)
        If t.Rows.Count = 0 Then Throw New slBase.Utils.SyvozaException(String.Format("Le bon {0} n'existe pas.", idBon))
        Dim r As DataRow = t.Rows(0)
        typeBL = CType(r(0), TypeBonLivraison)
        idSource = CInt(r(1)) : idDest = CInt(r(2))
        lblSource.Text = CStr(r(3)) : lblDest.Text = CStr(r(4))
        ' A null number marks a bon that has not been validated yet. Read-only mode never enters
        ' entry mode, even for such a bon.
        modeSaisie = IsDBNull(r(5)) AndAlso Not ReadOnlyMode
        tbNum.Text = CStr(If(IsDBNull(r(5)), "", r(5)))
        lblDate.Value = r(6)
        ' Empty when there is no date; this text is what PrepareHeaders prints.
        lblDate.Text = If(IsDBNull(r(6)), "", CDate(r(6)).ToString("dd/MM/yyyy"))
        tbObs.Text = CStr(If(IsDBNull(r(7)), "", r(7)))
        Select Case typeBL
            Case TypeBonLivraison.Livraison : typeBonText = "Livraison fournisseur"
            Case TypeBonLivraison.Retour : typeBonText = "Retour fournisseur"
            ' The same store on both sides makes an internal bon a stock adjustment. For example,
            ' idSource = idDest = 3 on an internal delivery gives "Sortie de stock", and on an
            ' internal return gives "Création de stock".
            Case TypeBonLivraison.LivraisonInterne : typeBonText = If(idSource = idDest, "Sortie de stock", "Rétrocession")
            Case TypeBonLivraison.RetourInterne : typeBonText = If(idSource = idDest, "Création de stock", "Retour interne")
        End Select
        If typeBL = TypeBonLivraison.LivraisonInterne OrElse typeBL = TypeBonLivraison.RetourInterne Then
            lblTSource.Text = "Expéditeur"
            lblTDest.Text = "Destinataire"
        End If
        ' Only entry mode lets the user type a number and validate.
        tbNum.Enabled = modeSaisie
        btOK.Visible = modeSaisie
    End Sub

    ''' <summary>Lignes (colList) ; montants de vente remisés ; coût au PA exp., au PA sans expéditeur (PA exp. 0) ; En stock : le stock du magasin couvre la ligne.</summary>
    Protected Overrides Function FillGrid() As Integer
        ' En stock is 1 when the store's stock (0 if it has no StockMag row) covers the line
        ' quantity. The cost base is PAExp, or PA when PAExp is 0 or null. Marge is the discounted
        ' PV divided by the cost base, or 0 when the base is 0. Example with remise 0: PV 20, PA
        ' 8, PAExp 0 gives cost 8 and marge 2.5. The qte alias is required by FillFromSql.
        Return FillFromSql("SELECT a.nomMod, a.couleur, CAST(CASE WHEN COALESCE(s.quantite, 0) >= ll.quantite THEN 1 ELSE 0 END AS bit), ll.idArt, a.taille, ll.quantite AS qte, " &
                           "ll.PA, ll.quantite * ll.PA, COALESCE(s.quantite, 0), COALESCE(s.prixVente, 0), ll.quantite * COALESCE(NULLIF(ll.PAExp, 0), ll.PA), COALESCE(NULLIF(ll.PAExp, 0), ll.PA), " &
                           "CASE WHEN COALESCE(NULLIF(ll.PAExp, 0), ll.PA) = 0 THEN 0 ELSE ll.PV * (1 - l.remise / 100) / COALESCE(NULLIF(ll.PAExp, 0), ll.PA) END, ll.PV, ll.quantite * ll.PV * (1 - l.remise / 100), a.fourn, a.cat " &
                           "FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN ArtInfo a ON a.idArt = ll.idArt LEFT JOIN StockMag s ON s.idArt = ll.idArt AND s.idMag = l.idMag " &
                           "WHERE ll.idLivr = @p0 ORDER BY a.nomMod, a.idCoul, a.idTail")
    End Function

    ''' <summary>Titres sur la 2e ligne fixe (la 1re regroupe les colonnes) ; prix d'achat expéditeur selon la case.</summary>
    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        For c As Integer = 0 To fgResult.Cols.Count - 1
            ' Each caption moves from row 0 to row 1, which leaves row 0 empty for merged group
            ' titles.
            fgResult(1, c) = fgResult(0, c) : fgResult(0, c) = ""
        Next
        fgResult.Rows(0).AllowMerging = True
        ChangeVisualisation()
    End Sub

    ''' <summary>Gain et marge ; montant du bon à l'ouverture, dont le journal d'un changement de remise ou de marge donne l'écart.</summary>
    Protected Overrides Sub PostFillGrid()
        SetTotalCols()
        ' Only on the first fill: sums the Montant column over the data rows, so later refreshes
        ' keep the opening amount. For example, lines of 54 and 30 give 84.
        If initializingForm Then initialTotal = Enumerable.Range(firstDataRow, dataRows).Sum(Function(r) CDbl(fgResult(r, colVente)))
        ' Selects every data cell on the first open, only when there are rows and the option is
        ' on.
        If dataRows > 0 AndAlso selectAllOnInit AndAlso initializingForm Then fgResult.Select(firstDataRow, 0, lastDataRow, fgResult.Cols.Count - 1)
    End Sub

    ''' <summary>Numéro du bon validé : celui saisi, sinon le suivant du magasin.</summary>
    Protected Overridable Function GetNumBon() As String
        ' A typed number wins after trimming; a blank or all-space entry falls through to
        ' automatic numbering.
        If tbNum.Text.Trim <> "" Then Return tbNum.Text.Trim
        ' Internal deliveries use the BLInterne series and every other type uses the BL series.
        ' The counter belongs to the sending store idSource.
        Return CStr(NextNumBon(If(typeBL = TypeBonLivraison.LivraisonInterne, TypeNumerotationBon.BLInterne, TypeNumerotationBon.BL), idSource))
    End Function

    ''' <summary>Stock du magasin (et du destinataire d'un bon interne, à son prix d'achat moyen selon les prix de la commande).</summary>
    Protected Overridable Sub UpdateStocks()
        ' In client mode stock is left untouched here.
        If modeDeBon = ModeBon.Client Then Return
        Using cp As New cProcExec("AddStockFromBL")
            cp.AddParam("idBL", idBon)
            ' Stock goes out for supplier returns and internal deliveries, and comes in for
            ' supplier deliveries and internal returns.
            cp.AddParam("sortieStock", typeBL = TypeBonLivraison.Retour OrElse typeBL = TypeBonLivraison.LivraisonInterne)
            ' Only an internal delivery also updates the destination store. Purchase prices are
            ' updated for supplier and internal deliveries.
            cp.AddParam("applyMagDest", typeBL = TypeBonLivraison.LivraisonInterne)
            cp.AddParam("updatePA", typeBL = TypeBonLivraison.Livraison OrElse typeBL = TypeBonLivraison.LivraisonInterne)
            cp.Exec()
        End Using
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' Validation runs between StartTransaction and CommitTransaction. Any exception rolls
        ' back, shows the message and leaves the form open with validated still false.
        gTxMgr.StartTransaction()
        Try
            ValidateBon()
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("La validation du bon a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        ' Reached only after a commit; OK closes the modal form, and FormClosed then keeps the
        ' bon.
        validated = True
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Bon copié d'une commande : numéro, date du jour, stock et journal ; bon interne à réceptionner : pointé.</summary>
    Protected Overridable Sub ValidateBon()
        Dim num As String = GetNumBon()
        ' When stock checking is on, the first line whose "En stock" is false stops validation,
        ' naming its model, color and size (columns 0, 1 and 4).
        If CheckStocks Then
            For r As Integer = firstDataRow To lastDataRow
                If Not CBool(fgResult(r, colEnStock)) Then Throw New slBase.Utils.SyvozaException(String.Format("Stock insuffisant : {0} {1} {2}.", fgResult(r, 0), fgResult(r, 1), fgResult(r, 4)))
            Next
        End If
        ' Runs on the transaction's connection and transaction, so the rollback in btOK_Click
        ' undoes it. The date becomes today's date.
        Using c As New SqlCommand("UPDATE Livraison SET numero = @n, dateLivr = @d, type = @t, obs = @o WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@n", num)
            c.Parameters.AddWithValue("@t", dvBon(0)("type"))
            c.Parameters.AddWithValue("@d", Date.Today)
            c.Parameters.AddWithValue("@o", tbObs.Text)
            c.Parameters.AddWithValue("@id", idBon)
            c.ExecuteNonQuery()
        End Using
        UpdateStocks()
        UpdateStats()
        Dim q As Integer, m As Double
        For r As Integer = firstDataRow To lastDataRow
            ' q totals the quantities. m totals the discounted sale amount in client mode, and
            ' column 7 (Montant PA) otherwise. Example: lines of 3 × 9 and 2 × 5 at PA give q = 5
            ' and m = 37.
            q += CInt(fgResult(r, colQte)) : m += CDbl(fgResult(r, If(modeDeBon = ModeBon.Client, colVente, colQte + 2)))
        Next
        ' Logged against the sending store with the bon id, which frmOperations uses to reopen the
        ' bon.
        AddLog(idSource, String.Format("Création {0} N°{1} ({2})", typeBonText, num, lblDest.Text), m, q, If(modeDeBon = ModeBon.Client, TypeOperation.BonLivraison, TypeOperation.CreationLivraison), idBon)
    End Sub

    Private Sub frmDetailBaseBL_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' A bon still in entry mode is deleted on any close that was not a successful validation,
        ' including Fermer and a close after a failed validation.
        If modeSaisie AndAlso Not validated Then DeleteBon("DeleteBL", idBon)
    End Sub

    ''' <summary>Adresses (PrintHeader) avant le tableau d'en-tête.</summary>
    Protected Overrides Sub PrepareHeaders()
        ' PrintHeader runs before the base class builds the header table.
        PrintHeader()
        MyBase.PrepareHeaders()
    End Sub
End Class
