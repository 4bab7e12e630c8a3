''' <summary>
''' Détail d'un bon de livraison ou de retour. Un bon copié d'une commande (CopyBCToBL) n'a pas encore
''' de numéro : Valider le numérote et fait bouger le stock, Fermer le supprime.
''' </summary>
Public Class frmDetailBaseBL
    Inherits frmDetailBon

    Protected typeBL As TypeBonLivraison
    Protected modeSaisie As Boolean
    Private validated As Boolean

    Public Sub New()
        Name = "frmDetailBaseBL"
        colList = New cGridColDesc() {New cGridColDesc("Modèle"), New cGridColDesc("Couleur"), New cGridColDesc("Taille"),
            New cGridColDesc("Qté", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("PA", cGridColDesc.gridColType.Money),
            New cGridColDesc("PV", cGridColDesc.gridColType.Money), New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
        hasTotalRow = True
        lblTSource.Text = "Magasin"
        lblTDest.Text = "Fournisseur"
    End Sub

    Protected Overrides Sub LoadBon()
        Dim t As DataTable = LoadTable("SELECT l.type, l.idMag, l.idFourn, m.raison_sociale, f.raison_sociale, l.numero, l.dateLivr FROM Livraison l " &
                                       "LEFT JOIN FournMag f ON f.id = l.idFourn LEFT JOIN FournMag m ON m.id = l.idMag WHERE l.id = @p0", idBon)
        If t.Rows.Count = 0 Then Throw New slBase.Utils.SyvozaException(String.Format("Le bon {0} n'existe pas.", idBon))
        Dim r As DataRow = t.Rows(0)
        typeBL = CType(r(0), TypeBonLivraison)
        idSource = CInt(r(1)) : idDest = CInt(r(2))
        lblSource.Text = CStr(r(3)) : lblDest.Text = CStr(r(4))
        modeSaisie = IsDBNull(r(5)) AndAlso Not ReadOnlyMode
        tbNum.Text = CStr(If(IsDBNull(r(5)), "", r(5)))
        lblDate.Value = r(6)
        lblDate.Text = If(IsDBNull(r(6)), "", CDate(r(6)).ToString("dd/MM/yyyy"))
        Select Case typeBL
            Case TypeBonLivraison.Retour : typeBonText = "Retour fournisseur"
            Case TypeBonLivraison.LivraisonInterne : typeBonText = If(idSource = idDest, "Sortie de stock", "Rétrocession")
            Case TypeBonLivraison.RetourInterne : typeBonText = If(idSource = idDest, "Création de stock", "Retour interne")
            Case Else : typeBonText = "Livraison fournisseur"
        End Select
        If typeBL = TypeBonLivraison.LivraisonInterne OrElse typeBL = TypeBonLivraison.RetourInterne Then
            lblTSource.Text = "Expéditeur"
            lblTDest.Text = "Destinataire"
        End If
        tbNum.Enabled = modeSaisie
        btOK.Visible = modeSaisie
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Return FillFromSql("SELECT a.nomMod, a.couleur, a.taille, ll.quantite AS qte, ll.PA, ll.PV, ll.quantite * ll.PA " &
                           "FROM LigneLivr ll JOIN ArtInfo a ON a.idArt = ll.idArt WHERE ll.idLivr = @p0 ORDER BY a.nomMod, a.idCoul, a.idTail")
    End Function

    ''' <summary>Numéro du bon validé : celui saisi, sinon le suivant du magasin.</summary>
    Protected Overridable Function GetNumBon() As String
        If tbNum.Text.Trim <> "" Then Return tbNum.Text.Trim
        Return CStr(NextNumBon(If(typeBL = TypeBonLivraison.LivraisonInterne, TypeNumerotationBon.BLInterne, TypeNumerotationBon.BL), idSource))
    End Function

    ''' <summary>Stock du magasin (et du destinataire d'un bon interne).</summary>
    Protected Overridable Sub UpdateStocks()
        Using cp As New cProcExec("AddStockFromBL")
            cp.AddParam("idBL", idBon)
            cp.AddParam("sortieStock", typeBL = TypeBonLivraison.Retour OrElse typeBL = TypeBonLivraison.LivraisonInterne)
            cp.AddParam("applyMagDest", typeBL = TypeBonLivraison.LivraisonInterne)
            cp.AddParam("updatePA", typeBL = TypeBonLivraison.Livraison)
            cp.Exec()
        End Using
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        gTxMgr.StartTransaction()
        Try
            ValidateBon()
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("La validation du bon a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        validated = True
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Bon copié d'une commande : numéro, date du jour, stock et journal ; bon interne à réceptionner : pointé.</summary>
    Protected Overridable Sub ValidateBon()
        Dim num As String = GetNumBon()
        Using c As New SqlCommand("UPDATE Livraison SET numero = @n, dateLivr = @d WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@n", num)
            c.Parameters.AddWithValue("@d", Date.Today)
            c.Parameters.AddWithValue("@id", idBon)
            c.ExecuteNonQuery()
        End Using
        UpdateStocks()
        Dim q As Integer, m As Double
        For r As Integer = firstDataRow To lastDataRow
            q += CInt(fgResult(r, 3)) : m += CDbl(fgResult(r, 6))
        Next
        AddLog(idSource, String.Format("Création {0} N°{1} ({2})", typeBonText, num, lblDest.Text), m, q, TypeOperation.CreationLivraison, idBon)
    End Sub

    Private Sub frmDetailBaseBL_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If modeSaisie AndAlso Not validated Then DeleteBon("DeleteBL", idBon)
    End Sub
End Class
