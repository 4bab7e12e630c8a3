' A dialog that inserts messages into the Message table, either to one poste or to every poste.
' The recipient combo holds a cListItem for "all postes" (ID AllPostes), followed by the postes
' from the database. The three-argument ShowDialog prepares a reply by preselecting the recipient,
' setting the subject and storing the previous message id. The send handler requires a subject,
' builds one of two INSERT forms depending on the recipient, and closes with OK.
Imports System.Data.SqlClient
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Écriture d'un message (table Message) à un poste ou à tous les postes ; réponse à un message
''' quand idPrevMessage est donné.
''' </summary>
Public Class frmMessageCreate
    Inherits frmBaseDlg

    Protected Friend cbDest As New ComboBox With {.Name = "cbDest", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 10), .Size = New Size(300, 21)}
    Protected Friend tbTitle As New TextBox With {.Name = "tbTitle", .Location = New Point(90, 38), .Size = New Size(300, 20), .MaxLength = 100}
    Protected Friend tbMessage As New TextBox With {.Name = "tbMessage", .Location = New Point(8, 66), .Size = New Size(382, 160), .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "Envoyer", .Location = New Point(234, 234)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(315, 234)}
    ''' <summary>
    ''' A sentinel ID for the "all postes" entry, which is not a poste id.
    ''' </summary>
    Public Const AllPostes As Integer = -1
    ''' <summary>
    ''' 0 means the message is not a reply and is stored as NULL in idPrevMessage.
    ''' </summary>
    Public Property IdPrevMessage As Integer

    Public Sub New()
        Text = "Nouveau message"
        ClientSize = New Size(398, 266)
        Controls.AddRange(New Control() {New Label With {.Text = "Destinataire", .Location = New Point(8, 13), .AutoSize = True}, cbDest,
                                         New Label With {.Text = "Objet", .Location = New Point(8, 41), .AutoSize = True}, tbTitle, tbMessage, btOK, btCancel})
        CancelButton = btCancel
        cbDest.Items.Add(New cListItem("Tous les postes", AllPostes))
        SqlUtils.FillListItems(cbDest.Items, "SELECT id, description FROM Poste ORDER BY description")
        ' The "all postes" entry, added first, is the default recipient.
        cbDest.SelectedIndex = 0
    End Sub

    ''' <summary>Réponse au poste idDest, sur le message idPrev.</summary>
    Public Overloads Function ShowDialog(ByVal idDest As Integer, ByVal idPrev As Integer, ByVal title As String) As DialogResult
        IdPrevMessage = idPrev
        tbTitle.Text = title
        ' Every entry is cast to cListItem and the last one whose ID matches is selected. If none
        ' matches, the default "all postes" stays selected.
        For i As Integer = 0 To cbDest.Items.Count - 1
            If CType(cbDest.Items(i), cListItem).ID = idDest Then cbDest.SelectedIndex = i
        Next
        Return ShowDialog()
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        If tbTitle.Text.Trim = "" Then
            SyvozaMessage.Show("L'objet du message est obligatoire.", "Message")
            Return
        End If
        Dim dest As Integer = CType(cbDest.SelectedItem, cListItem).ID
        ' For all postes, INSERT … SELECT writes one row per Poste row, the sender's own poste
        ' included. Otherwise a single VALUES row goes to @dest. Both forms store lu = 0 (unread)
        ' and type = 0.
        Dim sql As String = "INSERT INTO Message (dateMsg, idPosteDest, idPosteSend, idPrevMessage, title, message, lu, type) " &
                            If(dest = AllPostes, "SELECT GETDATE(), id, @send, @prev, @title, @msg, 0, 0 FROM Poste",
                                                 "VALUES (GETDATE(), @dest, @send, @prev, @title, @msg, 0, 0)")
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            ' @dest is added in both cases, even though the "all postes" form does not use it.
            c.Parameters.AddWithValue("@dest", dest)
            ' Without MyPoste, the sender is recorded as 0.
            c.Parameters.AddWithValue("@send", If(MyPoste Is Nothing, 0, MyPoste.PosteId))
            c.Parameters.AddWithValue("@prev", If(IdPrevMessage = 0, CObj(DBNull.Value), IdPrevMessage))
            c.Parameters.AddWithValue("@title", tbTitle.Text.Trim)
            c.Parameters.AddWithValue("@msg", tbMessage.Text)
            c.ExecuteNonQuery()
        End Using
        DialogResult = DialogResult.OK
    End Sub
End Class
