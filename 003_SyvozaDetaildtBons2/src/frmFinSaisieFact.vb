''' <summary>
''' Finishes entering an invoice. ShowDialog loads the gross amount and the rates, recomputes the
''' totals and opens the modal form. F3 or the dispatch button fills the dataset once and opens
''' frmFactDispatch on dvEchFact. The overridden SaveFact runs AddFact and keeps the returned id in
''' myIdFact. It then rewrites the due-date rows if the dataset changed, and closes the form with
''' OK.
''' </summary>
Public Class frmFinSaisieFact

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property idFact() As Integer
        Get
            ' Holds the id that SaveFact read back from AddFact.
            Return MyBase.myIdFact
        End Get
    End Property

    Private numFact As String
    Private typeFact As slBase.TypeFact
    Private dateStr As String
    Private qtt As Integer

    Overloads Function ShowDialog(ByVal numFact As String, ByVal typeFact As slBase.TypeFact, ByVal totalHT As Double, ByVal pRemise As Double, ByVal dateStr As String, Optional ByVal qtt As Integer = -1) As Windows.Forms.DialogResult
        Me.numFact = numFact
        Me.typeFact = typeFact
        Me.dateStr = dateStr
        Me.qtt = qtt
        'MontantBrut
        montant = totalHT / (1.0 - pRemise)
        Me.lblHT.Value = montant
        Me.tbPRemise.Value = pRemise
        Me.tbPEscompte.Value = 0
        Me.tbPTP.Value = 0
        ' SaveFact multiplies this by 100, so it sends transportTVA as 19.6.
        Me.tbPTransport.Value = 0.196D
        Me.lblMRemise.Value = 0
        Me.lblMEscompte.Value = 0
        Me.lblMTP.Value = 0
        Me.tbMTransport.Value = 0

        ' Runs after every field is seeded so the labels show the seeded values before the user
        ' sees the form.
        ComputeValues()
        Return MyBase.ShowDialog()
    End Function

    Private Sub DispatchFact()
        With Me.DSSaisieFact
            ' Fills the dataset only once, so edits made in an earlier dispatch are not reloaded
            ' away.
            If Not .Filled Then .Fill()
        End With

        Using form As New frmFactDispatch()
            ' The dispatch form edits the same dvEchFact rows that SaveFact later writes.
            form.ShowDialog(-1, Me.numFact, Me.typeFact, lblTTC.Value, Me.dvEchFact)
        End Using
    End Sub


    Public Sub AllowChangeRemise()
        Me.tbPRemise.ReadOnly = False
    End Sub

    Protected Overrides Sub SaveFact()
        Dim n As Integer = 0
        With New slConnect.cProcExec("AddFact")
            .AddParam("type", typeFact)
            .AddParam("numero", numFact)
            .AddParam("date", dateStr)
            .AddParam("montant", lblTTC.Value)
            .AddParam("montantht", lblHT.Value)
            .AddParam("ech", IIf(dvEchFact.Count <> 0, 1, 0))
            Dim tva As DictionaryEntry
            ' Sends tva1 through tva5. With three table entries, tva4 and tva5 are sent as 0.
            For Each tva In slCommun.defs.TVATable
                n += 1
                .AddParam("tva" + CStr(n), tva.Value)
            Next
            While n < 5
                n += 1
                .AddParam("tva" + CStr(n), 0)
            End While
            ' Rates are held as fractions and sent as percentages, so 0.05 becomes 5.
            .AddParam("remise", Me.tbPRemise.Value * 100)
            .AddParam("escompte", Me.tbPEscompte.Value * 100)
            .AddParam("taxePara", Me.tbPTP.Value * 100)
            .AddParam("transportHT", Me.tbMTransport.Value)
            .AddParam("transportTVA", Me.tbPTransport.Value * 100)
            .AddParam("tvaFixe", IIf(skipTVACalc, 1, 0))
            .AddParam("qtt", Me.qtt)
            .AddParam("id", 0, ParameterDirection.Output)
            .Exec()
            ' The output id is readable only after Exec. The due-date rows below are keyed on it.
            myIdFact = .IntParamValue("id")
        End With
        If (Me.DSSaisieFact.HasChanges()) Then
            ' Deletes the invoice's existing due dates first, then inserts every row in the view
            ' again.
            slCommun.SqlUtils.ExecSimpleProc("CleanEchFact", "idFact", myIdFact)
            If Me.dvEchFact.Count <> 0 Then
                With (New slConnect.cProcExec("AddEchFact"))
                    .AddParam("idFact", myIdFact)
                    ' Parameters are declared once, and only their values change for each row.
                    .AddParam("dateEch", "", 10, ParameterDirection.Input)
                    .AddParam("montant", 0D)
                    For n = 0 To Me.dvEchFact.Count - 1
                        .ChangeParamValue("dateEch", Me.dvEchFact(n)("dateEch"))
                        .ChangeParamValue("montant", Me.dvEchFact(n)("montant"))
                        .Exec()
                    Next
                End With
            End If
        End If
        Me.DialogResult() = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmFinSaisieFact_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F3
                DispatchFact()
                ' Marks the key as handled so the form does not process F3 further.
                e.Handled = True
        End Select
    End Sub

    Private Sub btDispatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDispatch.Click
        DispatchFact()
    End Sub

    Private Sub DSSaisieFact_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSSaisieFact.BeforeFill
        ' The fill loads only due-date rows whose idFact is -1.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSSaisieFact, Me.dvEchFact.TableName, "idFact=-1"))
    End Sub

End Class
