''' <summary>
''' Statistiques d'achats, de ventes ou de comparaison avec la base d'achats (TypeStatEnum) sur une
''' période : quantités et montants regroupés par modèle, fournisseur, catégorie, sous-catégorie ou magasin.
''' </summary>
Public Class frmStatRecherche
    Inherits frmBaseRechStat

    Protected Friend WithEvents cbGroupe As New ComboBox With {.Name = "cbGroupe", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(300, 40), .Width = 160}
    Private ReadOnly lblGroupe As New Label With {.Text = "Regrouper par", .Location = New Point(300, 24), .AutoSize = True}
    ''' <summary>
    ''' Each entry is caption, id column and name column. The combo lists them in this order, so
    ''' cbGroupe.SelectedIndex indexes this array directly.
    ''' </summary>
    Private Shared ReadOnly groupes()() As String = {New String() {"Modèle", "idMod", "nomMod"}, New String() {"Fournisseur", "idFourn", "fourn"},
        New String() {"Catégorie", "idCat", "cat"}, New String() {"Sous-catégorie", "idSCat", "SCat"}, New String() {"Magasin", "idMag", "nomMag"}}

    Public Sub New()
        Name = "frmStatRecherche"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Modèle"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Total P.A.", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Total P.V.", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Marge", cGridColDesc.gridColType.Money, COL_TOTAL)}
        For Each g In groupes
            cbGroupe.Items.Add(g(0))
        Next
        cbGroupe.SelectedIndex = 0
        AddProdFilter()
        ' These positions override the ones set in the field initializers, placing the grouping
        ' control in the x = 490 column.
        cbGroupe.Location = New Point(490, 26) : lblGroupe.Location = New Point(490, 8)
        szDialog.Controls.AddRange(New Control() {lblGroupe, cbGroupe})
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Text = StatTitle("Statistiques")
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' The chosen entry's column names are placed into the SQL text by String.Format, and the
        ' second grid column's caption is renamed to match. For example, Fournisseur groups by
        ' idFourn and fourn.
        Dim g() As String = groupes(cbGroupe.SelectedIndex)
        fgResult.Cols(1).Caption = g(0)
        Dim args As New List(Of Object)
        ' Marge is the sum of quantity × (sale − purchase price), which equals Total P.V. minus
        ' Total P.A. for each row.
        Return FillFromQuery(String.Format("SELECT {0}, {1}, SUM(quantite), SUM(quantite * prixAchat), SUM(quantite * prixVente), SUM(quantite * (prixVente - prixAchat)) " &
                                           "FROM {2} GROUP BY {0}, {1} ORDER BY {1}", g(1), g(2), StatSource(args)), args)
    End Function

    Private Sub cbGroupe_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbGroupe.SelectedIndexChanged
        ' No refresh is triggered while initializingForm is set. Otherwise, changing the grouping
        ' reruns the search through OnElemChanged.
        If Not initializingForm Then OnElemChanged()
    End Sub
End Class
