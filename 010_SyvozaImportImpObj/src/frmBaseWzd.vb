Imports Syvoza.slTools
Imports Syvoza.slBase
Imports System.ComponentModel

Public Class frmBaseWzd
    Inherits frmBaseDlg
#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Set after InitializeComponent, because the resources applied there also set the form
        ' text and would overwrite this title.
        Me.Text = windowsTitle
    End Sub
#End Region
    'This method is invoked by the manager after the form is created
    'The return value is usually false.
    'If true is returned the dialog will not be shown and the next one will be selected.
    Public Overridable Function Initialize() As Boolean
    End Function
    'This method is invoked by the manager immediately before the form is displayed
    'The return value is usually false.
    'If true is returned the dialog will not be shown and the next one will be selected.
    Public Overridable Function OnShow() As Boolean

    End Function
    'This method is invoked by the manager when the user clicks the Next button just before switching to the next dialog
    'The return value is a string containing the name of the next dialog or "" to let
    'the manager choose the next dialog automatically.
    'To terminate the whole sequence of dialogs, call End or Application.Exit
    Public Overridable Function OnNext() As String
        Return ""
    End Function
    'This method is invoked by the manager when the user clicks the Previous button just before
    'aborting the current dialog and going back to the previous one
    Public Overridable Function OnPrevious() As String
        Return ""
    End Function
#Region "Delegates"
    ''' <summary>
    ''' These delegate types let background work post calls back to the form's thread through Invoke
    ''' or BeginInvoke.
    ''' </summary>
    Public Delegate Sub InvokeDelegate0()
    Public Delegate Sub InvokeDelegate1(ByVal str As String)
    Public Delegate Sub InvokeDelegate2(ByVal str As String, ByVal warnLevel As defs.warningLevelEnum)
    Public Delegate Sub InvokeDelegateInt(ByVal myInt As Integer)
    Public Delegate Sub InvokeDelegateArray(ByVal fileList As ArrayList)
#End Region
#Region "internal events processing"
    'The navigation buttons hand the sequence over to the wizard manager
    Private Sub dlgFinishButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlgFinishButton.Click
        ' Finish ends the whole application, not only this dialog. As the form's CancelButton it
        ' also fires on Escape.
        Application.Exit()
    End Sub
    Private Sub dlgNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlgNextButton.Click
        ' Next is the AcceptButton, so Enter advances the wizard too.
        wizardMgr.NextDialog(Me)
    End Sub
    Private Sub dlgPreviousButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlgPreviousButton.Click
        wizardMgr.PreviousDialog(Me)
    End Sub
#End Region
    Private Sub frmBaseWzd_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user's close request is cancelled, so the title-bar button and Alt+F4 never close a
        ' wizard step; Application.Exit still closes it.
        e.Cancel = (e.CloseReason = CloseReason.UserClosing)   'disable close button
    End Sub
End Class
