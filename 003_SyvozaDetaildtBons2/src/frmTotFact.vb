''' <summary>
''' Computes an invoice's totals from its pre-tax amount: discount, then early-payment discount,
''' then the TP surcharge, then VAT, then transport, ending at the all-in total. ComputeValues does
''' this and runs again whenever a rate or transport field is validated. Once the VAT dialog returns
''' OK, the skipTVACalc flag makes ComputeValues sum the VAT table as stored instead of rescaling
''' it. Saving goes through SaveFact, which the base form refuses and subclasses must override; the
''' OK button and F8 both call it.
''' </summary>
Public Class frmTotFact

    Protected myIdFact As Integer = -1
    Protected montant As Double

    ''' <summary>
    ''' Nothing shown resets this to False, so after the first accepted VAT edit it stays set for
    ''' the life of the form.
    ''' </summary>
    Protected skipTVACalc As Boolean = False

    ''' <summary>
    ''' Each step builds on the previous total, and rates are fractions. For example, HT 100 with
    ''' rates 0.1, 0.02 and 0.05 gives 90, then 88.2, then 92.61.
    ''' </summary>
    Protected Sub ComputeValues()
        Dim mTVA, mTVA0 As Double
        mTVA = 0

        lblMRemise.Value = CDbl(lblHT.Value) * CDbl(tbPRemise.Value)
        lblTRemise.Value = CDbl(lblHT.Value) - CDbl(lblMRemise.Value)

        lblMEscompte.Value = CDbl(lblTRemise.Value) * CDbl(tbPEscompte.Value)
        lblTEscompte.Value = CDbl(lblTRemise.Value) - CDbl(lblMEscompte.Value)

        lblMTP.Value = CDbl(lblTEscompte.Value) * CDbl(tbPTP.Value)
        lblTTP.Value = CDbl(lblTEscompte.Value) + CDbl(lblMTP.Value)

        If skipTVACalc Then
            For Each mTVA0 In slCommun.defs.TVATable.Values
                mTVA += mTVA0
            Next
        Else
            ' Applies the same three rate factors to each VAT base amount, so the VAT follows the
            ' discounted total.
            For Each mTVA0 In slCommun.defs.TVATable.Values
                mTVA += mTVA0 * (1 - CDbl(tbPRemise.Value)) * (1 - CDbl(tbPEscompte.Value)) * (1 + CDbl(tbPTP.Value))
            Next
        End If
        ' Rounds only the VAT to 2 decimals. The other totals stay unrounded.
        mTVA = Math.Round(mTVA, 2)

        lblMTVA.Value = mTVA
        lblTTVA.Value = CDbl(lblTTP.Value) + CDbl(lblMTVA.Value)

        lblTTransport.Value = CDbl(tbMTransport.Value) * (1 + CDbl(tbPTransport.Value))

        lblTTC.Value = CDbl(lblTTVA.Value) + CDbl(lblTTransport.Value)

    End Sub

    ' ouvre la boite de saisie de la TVA
    Private Sub EditTVA()
        Dim newMTVA As DialogResult
        Using saisieTVA As New frmSaisieTVA
            ' The dialog receives the rates only while VAT is still derived from them.
            If skipTVACalc Then
                newMTVA = saisieTVA.ShowDialog()
            Else
                newMTVA = saisieTVA.ShowDialog( _
                CDbl(tbPRemise.Value),
                CDbl(tbPEscompte.Value), _
                CDbl(tbPTP.Value))
            End If
        End Using
        ' On cancel, the flag and totals stay as they were.
        If newMTVA = DialogResult.OK Then
            skipTVACalc = True
            ComputeValues()
        End If
    End Sub

    Public Function ShowDialog() As DialogResult
        SetIcon(My.Resources.Fact_Base_16)
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Subclasses supply the actual save. Calling this base version always throws.
    ''' </summary>
    Protected Overridable Sub SaveFact()
        Throw New Syvoza.slBase.Utils.SyvozaException("SaveFact doit être surchargé")
    End Sub

    Private Sub frmTotFact_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F2
                ' F2 is consumed even when the VAT button is hidden.
                If btEditTVA.Visible Then EditTVA()
                e.Handled = True
            Case Keys.F8
                ' Moving focus first lets the field being left raise Validated, so the totals are
                ' recomputed before saving.
                ActiveControl = btOK
                SaveFact()
                e.Handled = True
        End Select
    End Sub

    Private Sub frmTotFact_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = vbCr Then
            ' Enter acts like Tab from the discount field through the fields before transport,
            ' ordered by TabIndex.
            If ActiveControl.TabIndex >= tbPRemise.TabIndex AndAlso ActiveControl.TabIndex < tbMTransport.TabIndex Then
                SendKeys.Send(vbTab)
                e.Handled = True
            ElseIf ActiveControl Is tbMTransport Then
                ActiveControl = btOK
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveFact()
    End Sub

    ''' <summary>
    ''' Each input handler below recomputes every total, not only the ones that depend on its field.
    ''' </summary>
    Private Sub tbPRemise_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPRemise.Validated
        ComputeValues()
    End Sub

    Private Sub tbPEscompte_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPEscompte.Validated
        ComputeValues()
    End Sub

    Private Sub tbPTP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPTP.Validated
        ComputeValues()
    End Sub

    Private Sub btEditTVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEditTVA.Click
        EditTVA()
    End Sub

    Private Sub tbPTransport_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPTransport.Validated
        ComputeValues()
    End Sub

    Private Sub tbMTransport_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMTransport.Validated
        ComputeValues()
    End Sub

End Class
