' Lets the user pick delivery or return notes and turns the checked ones into one invoice or
' credit note. ShowDialog sets the note type, and the F8 key or the button runs ProcessFactAv.
' ProcessFactAv fills DSFactBL, whose BeforeFill handler limits the load to the checked grid rows.
' It then adds up the totals and the VAT per rate. Inside one transaction it saves an invoice
' header through AddFact and links each note to it through UpdateBL, then opens the new document
' in frmDetailFA.
Imports Syvoza.slBase.Utils
Imports Syvoza.slBase
Imports Syvoza.slCommun.defs
Imports Syvoza.slCommun.Utils
Imports Syvoza.slConnect
Imports Syvoza.slConnect.defs
Imports Syvoza.slBaseGrid

Public Class frmRechBLFact
    Inherits Syvoza.slBons.frmRechBL

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MyBase.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.WidthOnly
        Me.RequiredAccess = UserAccess.write
    End Sub

    ''' <summary>
    ''' typeBL must be set before the Select so that the title, the button caption and the invoice
    ''' type written later in ProcessFactAv all agree.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal _typeBL As TypeBonLivraison) As DialogResult
        SetModeSaisie()
        typeBL = _typeBL
        Me.chkAvecFact.Visible = False
        Me.rbAllFournMag.Visible = False
        Me.rbFournMag.Checked = True
        Select Case typeBL
            Case TypeBonLivraison.LIVRAISON
                Me.Text = "Saisie de facture - Sélection des bons de livraison"
                Me.btFactAv.Text = "Facture (F8)"
            Case TypeBonLivraison.RETOUR
                Me.Text = "Saisie d'avoir - Sélection des bons de retour"
                Me.btFactAv.Text = "Avoir (F8)"
        End Select
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        Me.btFactAv.Enabled = enabled
    End Sub

    Private Sub ProcessFactAv()

        Dim i As Integer

        Dim montantFactHT, montantFactHTAvecRem As Double

        Dim obs As String = ""

        If Not HasSelection(0) Then
            SyvozaMessage.Show("Vous devez sélectionner au moins un bon.", "Sélection invalide")
            Exit Sub
        End If
        ' Fill raises BeforeFill, which restricts dvListBL to the checked notes, so the loop below
        ' only sums the selection.
        DSFactBL.Fill()
        InitHashTVA()

        'Calcul des totaux de la facture
        For i = 0 To dvListBL.Count - 1
            With dvListBL(i)
                ' Ordinary notes add their VAT to the bucket for their rate. A regrouping note has
                ' a non-zero totAtypique, and that amount goes into both HT totals with no VAT.
                If CDbl(.Item("totAtypique")) = 0 Then
                    ' The percentage becomes a fraction used as the table key, for example 5.5
                    ' becomes 0.055.
                    Dim p As Double = CDbl(.Item("txTVA")) / 100
                    TVATable(p) = CType(TVATable(p), Double) + CDbl(.Item("montantTVA"))
                    montantFactHT += CDbl(.Item("montantHT"))
                    montantFactHTAvecRem += CDbl(.Item("montantHTAvecRemise"))
                Else ' c'est un bon de regroupement
                    montantFactHT += CDbl(.Item("totAtypique"))
                    montantFactHTAvecRem += CDbl(.Item("totAtypique"))
                End If
                ' Any non-empty remark is appended with a line break.
                If CStr(.Item("obs")).Length Then obs += CStr(.Item("obs")) & ControlChars.CrLf
            End With
        Next
        ' The discount percentage is derived from the two HT totals. For example, 200 HT and 180
        ' after discount give (1 - 180/200) * 100 = 10. A zero HT total yields 0.
        Dim pcRemise As Double = CType(IIf(montantFactHT = 0, 0, (1 - (montantFactHTAvecRem) / montantFactHT) * 100), Double)

        'Créer une facture avec toutes les TVA
        Dim idFact As Integer
        Try
            gTxMgr.StartTransaction()
            ' On pré-enregistre une facture pour pouvoir avoir la FK
            ' elle sera complétée plus tard
            Using pcPre As cProcExec = New cProcExec("AddFact")
                ' The document type follows the note type: delivery notes give an invoice, return
                ' notes give a credit note.
                pcPre.AddParam("type", IIf(typeBL = TypeBonLivraison.LIVRAISON, TypeFact.FACTURE, TypeFact.AVOIR))
                pcPre.AddParam("numero", "")
                pcPre.AddParam("date", Now.AddDays(-1).ToShortDateString)
                pcPre.AddParam("montant", 0D)
                pcPre.AddParam("montantht", montantFactHT)
                pcPre.AddParam("ech", 0)
                Dim k As Integer = 0
                ' The VAT amounts go into tva1, tva2 and so on, in the table's enumeration order.
                For Each tva As DictionaryEntry In TVATable
                    k = k + 1
                    pcPre.AddParam("tva" & CStr(k), tva.Value)
                Next

                ' Any unused slots up to tva5 are sent as zero.
                While k < 5
                    k += 1
                    pcPre.AddParam("tva" & CStr(k), 0)
                End While

                pcPre.AddParam("remise", pcRemise)
                pcPre.AddParam("escompte", 0)
                pcPre.AddParam("taxePara", 0)
                pcPre.AddParam("transportHT", 0)
                pcPre.AddParam("transportTVA", 19.6D)
                pcPre.AddParam("tvaFixe", 0)
                pcPre.AddParam("id", 0, ParameterDirection.Output)
                pcPre.Exec()
                ' The new invoice id comes back through the output parameter and becomes the
                ' foreign key for the notes.
                idFact = pcPre.IntParamValue("id")
            End Using
            ' On rattache les bons de livraison à la facture
            Using pcBL As cProcExec = New cProcExec("UpdateBL")
                ' One command is reused for every note. Only idBL changes on each pass.
                pcBL.AddParam("idBL", 0)
                pcBL.AddParam("idFact", idFact)
                pcBL.AddParam("num", "")
                For i = 0 To dvListBL.Count - 1
                    pcBL.ChangeParamValue("idBL", dvListBL(i)("idLivr"))
                    pcBL.Exec()
                Next
            End Using
            ' The commit happens only after the header and every link have succeeded. Any failure
            ' rolls all of them back and is rethrown wrapped.
            gTxMgr.CommitTransaction()
        Catch e As Exception
            gTxMgr.RollbackTransaction()
            Throw New SyvozaException("Erreur de pré-sauvegarde de la piece", e)
        End Try

        ' Afficher le document de facture / avoir
        Using frm As New frmDetailFA
            ' The selection dialog closes only when the document form returns OK.
            If frm.ShowDialog(idFact, AutoPrintMode.Inactive) = Windows.Forms.DialogResult.OK Then Me.Close()
        End Using

    End Sub

    Private Sub btFactAv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFactAv.Click
        ProcessFactAv()
    End Sub

    Private Sub frmRechBLFact_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 And btFactAv.Visible Then
            ProcessFactAv()
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Builds a filter such as "idLivr=12 or idLivr=15" from column 1 of the rows whose checkbox in
    ''' column 0 is ticked.
    ''' </summary>
    Private Sub DSFactBL_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSFactBL.BeforeFill
        Dim i As Integer
        Dim ls As New cStringSeparator(" or ")

        For i = Me.firstDataRow To Me.lastDataRow
            If fgResult(i, 0) Then
                ls.AddElementFormat("idLivr={0}", fgResult(i, 1))
            End If
        Next
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSFactBL, dvListBL.TableViewName, ls.Build()))
    End Sub
End Class
