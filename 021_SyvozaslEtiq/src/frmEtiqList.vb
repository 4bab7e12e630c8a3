' Grid editor for the product label print queue (EtiqPrintQueue), read once into m_table by the
' constructor. Edits stay in the DataTable until SaveList writes them back row by row and accepts
' the changes. Quantity changes mark rows Modified, and Supprimer marks them Deleted. Fermer and
' Imprimer both save first; closing the window any other way writes nothing.
Imports Syvoza.slBase

''' <summary>
''' Liste d'impression des étiquettes produit : quantités modifiables, lignes supprimables.
''' Fermer enregistre (OK) ; Imprimer enregistre et rend Retry.
''' </summary>
Public Class frmEtiqList
    Inherits frmBaseDlg

    Protected Friend WithEvents dgList As New DataGridView With {.Location = New Point(8, 8), .Size = New Size(624, 360), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
        .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Protected Friend WithEvents btDelete As New Button With {.Text = "Supprimer", .Location = New Point(8, 376), .Size = New Size(90, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents btPrint As New Button With {.Text = "Imprimer", .Location = New Point(446, 376), .Size = New Size(90, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btClose As New Button With {.Text = "Fermer", .Location = New Point(542, 376), .Size = New Size(90, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Private ReadOnly m_table As DataTable

    Public Sub New()
        Text = "Liste des étiquettes à imprimer"
        ClientSize = New Size(640, 408)
        Controls.AddRange(New Control() {dgList, btDelete, btPrint, btClose})
        StartPosition = FormStartPosition.CenterParent
        m_table = Db.Table("SELECT q.id, q.idArt AS [Code article], m.nom AS [Modèle], c.nom AS Couleur, t.nom AS Taille, g.raison_sociale AS Magasin, q.quantite AS [Quantité] " &
                           "FROM EtiqPrintQueue q INNER JOIN Article a ON a.id = q.idArt INNER JOIN Model m ON m.id = a.idMod LEFT JOIN Couleur c ON c.id = a.idCoul " &
                           "LEFT JOIN Taille t ON t.id = a.idTail LEFT JOIN FournMag g ON g.id = q.idMag ORDER BY q.id")
        dgList.DataSource = m_table
        For Each col As DataGridViewColumn In dgList.Columns
            ' Only the Quantité column can be edited. The hidden id column is what SaveList uses
            ' to address rows.
            col.ReadOnly = col.Name <> "Quantité"
        Next
        dgList.Columns("id").Visible = False
    End Sub

    ''' <summary>Écrit les quantités changées et supprime les lignes retirées.</summary>
    Public Sub SaveList()
        ' Both calls commit a cell still being edited, so its row is marked Modified before the
        ' loop reads RowState.
        dgList.EndEdit()
        CType(BindingContext(m_table), CurrencyManager).EndCurrentEdit()
        For Each r As DataRow In m_table.Rows
            If r.RowState = DataRowState.Deleted Then
                ' A Deleted row only exposes its original values, hence DataRowVersion.Original
                ' for the id.
                Db.Exec("DELETE FROM EtiqPrintQueue WHERE id = @id", "@id", r("id", DataRowVersion.Original))
            ElseIf r.RowState = DataRowState.Modified Then
                Db.Exec("UPDATE EtiqPrintQueue SET quantite = @q WHERE id = @id", "@q", r("Quantité"), "@id", r("id"))
            End If
        Next
        ' Resets every row to Unchanged and drops Deleted rows, so a second SaveList does not
        ' write the same changes again.
        m_table.AcceptChanges()
    End Sub

    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
        For Each row As DataGridViewRow In dgList.SelectedRows
            ' Rows loaded from the database become Deleted rather than vanishing, which keeps them
            ' for SaveList; the grid no longer shows them.
            CType(row.DataBoundItem, DataRowView).Row.Delete()
        Next
    End Sub

    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrint.Click
        SaveList()
        DialogResult = DialogResult.Retry
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        SaveList()
        DialogResult = DialogResult.OK
    End Sub
End Class
