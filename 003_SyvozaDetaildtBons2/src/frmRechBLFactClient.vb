' Lets the user tick delivery notes, or return notes, in the result grid and turns them into one
' customer invoice or credit note. ShowDialog stores the note type and sets the captions; the
' button or F8 then runs ProcessFactAvClient. That routine fills DSFactBLClient with only the
' ticked rows (the filter is built in BeforeFill) and sums amounts and VAT into the shared
' TVATable. It then inserts the document with AddFact and links each note with UpdateBL, all in
' one transaction. The new document then opens in frmDetailFA, and this form closes if that dialog
' returns OK.
Imports Syvoza.slBaseGrid
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class frmRechBLFactClient
    Inherits frmRechBLClient

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        szDialog.AutoSizeMode = CType(1, C1.Win.C1Sizer.AutoSizeEnum)
    End Sub

    Public Overloads Function ShowDialog(ByVal _typeBL As TypeBonLivraison) As DialogResult
        MyBase.SetModeSaisie()

        ' typeBL is read again by AddFact's type parameter, so it must be set before the dialog
        ' opens.
        typeBL = _typeBL

        chkAvecFact.Visible = False

        ' Any other note type keeps the base form's caption and icon.
        Select Case typeBL
            Case TypeBonLivraison.blClient
                Text = "Saisie de facture client - Sélection des bons de livraison"
                btFactAv.Text = "Facture (F8)"
                SetIcon(My.Resources.Fact_BL_16)
            Case TypeBonLivraison.blClientARetourner
                Text = "Saisie d'avoir client - Sélection des bons de retour"
                btFactAv.Text = "Avoir (F8)"
                SetIcon(My.Resources.Avoir_BR_16)
        End Select

        Return ShowDialog()
    End Function

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)

        btFactAv.Enabled = enabled
    End Sub

    Protected Overrides Function PreProcessSearch() As Boolean
        ' The stored single selection is what ProcessFactAvClient later reads as the customer id.
        elemSel.StoreMonoSelection()

        Return MyBase.PreProcessSearch()
    End Function

    '-----------------------------------------------------------------
    'Facturation normale des BL

    Private Sub ProcessFactAvClient()
        Dim totalHT As Double
        Dim totalHTRemise As Double
        Dim commentBL As String = ""
        Dim idProcFact As Integer
        Dim nbBL, qte As Integer

        'Un client doit être sélectionné
        If Not HasSelection(0) Then
            SyvozaMessage.Show("Vous devez sélectionner au moins un bon.", "Sélection invalide", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        idClient = elemSel.MonoSelectionId

        ' Fill raises BeforeFill, which limits dvListBLClient to the ticked grid rows.
        DSFactBLClient.Fill()

        'Calcul des TVA, remises, ...
        Syvoza.slCommun.Utils.InitHashTVA()

        For nbBL = 0 To dvListBLClient.Count - 1
            With dvListBLClient(nbBL)
                ' The rate key is a fraction: txTVA 20 becomes 0.2, so a row with montantTVA 4.00
                ' adds 4.00 to TVATable(0.2).
                Dim t As Double = CDbl(.Item("txTVA")) / 100.0
                Syvoza.slCommun.defs.TVATable(t) = CDbl(Syvoza.slCommun.defs.TVATable(t)) + CDbl(.Item("montantTVA"))
                totalHT += CDbl(.Item("montantHT"))
                totalHTRemise += CDbl(.Item("montantHTAvecRemise"))

                qte += CInt(.Item("quantite"))

                If CStr(.Item("obs")).Length <> 0 Then
                    commentBL &= CStr(.Item("obs")) & vbCrLf
                End If
            End With
        Next

        ' The global discount in percent: totalHT 200 and totalHTRemise 180 give (1 - 0.9) * 100 =
        ' 10. IIf evaluates both branches, but Double division by zero raises nothing, so a zero
        ' total simply yields 0.
        Dim PRemiseG As Double = CDbl(IIf(totalHT = 0, 0, (1.0 - totalHTRemise / totalHT) * 100.0))
        Dim calcFact As New cCalcFact(idClient, totalHT, qte)

        If Not calcFact.HasTVA Then
            Syvoza.slCommun.Utils.InitHashTVA()
        End If

        Try
            ' AddFact and every UpdateBL share this transaction, so a failure leaves neither a
            ' document nor linked notes.
            Syvoza.slConnect.defs.gTxMgr.StartTransaction()

            'Ajout de la facture
            Dim numFact As Integer = -1
            Using p As New cProcExec("AddFact")
                p.AddParam("type", IIf(typeBL = TypeBonLivraison.blClient, TypeFact.FactureClient, TypeFact.AvoirClient))
                p.AddParam("numero", CStr(numFact))
                ' The date sent is the day before now, formatted with the current culture's short
                ' date.
                p.AddParam("date", Now.AddDays(-1).ToShortDateString)
                p.AddParam("montant", 0.0D)
                p.AddParam("montantht", totalHT)
                p.AddParam("ech", 0)

                Dim tva As DictionaryEntry
                Dim i As Integer = 0
                ' Table entries become tva1, tva2 and so on in enumeration order. With two rates,
                ' tva3 to tva5 are padded with 0 by the loop below.
                For Each tva In Syvoza.slCommun.defs.TVATable
                    i += 1
                    p.AddParam("tva" & i, tva.Value)
                Next

                While i < 5
                    i += 1
                    p.AddParam("tva" & i, 0)
                End While
                p.AddParam("remise", PRemiseG)
                p.AddParam("escompte", calcFact.PEscompte)
                p.AddParam("taxePara", 0)
                p.AddParam("transportHT", calcFact.Transport)
                p.AddParam("transportTVA", calcFact.PTVATransport)
                p.AddParam("tvaFixe", 0)

                p.AddParam("id", 0, ParameterDirection.Output)
                p.Exec()

                ' The output id of the new document drives both the note links and the detail
                ' form.
                idProcFact = p.IntParamValue("id")
            End Using

            'Association facture/BL
            Using p As New cProcExec("UpdateBL")
                ' One command is reused: only idBL changes per row, while idFact stays fixed and
                ' num stays empty.
                p.AddParam("idBL", 0)
                p.AddParam("idFact", idProcFact)
                p.AddParam("num", "")

                For nbBL = 0 To dvListBLClient.Count - 1
                    p.ChangeParamValue("idBL", dvListBLClient(nbBL).Item("idLivr"))
                    p.Exec()
                Next

            End Using

            Syvoza.slConnect.defs.gTxMgr.CommitTransaction()
        Catch ex As Exception
            Syvoza.slConnect.defs.gTxMgr.RollbackTransaction()
            ' The original exception is wrapped, and the detail form is never opened.
            Throw New Syvoza.slBase.Utils.SyvozaException("Erreur de pré-sauvegarde de la piece", ex)
        End Try

        Using frm As New frmDetailFA
            If frm.ShowDialog(idProcFact, Syvoza.slBaseGrid.defs.AutoPrintMode.iAutoPrintOff) = Windows.Forms.DialogResult.OK Then
                Close()
            End If
        End Using
    End Sub

    '-----------------------------------------------------------------

    Private Sub btFactAv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFactAv.Click
        ProcessFactAvClient()
    End Sub

    Private Sub frmRechBLFactClient_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 obeys the same visible and enabled state as the button; Handled stops further key
        ' processing.
        If e.KeyCode = Keys.F8 And btFactAv.Visible And btFactAv.Enabled Then
            ProcessFactAvClient()
            e.Handled = True
        End If
    End Sub

    Private Sub DSFactBLClient_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSFactBLClient.BeforeFill
        Dim i As Integer
        Dim idsFilter As New cStringSeparator(" or ")
        ' Column 0 holds the tick and column 2 the note id. Ticked ids 12 and 40 give "idLivr=12
        ' or idLivr=40".
        For i = firstDataRow To lastDataRow
            If CBool(fgResult.Item(i, 0)) Then
                idsFilter.AddElementFormat("idLivr={0}", fgResult.Item(i, 2))
            End If
        Next
        e.Filter.Add(New C1.Data.FilterCondition(DSFactBLClient, dvListBLClient.TableViewName, idsFilter.Build))
    End Sub
End Class
