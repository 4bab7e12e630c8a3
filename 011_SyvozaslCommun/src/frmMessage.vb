' A dialog that lists the messages addressed to this poste, newest first, with unread ones in
' bold. The constructor loads the list at once, so MyPoste and the shared gTxMgr connection and
' transaction must be ready before the form is created. Each list item's Tag holds the message id,
' its body and the sender's poste id. Selecting an item shows the body and marks the message read
' in the database. Reply opens frmMessageCreate for the sender, and Delete removes the message and
' reloads the list.
Imports System.Data.SqlClient
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Messages reçus par le poste : la liste (non lus en gras), le texte du message choisi (qui est
''' alors marqué lu), la réponse et la suppression.
''' </summary>
Public Class frmMessage
    Inherits frmBaseDlg

    Protected Friend WithEvents lvMessages As New ListView With {.Name = "lvMessages", .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Location = New Point(8, 8), .Size = New Size(480, 150)}
    Protected Friend tbMessage As New TextBox With {.Name = "tbMessage", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Location = New Point(8, 164), .Size = New Size(480, 120)}
    Protected Friend WithEvents btReply As New Button With {.Name = "btReply", .Text = "Répondre", .Location = New Point(8, 292), .Enabled = False}
    Protected Friend WithEvents btDelete As New Button With {.Name = "btDelete", .Text = "Supprimer", .Location = New Point(89, 292), .Enabled = False}
    Protected Friend btClose As New Button With {.Name = "btClose", .Text = "Fermer", .DialogResult = DialogResult.Cancel, .Location = New Point(413, 292)}

    Public Sub New()
        Text = "Messages"
        ClientSize = New Size(496, 324)
        lvMessages.Columns.Add("Date", 110)
        lvMessages.Columns.Add("De", 120)
        lvMessages.Columns.Add("Objet", 240)
        Controls.AddRange(New Control() {lvMessages, tbMessage, btReply, btDelete, btClose})
        CancelButton = btClose
        LoadMessages()
    End Sub

    Private Sub LoadMessages()
        lvMessages.Items.Clear()
        ' The LEFT JOIN keeps messages whose sender matches no Poste row. These show
        ' "Administration" as the sender.
        Using c As New SqlCommand("SELECT m.id, m.dateMsg, p.description, m.title, m.message, m.lu, m.idPosteSend FROM Message m LEFT JOIN Poste p ON p.id = m.idPosteSend WHERE m.idPosteDest = @id ORDER BY m.dateMsg DESC", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", MyPoste.PosteId)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    Dim it As New ListViewItem(New String() {CDate(r(1)).ToString("g"), If(r.IsDBNull(2), "Administration", CStr(r(2))), If(r.IsDBNull(3), "", CStr(r(3)))})
                    ' Tag layout read by Selected and the handlers: index 0 is the message id, 1
                    ' the body (empty when NULL), 2 the sending poste id.
                    it.Tag = New Object() {r.GetInt32(0), If(r.IsDBNull(4), "", CStr(r(4))), r.GetInt32(6)}
                    ' Unread messages are bolded here. Selecting one later resets it to the list
                    ' font.
                    If Not CBool(r(5)) Then it.Font = New Font(lvMessages.Font, FontStyle.Bold)
                    lvMessages.Items.Add(it)
                End While
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the Tag array of the selected item, or Nothing when no item is selected.
    ''' </summary>
    Private Function Selected() As Object()
        Return If(lvMessages.SelectedItems.Count = 0, Nothing, CType(lvMessages.SelectedItems(0).Tag, Object()))
    End Function

    Private Sub Exec(ByVal sql As String, ByVal id As Integer)
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", id)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub lvMessages_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvMessages.SelectedIndexChanged
        Dim m As Object() = Selected()
        btReply.Enabled = m IsNot Nothing
        btDelete.Enabled = m IsNot Nothing
        ' The event also fires when the selection is cleared. The body is then emptied and Reply
        ' and Delete stay disabled.
        If m Is Nothing Then tbMessage.Text = "" : Return
        tbMessage.Text = CStr(m(1))
        ' The UPDATE runs on every selection, even for a message already read.
        Exec("UPDATE Message SET lu = 1 WHERE id = @id", CInt(m(0)))
        lvMessages.SelectedItems(0).Font = lvMessages.Font
    End Sub

    Private Sub btReply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btReply.Click
        Dim m As Object() = Selected()
        Using f As New frmMessageCreate
            ' The reply goes to the sender's poste and is linked to this message. Its subject is
            ' the Objet column prefixed with "RE: ", so "Stock" becomes "RE: Stock" and a reply to
            ' that becomes "RE: RE: Stock".
            f.ShowDialog(CInt(m(2)), CInt(m(0)), "RE: " & lvMessages.SelectedItems(0).SubItems(2).Text)
        End Using
    End Sub

    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
        Exec("DELETE FROM Message WHERE id = @id", CInt(Selected()(0)))
        ' The list is rebuilt from the database, so the deleted row disappears and the selection
        ' is lost.
        LoadMessages()
        tbMessage.Text = ""
    End Sub
End Class
