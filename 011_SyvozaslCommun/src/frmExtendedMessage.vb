' Builds a colour-coded message log in a rich text box and shows it in a modal dialog with a title
' and description, with printing. Every public add overload funnels into the private Add, which
' styles the text by level, appends it, optionally adds a newline and records fatal messages. The
' constructor captures the box's default font and colour first, since Add restores them after each
' styled run.
Imports Syvoza.slConnect

Public Class frmExtendedMessage

    ''' <summary>
    ''' Warning and Alert share Attention's value and Error shares Fatal's, so Add styles them
    ''' exactly like those levels.
    ''' </summary>
    Enum MessageLevel
        Fatal
        Attention
        Information
        Title
        Trace
        Warning = Attention
        Alert = Attention
        [Error] = Fatal
    End Enum
    Private normalFont As Font
    Private normalColor As Color
    Private fatalFont As Font
    Private attentionFont As Font
    Private titleFont As Font
    ''' <summary>
    ''' Set only by Fatal or Error messages and never cleared, so it stays True once any was added.
    ''' </summary>
    Private m_HasFatal As Boolean

    Public ReadOnly Property HasFatal() As Boolean
        Get
            Return m_HasFatal
        End Get
    End Property


    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return lblDesc.Text
        End Get
        Set(ByVal value As String)
            lblDesc.Text = value
        End Set
    End Property

    Public Sub New()
        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez du code d'initialisation après l'appel de InitializeComponent().
        normalFont = rtbMessage.SelectionFont
        ' Read before any text exists, these are the default style that Add restores after each
        ' styled append.
        normalColor = rtbMessage.SelectionColor
        fatalFont = New Font(normalFont, FontStyle.Bold)
        ' Attention differs from plain text only by its brown colour; Fatal and Title get bold
        ' copies.
        attentionFont = normalFont
        titleFont = New Font(normalFont, FontStyle.Bold)
        btCancel.Visible = False
    End Sub

    Public Sub AllowCancel()
        btCancel.Visible = True
    End Sub

    Public Overloads Function ShowDialog(ByVal title As String, ByVal desc As String) As DialogResult
        Me.Title = title
        Me.Description = desc
        Return MyBase.ShowDialog()
    End Function

    Public Sub AddLineFormat(ByVal formatStr As String, ByVal ParamArray Args As Object())
        ' String.Format throws FormatException if formatStr cites an index past Args, e.g. "{1}"
        ' with one argument.
        Add(String.Format(formatStr, Args), MessageLevel.Information, True)
    End Sub

    Public Sub AddLineFormat(ByVal level As MessageLevel, ByVal formatStr As String, ByVal ParamArray Args As Object())
        Add(String.Format(formatStr, Args), level, True)
    End Sub

    Public Sub AddFormat(ByVal formatStr As String, ByVal ParamArray Args As Object())
        Add(String.Format(formatStr, Args), MessageLevel.Information, False)
    End Sub

    Public Sub AddFormat(ByVal level As MessageLevel, ByVal formatStr As String, ByVal ParamArray Args As Object())
        Add(String.Format(formatStr, Args), level, False)
    End Sub

    Public Sub AddLine()
        Add("", MessageLevel.Information, True)
    End Sub

    Public Sub AddLine(ByVal msg As String, Optional ByVal level As MessageLevel = MessageLevel.Information)
        Add(msg, level, True)
    End Sub

    Public Sub Add(ByVal msg As String, Optional ByVal level As MessageLevel = MessageLevel.Information)
        Add(msg, level, False)
    End Sub

    Private Sub Add(ByVal msg As String, ByVal level As MessageLevel, ByVal newLine As Boolean)
        ' No Case Else: an undefined level value appends no text, though the newline below is
        ' still added.
        Select Case level
            Case MessageLevel.Fatal
                ' Style is set before AppendText and restored right after, so the next append,
                ' including the newline, starts plain.
                rtbMessage.SelectionFont = fatalFont
                rtbMessage.SelectionColor = Color.Red
                rtbMessage.AppendText(msg)
                rtbMessage.ScrollToCaret()
                rtbMessage.SelectionFont = normalFont
                rtbMessage.SelectionColor = normalColor
                m_HasFatal = True
            Case MessageLevel.Attention
                rtbMessage.SelectionFont = attentionFont
                rtbMessage.SelectionColor = Color.Brown
                rtbMessage.AppendText(msg)
                rtbMessage.ScrollToCaret()
                rtbMessage.SelectionFont = normalFont
                rtbMessage.SelectionColor = normalColor
            Case MessageLevel.Title
                rtbMessage.SelectionFont = titleFont
                rtbMessage.SelectionColor = Color.Blue
                rtbMessage.AppendText(msg)
                rtbMessage.ScrollToCaret()
                rtbMessage.SelectionFont = normalFont
                rtbMessage.SelectionColor = normalColor
            Case MessageLevel.Information, MessageLevel.Trace
                rtbMessage.AppendText(msg)
                rtbMessage.ScrollToCaret()
        End Select
        If newLine Then
            rtbMessage.AppendText(ControlChars.NewLine)
            rtbMessage.ScrollToCaret()
        End If

    End Sub

    ''' <summary>
    ''' Unlike Add, this does not scroll to the caret.
    ''' </summary>
    Public Sub NewLine()
        rtbMessage.AppendText(ControlChars.NewLine)
    End Sub

    Public Function HasMessage() As Boolean
        ' Any text counts, so a blank line from AddLine() alone makes this True.
        Return (rtbMessage.Text.Length <> 0)
    End Function

    Public Function GetMessage() As String
        Return rtbMessage.Text
    End Function

    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        ' Using disposes the printer even if printing throws; preview follows the workstation's
        ' DispPrintPrev setting.
        Using cp As New cGridPrinter
            cp.AddTitle(Me.Title)
            cp.AddText(Me.Description, cGridPrinter.PrintStyleEnum.Title, True)
            cp.AddRtf(rtbMessage.Rtf)
            cp.LaunchPrintDoc("Impression message", slBase.defs.MyPoste.DispPrintPrev, 1)
        End Using
    End Sub
End Class
