' Shows an error report dialog for an exception and can mail that report. ShowDialog(ex) first
' saves a screenshot as a PNG beside the executable, hides the optional group boxes and fills the
' exception text, then opens the form modally. The more-details button and the mail checkbox each
' resize the form and move gbErrorDetail below gbMailParam. When the user clicks either closing
' button with mail checked, SendMail builds and sends a plain-text message. If the send fails the
' dialog stays open; otherwise the screenshot file is deleted. scrFileName links these steps, so
' ShowDialog(ex) must run before anything else.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports Syvoza.slBase.defs
Imports Syvoza.slBase.Utils
Imports System.IO

Public Class ExceptionMail
    Inherits frmBaseDlg

    ''' <summary>
    ''' Screenshot path set by ShowDialog(ex), attached by SendMail and deleted by the button
    ''' handlers.
    ''' </summary>
    Private scrFileName As String
    ''' <summary>
    ''' Full text of the last send failure, shown when the status label is double-clicked; it stays
    ''' Nothing until a send fails.
    ''' </summary>
    Private lastException As String

    Public Sub New()
        MyBase.New
        InitializeComponent()
    End Sub

    Public Overloads Function ShowDialog(ByVal ex As Exception) As DialogResult
        ' Pre-fills the sender with the value saved after the last successful send.
        If MyPoste IsNot Nothing Then textFrom.Text = MyPoste.MailSender
        scrFileName = Application.StartupPath & "\ExcScreen.png"
        cScreenCapture.CaptureScreenToFile(scrFileName, Imaging.ImageFormat.Png)

        gbErrorDetail.Visible = False
        gbMailParam.Visible = False
        lblStatus.Visible = False
        ' Sizes the form to the error panel alone because both group boxes start hidden; the
        ' toggle methods later add or subtract their heights.
        Me.ClientSize = New Size(Me.ClientSize.Width, pnlError.Height + 5)
        textException.Text = "Application: " & Application.ProductName & vbCrLf
        textException.Text &= String.Format("Date: {0:dd/MM/yy HH:mm}", Now) & vbCrLf
        textException.Text &= "Version: " & Application.ProductVersion & vbCrLf
        If MyPoste IsNot Nothing Then textException.Text &= "Poste: " & MyPoste.PosteName & vbCrLf
        textException.Text &= vbCrLf
        textException.Text &= Utils.GetFullExceptionText(ex)
        Return Me.ShowDialog
    End Function

    ''' <summary>
    ''' Adding and subtracting the same height means two toggles bring the form back to its size.
    ''' The box then goes 2 pixels below the mail panel, or takes the panel's top when that panel is
    ''' hidden.
    ''' </summary>
    Private Sub ChangeErrorDetailVisibility()
        If gbErrorDetail.Visible = True Then
            gbErrorDetail.Visible = False
            Me.Height = Me.Height - gbErrorDetail.Height
            btMore.Text = "Afficher les détails de l'erreur. >>"
        Else
            gbErrorDetail.Visible = True
            Me.Height = Me.Height + gbErrorDetail.Height
            btMore.Text = "<< Cacher les détails de l'erreur."
            textMsg.Select()
        End If
        If gbMailParam.Visible Then
            gbErrorDetail.Top = gbMailParam.Top + gbMailParam.Height + 2
        Else
            gbErrorDetail.Top = gbMailParam.Top
        End If
    End Sub

    ''' <summary>
    ''' If gbMailParam is 120 high and lblStatus is 20, the form grows by 140 when shown and shrinks
    ''' by 140 when hidden.
    ''' </summary>
    Private Sub ChangeEmailVisibility()
        If gbMailParam.Visible Then
            gbMailParam.Visible = False
            lblStatus.Visible = False
            Me.Height = Me.Height - gbMailParam.Height - lblStatus.Height
        Else
            gbMailParam.Visible = True
            lblStatus.Visible = True
            Me.Height = Me.Height + gbMailParam.Height + lblStatus.Height
        End If
        If gbMailParam.Visible Then
            gbErrorDetail.Top = gbMailParam.Top + gbMailParam.Height + 2
        Else
            gbErrorDetail.Top = gbMailParam.Top
        End If
    End Sub

    Private Function SendMail() As Boolean
        ' A blank sender returns False, which makes the button handlers keep the dialog open.
        If textFrom.Text.Trim.Length = 0 Then
            MessageBox.Show("Vous devez entrer une adresse email valide ou un nom de société dans la case de l'expéditeur", "Envoi de message", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim mailer As SmtpClient
        Dim mail As MailMessage = Nothing
        lblStatus.Text = "Message en cours d'envoi"
        ' Refresh repaints the label before the blocking Send call below.
        lblStatus.Refresh()
        Cursor = Cursors.WaitCursor
        Try
            ' Creates the new mail
            mail = New MailMessage
            With mail
                ' Sender and Recipient
                If Utils.IsEmail(textFrom.Text.Trim) Then
                    .From = New MailAddress(textFrom.Text.Trim)
                Else
                    .From = New MailAddress("bugreports@support.example")
                End If
                .To.Add("bugreports@support.example")
                .Subject = textSubject.Text.Trim & " - " & textFrom.Text.Trim
                .Priority = MailPriority.Normal
                .IsBodyHtml = False
                .Body = textMsg.Text & vbCrLf & vbCrLf & textException.Text
                If chkAttachScreenShot.Checked Then
                    .Attachments.Add(New Attachment(scrFileName))
                End If
            End With

            mailer = New SmtpClient
            ' GMAIL Smtp Exchange Server Settings
            mailer.Credentials = New System.Net.NetworkCredential("bugreports@support.example", "<smtp-password>") ' define credentials for the gmail account that I want to use as mail sender 

            mailer.Port = 587    ' port 587 is the port that Gmail offers for sending mails
            mailer.Host = "smtp.gmail.com"

            mailer.EnableSsl = True ' enables encryption 

            ' Send is synchronous. Only SmtpException and ArgumentException are caught below;
            ' other exceptions propagate out of the click handler.
            mailer.Send(mail) ' Sends the mail
            mail.Dispose()
            lblStatus.Text = "Message envoyé"
            If MyPoste IsNot Nothing Then MyPoste.MailSender = textFrom.Text.Trim
            Return True
        Catch smtpEx As SmtpException
            lblStatus.Text = "ERREUR D'ENVOI: " & smtpEx.Message
            lastException = Utils.GetFullExceptionText(smtpEx)
            Return False
        Catch argEx As ArgumentException
            lblStatus.Text = "ERREUR DE PARAMETRE: " & argEx.Message
            lastException = Utils.GetFullExceptionText(argEx)
            Return False
        Finally
            ' Disposing the message also disposes its attachment, which frees the screenshot file
            ' before the handlers delete it.
            If mail IsNot Nothing Then mail.Dispose()
            Cursor = Cursors.Default
        End Try
    End Function

    Private Sub btTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTerminate.Click
        ' AndAlso runs SendMail only when mail is checked. Setting DialogResult to None keeps the
        ' modal dialog open so the user can correct the sender and try again.
        If chkMail.Checked AndAlso SendMail() = False Then
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            File.Delete(scrFileName)
        End If
    End Sub

    Private Sub btRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRetry.Click
        ' Same flow as btTerminate_Click.
        If chkMail.Checked AndAlso SendMail() = False Then
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            File.Delete(scrFileName)
        End If
    End Sub

    Private Sub btMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMore.Click
        ChangeErrorDetailVisibility()
    End Sub

    Private Sub lblStatus_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblStatus.DoubleClick
        SyvozaMessage.Show(lblStatus.Text, lastException, "Detail de l'erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub chkMail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMail.CheckedChanged
        ' ChangeEmailVisibility flips the panel's current visibility on every change rather than
        ' reading Checked.
        ChangeEmailVisibility()
    End Sub
End Class
