' A dialog that edits the name and e-mail address of one row of a C1DataView: an existing row at
' pos, or a new row from AddNew when pos is negative. ShowDialog fills the boxes for an existing
' row and runs the dialog. The OK handler validates the input and writes it to the row inside
' BeginEdit/EndEdit. Any other outcome calls CancelEdit on the row.
Imports C1.Data
Imports Syvoza.slBase

''' <summary>
''' Saisie d'une adresse du carnet (nom, adresse électronique) dans la vue dv : ligne pos, ou
''' nouvelle ligne si pos = -1. La ligne n'est modifiée qu'à OK.
''' </summary>
Public Class frmMailEdit
    Inherits frmBaseDlg

    Protected Friend tbNom As New TextBox With {.Name = "tbNom", .Location = New Point(110, 12), .Size = New Size(220, 20), .MaxLength = 50}
    Protected Friend tbEmail As New TextBox With {.Name = "tbEmail", .Location = New Point(110, 40), .Size = New Size(220, 20), .MaxLength = 100}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "OK", .Location = New Point(174, 72)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(255, 72)}
    Private row As C1DataRow

    Public Sub New()
        ClientSize = New Size(340, 104)
        Controls.AddRange(New Control() {New Label With {.Text = "Nom", .Location = New Point(8, 15), .AutoSize = True}, tbNom,
                                         New Label With {.Text = "Adresse e-mail", .Location = New Point(8, 43), .AutoSize = True}, tbEmail, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        Text = "Adresse"
    End Sub

    Public Overloads Function ShowDialog(ByVal dv As C1DataView, ByVal pos As Integer) As DialogResult
        ' For a new row, the boxes stay empty.
        row = If(pos < 0, dv.AddNew(), dv(pos))
        If pos >= 0 Then
            tbNom.Text = CStr(row("nom"))
            ' A NULL e-mail is shown as an empty box.
            tbEmail.Text = If(IsDBNull(row("email")), "", CStr(row("email")))
        End If
        Dim r As DialogResult = MyBase.ShowDialog()
        ' This covers closing with Cancel, Escape or the window's close button.
        If r <> DialogResult.OK Then row.CancelEdit()
        Return r
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' The name is required after trimming. The e-mail address is optional and is checked only
        ' when the box is not empty.
        If tbNom.Text.Trim = "" Then
            SyvozaMessage.Show("Le nom est obligatoire", "Erreur de saisie")
            Return
        End If
        If tbEmail.Text <> "" AndAlso Not slBase.Utils.IsEmail(tbEmail.Text) Then
            SyvozaMessage.Show("Adresse e-mail invalide", "Erreur de saisie")
            Return
        End If
        row.BeginEdit()
        ' Both values are stored trimmed.
        row("nom") = tbNom.Text.Trim
        row("email") = tbEmail.Text.Trim
        row.EndEdit()
        DialogResult = DialogResult.OK
    End Sub
End Class
