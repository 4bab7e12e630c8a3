''' <summary>
''' Hit-parade des modèles achetés ou vendus (TypeStatEnum) sur la période : les premiers par
''' quantité ou par montant, avec leur rang.
''' </summary>
Public Class frmHitParade
    Inherits frmBaseRechStat

    ''' <summary>
    ''' nudTop caps the rows kept by FillGrid (1 to 1000, default 20). cbCritere picks the sort key,
    ''' where index 1 means Montant.
    ''' </summary>
    Protected Friend WithEvents nudTop As New NumericUpDown With {.Name = "nudTop", .Minimum = 1, .Maximum = 1000, .Value = 20, .Width = 60}
    Protected Friend WithEvents cbCritere As New ComboBox With {.Name = "cbCritere", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}

    Public Sub New()
        Name = "frmHitParade"
        colList = New cGridColDesc() {
            New cGridColDesc("Rang", cGridColDesc.gridColType.Int),
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Modèle"),
            New cGridColDesc("Fournisseur"),
            New cGridColDesc("Quantité", cGridColDesc.gridColType.Int, COL_TOTAL),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
        ' rankCol points at the Rang column, which the query fills with a literal 0. totalLabelCol
        ' points at Modèle.
        rankCol = 0
        totalLabelCol = 2
        cbCritere.Items.AddRange(New Object() {"Quantité", "Montant"})
        cbCritere.SelectedIndex = 0
        AddProdFilter()
        ' The extra controls sit in a column at x = 490, with each label 18 pixels above its
        ' input.
        Dim x As Integer = 490
        szDialog.Controls.AddRange(New Control() {
            New Label With {.Text = "Nombre de modèles", .Location = New Point(x, 8), .AutoSize = True}, nudTop,
            New Label With {.Text = "Classement par", .Location = New Point(x, 56), .AutoSize = True}, cbCritere})
        nudTop.Location = New Point(x, 26) : cbCritere.Location = New Point(x, 74)
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Text = StatTitle("Hit-parade")
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        ' Achats is valued at purchase price and any other TypeStatEnum at sale price.
        Dim px As String = If(typeStat = TypeStatEnum.Achats, "prixAchat", "prixVente")
        ' nomMod breaks ties after the descending sort key, so the cut-off below keeps the same
        ' models from one run to the next when values tie.
        Dim t As DataTable = LoadTable("SELECT 0, idMod, nomMod, fourn, SUM(quantite) AS qte, SUM(quantite * " & px & ") AS mt FROM " & StatSource(args) &
                                       " GROUP BY idMod, nomMod, fourn ORDER BY " & If(cbCritere.SelectedIndex = 1, "mt", "qte") & " DESC, nomMod", args.ToArray())
        ' The SQL has no row limit, so surplus rows are removed from the end of the sorted table.
        ' With 150 models and nudTop at 20, the last 130 are dropped before the grid is filled.
        While t.Rows.Count > nudTop.Value
            t.Rows.RemoveAt(t.Rows.Count - 1)
        End While
        Return FillFromTable(t)
    End Function
End Class
