''' <summary>Recherche détaillée du stock : une ligne par article et par magasin.</summary>
Public Class frmArticleRecherche
    Inherits frmStockRech

    Private lblCode As New Label With {.Text = "Code article", .Location = New Point(8, 60), .AutoSize = True}
    Protected tbCode As New TextBox With {.Name = "tbCode", .Location = New Point(90, 57), .Width = 130, .MaxLength = 13}
    Protected chkNul As New CheckBox With {.Name = "chkNul", .Text = "Stocks nuls compris", .Location = New Point(8, 84), .AutoSize = True}
    ''' <summary>
    ''' -1 means no single store, so FillGrid takes the stores chosen in filterMag. ShowDialog(code,
    ''' idMag) sets it and nothing resets it, so later searches on the same form keep that store.
    ''' </summary>
    Private idMagOnly As Integer = -1

    Public Sub New()
        szDialog.Controls.AddRange(New Control() {lblCode, tbCode, chkNul})
        Text = "Recherche détaillée du stock"
        colList = New cGridColDesc() {New cGridColDesc("Code", cGridColDesc.gridColType.Text), New cGridColDesc("Fournisseur"),
            New cGridColDesc("Modèle"), New cGridColDesc("Couleur"), New cGridColDesc("Taille"), New cGridColDesc("Magasin"),
            New cGridColDesc("Stock", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("PAM", cGridColDesc.gridColType.Money),
            New cGridColDesc("Valeur", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>Stock d'un seul article, dans le magasin idMag ou dans tous (-1), recherché dès l'ouverture ; la sélection des magasins est rendue à la fermeture.</summary>
    Public Overloads Function ShowDialog(ByVal code As Long, ByVal idMag As Integer) As DialogResult
        tbCode.Text = CStr(code)
        chkNul.Checked = True
        idMagOnly = idMag
        ' Only an all-store call (negative idMag) with a selector present widens the selection to
        ' every store. The Finally puts the saved selection back however the dialog ends, even on
        ' an exception.
        Dim allMags As Boolean = idMag < 0 AndAlso gMagSelector IsNot Nothing
        If allMags Then
            gMagSelector.SaveMagSelection()
            gMagSelector.SelectAllElem()
        End If
        AutoSearch = True
        Try
            Return ShowDialog()
        Finally
            If allMags Then gMagSelector.RestoreMagSelection()
        End Try
    End Function

    Protected Overrides Function FillGrid() As Integer
        ' Val stops at the first non-digit, so an empty or non-numeric box gives 0. That adds no
        ' article condition and lists every article.
        Dim code As Long = CLng(Val(tbCode.Text))
        ' With a single store, filterMag is bypassed but the product filter still applies: the
        ' condition becomes "s.idMag = @mag AND " followed by the filter's condition.
        Dim where As String = If(idMagOnly >= 0, "s.idMag = @mag" & If(UcProdFilter1.HasFilter, " AND " & UcProdFilter1.Filter, ""), StockWhere("s.idMag"))
        If code <> 0 Then where &= " AND s.idArt = @code"
        If Not chkNul.Checked Then where &= " AND s.quantite <> 0"
        ' @mag is passed even when the condition does not use it. Valeur is computed per line: 4
        ' pieces at a PAM of 12,50 give 50,00.
        Return FillFromQuery("SELECT s.idArt, a.fourn, a.nomMod, a.couleur, a.taille, m.raison_sociale, s.quantite, s.prixAchatMoy, s.quantite * s.prixAchatMoy " &
            "FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt JOIN FournMag m ON m.id = s.idMag WHERE " & where &
            " ORDER BY a.fourn, a.nomMod, s.idArt, m.raison_sociale", "@mag", idMagOnly, "@code", code)
    End Function
End Class
