' Runs a delete step of the wizard: the user ticks classes in a checked list and
' importMgr.RunDelete removes them, with progress shown as colored lines and a final status label.
' Initialize fills the list, and OnShow resets the status and the shared fatalError flag. OnNext
' copies the ticked items into importMgr.importClassSelection before calling RunDelete with this
' form. Warning lines pass through BeginInvoke; a fatal or exception line sets fatalError, which
' DeleteFinished reads to choose its status text.
Imports Syvoza.slTools
Public Class frmDelete
    Inherits frmBaseWzd
#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region
    Public Overrides Function Initialize() As Boolean
        importMgr.FillDeleteClassList(chkLstDelete)
    End Function
    Public Overrides Function OnShow() As Boolean
        lblStatus.Text = ""
        importMgr.fatalError = False
        dlgNextButton.Enabled = True
    End Function
    Public Overrides Function OnNext() As String
        ' With nothing ticked, a message is shown and no delete is started.
        If chkLstDelete.CheckedItems.Count = 0 Then
            SyvozaMessage.Show("Sélectionnez au moins 1 composant", "Import")
            Return Nothing
        End If
        tbWarning.Clear()
        lblStatus.Text = "EFFACEMENT EN COURS ..."
        Cursor.Current = Cursors.WaitCursor
        ' Disable navigation buttons
        dlgFinishButton.Enabled = False
        dlgPreviousButton.Enabled = False
        dlgNextButton.Enabled = False
        ' Clearing first keeps an earlier selection from carrying over into this run.
        importMgr.importClassSelection.Clear()
        importMgr.importClassSelection.AddRange(chkLstDelete.CheckedItems)
        importMgr.RunDelete(Me)
        dlgPreviousButton.Enabled = True
        Cursor.Current = Cursors.Default
        Return Nothing
    End Function
    Public Sub DeleteFinished()
        dlgFinishButton.Enabled = True
        ' fatalError is tested before stopNow, so a run that both failed and was stopped reports
        ' failure.
        If importMgr.fatalError Then
            lblStatus.Text = "ECHEC DE L'EFFACEMENT"
        ElseIf importMgr.stopNow Then
            lblStatus.Text = "EFFACEMENT INTERROMPU"
        Else
            lblStatus.Text = "EFFACEMENT TERMINE"
        End If
        importThread = Nothing
    End Sub
    Public Sub AddWarningLine(ByVal txt As String, Optional ByVal level As defs.warningLevelEnum = defs.warningLevelEnum.Information)
        ' BeginInvoke queues the write on the form's UI thread and returns at once.
        Me.BeginInvoke(New InvokeDelegate2(AddressOf ThreadAddWarningLine), New Object() {txt, level})
    End Sub
    Private Sub ThreadAddWarningLine(ByVal txt As String, ByVal level As defs.warningLevelEnum)
        Select Case level
            Case defs.warningLevelEnum.Exception, defs.warningLevelEnum.Fatal
                ' The color is set before appending so the new text takes it.
                tbWarning.SelectionColor = Color.Red
                tbWarning.AppendText("ERREUR FATALE: " & txt & vbCrLf)
                tbWarning.AppendText("!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!" & vbCrLf)
                importMgr.fatalError = True
            Case defs.warningLevelEnum.Attention
                tbWarning.SelectionColor = Color.Brown
                tbWarning.AppendText(txt & vbCrLf)
            Case defs.warningLevelEnum.Title
                tbWarning.SelectionColor = Color.Blue
                tbWarning.AppendText(txt & vbCrLf)
            Case defs.warningLevelEnum.Trace
                If importOptMgr.displayTrace Then
                    tbWarning.AppendText(txt & vbCrLf)
                End If
            Case defs.warningLevelEnum.Information
                tbWarning.AppendText(txt & vbCrLf)
        End Select
        tbWarning.Refresh()
        tbWarning.ScrollToCaret()
    End Sub
    Private Sub btSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelectAll.Click
        For i As Integer = 0 To chkLstDelete.Items.Count - 1
            chkLstDelete.SetItemChecked(i, True)
        Next i
    End Sub
End Class
