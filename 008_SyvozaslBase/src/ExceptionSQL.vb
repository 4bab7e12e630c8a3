''' <summary>
''' Reports an exception in a modal dialog: the details text is built before it opens, and a toggle
''' button expands the window to show that text or collapses it back to the panel.
''' </summary>
Public Class ExceptionSQL
    Inherits frmBaseDlg

    Public Sub New()
        MyBase.New
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Dialog for database connection failures. It opens showing only the button panel.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal ex As Exception) As DialogResult
        textException.Visible = False
        Me.ClientSize = New Size(Me.ClientSize.Width, pnlError.Height)
        ' Assigning rather than appending clears any text left from an earlier call.
        textException.Text = "Application: " & Application.ProductName & vbCrLf
        textException.Text &= "Version: " & Application.ProductVersion & vbCrLf & vbCrLf
        textException.Text &= Utils.GetFullExceptionText(ex)
        ' Calls the parameterless base overload only after setup, so the dialog opens already
        ' collapsed and filled.
        Return Me.ShowDialog
    End Function

    Private Sub ChangeDisplay()
        If textException.Visible = True Then
            textException.Visible = False
            ' Collapsing restores the exact panel height, whatever height expanding produced.
            Me.ClientSize = New Size(Me.ClientSize.Width, pnlError.Height)
            btMore.Text = ">>"
        Else
            textException.Visible = True
            ' Expanding is relative, so a 120-pixel-high window grows to 600.
            Me.Height = Me.Height * 5
            btMore.Text = "<<"
            textException.Select()
        End If
    End Sub

    Private Sub btMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMore.Click
        ChangeDisplay()
    End Sub
End Class
