' Menu command handlers for the main detail window, written as part of the frmDetail class that
' derives from slCommun.frmMain. Nearly every handler creates a dialog in a Using block, shows it
' modally with ShowDialog and disposes it when the user closes it. The argument given to
' ShowDialog (a bon, invoice, statistic or article type, or a Boolean) chooses which variant of a
' shared form opens, so one form often serves several buttons. A few handlers do more than that: a
' barcode prompt loop for stock lookups, store selection plus confirmation before stored
' procedures that reset thresholds or delete objectives, label printing through cEtiqPrint, and an
' external label editor. The cash dashboard is the one non-modal window; it lives in the
' frmTableauBord field across clicks, and gMagSelector supplies the store selection that the
' destructive commands act on.
Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports Syvoza.slBase
Imports Syvoza.slBaseGrid
Imports Syvoza.slCommun
Imports Syvoza.slEtiq
Imports Syvoza.slBons
Imports Syvoza.slStock
Imports Syvoza.slCaisse
Imports Syvoza.slReport
Imports Syvoza.slFidele
Imports Syvoza.slStVt


Partial Public Class frmDetail
    Inherits slCommun.frmMain

    ''' <summary>
    ''' Holds the single non-modal cash dashboard between clicks. It is Nothing until the first
    ''' successful open, and it is reset to Nothing when the rights check refuses the window.
    ''' </summary>
    Private frmTableauBord As frmCaisseTB

    ''' <summary>
    ''' SetModeSaisie is called before ShowDialog so the search form already has its entry mode when
    ''' it opens. ShowDialog blocks until the form closes, so a mode set afterwards would never be
    ''' seen. cmd_ConsBLInterne_Click opens the same form without this call.
    ''' </summary>
    Private Sub cmd_SaisieLivrRetro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieLivrRetro.Click
        Using vFrm As New frmRechBLInterne
            vFrm.SetModeSaisie(TypeBonLivraison.LivraisonInterne)
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' frmCommande handles both stock creation and stock removal. The TypeBon passed to ShowDialog
    ''' (Entree here, Sortie in cmd_SaisieSortieStockManuel_Click) selects the direction.
    ''' </summary>
    Private Sub cmd_SaisieCreaStockManuel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieCreaStockManuel.Click
        Using vFrm As New frmCommande
            vFrm.ShowDialog(TypeBon.Entree)
        End Using
    End Sub

    ''' <summary>
    ''' frmSaisieCB is the barcode counterpart of frmCommande, and it takes the same TypeBon
    ''' direction argument.
    ''' </summary>
    Private Sub cmd_SaisieCreaStockCB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieCreaStockCB.Click
        Using vFrm As New frmSaisieCB
            vFrm.ShowDialog(TypeBon.Entree)
        End Using
    End Sub

    Private Sub cmd_SaisieSortieStockManuel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieSortieStockManuel.Click
        Using vFrm As New frmCommande
            vFrm.ShowDialog(TypeBon.Sortie)
        End Using
    End Sub

    Private Sub cmd_SaisieSortieStockCB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieSortieStockCB.Click
        Using vFrm As New frmSaisieCB
            vFrm.ShowDialog(TypeBon.Sortie)
        End Using
    End Sub

    ''' <summary>
    ''' Same form as cmd_SaisieLivrRetro_Click, but no SetModeSaisie call is made before showing it.
    ''' </summary>
    Private Sub cmd_ConsBLInterne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ConsBLInterne.Click
        Using vFrm As New frmRechBLInterne
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' frmRechBLFactInterne starts from existing internal deliveries. The TypeFact argument chooses
    ''' between an invoice (FactureInterne) and a credit note (AvoirInterne, in
    ''' cmd_SaisieAvoirInterne_BLI_Click).
    ''' </summary>
    Private Sub cmd_SaisieFactureInterne_BLI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieFactureInterne_BLI.Click
        Using vFrm As New dtBons2.frmRechBLFactInterne
            vFrm.ShowDialog(TypeFact.FactureInterne)
        End Using
    End Sub

    ''' <summary>
    ''' frmAutoFactInterne is the automatic counterpart of frmRechBLFactInterne, and it receives the
    ''' same TypeFact values.
    ''' </summary>
    Private Sub cmd_SaisieFactureInterne_Auto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieFactureInterne_Auto.Click
        Using vFrm As New dtBons2.frmAutoFactInterne
            vFrm.ShowDialog(TypeFact.FactureInterne)
        End Using
    End Sub

    Private Sub cmd_SaisieAvoirInterne_BLI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieAvoirInterne_BLI.Click
        Using vFrm As New dtBons2.frmRechBLFactInterne
            vFrm.ShowDialog(TypeFact.AvoirInterne)
        End Using
    End Sub

    Private Sub cmd_SaisieAvoirInterne_Auto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SaisieAvoirInterne_Auto.Click
        Using vFrm As New dtBons2.frmAutoFactInterne
            vFrm.ShowDialog(TypeFact.AvoirInterne)
        End Using
    End Sub

    Private Sub cmd_ConsFactInterne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ConsFactInterne.Click
        Using vFrm As New dtBons2.frmRechFAInterne
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Wired to cmd_ClientCommandeMod, whatever the method name says. frmSaisieBonClient serves
    ''' orders, deliveries and returns, and the TypeBon argument (CommandeClient, BLClient or
    ''' BRClient) chooses which.
    ''' </summary>
    Private Sub cmd_ClientCommande_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientCommandeMod.Click
        Using vFrm As New dtBons2.frmSaisieBonClient
            vFrm.ShowDialog(TypeBon.CommandeClient)
        End Using
    End Sub

    ''' <summary>
    ''' frmSaisieBonClientCB is the barcode form paired with frmSaisieBonClient, and it gets the
    ''' same three TypeBon values in the handlers that follow.
    ''' </summary>
    Private Sub cmd_ClientCommandeCB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientCommandeCB.Click
        Using vFrm As New dtBons2.frmSaisieBonClientCB
            vFrm.ShowDialog(TypeBon.CommandeClient)
        End Using
    End Sub

    Private Sub cmd_ClientComConsult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientComConsult.Click
        Using vFrm As New dtBons2.frmRechBCClient
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_ClientLivrModele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientLivrModele.Click
        Using vFrm As New dtBons2.frmSaisieBonClient
            vFrm.ShowDialog(TypeBon.BLClient)
        End Using
    End Sub

    Private Sub cmd_ClientLivrCB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientLivrCB.Click
        Using vFrm As New dtBons2.frmSaisieBonClientCB
            vFrm.ShowDialog(TypeBon.BLClient)
        End Using
    End Sub

    ''' <summary>
    ''' SetModeSaisie puts the order search into entry mode before the modal dialog opens.
    ''' cmd_ClientComConsult_Click shows the same form without this call.
    ''' </summary>
    Private Sub cmd_ClientLivrCom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientLivrCom.Click
        Using vFrm As New dtBons2.frmRechBCClient
            vFrm.SetModeSaisie()
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_ClientRetModele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientRetModele.Click
        Using vFrm As New dtBons2.frmSaisieBonClient
            vFrm.ShowDialog(TypeBon.BRClient)
        End Using
    End Sub

    Private Sub cmd_ClientRetCB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientRetCB.Click
        Using vFrm As New dtBons2.frmSaisieBonClientCB
            vFrm.ShowDialog(TypeBon.BRClient)
        End Using
    End Sub

    Private Sub cmd_ClientLivrConsult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientLivrConsult.Click
        Using vFrm As New dtBons2.frmRechBLClient
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Opens frmRechBLClient exactly as cmd_ClientLivrConsult_Click does, with no mode or type
    ''' passed.
    ''' </summary>
    Private Sub cmd_ClientRetConsult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientRetConsult.Click
        Using vFrm As New dtBons2.frmRechBLClient
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Handles two buttons. Both open the delivery search that builds client invoices, selected by
    ''' TypeBonLivraison.FactClient.
    ''' </summary>
    Private Sub cmd_ClientFactLivr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientFactLivr.Click, cmd_ClientSaisieFacture.Click
        Using vFrm As New dtBons2.frmRechBLFactClient
            vFrm.ShowDialog(TypeBonLivraison.FactClient)
        End Using
    End Sub

    ''' <summary>
    ''' Handles two buttons and uses the same search form as the invoice handler above, with
    ''' TypeBonLivraison.AvClient for credit notes.
    ''' </summary>
    Private Sub cmd_ClientAvoirRet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientAvoirRetour.Click, cmd_ClientSaisieAvoir.Click
        Using vFrm As New dtBons2.frmRechBLFactClient
            vFrm.ShowDialog(TypeBonLivraison.AvClient)
        End Using
    End Sub

    ''' <summary>
    ''' Works in two steps. The free-invoice entry form runs first, and only an OK result leads to
    ''' the detail form. IdFact is read while vFrm is still inside its Using block, before it is
    ''' disposed. The detail form receives AutoPrintMode.Print, and a cancelled entry opens nothing.
    ''' </summary>
    Private Sub cmd_ClientFactLibre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientFactLibre.Click
        Using vFrm As New dtBons2.frmSaisieFactLibre
            If vFrm.ShowDialog(slBase.TypeFact.FactClientLibre) = Windows.Forms.DialogResult.OK Then
                Using vFrmD As New dtBons2.frmDetailFALibre
                    vFrmD.ShowDialog(vFrm.IdFact, slBaseGrid.defs.AutoPrintMode.Print)
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same two-step flow as cmd_ClientFactLibre_Click, but with TypeFact.AvClientLibre.
    ''' </summary>
    Private Sub cmd_ClientAvoirLibre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientAvoirLibre.Click
        Using vFrm As New dtBons2.frmSaisieFactLibre
            If vFrm.ShowDialog(slBase.TypeFact.AvClientLibre) = Windows.Forms.DialogResult.OK Then
                Using vFrmD As New dtBons2.frmDetailFALibre
                    vFrmD.ShowDialog(vFrm.IdFact, slBaseGrid.defs.AutoPrintMode.Print)
                End Using
            End If
        End Using
    End Sub

    Private Sub cmd_ClientFactAvoirConsult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ClientFactAvoirConsult.Click
        Using vFrm As New dtBons2.frmRechFAClient
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockConsultMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockConsultMod.Click
        Using vFrm As New frmModeleRech
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' frmRepartStock takes False here and True in cmd_StockComFournRepart_Click; the flag is the
    ''' only difference between the two commands.
    ''' </summary>
    Private Sub cmd_StockRepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockRepart.Click
        Using vFrm As New frmRepartStock
            vFrm.ShowDialog(False)
        End Using
    End Sub

    ''' <summary>
    ''' Prompts for codes over and over until GetInput returns Nothing. Each code is checked and
    ''' displayed in turn. For example, "0" is an integer but equals zero, so it gets the
    ''' invalid-code message; "123" passes both checks and is shown.
    ''' </summary>
    Private Sub cmd_StockConsultArt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockConsultArt.Click
        Dim vCode As String = slBase.Utils.GetInput(My.Resources.TxtEntrezLeCodeBarre, 13)
        While vCode IsNot Nothing
            Try
                ' OrElse skips CLng when IsInteger fails. Any exception raised during the check or
                ' the display is caught below and shown as a format error, and the loop then
                ' continues.
                If Not slBase.Utils.IsInteger(vCode) OrElse CLng(vCode) = 0 Then
                    SyvozaMessage.Show(My.Resources.TxtCodeInvalide, My.Resources.TitleErreur)
                Else
                    ' The original string is passed on rather than the parsed Long, so any leading
                    ' zeros the user typed reach DisplayStockArt unchanged.
                    slStock.Utils.DisplayStockArt(vCode, -1)
                End If
            Catch ex As Exception
                SyvozaMessage.Show(My.Resources.TxtFormatDeCodeInvalide, My.Resources.TitleErreur)
            Finally
                ' The re-prompt sits in Finally, so the next code is asked for after a success, a
                ' rejected code or an exception alike. Only a Nothing result from GetInput ends
                ' the loop.
                vCode = slBase.Utils.GetInput(My.Resources.TxtEntrezLeCodeBarre, 13)
            End Try
        End While
    End Sub

    Private Sub cmd_StockConsultDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockConsultDetail.Click
        Using vFrm As New frmArticleRecherche
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockHistArt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockHistArt.Click
        Using vFrm As New dtStock.frmHistArt
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockHistMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockHistMod.Click
        Using vFrm As New dtStock.frmHistMod
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' One handler is wired to three buttons. frmStockComRecherche gets False here and True in
    ''' cmd_StockComClientConsultDetail_Click.
    ''' </summary>
    Private Sub cmd_StockComFournConsultDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockComConsultDetail.Click, cmd_StockComFournConsultDetail.Click, cmd_MenuStockComFourn.Click
        Using vFrm As New dtStock.frmStockComRecherche
            vFrm.ShowDialog(False)
        End Using
    End Sub

    ''' <summary>
    ''' Wired to two buttons. It reuses the frmRepartStock form from cmd_StockRepart_Click with the
    ''' flag set to True.
    ''' </summary>
    Private Sub cmd_StockComFournRepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockComRepart.Click, cmd_StockComFournRepart.Click
        Using vFrm As New frmRepartStock
            vFrm.ShowDialog(True)
        End Using
    End Sub

    Private Sub cmd_StockComFournRepartMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockComRepartMag.Click, cmd_StockComFournRepartMag.Click
        Using vFrm As New dtStock.frmRepartStockComMag
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockComClientConsultDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_MenuStockComClient.Click, cmd_StockComClientConsultDetail.Click
        Using vFrm As New dtStock.frmStockComRecherche
            vFrm.ShowDialog(True)
        End Using
    End Sub

    ''' <summary>
    ''' frmRepartStockComGC is shown with False.
    ''' </summary>
    Private Sub cmd_StockComClientRepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockComClientRepart.Click
        Using vFrm As New dtStock.frmRepartStockComGC
            vFrm.ShowDialog(False)
        End Using
    End Sub

    Private Sub cmd_StockComClientRepartMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockComClientRepartMag.Click

    End Sub

    Private Sub cmd_StockSeuilSaisie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockSeuilSaisie.Click
        Using vFrm As New dtStock.frmSeuilSaisie
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockSeuilVerif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockSeuilVerif.Click
        Using vFrm As New dtStock.frmSeuilRech
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Nothing happens unless gMagSelector.SelectMultiElem returns True. The user then picks a
    ''' level from 1 to 3 in frmList, which displays the "Value" member and returns the "ID" member.
    ''' A Yes/No confirmation follows, and the CleanSeuil stored procedure runs only if the user
    ''' answers Yes.
    ''' </summary>
    Private Sub cmd_StockSeuilRAZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockSeuilRAZ.Click
        If gMagSelector.SelectMultiElem Then
            Dim vDatas As New ArrayList
            vDatas.Add(New cListItem(My.Resources.TxtNiveau1, 1))
            vDatas.Add(New cListItem(My.Resources.TxtNiveau2, 2))
            vDatas.Add(New cListItem(My.Resources.TxtNiveau3, 3))
            Using vFrm As New frmList
                ' AndAlso ensures the confirmation appears only after OK in the list. For example,
                ' picking the second item makes ResultValue 2. That value fills the message
                ' template and is then passed as the level parameter, so CleanSeuil runs with
                ' level = 2.
                If vFrm.ShowDialog(My.Resources.TxtNiveauARemettreAZero, vDatas, "Value", "ID") = Windows.Forms.DialogResult.OK AndAlso _
                    SyvozaMessage.Show(String.Format(My.Resources.TxtConfirmezVousLaMiseA0DesSeuilsDeNiveau0PourLeSMagasin, CInt(vFrm.ResultValue)), gMagSelector.Title, "Confirmation", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    SqlUtils.ExecSimpleProc("CleanSeuil", "level", CInt(vFrm.ResultValue))
                End If
            End Using
            vDatas.Clear()
        End If
    End Sub

    Private Sub cmd_StockInventPrepare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockInventPrepare.Click
        Using vFrm As New frmPrepareInvent
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StockInventEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockInventEdit.Click
        Using vFrm As New frmInventStock
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' frmInvent serves both inventory entry and comparison. The Boolean passed to ShowDialog (True
    ''' here, False in cmd_StockInventCompare_Click) is the only difference.
    ''' </summary>
    Private Sub cmd_StockInventSaisie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockInventSaisie.Click
        Using vFrm As New frmInvent
            vFrm.ShowDialog(True)
        End Using
    End Sub

    Private Sub cmd_StockInventCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StockInventCompare.Click
        Using vFrm As New frmInvent
            vFrm.ShowDialog(False)
        End Using
    End Sub

    ''' <summary>
    ''' frmStatRecherche is shared by four commands. Each passes a different TypeStatEnum: Achats,
    ''' Ventes, CVentes or CAchats.
    ''' </summary>
    Private Sub cmd_StatAConsultation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatAConsultation.Click
        Using vFrm As New dtStat.frmStatRecherche
            vFrm.ShowDialog(TypeStatEnum.Achats)
        End Using
    End Sub

    Private Sub cmd_StatVConsultation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVConsultation.Click
        Using vFrm As New dtStat.frmStatRecherche
            vFrm.ShowDialog(TypeStatEnum.Ventes)
        End Using
    End Sub

    Private Sub cmd_CompStatV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCompBaseV.Click
        Using vFrm As New dtStat.frmStatRecherche
            vFrm.ShowDialog(TypeStatEnum.CVentes)
        End Using
    End Sub

    Private Sub cmd_CompStatA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCompBaseA.Click
        Using vFrm As New dtStat.frmStatRecherche
            vFrm.ShowDialog(TypeStatEnum.CAchats)
        End Using
    End Sub

    ''' <summary>
    ''' frmRepartStat, frmHitParade and frmStatHistorique each come in an Achats/Ventes pair of
    ''' handlers that differ only in the TypeStatEnum argument.
    ''' </summary>
    Private Sub cmd_StatARepartition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatARepartition.Click
        Using vFrm As New frmRepartStat
            vFrm.ShowDialog(TypeStatEnum.Achats)
        End Using
    End Sub

    Private Sub cmd_StatVRepartition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVRepartition.Click
        Using vFrm As New frmRepartStat
            vFrm.ShowDialog(TypeStatEnum.Ventes)
        End Using
    End Sub

    Private Sub cmd_StatAHitParade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatAHitParade.Click
        Using vFrm As New dtStat.frmHitParade
            vFrm.ShowDialog(TypeStatEnum.Achats)
        End Using
    End Sub

    Private Sub cmd_StatVHitParade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVHitParade.Click
        Using vFrm As New dtStat.frmHitParade
            vFrm.ShowDialog(TypeStatEnum.Ventes)
        End Using
    End Sub

    Private Sub cmd_StatAHistorique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatAHistorique.Click
        Using vFrm As New dtStat.frmStatHistorique
            vFrm.ShowDialog(TypeStatEnum.Achats)
        End Using
    End Sub

    Private Sub cmd_StatVHistorique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVHistorique.Click
        Using vFrm As New dtStat.frmStatHistorique
            vFrm.ShowDialog(TypeStatEnum.Ventes)
        End Using
    End Sub

    Private Sub cmd_StatVRemises_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVRemises.Click
        Using vFrm As New dtStat.frmStatRemises
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StatVArtSpe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatVArtSpe.Click
        Using vFrm As New dtStat.frmStatArticlesSpeciaux
            vFrm.ShowDialog(TypeArticleSpecial.Ventes)
        End Using
    End Sub

    Private Sub cmd_StatCASyntVente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCASyntVente.Click
        Using vFrm As New dtStat.frmCASyntVente
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StatCAVendeur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCAVendeur.Click
        Using vFrm As New dtStat.frmSyntCAVendeur
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StatCAEvolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCAEvolution.Click
        Using vFrm As New dtStat.frmCAEvolution
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_StatPassageEvolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatPassageEvolution.Click
        Using vFrm As New dtStat.frmPassageEvolution
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Wired to both the objectives menu button and cmd_StatCAObj.
    ''' </summary>
    Private Sub cmd_StatCAObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatObjMenu.Click, cmd_StatCAObj.Click
        Using vFrm As New dtStat.frmSaisieObj
            vFrm.ShowDialog()
        End Using
    End Sub


    Private Sub cmd_StatCACompObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCACompObj.Click
        Using vFrm As New dtStat.frmCompareObjCA
            vFrm.ShowDialog()
        End Using
    End Sub


    ''' <summary>
    ''' Deletes sales objectives over a date range for every selected store. The steps are: store
    ''' selection, then date entry, then confirmation, then one DeleteObjectif call per store.
    ''' AndAlso means the confirmation is shown only after the date dialog returns OK.
    ''' </summary>
    Private Sub cmd_StatCAObjRAZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_StatCAObjRAZ.Click
        Dim i As Integer
        If gMagSelector.SelectMultiElem Then
            Using vFrm As New frmEnterDates
                If vFrm.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso _
                    SyvozaMessage.Show(String.Format("Confirmez-vous l'effacement des objectifs pour le(s) magasin(s): {0} sur la période du {1} au {2} ?", gMagSelector.Title, vFrm.StartDateStr, vFrm.EndDateStr), _
                                       "Confirmation", SyvozaMessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The status window opens with Show rather than ShowDialog, so the loop keeps
                    ' running while it is displayed. If a call throws, Hide is skipped, but the
                    ' Using block still disposes the window.
                    Using vFrmStatus As New frmStatus
                        vFrmStatus.Show("Opération en cours ...")
                        ' Runs once per selected store. With three stores selected, i goes from 0
                        ' to 2 and three calls are made. A count of 0 makes no calls.
                        For i = 0 To gMagSelector.SelectedElemCount - 1
                            ' The store id is read from the "id" column of each selected row. The
                            ' same start and end dates go to every call.
                            SqlUtils.ExecSimpleProc("DeleteObjectif", "idMag", CInt(gMagSelector.SelectedElemList.Item(i).Item("id")), "dateDebut", vFrm.StartDate, "DateFin", vFrm.EndDate)
                        Next i
                        vFrmStatus.Hide()
                    End Using
                End If
            End Using
        End If
    End Sub

    Private Sub cmd_CaisseRech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseRech.Click
        Using vFrm As New frmCaisseStat
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_CsValidMultiMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CsValidMultiMag.Click
        Using vFrm As New frmCaisseValidStats
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_CaisseAvoirs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseAvoirs.Click
        Using vFrm As New frmAvAc
            ' frmAvAc is shared by two commands. False is passed for avoirs and True for acomptes
            ' (cmd_CaisseAcomptes_Click).
            vFrm.ShowDialog(False)
        End Using
    End Sub

    Private Sub cmd_CaisseAcomptes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseAcomptes.Click
        Using vFrm As New frmAvAc
            vFrm.ShowDialog(True)
        End Using
    End Sub

    Private Sub cmd_CaisseSortie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseSortie.Click
        Using vFrm As New frmSortieCaisse
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Keeps at most one dashboard open, non-modally, through the frmTableauBord field. On the
    ''' first click, the form is shown only if CheckRightsBeforeShow passes; otherwise it is
    ''' disposed and the field is reset so the next click checks again. While the dashboard is
    ''' visible, further clicks do nothing.
    ''' </summary>
    Private Sub cmd_CaisseTB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseTB.Click
        If frmTableauBord Is Nothing Then
            frmTableauBord = New frmCaisseTB
            If frmTableauBord.CheckRightsBeforeShow Then
                frmTableauBord.Show()
            Else
                frmTableauBord.Dispose()
                frmTableauBord = Nothing
            End If
        Else
            ' This branch can only be reached after an earlier rights check passed, because a
            ' failed check resets the field to Nothing. A hidden or closed dashboard is disposed
            ' and replaced by a fresh instance.
            If frmTableauBord.Visible = False Then
                frmTableauBord.Dispose()
                frmTableauBord = New frmCaisseTB
                frmTableauBord.Show()
            End If
        End If
    End Sub
    Private Sub cmd_CaisseChequeDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseChequeDiff.Click
        Using vFrm As New frmEchChqDiff
            vFrm.ShowDialog()
        End Using
    End Sub


    Private Sub cmd_Pointeuse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Pointeuse.Click
        Using vFrm As New frmPointeuse
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_CaisseReassort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseReassort.Click
        Using vFrm As New frmReassort
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_CaisseVentesDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseVentesDiff.Click
        Using vFrm As New frmVentesDiff
            vFrm.ShowDialog()
        End Using
    End Sub


    Private Sub cmd_CaisseServices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_CaisseServices.Click
        Using vFrm As New frmRechService
            vFrm.ShowDialog()
        End Using
    End Sub


    Private Sub cmd_MergeVendeurs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_MergeVendeurs.Click
        Using vFrm As New frmMergeVendeurs
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Calls the same EtiqSelectDefault helper as cmd_FidelDefaultModel_Click, with
    ''' typeEtiqEnum.Product instead of typeEtiqEnum.Fidel.
    ''' </summary>
    Private Sub cmd_EtiqChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqChoose.Click
        EtiqSelectDefault(typeEtiqEnum.Product)
    End Sub

    Private Sub cmd_EtiqPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqPrint.Click
        ' The print and preview handlers differ only in the second StartPrint argument: False
        ' here, True in cmd_EtiqPreview_Click.
        cEtiqPrint.StartPrint(slBase.EtiqPrintOpt.Product, False, True)
    End Sub

    Private Sub cmd_EtiqPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqPreview.Click
        cEtiqPrint.StartPrint(slBase.EtiqPrintOpt.Product, True, True)
    End Sub

    ''' <summary>
    ''' The body is compiled only when REMOTING is False. In any other build this method, and both
    ''' editor buttons that call it, do nothing.
    ''' </summary>
    Private Sub LaunchEtiqEditor()
#If REMOTING = False Then
        ' etiq.exe is looked for in the application's startup folder. A missing file makes Shell
        ' throw FileNotFoundException, which is shown as an error message; other exceptions are
        ' not caught here.
        Try
            ' With Wait set to False, Shell starts etiq.exe and returns at once, so the main
            ' window stays usable while the editor runs.
            Shell(IO.Path.Combine(Application.StartupPath, "etiq.exe"), AppWinStyle.NormalFocus, False)
        Catch ex As System.IO.FileNotFoundException
            SyvozaMessage.Show(My.Resources.ErrorLeProgrammeEtiqExeNAPuEtreTrouveVerifiezVotreInstallation, My.Resources.TitleEditeurDEtiquettes, slBase.SyvozaMessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
#End If
    End Sub

    ''' <summary>
    ''' The product-label and loyalty-card editor buttons both go through LaunchEtiqEditor.
    ''' </summary>
    Private Sub cmd_EtiqEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqEdit.Click
        LaunchEtiqEditor()
    End Sub

    ''' <summary>
    ''' DeleteEtiqList receives True only when gMagSelector reports that every store is selected,
    ''' and False for a partial selection. Nothing is deleted if the selection is cancelled.
    ''' </summary>
    Private Sub cmd_EtiqClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqClear.Click
        If gMagSelector.SelectMultiElem Then
            ' pas de fenetre status car fonction locale
            If gMagSelector.AllElemSelected Then
                slEtiq.Utils.DeleteEtiqList(True)
            Else
                slEtiq.Utils.DeleteEtiqList(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list form signals a print request by returning DialogResult.Retry. Only that result
    ''' starts a product label print; any other result just closes the list.
    ''' </summary>
    Private Sub cmd_EtiqEditList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqEditList.Click
        Using vFrm As New frmEtiqList
            If vFrm.ShowDialog() = Windows.Forms.DialogResult.Retry Then
                cEtiqPrint.StartPrint(EtiqPrintOpt.Product, False, False)
            End If
        End Using
    End Sub

    Private Sub cmd_EtiqOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_EtiqOptions.Click
        Using vFrm As New frmOptEtiqSort
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The manager is not wrapped in Using, so it is created, used for the search and disposed
    ''' explicitly in sequence.
    ''' </summary>
    Private Sub cmd_FidelRech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelRech.Click
        Dim vMgr As New cFidelMgr
        vMgr.RechFidel()
        vMgr.Dispose()
        vMgr = Nothing
    End Sub

    Private Sub cmd_FidelRechExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelRechExt.Click
        Using vFrm As New frmFidelRecherche
            vFrm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_FidelDefaultModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelDefaultModel.Click
        EtiqSelectDefault(typeEtiqEnum.Fidel)
    End Sub

    Private Sub cmd_FidelNouvelCarte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelNouvelCarte.Click
        Using vFrm As New frmClient
            vFrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The four loyalty-card print handlers combine FidelNew or Fidel with preview (True) or direct
    ''' print (False). The third argument is always False for these cards.
    ''' </summary>
    Private Sub cmd_FidelNouvelVisuCartes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelNouvelVisuCartes.Click
        cEtiqPrint.StartPrint(EtiqPrintOpt.FidelNew, True, False)
    End Sub

    Private Sub cmd_FidelNouvelPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelNouvelPrint.Click
        cEtiqPrint.StartPrint(EtiqPrintOpt.FidelNew, False, False)
    End Sub

    Private Sub cmd_FidelRechVisuCartes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelRechVisuCartes.Click
        cEtiqPrint.StartPrint(EtiqPrintOpt.Fidel, True, False)
    End Sub

    Private Sub cmd_FidelRechPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelRechPrint.Click
        cEtiqPrint.StartPrint(EtiqPrintOpt.Fidel, False, False)
    End Sub

    Private Sub cmd_FidelEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelEditor.Click
        LaunchEtiqEditor()
    End Sub

    ''' <summary>
    ''' Clears only the Fidel print list; the FidelNew list is not touched here.
    ''' </summary>
    Private Sub cmd_FidelRechDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_FidelRechDelete.Click
        slEtiq.Utils.DeleteFidelPrintList(EtiqPrintOpt.Fidel)
    End Sub

    ''' <summary>
    ''' The transfer manager's message timer is stopped before the modal message window opens. The
    ''' base OpenMessages runs only after that window closes.
    ''' </summary>
    Protected Overrides Sub OpenMessages()
        myTransferMgr.StopMessageTimer()
        Using vFrm As New frmMessage
            vFrm.ShowDialog()
        End Using
        MyBase.OpenMessages()
    End Sub


End Class
