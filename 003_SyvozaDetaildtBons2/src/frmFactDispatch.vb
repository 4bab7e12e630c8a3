#Region "Imports"
Imports C1.Data
Imports C1.Win.C1Input
Imports Syvoza.slBase
#End Region
Public Class frmFactDispatch
    ''' <summary>
    ''' Amount the lines must add up to; set once per opening and read by validation, the even split
    ''' and the remainder fill.
    ''' </summary>
    Dim total As Double
    ''' <summary>
    ''' Instalment count taken from the split dialog; it keeps its value between splits.
    ''' </summary>
    Dim ech As Integer = 0
    ''' <summary>
    ''' Holds the caller's view object itself, so rows deleted and added here are what the caller
    ''' sees afterwards.
    ''' </summary>
    Dim dvEch As C1.Data.C1DataView
    ''' <summary>
    ''' Written into the idFact column of every saved row.
    ''' </summary>
    Dim idFact As Integer

    Public Overloads Function ShowDialog(ByVal idFact As Integer, ByVal numFact As String, ByVal typeFact As TypeFact _
                                    , ByVal totalTTC As Double, ByRef dvEchFact As C1DataView) As DialogResult
        Me.dvEch = dvEchFact
        Me.total = totalTTC
        Me.idFact = idFact
        Select Case typeFact
            Case TypeFact.Avoir : Text = "Dispatch d'avoir"
            Case TypeFact.AvoirInt : Text = "Dispatch d'avoir interne"
            Case TypeFact.Facture : Text = "Dispatch de facture"
            Case TypeFact.FactureInt : Text = "Dispatch de facture interne"
            Case TypeFact.FactureClient : Text = "Dispatch de facture client"
            Case TypeFact.AvoirClient : Text = "Dispatch d'avoir client"
        End Select

        ' An empty number or "-1" hides both number labels instead of showing a placeholder.
        If numFact = "" OrElse numFact = "-1" Then
            lblFactNum.Visible = False
            lblTFactNum.Visible = False
        Else
            lblFactNum.Text = numFact
        End If

        ' InitDispatch reads the fields stored above, so it must run after them.
        InitDispatch()
        tbTotal.Value = total
        Return MyBase.ShowDialog()
    End Function

    Private Sub InitDispatch()
        InitLignes()
        If dvEch.Count = 0 Then
            tbEch1.Value = total
            dtp1.Value = Now

        ElseIf dvEch.Count >= 1 Then
            RemplisLigneEcheance(dvEch(0), tbEch1, dtp1)
            If dvEch.Count >= 2 Then
                RemplisLigneEcheance(dvEch(1), tbEch2, dtp2)
                If dvEch.Count >= 3 Then
                    RemplisLigneEcheance(dvEch(2), tbEch3, dtp3)
                    If dvEch.Count >= 4 Then
                        RemplisLigneEcheance(dvEch(3), tbEch4, dtp4)
                        If dvEch.Count >= 5 Then
                            RemplisLigneEcheance(dvEch(4), tbEch5, dtp5)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub RemplisLigneEcheance(ByVal dataRow As C1.Data.C1DataRow, ByRef tbEch As C1.Win.C1Input.C1NumericEdit _
            , ByRef dtp As C1.Win.C1Input.C1DateEdit)
        tbEch.Enabled = True
        dtp.Enabled = True
        ' The date is set before the amount. If setting it runs that line's ValueChanged handler,
        ' the remainder the handler writes is then replaced by the stored amount. Amounts are
        ' shown without sign.
        dtp.Value = CDate(dataRow("dateEch"))
        tbEch.Value = Math.Abs(CDbl(dataRow("montant")))
    End Sub

    Private Sub Repartition()
        Dim dlg As New slCommun.frmEnterNumber
        ' Only OK takes the entered number; Cancel leaves every line untouched.
        Dim res As DialogResult = dlg.ShowDialog("Nombre d'échéances", 10 _
                            , 2, 5)
        If res = Windows.Forms.DialogResult.OK Then ech = CInt(dlg.Result)
        dlg.Dispose()
        dlg = Nothing

        If res = Windows.Forms.DialogResult.Cancel Then Exit Sub

        InitLignes()

        Dim montant As Double = Math.Round(total / ech)
        tbEch1.Value = total - montant * (ech - 1)
        dtp1.Value = Now
        dtp2.Value = Now.AddMonths(1)
        tbEch2.Value = CStr(montant)
        If ech >= 3 Then
            dtp3.Enabled = True
            dtp3.Value = Now.AddMonths(2)
            tbEch3.Value = CStr(montant)
        End If

        If ech >= 4 Then
            dtp4.Enabled = True
            dtp4.Value = Now.AddMonths(3)
            tbEch4.Value = CStr(montant)
        End If

        If ech >= 5 Then
            dtp5.Enabled = True
            dtp5.Value = Now.AddMonths(4)
            tbEch5.Value = CStr(montant)
        End If
    End Sub

    Private Sub InitLignes()
        tbEch1.Value = 0
        tbEch2.Value = 0 : tbEch2.Enabled = False
        tbEch3.Value = 0 : tbEch3.Enabled = False
        dtp3.Enabled = False
        tbEch4.Value = 0 : tbEch4.Enabled = False
        dtp4.Enabled = False
        tbEch5.Value = 0 : tbEch5.Enabled = False
        dtp5.Enabled = False
    End Sub

    Private Sub ValidateEch()
        Dim deltaLignes As Double = CDbl(tbEch1.Value) + CDbl(tbEch2.Value) + CDbl(tbEch3.Value) + CDbl(tbEch4.Value) + _
                CDbl(tbEch5.Value)

        ' The sum must equal the total to the cent before anything is saved.
        If Math.Round(deltaLignes, 2) <> Math.Round(total, 2) Then
            SyvozaMessage.Show(String.Format("Le total des montants entrés ({0:c}) ne correspond pas au total de la facture", deltaLignes) _
                    , "Erreur de saisie")
            ' None keeps the modal form open for correction; after saving, OK closes it and
            ' returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        SaveEch()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Every line is zeroed before saving, so SaveEch deletes all rows and adds none, while the
    ''' form stays open.
    ''' </summary>
    Private Sub CleanEch()
        InitLignes()
        SaveEch()
    End Sub

    Private Sub SaveEch()
        ' Rows are removed from the front until the view is empty, so the saved rows match the
        ' lines exactly and nothing is merged.
        While dvEch.Count <> 0
            dvEch.Delete(0)
        End While
        'we save new datas
        Dim datarow As C1DataRow
        ' Each non-zero line is saved; a line left at zero is skipped, e.g. 60, 0, 40 saves 60
        ' and 40.
        If CDbl(tbEch1.Value) <> 0 Then
            datarow = dvEch.AddNew
            datarow("montant") = tbEch1.Value
            ' ToShortDateString formats the date with the current culture's short pattern.
            datarow("dateEch") = CDate(dtp1.Value).ToShortDateString
            datarow("idFact") = idFact
            datarow.EndEdit()
        End If
        If CDbl(tbEch2.Value) <> 0 Then
            datarow = dvEch.AddNew
            datarow("montant") = tbEch2.Value
            datarow("dateEch") = CDate(dtp2.Value).ToShortDateString
            datarow("idFact") = idFact
            datarow.EndEdit()
        End If
        If CDbl(tbEch3.Value) <> 0 Then
            datarow = dvEch.AddNew
            datarow("montant") = tbEch3.Value
            datarow("dateEch") = CDate(dtp3.Value).ToShortDateString
            datarow("idFact") = idFact
            datarow.EndEdit()
        End If
        If CDbl(tbEch4.Value) <> 0 Then
            datarow = dvEch.AddNew
            datarow("montant") = tbEch4.Value
            datarow("dateEch") = CDate(dtp4.Value).ToShortDateString
            datarow("idFact") = idFact
            datarow.EndEdit()
        End If
        If CDbl(tbEch5.Value) <> 0 Then
            datarow = dvEch.AddNew
            datarow("montant") = tbEch5.Value
            datarow("dateEch") = CDate(dtp5.Value).ToShortDateString
            datarow("idFact") = idFact
            datarow.EndEdit()
        End If
    End Sub

    Private Sub dtp2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp2.ValueChanged
        tbEch2.Enabled = True
        tbEch2.Value = CStr(total - CDbl(tbEch1.Value))
        tbEch2.Select()
        dtp3.Enabled = True
    End Sub

    Private Sub dtp3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp3.ValueChanged
        tbEch3.Enabled = True
        tbEch3.Value = CStr(total - CDbl(tbEch1.Value) - CDbl(tbEch2.Value))
        tbEch3.Select()
        dtp4.Enabled = True
    End Sub

    Private Sub dtp4_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp4.ValueChanged
        tbEch4.Enabled = True
        tbEch4.Value = CStr(total - CDbl(tbEch1.Value) - CDbl(tbEch2.Value) - CDbl(tbEch3.Value))
        tbEch4.Select()
        dtp5.Enabled = True
    End Sub

    ''' <summary>
    ''' Last line, so there is no further date to unlock.
    ''' </summary>
    Private Sub dtp5_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp5.ValueChanged
        tbEch5.Enabled = True
        tbEch5.Value = CStr(total - CDbl(tbEch1.Value) - CDbl(tbEch2.Value) - CDbl(tbEch3.Value) - CDbl(tbEch4.Value))
        tbEch5.Select()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateEch()
    End Sub

    Private Sub btRepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRepart.Click
        Repartition()
    End Sub

    Private Sub btDeleteAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDeleteAll.Click
        CleanEch()
    End Sub

    Private Sub frmFactDispatch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            Repartition()
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ' Moving focus to the OK button first takes it off the field being typed in. WinForms
            ' then validates that field, so its entry is committed before ValidateEch reads the
            ' amounts.
            Me.ActiveControl = btOK
            ValidateEch()
            e.Handled = True
        End If
    End Sub

    Private Sub frmFactDispatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles Me.KeyPress
        If CStr(e.KeyChar) = vbCr Then
            ' Enter moves on only inside the instalment lines, which relies on every line control
            ' having a tab index between those of dtp1 and dtp5. Outside that range, Enter is left
            ' alone.
            If Me.ActiveControl.TabIndex >= dtp1.TabIndex AndAlso Me.ActiveControl.TabIndex <= dtp5.TabIndex Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, False)
                e.Handled = True
            End If
        End If
    End Sub
End Class
