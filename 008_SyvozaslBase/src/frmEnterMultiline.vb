''' <summary>
''' Multi-line entry dialog that refuses empty input. Both OK and F8 run the same validation.
''' </summary>
Public Class frmEnterMultiline
    Inherits frmBaseDlg

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Displays a dialog and allows the user to enter a string
    ''' </summary>
    ''' <param name="title">The title of my little dialog</param>
    ''' <param name="ErrorText">Error text displayed at the top of the little dialog</param>
    ''' <param name="InputStr">Initial input String</param>
    ''' <returns>result based on dialog result (of user pushing ok or cancel</returns>
    Overloads Function ShowDialog(ByVal title As String, _
                                    ByVal ErrorText As String, _
                                    ByVal InputStr As String) As _
                                System.Windows.Forms.DialogResult
        Me.Text = title
        Me.Label1.Text = ErrorText
        Me.tbName.Text = InputStr
        ' Goes through the base ShowDialog, so the rights check and the default icon still apply.
        Return MyBase.ShowDialog()
    End Function

    Overloads Function ShowDialog(ByVal title As String) As _
                                System.Windows.Forms.DialogResult

        Return Me.ShowDialog(title, "", "")

    End Function


    Overloads Function ShowDialog(ByVal title As String, ByVal ErrorText As String) As _
                                System.Windows.Forms.DialogResult

        Return Me.ShowDialog(title, ErrorText, "")

    End Function

    Public Sub SetDescription(ByVal desc As String)
        Me.lblDesc.Text = desc
    End Sub

    Public WriteOnly Property HideEntry() As Boolean
        Set(ByVal Value As Boolean)
            ' False does not clear a PasswordChar already set. Only True has any effect.
            If Value Then Me.tbName.PasswordChar = "*"
        End Set
    End Property

    Public ReadOnly Property Result() As String
        Get
            ' Returned untrimmed, unlike frmEnterName.
            Result = tbName.Text
        End Get
    End Property


    ''' <summary>
    ''' Only empty text is refused; text made only of spaces is accepted.
    ''' </summary>
    Private Sub ValidateForm()
        If tbName.Text.Length = 0 Then
            Me.Label1.Text = "La saisie est obligatoire"
            ' Setting DialogResult to None cancels the close that the OK button's DialogResult
            ' would trigger.
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateForm()
    End Sub

    Private Sub frmEnterMultiline_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' No AcceptButton is set on this form, so F8 is the keyboard way to submit.
        If e.KeyCode = Windows.Forms.Keys.F8 Then
            ValidateForm()
            e.Handled = True
        End If
    End Sub

End Class
