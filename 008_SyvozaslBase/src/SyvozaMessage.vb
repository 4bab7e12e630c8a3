' Static entry point for the custom message dialog: each overload joins up to three lines with
' vbCrLf, creates a new frmMessageBox for that one call, shows it modally and returns the
' DialogResult of the button the user picks. The Using block disposes the form once ShowDialog
' returns, so no dialog outlives its call.
Imports System.Windows.Forms
Public NotInheritable Class SyvozaMessage
    ''' <summary>
    ''' The constructor is private so the class is used only through its Shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    'Résultat avec un seul bouton
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String) As DialogResult
        Using m As New frmMessageBox
            Return m.ShowDialog(text, caption, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using
    End Function
    Public Overloads Shared Function Show(ByVal line1 As String, ByVal line2 As String, ByVal caption As String) As DialogResult
        Using m As New frmMessageBox
            ' Example: Show("Saved", "Closing", "Title") shows "Saved" on the first line and
            ' "Closing" on the second.
            Return m.ShowDialog(line1 & vbCrLf & line2, caption, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using
    End Function
    Public Overloads Shared Function Show(ByVal line1 As String, ByVal line2 As String, ByVal line3 As String, ByVal caption As String) As DialogResult
        Using m As New frmMessageBox
            Return m.ShowDialog(line1 & vbCrLf & line2 & vbCrLf & line3, caption, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using
    End Function


    'Résultat avec un intervalle de boutons
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, Optional ByVal buttons As SyvozaMessageBoxButtons = SyvozaMessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Error) As DialogResult
        Using m As New frmMessageBox
            Return m.ShowDialog(text, caption, buttons, icon)
        End Using
    End Function
    Public Overloads Shared Function Show(ByVal line1 As String, ByVal line2 As String, ByVal caption As String, Optional ByVal buttons As SyvozaMessageBoxButtons = SyvozaMessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Error) As DialogResult
        Using m As New frmMessageBox
            Return m.ShowDialog(line1 & vbCrLf & line2, caption, buttons, icon)
        End Using
    End Function
    Public Overloads Shared Function Show(ByVal line1 As String, ByVal line2 As String, ByVal line3 As String, ByVal caption As String, Optional ByVal buttons As SyvozaMessageBoxButtons = SyvozaMessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Error) As DialogResult
        Using m As New frmMessageBox
            Return m.ShowDialog(line1 & vbCrLf & line2 & vbCrLf & line3, caption, buttons, icon)
        End Using
    End Function
End Class
