''' <summary>
''' Suivi d'un traitement lancé sur un autre thread. Les appels peuvent venir de n'importe quel
''' thread ; End ferme la fenêtre de progression.
''' </summary>
Public Interface IProgressCallback
    Sub Begin(ByVal minimum As Integer, ByVal maximum As Integer)
    Sub SetText(ByVal text As String)
    Sub StepTo(ByVal value As Integer)
    Sub [End]()
    ''' <summary>Vrai quand l'utilisateur a demandé l'interruption.</summary>
    ReadOnly Property IsAborting As Boolean
End Interface

''' <summary>
''' Fenêtre modale de progression : le traitement reçoit la fenêtre comme IProgressCallback,
''' l'appelant fait ShowDialog, qui rend OK à la fin ou Cancel après une interruption.
''' </summary>
Public Class ProgressWindow
    Inherits frmBaseDlg
    Implements IProgressCallback

    Public Enum progressIcon
        Database
    End Enum

    Private ReadOnly pbIcon As New PictureBox
    Private ReadOnly lblText As New Label
    Private ReadOnly pBar As New ProgressBar
    Private WithEvents btCancel As New Button
    Private ReadOnly loaded As New Threading.ManualResetEvent(False)
    Private aborting As Boolean

    Public Sub New()
        Text = "Traitement en cours"
        ClientSize = New Size(400, 112)
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        KeepDialogPosition = False
        pbIcon.SetBounds(10, 10, 32, 32)
        pbIcon.SizeMode = PictureBoxSizeMode.Zoom
        pbIcon.Visible = False
        lblText.SetBounds(50, 10, 340, 32)
        pBar.SetBounds(10, 50, 380, 20)
        btCancel.Name = "btCancel"
        btCancel.Text = "Annuler"
        btCancel.SetBounds(310, 80, 80, 25)
        Controls.AddRange(New Control() {pbIcon, lblText, pBar, btCancel})
    End Sub

    Public Sub DisplayIcon(ByVal icon As progressIcon)
        Select Case icon
            Case progressIcon.Database : pbIcon.Image = My.Resources.db
        End Select
        pbIcon.Visible = True
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        loaded.Set()
    End Sub

    ''' <summary>Passe l'action au thread de la fenêtre, une fois celle-ci ouverte.</summary>
    Private Sub Post(ByVal action As Action)
        loaded.WaitOne()
        If IsDisposed Then Exit Sub
        BeginInvoke(action)
    End Sub

    Public Sub Begin(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.Begin
        Post(Sub()
                 pBar.Minimum = minimum
                 pBar.Maximum = Math.Max(minimum, maximum)
                 pBar.Value = pBar.Minimum
             End Sub)
    End Sub

    Public Sub SetText(ByVal text As String) Implements IProgressCallback.SetText
        Post(Sub() lblText.Text = text)
    End Sub

    Public Sub StepTo(ByVal value As Integer) Implements IProgressCallback.StepTo
        Post(Sub() pBar.Value = Math.Max(pBar.Minimum, Math.Min(pBar.Maximum, value)))
    End Sub

    Public Sub [End]() Implements IProgressCallback.End
        Post(Sub() DialogResult = If(aborting, DialogResult.Cancel, DialogResult.OK))
    End Sub

    Public ReadOnly Property IsAborting As Boolean Implements IProgressCallback.IsAborting
        Get
            Return aborting
        End Get
    End Property

    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCancel.Click
        aborting = True
        btCancel.Enabled = False
        lblText.Text = "Interruption en cours..."
    End Sub
End Class
