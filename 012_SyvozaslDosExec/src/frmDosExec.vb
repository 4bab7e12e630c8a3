''' <summary>
''' A modal dialog that runs a list of shell commands one after another, showing one label per
''' command and streaming their output into a single rich text box. ShowDialog builds the labels and
''' queues the commands. Load raises StartCmd, which starts the command at currentCommandIndex. The
''' Exited handler advances the index and raises StartCmd again only when the exit code is 0, so a
''' nonzero exit stops the chain. m_HasError gathers start, exit, abort and stop failures for the
''' caller, and closing is refused while a command runs unless btClose is enabled.
''' </summary>
Public Class frmDosExec

	Public Sub New()
		MyBase.New()

    	'Cet appel est requis par le Concepteur Windows Forms.
    	InitializeComponent()

    	'Placez toute initialisation après l'appel InitializeComponent

	End Sub

	Private WithEvents m_cmd As New twComps.CommandLineProcess
	Private currentCommandIndex As Integer = 0
	Private cmdList As New ArrayList
	Private cmdLblList As New ArrayList
    Private m_HasError As Boolean = False
    Private Event StartCmd()
	Public ReadOnly Property HasError() As Boolean
		Get
			Return m_HasError
		End Get
	End Property
	Public Overloads Function ShowDialog(ByVal commandList As Syvoza.slCommun.cKeyedList) As DialogResult
		Dim s As String
		Dim labelVPos As Integer = 0
		Dim l As Label
		' StartCmd is wired only here, so opening the form through the base ShowDialog would raise
		' it from Load with no handler and run nothing.
		AddHandler StartCmd, AddressOf StartCommand
        m_cmd.OutputCodepage = 850
		For Each s In commandList.Keys
			l = New Label
			With l
				.Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
				' Labels are stacked 28 pixels apart from y=12, so the third key sits at 12 + 2*28
				' = 68.
				.Location = New Drawing.Point(40, 12 + labelVPos * 28)
				.Text = s
				.Size = New Drawing.Size(240, 23)
			End With
			Controls.Add(l)
			cmdLblList.Add(l)
			' Both lists are filled in the same order, so StartCommand can use one index to find a
			' command and its label.
			cmdList.Add(commandList(s))
			labelVPos += 1
		Next
		Return MyBase.ShowDialog()
	End Function
	Private Sub frmDosExec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		btClose.Enabled = False
		RaiseEvent StartCmd()
	End Sub
	Private Sub StartCommand()
		If cmdList.Count > currentCommandIndex Then
			Dim cmd As String = CStr(cmdList(currentCommandIndex))
			' The command is split at its first space, so "copy a b" gives Command "copy" and
			' Arguments " a b", keeping the leading space.
			Dim term As Integer = cmd.IndexOf(" "c)
			If term < 0 Then
				m_cmd.Command = cmd
				m_cmd.Arguments = ""
			Else
				m_cmd.Command = cmd.Substring(0, term)
				m_cmd.Arguments = cmd.Substring(term)
			End If
			m_cmd.UseComSpec = True
			' The previous label goes back to regular and the current one turns bold, marking
			' progress.
			If currentCommandIndex <> 0 Then
				DirectCast(cmdLblList.Item(currentCommandIndex - 1), Label).Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
			End If
			DirectCast(cmdLblList.Item(currentCommandIndex), Label).Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
			lblError.Text = "Traitement de la commande en cours ...."
			' On a failed start the index is not advanced, and nothing here starts the next
			' command.
			If Not m_cmd.Start() Then
				lblError.Text = lblError.Text & vbCrLf & "Erreur de démarrage de la commande " & m_cmd.Command
				m_HasError = True
			End If
		Else
			' Reached once the index passes the last command, which is also the case for an empty
			' list.
			lblError.Text = "Fin de traitement de la commande"
			btClose.Enabled = True
			btAbort.Enabled = False
		End If

    End Sub
    Private Sub OnOutputLine(ByVal sender As Object, ByVal e As twComps.CommandLineProcess.OutputLineEventArgs) Handles m_cmd.OutputLine
        Dim rtb As RichTextBox
        If (e.Text Is Nothing) Then
            Return
        ElseIf (e.Text.Length = 0) Then
            Return
        ElseIf e.OutputType = twComps.CommandLineProcess.OutputType.StdOutput Then
            ' Standard output and standard error both go to the same box. Null and empty lines are
            ' dropped above.
            rtb = richEditStdOutput
        ElseIf e.OutputType = twComps.CommandLineProcess.OutputType.StdError Then
            rtb = richEditStdOutput
        Else
            Return
        End If
        ' Serializes appends with the blank-line separator written in OnExited.
        SyncLock Me
            rtb.AppendText(e.Text + ControlChars.Lf)
        End SyncLock
    End Sub
    Private Sub OnExited(ByVal sender As Object, ByVal e As twComps.CommandLineProcess.ExitedEventArgs) Handles m_cmd.Exited
        ' An exit that reports UndefinedCodeValue is ignored: no advance and no error flag.
        If e.ExitCode <> twComps.CommandLineProcess.UndefinedCodeValue Then
            If m_cmd.ExitCode = 0 Then
                currentCommandIndex += 1
                SyncLock Me
                    richEditStdOutput.AppendText(ControlChars.Lf + ControlChars.Lf)
                End SyncLock
                RaiseEvent StartCmd()
            Else
                lblError.Text = lblError.Text & vbCrLf & "Erreur: code retourné: " & m_cmd.ExitCode
                m_HasError = True
            End If
        End If
    End Sub
    Private Sub OnAborted(ByVal sender As Object, ByVal e As twComps.CommandLineProcess.AbortedEventArgs) Handles m_cmd.Aborted
        lblError.Text = lblError.Text & vbCrLf & "Processus interrompu."
        m_HasError = True
    End Sub
    Private Sub btAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAbort.Click
        If Not m_cmd.Abort Then
            lblError.Text = lblError.Text & vbCrLf & "Impossible d'arrêter le processus"
            m_HasError = True
        End If
        ' Close is enabled even if the abort failed, which lets the Closing check pass.
        btClose.Enabled = True

    End Sub
    Private Sub btClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.Click
        m_cmd.Close()
        ' Setting DialogResult ends the modal loop and closes the dialog with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' After an abort, btClose is enabled so that the window can be closed.
        If m_cmd.IsRunning AndAlso Not btClose.Enabled Then
            e.Cancel = True
            lblError.Text = lblError.Text & vbCrLf & "Commande en cours, fermeture de la fenêtre impossible."
        End If
    End Sub

End Class
