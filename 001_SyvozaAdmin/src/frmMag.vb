' Edits one FournMag row through text boxes generated from three parallel arrays holding column
' names, captions and maximum lengths. ShowDialog(id) reads the row into the boxes and keeps the
' id. The OK handler writes every column back in one parameterized UPDATE on the shared gTxMgr
' connection and transaction. The array order drives both the SELECT column order and the text box
' index.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>Fiche d'un magasin (table FournMag) ouverte depuis la gestion des postes.</summary>
Public Class frmMag
    Inherits slBase.frmBaseDlg

    ''' <summary>
    ''' fields, captions and sizes are matched by index, so a new column needs an entry at the same
    ''' position in all three.
    ''' </summary>
    Private Shared ReadOnly fields() As String = {"raison_sociale", "initiales", "responsable", "adresse", "adresse2", "code_postal", "ville", "telephone1", "email"}
    Private Shared ReadOnly captions() As String = {"Nom", "Initiales", "Responsable", "Adresse", "Complément d'adresse", "Code postal", "Ville", "Téléphone", "E-mail"}
    Private Shared ReadOnly sizes() As Integer = {50, 10, 50, 50, 50, 10, 50, 20, 100}
    ''' <summary>
    ''' tb(i) holds the value of fields(i). tb(0) is the name, the only box that OK requires.
    ''' </summary>
    Friend tb(fields.Length - 1) As TextBox
    Friend WithEvents btOK As New Button With {.Text = "OK", .Size = New Size(90, 26)}
    Private btCancel As New Button With {.Text = "Annuler", .Size = New Size(90, 26), .DialogResult = DialogResult.Cancel}
    Private idMag As Integer

    Public Sub New()
        For i As Integer = 0 To fields.Length - 1
            Controls.Add(New Label With {.Text = captions(i), .Location = New Point(12, 15 + i * 28), .Size = New Size(140, 20)})
            ' Rows are 28 pixels apart, and MaxLength comes from sizes(i), so code_postal accepts
            ' 10 characters.
            tb(i) = New TextBox With {.Location = New Point(156, 12 + i * 28), .Size = New Size(260, 22), .MaxLength = sizes(i)}
            Controls.Add(tb(i))
        Next
        ' The buttons sit below the last row. With nine fields that is 20 + 9 * 28 = 272 pixels
        ' down.
        btOK.Location = New Point(230, 20 + fields.Length * 28) : btCancel.Location = New Point(326, btOK.Top)
        Controls.AddRange(New Control() {btOK, btCancel})
        ClientSize = New Size(428, btOK.Bottom + 12)
        AcceptButton = btOK : CancelButton = btCancel
        Text = My.Resources.TitleGestionDesPostes
    End Sub

    Public Overloads Function ShowDialog(ByVal id As Integer) As DialogResult
        idMag = id
        Using c As New SqlCommand("SELECT " & String.Join(", ", fields) & " FROM FournMag WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", id)
            Using r As SqlDataReader = c.ExecuteReader()
                ' An unknown id returns Cancel without ever showing the form.
                If Not r.Read() Then Return DialogResult.Cancel
                For i As Integer = 0 To fields.Length - 1
                    ' Column index i matches tb(i) because the SELECT lists fields in array order.
                    ' NULL becomes an empty box.
                    tb(i).Text = If(r.IsDBNull(i), "", r.GetString(i))
                Next
            End Using
        End Using
        Return MyBase.ShowDialog()
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' A blank or all-space name keeps the dialog open and puts the focus back on the name box.
        If tb(0).Text.Trim.Length = 0 Then tb(0).Focus() : Exit Sub
        Using c As New SqlCommand("UPDATE FournMag SET " & String.Join(", ", fields.Select(Function(f) f & " = @" & f)) & " WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            For i As Integer = 0 To fields.Length - 1
                ' Values are trimmed. Blank boxes other than the name (i > 0) are stored as NULL
                ' rather than as an empty string.
                c.Parameters.AddWithValue("@" & fields(i), If(tb(i).Text.Trim.Length = 0 AndAlso i > 0, CObj(DBNull.Value), tb(i).Text.Trim))
            Next
            c.Parameters.AddWithValue("@id", idMag)
            Try
                c.ExecuteNonQuery()
            Catch ex As SqlException
                ' Any SqlException from the update shows this message and keeps the dialog open,
                ' so DialogResult is not set.
                slBase.SyvozaMessage.Show(My.Resources.ErrorCeNomDeMagasinNePeutEtreAjouteVerifiezQueVousNAvezPas, My.Resources.TitleGestionDesPostes)
                Exit Sub
            End Try
        End Using
        DialogResult = DialogResult.OK
    End Sub
End Class
