''' -----------------------------------------------------------------------------
''' <summary>
'''      Displays a custom dialog and allows the user to enter a string
''' </summary>
''' -----------------------------------------------------------------------------
Public Class frmEnterName
    Inherits frmBaseDlg

    ''' <summary>
    ''' Applied to the text box only when the three-argument ShowDialog runs, so MaxSize must be set
    ''' before showing; 32767 matches the TextBox default.
    ''' </summary>
    Private maxTextLenght As Integer = 32767

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property MaxSize() As Integer
        Set(ByVal Value As Integer)
            maxTextLenght = Value
        End Set
    End Property


    Public Overloads Function ShowDialog(ByVal title As String, _
                                    ByVal ErrorText As String, _
                                    ByVal InputStr As String) As _
                                System.Windows.Forms.DialogResult
        Me.Text = title
        Me.Label1.Text = ErrorText
        Me.tbName.Text = InputStr
        Me.tbName.MaxLength = maxTextLenght
        ' Selecting all the initial text and making the box active lets typing replace it, and
        ' LoadDialogState then skips its own first-control focus.
        Me.tbName.SelectAll()
        Me.ActiveControl = Me.tbName
        ' The base ShowDialog may return Abort without showing the dialog if the rights check
        ' fails.
        Return MyBase.ShowDialog()
    End Function

    Public Overloads Function ShowDialog(ByVal title As String, ByVal ErrorText As String) As _
                                System.Windows.Forms.DialogResult

        Return Me.ShowDialog(title, ErrorText, "")

    End Function

    Public Overloads Function ShowDialog(ByVal title As String) As _
                                System.Windows.Forms.DialogResult

        Return Me.ShowDialog(title, "", "")

    End Function

    Public Sub SetDescription(ByVal desc As String)
        Me.lblDesc.Text = desc
    End Sub

    Public WriteOnly Property HideEntry() As Boolean
        Set(ByVal Value As Boolean)
            ' False leaves any earlier mask in place.
            If Value Then Me.tbName.PasswordChar = "*"
        End Set
    End Property

    Public ReadOnly Property Result() As String
        Get
            ' Trimmed, so "  abc " gives "abc".
            Result = tbName.Text.Trim
        End Get
    End Property

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Whitespace-only input counts as empty; setting None keeps the dialog open, otherwise the
        ' click leaves the result untouched.
        If tbName.Text.Trim.Length = 0 Then
            Me.Label1.Text = "La saisie est obligatoire"
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

End Class
