' Non-modal status window that shows a message next to an image chosen through DisplayImage. Show
' puts up the text centred and returns at once, and AllowClose decides whether the user may close
' the window.
Imports System.Windows.Forms

Public Class frmStatus

    Public Enum StatusImageEnum
        connect
        sync
        exec
        db
        cardMachine
        print
        Traitement
        MiscImg
        slPortableDevice
    End Enum

    Private _displayImage As StatusImageEnum = StatusImageEnum.exec

#Region "Propriétés"
    Public Property DisplayImage() As StatusImageEnum
        Get
            Return _displayImage
        End Get
        Set(ByVal value As StatusImageEnum)
            ' Stores the choice, swaps the image, then moves the label 6 pixels right of the
            ' picture and stretches it to 10 pixels short of the form edge. For example, a picture
            ' with Left 10 and Width 32 gives the label Left 48, and a form 300 wide then gives
            ' the label Width 242.
            _displayImage = value
            Select Case value
                Case StatusImageEnum.connect
                    pbStatus.Image = My.Resources.connect
                Case StatusImageEnum.sync
                    pbStatus.Image = My.Resources.Sync
                Case StatusImageEnum.exec
                    pbStatus.Image = My.Resources.exec
                Case StatusImageEnum.db
                    pbStatus.Image = My.Resources.db
                Case StatusImageEnum.cardMachine
                    pbStatus.Image = My.Resources.card_machine
                Case StatusImageEnum.print
                    pbStatus.Image = My.Resources.Print
                Case StatusImageEnum.Traitement
                    pbStatus.Image = My.Resources.Traitement
                Case StatusImageEnum.MiscImg
                    pbStatus.Image = My.Resources.MiscImg
                Case StatusImageEnum.slPortableDevice
                    pbStatus.Image = My.Resources.slPortableDevice
            End Select
            lblStatus.Left = pbStatus.Left + pbStatus.Width + 6
            lblStatus.Width = Me.Width - lblStatus.Left - 10
        End Set
    End Property

#End Region

#Region "Add"
    ''' <summary>
    ''' The image is set to exec to match the field default, but the DisplayImage setter is not run,
    ''' so the label keeps its designer position until DisplayImage is assigned.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.pbStatus.Image = My.Resources.exec

    End Sub
    Public Overloads Sub Show(ByVal Message As String)

        lblStatus.Text = Message

        Me.CenterToScreen()
        Me.Show()
        ' Processes pending window messages so the form paints before control returns to a caller
        ' that may then block the UI thread.
        Application.DoEvents()

    End Sub
#End Region

    Public Property AllowClose() As Boolean
        Get
            Return Me.ControlBox
        End Get
        Set(ByVal value As Boolean)
            Me.ControlBox = value
        End Set
    End Property

    ''' <summary>
    ''' Escape closes the window only when AllowClose, which is the ControlBox flag, is True.
    ''' </summary>
    Private Sub frmStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            If AllowClose Then
                Me.Close()
            End If
        End If
    End Sub
End Class
