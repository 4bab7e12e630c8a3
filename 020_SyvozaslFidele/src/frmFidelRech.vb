''' <summary>Recherche simple de cartes de fidélité (cFidelMgr.RechFidel) ; double-clic ou "Fiche" ouvre la carte.</summary>
Public Class frmFidelRech
    Inherits frmBaseDlg

    ''' <summary>
    ''' The text is passed unchanged to mgr.Search; the label says it may be a card number or a
    ''' name.
    ''' </summary>
    Friend tbRech As New TextBox With {.Location = New Point(150, 10), .Size = New Size(250, 22)}
    Friend WithEvents btRech As New Button With {.Text = "Rechercher", .Location = New Point(410, 8), .Size = New Size(100, 26)}
    Friend WithEvents dgResult As New DataGridView With {.Location = New Point(10, 42), .Size = New Size(760, 330), .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend lblCount As New Label With {.Location = New Point(10, 384), .Size = New Size(300, 20)}
    Friend WithEvents btFiche As New Button With {.Text = "Fiche", .Location = New Point(580, 380), .Size = New Size(90, 26), .Enabled = False}
    Friend btClose As New Button With {.Text = "Fermer", .Location = New Point(680, 380), .Size = New Size(90, 26), .DialogResult = DialogResult.Cancel}
    Private mgr As cFidelMgr

    Public Sub New(ByVal mgr As cFidelMgr)
        Me.mgr = mgr
        Text = "Recherche de cartes de fidélité"
        Controls.Add(New Label With {.Text = "N° de carte ou nom", .Location = New Point(10, 13), .Size = New Size(135, 20)})
        Controls.AddRange(New Control() {tbRech, btRech, dgResult, lblCount, btFiche, btClose})
        ' Enter anywhere in the dialog runs the search, and Escape acts like Fermer, which closes
        ' with Cancel.
        AcceptButton = btRech
        CancelButton = btClose
        ClientSize = New Size(780, 416)
    End Sub

    Private Sub btRech_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btRech.Click
        Dim t As DataTable = mgr.Search(tbRech.Text)
        Dim v As New DataTable()
        ' Columns added without a type are String columns, so every value is formatted before it
        ' is added: N2 gives two decimals and d gives the short date, both in the current culture.
        For Each c As String In {"N°", "Nom", "Magasin", "CP", "Ville", "Mobile", "Passages", "Montant", "Dernier achat"}
            v.Columns.Add(c)
        Next
        For Each r As DataRow In t.Rows
            ' The name cell joins the civility text, nom and prenom. Trim removes the leading
            ' space left when GetIntitule returns "" for code 0 or NULL.
            v.Rows.Add(r("id"), Trim(GetIntitule(r("intitule")) & " " & r("nom") & " " & r("prenom")), r("nomMag"), r("cp"), r("ville"), r("mobile"),
                r("nbrPassTot"), String.Format("{0:N2}", r("montantTot")), String.Format("{0:d}", r("dernierAchat")))
        Next
        dgResult.DataSource = v
        lblCount.Text = String.Format("{0} cartes", t.Rows.Count)
        ' Fiche is enabled only when the search returned at least one card.
        btFiche.Enabled = t.Rows.Count <> 0
    End Sub

    ''' <summary>Ouvre la fiche de la carte sélectionnée ; après un enregistrement la recherche est relancée.</summary>
    Friend Sub OpenFiche()
        ' Returns without action when the grid has no current row, for example before any search
        ' or after an empty result.
        If dgResult.CurrentRow Is Nothing Then Return
        Using frm As New frmFidelInfo()
            ' Cells(0) is the "N°" column, which holds the card id. The search is run again only
            ' when PrepareData succeeds and the card dialog returns OK.
            If frm.PrepareData(dgResult.CurrentRow.Cells(0).Value, New ucFidelAucun(), Nothing, New ArrayList(), New ArrayList()) AndAlso frm.ShowDialog() = DialogResult.OK Then
                btRech.PerformClick()
            End If
        End Using
    End Sub

    Private Sub btFiche_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btFiche.Click
        OpenFiche()
    End Sub

    Private Sub dgResult_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgResult.CellDoubleClick
        ' A RowIndex of -1 is the column header row, so double-clicking a header does not open a
        ' card.
        If e.RowIndex >= 0 Then OpenFiche()
    End Sub
End Class
