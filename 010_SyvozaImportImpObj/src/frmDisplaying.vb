' Shows the progress of the display run performed by defs.importMgr, as one page of a wizard.
' OnShow resets importMgr's stop and failure flags and starts RunDisplayThread, either on a new
' thread or inline. That run calls back into the public methods to fill the file list, drive the
' two progress bars and append styled warning lines. Each public method queues a private Thread
' counterpart with BeginInvoke. DisplayFinished then re-enables navigation and labels the outcome
' from fatalError and stopNow.
Imports C1.Win.C1FlexGrid
Imports Cursors = System.Windows.Forms.Cursors


Public Class frmDisplaying
    Inherits frmBaseWzd

    ''' <summary>
    ''' Holds the worker started by OnShow when withThread is set; ThreadDisplayFinished clears it.
    ''' </summary>
    Dim t As Threading.Thread

    ''' <summary>
    ''' Captured in Initialize from tbWarning's selection at that moment; styled lines restore
    ''' normalFont and normalColor once they are written.
    ''' </summary>
    Dim normalFont As Font
    Dim normalColor As Color
    Dim fatalFont As Font
    Dim attentionFont As Font
    Dim titleFont As Font

    ''' <summary>
    ''' Must run before the first warning line, since ThreadAddWarningLine depends on these fonts.
    ''' It also registers this form with importMgr.
    ''' </summary>
    Public Overrides Function Initialize() As Boolean
        normalFont = tbWarning.SelectionFont
        normalColor = tbWarning.SelectionColor
        ' The fatal and title fonts are the same bold variant, and only the colour chosen per line
        ' tells them apart.
        fatalFont = New Font(normalFont, FontStyle.Bold)
        attentionFont = New Font(normalFont, FontStyle.Underline)
        titleFont = New Font(normalFont, FontStyle.Bold)
        defs.importMgr.SetDisplayForm(Me)
    End Function

    Public Overrides Function OnShow() As Boolean
        ' Finish and Previous stay disabled until ThreadDisplayFinished turns them back on.
        tbWarning.ResetText()
        dlgFinishButton.Enabled = False
        dlgPreviousButton.Enabled = False
        ' These flags live on importMgr and survive between runs, so a stale stop or failure would
        ' otherwise colour the next result.
        defs.importMgr.stopNow = False
        defs.importMgr.fatalError = False
        If withThread Then
            t = New Threading.Thread(AddressOf defs.importMgr.RunDisplayThread)
            t.Start()
        Else
            ' When run inline, the window's thread is blocked, so every queued BeginInvoke update
            ' runs only after RunDisplayThread returns.
            defs.importMgr.RunDisplayThread()
        End If
    End Function

    ' Public methods are called from the display thread: BeginInvoke moves every control access onto the
    ' window's thread, in call order, as frmImporting does.
    Public Sub DisplayFinished()
        BeginInvoke(New InvokeDelegate0(AddressOf ThreadDisplayFinished))
    End Sub

    Private Sub ThreadDisplayFinished()
        dlgFinishButton.Enabled = True
        dlgPreviousButton.Enabled = True
        ' Failure takes precedence, so a run that was stopped after a fatal line still reports a
        ' failure.
        If defs.importMgr.fatalError Then
            Me.lblCurrentDisplay.Text = "ECHEC DE L'AFFICHAGE"
        Else
            If defs.importMgr.stopNow Then
                Me.lblCurrentDisplay.Text = "AFFICHAGE INTERROMPU"
            Else
                Me.lblCurrentDisplay.Text = "AFFICHAGE TERMINE"
            End If
        End If

        ' t is cleared here, on the window's thread, so it is not touched by the worker itself.
        t = Nothing
    End Sub

    Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStop.Click
        ' Only raises the flag; nothing here ends the thread.
        defs.importMgr.stopNow = True
    End Sub

    Public Sub SetImportText(ByVal txt As String)
        BeginInvoke(New InvokeDelegate1(AddressOf ThreadSetImportText), txt)
    End Sub

    Private Sub ThreadSetImportText(ByVal txt As String)
        lblCurrentDisplay.Text = txt
        ' Each new current item clears the warning box.
        tbWarning.ResetText()
    End Sub

    Public Sub SelectFile(ByVal fileName As String)
        BeginInvoke(New InvokeDelegate1(AddressOf ThreadSelectFile), fileName)
    End Sub

    Private Sub ThreadSelectFile(ByVal fileName As String)
        ' Nothing hides the overall bar and total label; ThreadSetImportFileList shows them again.
        If fileName Is Nothing Then
            pbAllFiles.Visible = False
            lblTotalRecNbr.Visible = False
            Return
        End If
        ' Setting Text selects the list item whose text matches the displayable name.
        lstFiles.Text = commonFunc.GetDisplayableFileName(fileName)
    End Sub

    Public Sub SetImportFileList(ByVal fileList As ArrayList)
        ' A copy, so that display names can replace entries without touching the caller's list
        ' until the removals below.
        Dim displayableFileList As New ArrayList(fileList)
        Dim i As Integer
        Dim str As String
        Dim toRemove As New ArrayList
        ' Unresolvable names are only collected here, because removing entries during this indexed
        ' loop would shift the remaining indexes.
        For i = 0 To displayableFileList.Count - 1
            str = commonFunc.GetDisplayableFileName(CStr(displayableFileList(i)))
            If str Is Nothing Then
                toRemove.Add(CStr(displayableFileList(i)))
            Else
                displayableFileList(i) = str
            End If
        Next
        ' Rejected entries were never replaced in the copy, so their original path matches in both
        ' lists. Removing them from fileList also changes the caller's list.
        For Each str In toRemove
            fileList.Remove(str)
            displayableFileList.Remove(str)
        Next
        BeginInvoke(New InvokeDelegateArray(AddressOf ThreadSetImportFileList), displayableFileList)
    End Sub

    Private Sub ThreadSetImportFileList(ByVal displayableFileList As ArrayList)
        lstFiles.Items.Clear()
        lstFiles.Items.AddRange(displayableFileList.ToArray)
        pbAllFiles.Visible = True
        lblTotalRecNbr.Visible = True

    End Sub

    Public Sub InitFileProgress(ByVal max As Integer)
        BeginInvoke(New InvokeDelegateInt(AddressOf ThreadInitFileProgress), max)
    End Sub

    Private Sub ThreadInitFileProgress(ByVal max As Integer)
        ' A zero max keeps the bar's previous range and value, yet the label still shows 0.
        If max <> 0 Then
            pbCurrentFile.Maximum = max
            pbCurrentFile.Value = 0
        End If
        lblFileRecNbr.Text = CStr(max)
    End Sub

    Public Sub InitGeneralProgress(ByVal max As Integer)
        BeginInvoke(New InvokeDelegateInt(AddressOf ThreadInitGeneralProgress), max)
    End Sub

    Private Sub ThreadInitGeneralProgress(ByVal max As Integer)
        If max <> 0 Then
            pbAllFiles.Maximum = max
            pbAllFiles.Value = 0
        End If
        lblTotalRecNbr.Text = CStr(max)
    End Sub

    Public Sub StepProgress(ByVal setValue As Integer)
        BeginInvoke(New InvokeDelegateInt(AddressOf ThreadStepProgress), setValue)
    End Sub

    Private Sub ThreadStepProgress(ByVal setValue As Integer)
        ' -1 advances by one, and any other value sets the position directly.
        If setValue = -1 Then
            pbCurrentFile.Value += 1
        Else
            pbCurrentFile.Value = setValue
        End If

        ' Every step also advances the overall bar. For example, files of 3 and 5 records need
        ' InitGeneralProgress(8) for eight steps to fill it.
        pbAllFiles.Value += 1
    End Sub

    Public Sub AddWarningLine(ByVal txt As String, Optional ByVal level As defs.warningLevelEnum = warningLevelEnum.Information)
        ' Setting fatalError here, on the calling thread, makes DisplayFinished report a failure.
        If level = warningLevelEnum.Exception OrElse level = warningLevelEnum.Fatal Then defs.importMgr.fatalError = True
        BeginInvoke(New InvokeDelegate2(AddressOf ThreadAddWarningLine), txt, level)
    End Sub

    Private Sub ThreadAddWarningLine(ByVal txt As String, ByVal level As defs.warningLevelEnum)
        Select Case level
            Case warningLevelEnum.Exception, warningLevelEnum.Fatal
                ' The selection style set before AppendText applies to the appended text; it is
                ' reset afterwards so that Information lines stay plain.
                tbWarning.SelectionFont = fatalFont
                tbWarning.SelectionColor = Color.Red

                tbWarning.AppendText("ERREUR FATALE: " & txt & vbCrLf)
                tbWarning.AppendText("!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!" & vbCrLf)
                tbWarning.ScrollToCaret()
                tbWarning.SelectionFont = normalFont
                tbWarning.SelectionColor = normalColor

            Case warningLevelEnum.Attention
                tbWarning.SelectionFont = attentionFont
                tbWarning.SelectionColor = Color.Brown

                tbWarning.AppendText(txt & vbCrLf)
                tbWarning.ScrollToCaret()
                tbWarning.SelectionFont = normalFont
                tbWarning.SelectionColor = normalColor

            Case warningLevelEnum.Title
                tbWarning.SelectionFont = titleFont
                tbWarning.SelectionColor = Color.Blue

                tbWarning.AppendText(txt & vbCrLf)
                tbWarning.ScrollToCaret()
                tbWarning.SelectionFont = normalFont
                tbWarning.SelectionColor = normalColor

            Case warningLevelEnum.Trace
                ' Checked when the line is drawn, not when it is queued.
                If importOptMgr.displayTrace Then
                    tbWarning.SelectionColor = Color.Gray
                    tbWarning.AppendText(txt & vbCrLf)
                    tbWarning.ScrollToCaret()
                    tbWarning.SelectionColor = normalColor
                End If

            Case warningLevelEnum.Information
                tbWarning.AppendText(txt & vbCrLf)
                tbWarning.ScrollToCaret()
        End Select
    End Sub

    Public Sub SaveWarning(ByVal importStr As String)
        BeginInvoke(New InvokeDelegate1(AddressOf ThreadSaveWarning), importStr)
    End Sub

    Private Sub ThreadSaveWarning(ByVal importStr As String)
        ' Queued after earlier warning lines, so the saved RTF holds all of them. It goes to the
        ' Traces folder under the startup path, named from importStr.
        tbWarning.SaveFile(IO.Path.Combine(Application.StartupPath, "Traces", importStr & "_affichage.rtf"))
    End Sub

    Private Sub btRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRefresh.Click
        ' Only raises importMgr's refresh flag; the form does no redrawing itself.
        defs.importMgr.refreshDisplay = True
    End Sub

End Class
