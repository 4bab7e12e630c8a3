''' <summary>Saisie d'un bon par code barre : chaque code lu (Entrée) ajoute la quantité au bon.</summary>
Public Class frmSaisieCB
    Inherits frmSaisieBon

    Protected Friend WithEvents lblCode As New Label With {.Name = "lblCode", .Text = "Code barre", .Location = New Point(0, 4), .AutoSize = True}
    Protected Friend WithEvents tbCode As New TextBox With {.Name = "tbCode", .Location = New Point(92, 0), .Width = 160}
    Protected Friend WithEvents lblQte As New Label With {.Name = "lblQte", .Text = "Quantité", .Location = New Point(270, 4), .AutoSize = True}
    ''' <summary>
    ''' Defaults to 1 and is reset to "1" after each successful add, so a plain scan adds one unit.
    ''' </summary>
    Protected Friend WithEvents tbQte As New TextBox With {.Name = "tbQte", .Location = New Point(340, 0), .Width = 50, .Text = "1"}
    Protected Friend WithEvents btAjouter As New Button With {.Name = "btAjouter", .Text = "Ajouter", .Location = New Point(400, 0), .Size = New Size(75, 23)}

    Public Sub New()
        Name = "frmSaisieCB"
        pnlSaisie.Controls.AddRange(New Control() {lblCode, tbCode, lblQte, tbQte, btAjouter})
        ' The input panel is shrunk to one row, and the recap group is moved just below it and
        ' made 150 px taller to fill the space that is freed.
        pnlSaisie.Height = 30
        gbRecap.Top = pnlSaisie.Bottom + 4
        gbRecap.Height += 150
        ' These inherited controls are hidden, so only code and quantity are entered on this form.
        For Each c As Control In New Control() {dtpDateLivr, tbMotif, lblFourn}
            c.Visible = False
        Next
    End Sub

    ''' <summary>Un bon client enregistré est ouvert aussitôt (DisplayBon) pour être vérifié.</summary>
    Protected Overrides Function SaveAndLog() As Boolean
        ' If the base save fails, the bon is not opened and False goes back to the caller.
        If Not MyBase.SaveAndLog() Then Return False
        If modeClient Then DisplayBon()
        Return True
    End Function

    ''' <summary>Ouvre le bon enregistré.</summary>
    Protected Overridable Function DisplayBon() As Boolean
        ' CType gives both branches of If the common type frmDetailBon: frmDetailBC for an order,
        ' otherwise frmDetailBL. Using disposes the form once the dialog closes.
        Using frm As frmDetailBon = If(IsCommande, CType(New frmDetailBC, frmDetailBon), New frmDetailBL)
            Return frm.ShowDialog(IdBon) = DialogResult.OK
        End Using
    End Function

    Private Sub tbCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tbCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops the Enter key from going on to the text box, so only the add runs.
            e.SuppressKeyPress = True
            ' A scanner's Enter goes through the same validation and add as a click on the button.
            btAjouter.PerformClick()
        End If
    End Sub

    Private Sub btAjouter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAjouter.Click
        Dim code As Long, q As Integer
        ' Only the code is trimmed. A code or quantity such as "abc" or "2.5" shows the message
        ' and leaves both fields unchanged. Zero or negative quantities pass this check and go to
        ' AddArticle.
        If Not Long.TryParse(tbCode.Text.Trim, code) OrElse Not Integer.TryParse(tbQte.Text, q) Then
            SyvozaMessage.Show("Code barre ou quantité incorrect.", Text)
        ElseIf AddArticle(code, q) Then
            ' The fields are reset only when AddArticle reports success; otherwise the code stays
            ' for correction.
            tbCode.Clear()
            tbQte.Text = "1"
        End If
        ' Focus goes back to the code field in every case, ready for the next scan.
        tbCode.Focus()
    End Sub
End Class
