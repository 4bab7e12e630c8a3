' A form that starts a server-side SQL trace, stops it, and mails the resulting .trc file.
' StartTracing writes an .ini file that describes the trace, then passes its path to the
' trace_build procedure and keeps the returned id in traceId. TerminateTracing stops that trace
' through the "trace" procedure, or uses id 0 when none is held, and closing the form stops any
' trace still held. SendTrace attaches the trace file to a mail sent through the SMTP server typed
' by the user, and only a successful send saves the sender and server that Load reads back.
Imports System.Text
Imports Syvoza.slCommun.SqlUtils
Imports System.Net.Mail
Imports Syvoza.slBase

Public Class frmSQLTrace

    ''' <summary>
    ''' -1 means this form holds no trace id; StartTracing sets it from trace_build and
    ''' TerminateTracing resets it.
    ''' </summary>
    Private traceId As Integer = -1
    ''' <summary>
    ''' Base path without extension; ".trc" is appended wherever the trace file itself is needed.
    ''' </summary>
    Private traceFileName As String

    Private Sub frmSQLTrace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set at load, before any button can call StartTracing or SendTrace, which both rely on
        ' it.
        traceFileName = Application.StartupPath & "\Traces\ActivityTrace"
        tbEmail.Text = GetSetting("Syvoza", "Default", "SenderMail", "")
        tbSMTP.Text = GetSetting("Syvoza", "Default", "SMTPServer", "")
    End Sub

    Private Sub StartTracing()
        Dim iniFileName As String
        Dim sb As New StringBuilder

        ' Repeats the literal base of traceFileName instead of using the field, so a change to one
        ' path must be made in both.
        iniFileName = Application.StartupPath & "\Traces\ActivityTrace" & ".ini"
        ' WriteAllText fails if the folder is missing; CreateDirectory does nothing when it
        ' already exists.
        IO.Directory.CreateDirectory(Application.StartupPath & "\Traces")
        sb.AppendLine("@tracefile         = " & traceFileName)
        sb.AppendLine("@maxfilesize       = 50")
        ' The stop time is one hour ahead, written with the current culture's date format.
        sb.AppendLine("@stoptime          = " & Now.AddHours(1).ToString)
        sb.AppendLine("@options           = 2 ")
        sb.AppendLine("@events            = 10,11,12,13,16,17,19,33,55")
        sb.AppendLine("@columns           = 1,10,11,12,13,14,15,16,17,18,25")
        sb.AppendLine("@filter1           = 10, 0, 7, N'SQL Profiler'")

        ' False overwrites any earlier .ini instead of appending to it.
        My.Computer.FileSystem.WriteAllText(iniFileName, sb.ToString(), False, System.Text.Encoding.Default)

        ' An existing trace file is left over from an earlier run; errors are swallowed so a trace
        ' that is already stopped or a locked file does not block the new start.
        If My.Computer.FileSystem.FileExists(traceFileName & ".trc") Then
            Try
                ExecSimpleProc("trace", "traceid", 0, "setstatus", 2)
            Catch ex As Exception
            End Try

            Try
                My.Computer.FileSystem.DeleteFile(traceFileName & ".trc")
            Catch ex As Exception
            End Try
        End If

        traceId = ExecReturnProc("trace_build", "traceini", iniFileName, "traceid", 0)
    End Sub

    Private Sub TerminateTracing()
        ' Without a held id it falls back to id 0 and ignores errors; with an id, errors reach the
        ' caller and traceId stays set because the reset comes after the call.
        If traceId = -1 Then
            Try
                ExecSimpleProc("trace", "traceid", 0, "setstatus", 2)
            Catch ex As Exception
            End Try
        Else
            ExecSimpleProc("trace", "traceid", traceId, "setstatus", 2)
            traceId = -1
        End If

    End Sub

    Private Sub SendTrace()
        If Not My.Computer.FileSystem.FileExists(traceFileName & ".trc") Then
            SyvozaMessage.Show("Impossible de trouver le fichier de trace " & traceFileName & ".trc", "Envoi de trace",
                               SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try

            ' Instanciation du MailMessage
            Dim myMail As New MailMessage()

            With myMail

                ' Adresses de l'expéditeur et du destinataire
                .From = New MailAddress(tbEmail.Text.Trim)
                .To.Add("support@vendor.example")

                ' Sujet du mail
                .Subject = "Trace SQL"

                ' Priorité du message
                .Priority = MailPriority.Normal

                ' Préciser que le mail n'est pas au format HTML
                .IsBodyHtml = False

                .Body = "Trace SQL"

                ' Pièces jointes
                Try
                    ' On failure Exit Sub still runs the outer Finally, so the cursor is reset.
                    .Attachments.Add(New Attachment(traceFileName & ".trc"))
                Catch ex As Exception
                    SyvozaMessage.Show("Le fichier de trace ne peut être envoyé:", Utils.GetFullExceptionText(ex), "Envoi de trace",
                                       SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

            End With

            ' Envoi du mail
            Dim SmtpMail As New SmtpClient(tbSMTP.Text.Trim)
            ' The Finally disposes the message, which releases the attached file, and the client
            ' whether Send succeeds or throws.
            Try
                SmtpMail.Send(myMail)
            Finally
                myMail.Dispose()
                SmtpMail.Dispose()
            End Try

            ' Affichage du statut
            lblMailStatus.Text = "Message envoyé"
            ' Only reached after a successful send, so failed values are not remembered.
            SaveSetting("Syvoza", "Default", "SenderMail", tbEmail.Text.Trim)
            SaveSetting("Syvoza", "Default", "SMTPServer", tbSMTP.Text.Trim)

        Catch ex As SmtpException
            lblMailStatus.Text = "ERREUR D'ENVOI: " & ex.Message
            SyvozaMessage.Show("Erreur d'envoi: ", Utils.GetFullExceptionText(ex), "Envoir email",
                               SyvozaMessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidOperationException
            ' Covers a malformed or empty sender address and an empty SMTP host; any other
            ' exception type propagates to the button handler.
            lblMailStatus.Text = "ERREUR DE PARAMETRE: " & ex.Message
            SyvozaMessage.Show("Erreur de paramètre: ", Utils.GetFullExceptionText(ex), "Envoir email",
                               SyvozaMessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A trace is stopped on close only when this form started it.
        If traceId <> -1 Then
            TerminateTracing()
        End If
    End Sub

    Private Sub btStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStart.Click
        StartTracing()
    End Sub

    Private Sub btSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSend.Click
        SendTrace()
    End Sub

    Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStop.Click
        TerminateTracing()
    End Sub

End Class
