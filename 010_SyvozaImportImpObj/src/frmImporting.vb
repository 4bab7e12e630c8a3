' Runs an import and shows its progress in a wizard page. OnShow resets the controls and flags,
' picks a timestamped error log path, and starts defs.importMgr.RunImportThread, either on a new
' thread or directly. The import side reports back through the public methods here; each one
' queues its private Thread* counterpart with BeginInvoke so the controls are only touched on the
' UI thread. The Stop button and AddWarningLine talk to the import through the manager's stopNow
' and fatalError flags. ImportFinished ends a run by stopping the timer, re-enabling navigation
' and offering to open the error log.
Imports System.Threading
Imports Syvoza.Import.impMgr
Imports Syvoza.slTools

Public Class frmImporting
    Inherits frmBaseWzd

	''' <summary>
	''' Initialize captures these from tbWarning. ThreadAddWarningLine switches to a styled font and
	''' colour for one line, then switches back to normalFont and normalColor.
	''' </summary>
	Private normalFont As Drawing.Font
	Private normalColor As Drawing.Color
	Private fatalFont As Drawing.Font
	Private attentionFont As Drawing.Font
	Private titleFont As Drawing.Font

	''' <summary>
	''' Set when the overall bar is initialised; Timer1_Tick measures elapsed time from here.
	''' </summary>
	Private beginTime As DateTime
	''' <summary>
	''' Text file for this run's fatal messages, appended to only when stopOnFatalError is off.
	''' </summary>
	Private fatalErrorLogFile As String
	''' <summary>
	''' Number of lines appended to fatalErrorLogFile; a nonzero value triggers the prompt at the
	''' end.
	''' </summary>
	Private countFatal As Integer

	Public Overrides Function Initialize() As Boolean
		normalFont = tbWarning.SelectionFont
		normalColor = tbWarning.SelectionColor
		' Bold is used for fatal lines and titles, underline for attention lines.
		fatalFont = New Drawing.Font(normalFont, Drawing.FontStyle.Bold)
		attentionFont = New Drawing.Font(normalFont, Drawing.FontStyle.Underline)
		titleFont = New Drawing.Font(normalFont, Drawing.FontStyle.Bold)

		' pour pouvoir écrire dans cette fenêtre
		defs.importMgr.SetImportForm(Me)
	End Function

	Public Overrides Function OnShow() As Boolean
		defs.importMgr.FillSelectedClassList(lstImports)

		' on efface la zone de texte
		tbWarning.Clear()
		tbWarning.Select()

		' Navigation stays disabled until ThreadImportFinished re-enables it.
		dlgFinishButton.Enabled = False
		dlgPreviousButton.Enabled = False

		' pas de flag d'abandon
		defs.importMgr.stopNow = False
		' Both flags are reset so that a stop or failure from an earlier run does not end this
		' one.
		defs.importMgr.fatalError = False

		' reset des progress bars
		pbCurrentFile.Value = 0
		lblFileRecNbr.Text = ""
		pbAllFiles.Value = 0
		lblRemainingTime.Text = "Temps restant: "
		lblTotalRecNbr.Text = ""
		countFatal = 0

		' The name has one-second resolution, so two runs started in the same second share a file;
		' WriteAllText appends to it.
		fatalErrorLogFile = IO.Path.Combine(Application.StartupPath, "Traces", String.Format("{0:yyyy_MM_dd_HH_mm_ss}.txt", Now))

		If defs.withThread Then
			defs.importThread = New Threading.Thread(AddressOf defs.importMgr.RunImportThread)
			defs.importThread.Start()
		Else
			' Without a thread, the import runs on the UI thread and OnShow returns only after it
			' is done.
			defs.importMgr.RunImportThread()
		End If
	End Function

	Public Sub ImportFinished()
		' BeginInvoke queues the call and does not wait, so the import thread never blocks on the
		' UI.
		BeginInvoke(New InvokeDelegate0(AddressOf ThreadImportFinished))
	End Sub

	Private Sub ThreadImportFinished()
		Timer1.Stop()
		dlgFinishButton.Enabled = True
		dlgPreviousButton.Enabled = True

		' arrêt anormal demandé
		If defs.importMgr.fatalError Then
			' fatalError is checked before stopNow, so a failure is reported even if Stop was also
			' pressed.
			lblCurrentImport.Text = "ECHEC DE L'IMPORT"
		ElseIf (defs.importMgr.stopNow) Then
			lblCurrentImport.Text = "IMPORT INTERROMPU"
		Else
			lblCurrentImport.Text = "OPTIMISATION DE LA BASE ..."
			Cursor.Current = Cursors.WaitCursor
			' Database statistics are refreshed only after a complete run. This happens
			' synchronously on the UI thread, hence the wait cursor.
			slCommun.SqlUtils.ExecSimpleProc("sp_updatestats")
			Cursor.Current = Cursors.Default
			lblCurrentImport.Text = "IMPORT TERMINE"
			lblRemainingTime.Text = String.Format("Temps restant: 0:00:00")
		End If

		' An Integer used as a condition counts as true when it is nonzero.
		If countFatal Then
			If SyvozaMessage.Show _
			  (String.Format _
				  (
					"{0} erreurs se sont produites lors de l'import de certains elements." _
				  + "{1}" _
				  + "Un rapport détaillé des erreurs se trouve dans le fichier: {2}" _
				  + "{1}" _
				  + "Voulez-vous consulter ce fichier ?" _
				  , countFatal, vbNewLine, fatalErrorLogFile _
				  ) _
			  , "Attention" _
			  , SyvozaMessageBoxButtons.YesNo _
			  , MessageBoxIcon.Question _
			  ) = Windows.Forms.DialogResult.Yes _
			  Then
				' UseShellExecute makes the shell open the file with its associated program.
				Dim proc As New Diagnostics.ProcessStartInfo With {
					.UseShellExecute = True,
					.FileName = fatalErrorLogFile
				}
				Process.Start(proc)
			End If
		End If
		' Cleared so that the next OnShow creates a fresh thread.
		defs.importThread = Nothing
	End Sub

	Public Sub SetImportText(ByVal txt As String)
		BeginInvoke(New InvokeDelegate1(AddressOf ThreadSetImportText), txt)
	End Sub

	Private Sub ThreadSetImportText(ByVal txt As String)
		lblCurrentImport.Text = txt
		' Each new import step clears the warnings box, so its lines survive only if SaveWarning
		' was queued before.
		tbWarning.ResetText()
	End Sub

	Public Sub SelectImport(ByVal txt As String)
		BeginInvoke(New InvokeDelegate1(AddressOf ThreadSelectImport), txt)
	End Sub

	Private Sub ThreadSelectImport(ByVal txt As String)
		lstImports.Text = txt
	End Sub

	Public Sub SelectFile(ByVal fileName As String)
		BeginInvoke(New InvokeDelegate1(AddressOf ThreadSelectFile), fileName)
	End Sub

	Private Sub ThreadSelectFile(ByVal fileName As String)
		' Nothing means the import has no file list, so the file list, overall bar and total label
		' are hidden.
		If fileName Is Nothing Then
			lstFiles.Visible = False
			pbAllFiles.Visible = False
			lblTotalRecNbr.Visible = False
			lblTotalRecNbrText.Visible = False
			Return
		End If

		lstFiles.Text = commonFunc.GetDisplayableFileName(fileName)
	End Sub

	Public Sub SetImportFileList(ByVal fileList As ArrayList)
		BeginInvoke(New InvokeDelegateArray(AddressOf ThreadSetImportFileList), fileList)
	End Sub

	Private Sub ThreadSetImportFileList(ByVal fileList As ArrayList)
		Dim tmpList As New ArrayList
		For Each fileName As String In fileList
			tmpList.Add(commonFunc.GetDisplayableFileName(fileName))
		Next

		lstFiles.Items.Clear()
		lstFiles.Items.AddRange(tmpList.ToArray)
		lstFiles.Visible = True
		pbAllFiles.Visible = True
		lblTotalRecNbr.Visible = True
		lblTotalRecNbrText.Visible = True
	End Sub

	Public Sub InitFileProgress(ByVal max As Integer)
		BeginInvoke(New InvokeDelegateInt(AddressOf ThreadInitFileProgress), max)
	End Sub

	Private Sub ThreadInitFileProgress(ByVal max As Integer)
		' With max = 0 the bar is left unchanged, but the label still shows 0.
		If Not max = 0 Then
			pbCurrentFile.Maximum = max
			pbCurrentFile.Value = 0
		End If
		lblFileRecNbr.Text = max
	End Sub

	Public Sub InitGeneralProgress(ByVal max As Integer)
		BeginInvoke(New InvokeDelegateInt(AddressOf ThreadInitGeneralProgress), max)
	End Sub

	Private Sub ThreadInitGeneralProgress(ByVal max As Integer)
		If Not max = 0 Then
			pbAllFiles.Maximum = max
			pbAllFiles.Value = 0
			' Timing and the timer start only when there is overall work to measure.
			beginTime = Now
			Timer1.Start()
			lblRemainingTime.Text = "Temps restant: "
		End If
		lblTotalRecNbr.Text = max
	End Sub

	Public Sub StepProgress(ByVal setValue As Integer)
		BeginInvoke(New InvokeDelegateInt(AddressOf ThreadStepProgress), setValue)
	End Sub

	Private Sub ThreadStepProgress(ByVal setValue As Integer)
		' BIZARRE, MAIS SINON CA NE MARCHE PAS (VA COMPRENDRE ...)
		If setValue = -1 Then
			pbCurrentFile.Value += 1
		Else
			pbCurrentFile.Value = setValue
		End If
		pbAllFiles.Value += 1
	End Sub

	Public Sub AddWarningLine(ByVal txt As String, Optional ByVal level As defs.warningLevelEnum = defs.warningLevelEnum.Information)
		' This flag is set at once on the calling thread rather than in the queued call, so the
		' import can see it immediately. It becomes True only when stopOnFatalError is set.
		If level = defs.warningLevelEnum.Exception OrElse level = defs.warningLevelEnum.Fatal Then
			defs.importMgr.fatalError = defs.importMgr.stopOnFatalError
		End If
		BeginInvoke(New InvokeDelegate2(AddressOf ThreadAddWarningLine), txt, level)
	End Sub

	Private Sub ThreadAddWarningLine(ByVal txt As String, ByVal level As defs.warningLevelEnum)
		Select Case level
			Case defs.warningLevelEnum.Exception, defs.warningLevelEnum.Fatal
				tbWarning.SelectionFont = fatalFont
				tbWarning.SelectionColor = Drawing.Color.Red
				tbWarning.AppendText("ERREUR FATALE: " + txt + vbNewLine)
				tbWarning.AppendText("!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!" + vbNewLine)
				tbWarning.ScrollToCaret()
				tbWarning.SelectionFont = normalFont
				tbWarning.SelectionColor = normalColor
				' When stopping on a fatal error, only the timer stops. Otherwise the message is
				' logged to the file and counted.
				If defs.importMgr.stopOnFatalError Then
					Timer1.Stop()
				Else
					My.Computer.FileSystem.WriteAllText(Me.fatalErrorLogFile, txt + vbNewLine, True)
					countFatal += 1
				End If
			Case defs.warningLevelEnum.Attention
				tbWarning.SelectionFont = attentionFont
				tbWarning.SelectionColor = Drawing.Color.Brown
				tbWarning.AppendText(txt + vbNewLine)
				tbWarning.ScrollToCaret()
				tbWarning.SelectionFont = normalFont
				tbWarning.SelectionColor = normalColor
			Case defs.warningLevelEnum.Title
				tbWarning.SelectionFont = titleFont
				tbWarning.SelectionColor = Drawing.Color.Blue
				tbWarning.AppendText(txt + vbNewLine)
				tbWarning.ScrollToCaret()
				tbWarning.SelectionFont = normalFont
				tbWarning.SelectionColor = normalColor
			Case defs.warningLevelEnum.Trace
				' Trace lines are dropped unless the displayTrace option is on.
				If defs.importOptMgr.displayTrace Then
					tbWarning.SelectionColor = Drawing.Color.Gray
					tbWarning.AppendText(txt + vbNewLine)
					tbWarning.ScrollToCaret()
					tbWarning.SelectionColor = normalColor
				End If
			Case defs.warningLevelEnum.Information
				tbWarning.AppendText(txt + vbNewLine)
				tbWarning.ScrollToCaret()
		End Select
	End Sub

	Public Sub SaveWarning(ByVal importStr As String)
		BeginInvoke(New InvokeDelegate1(AddressOf ThreadSaveWarning), importStr)
	End Sub

	Private Sub ThreadSaveWarning(ByVal importStr As String)
		' The box is saved as RTF, keeping fonts and colours, to Traces/<importStr>_partiel.rtf or
		' _complet.rtf. A later save with the same name replaces the earlier one.
		If defs.importMgr.isPartial Then
			tbWarning.SaveFile(IO.Path.Combine(Application.StartupPath, "Traces", importStr + "_partiel.rtf"))
		Else
			tbWarning.SaveFile(IO.Path.Combine(Application.StartupPath, "Traces", importStr + "_complet.rtf"))
		End If
	End Sub

	Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStop.Click
		' This only raises the flag; the import stops when it next reads stopNow.
		defs.importMgr.stopNow = True
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' Example: 30 s elapsed at Value 100 of Maximum 400 gives a total of 30*400/100 = 120 s,
		' leaving 90 s, shown as 0:01:30. Days are not shown.
		If pbAllFiles.Value Then
			Dim totalTime As TimeSpan = TimeSpan.FromSeconds((Now.Subtract(beginTime)).TotalSeconds * pbAllFiles.Maximum / pbAllFiles.Value)
			Dim newTotalTime As TimeSpan = totalTime.Subtract(Now.Subtract(beginTime))
			lblRemainingTime.Text = String.Format("Temps restant" & ": {0}:{1:##00}:{2:##00}", newTotalTime.Hours, newTotalTime.Minutes, newTotalTime.Seconds)
		End If
	End Sub

End Class
