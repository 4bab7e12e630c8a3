' Shows the orders placed with the depot supplier in a read-only grid, one row per store and
' order, with the ordered and outstanding quantities summed over its lines. The data is loaded
' once, when the form opens.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>
''' Commandes des magasins au dépôt (fournisseur = magasin dépôt des options globales) : liste par
''' magasin avec le nombre d'articles commandés et restant à livrer.
''' </summary>
Public Class frmOrderMag
    Inherits slBase.frmBaseDlg

    Friend fgOrders As New C1.Win.C1FlexGrid.C1FlexGrid With {.Dock = DockStyle.Fill, .AllowEditing = False}
    Private btClose As New Button With {.Text = "Fermer", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.AddRange(New Control() {fgOrders, btClose})
        ClientSize = New Size(640, 400)
        CancelButton = btClose
        Text = "Commandes magasins"
    End Sub

    Private Sub frmOrderMag_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim t As New DataTable
        ' The LEFT JOIN keeps orders that have no lines, and both sums are NULL for them. The
        ' column aliases become the grid headers, and rows are sorted by store, then by order
        ' date.
        Using c As New SqlCommand("SELECT m.raison_sociale AS Magasin, c.numero AS Numéro, c.dateCom AS [Date commande], c.dateLiv AS [Date livraison], " &
            "SUM(l.quantiteCom) AS Commandé, SUM(l.quantiteRest) AS [Reste à livrer] FROM Commande c JOIN FournMag m ON m.id = c.idMag " &
            "LEFT JOIN LigneCom l ON l.idCom = c.id WHERE c.idFourn = @idDepot GROUP BY m.raison_sociale, c.numero, c.dateCom, c.dateLiv " &
            "ORDER BY m.raison_sociale, c.dateCom", gTxMgr.cx, gTxMgr.tx)
            ' The depot id from the global options decides which supplier's orders are listed.
            c.Parameters.AddWithValue("@idDepot", slCommun.defs.gGlobalOptions.IdDepot)
            Using a As New SqlDataAdapter(c)
                a.Fill(t)
            End Using
        End Using
        ' Binding the filled DataTable lets the grid build its columns from the query result.
        fgOrders.DataSource = t
    End Sub
End Class
