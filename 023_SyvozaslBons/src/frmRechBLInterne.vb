''' <summary>
''' Recherche des bons internes (rétrocessions, entrées et sorties de stock) partis des magasins
''' choisis. En saisie (SetModeSaisie), ceux à réceptionner par les magasins choisis ; le zoom les pointe.
''' </summary>
Public Class frmRechBLInterne
    Inherits frmRechBon

    ''' <summary>
    ''' When unchecked, only notes with no invoice (l.idFact IS NULL) are listed.
    ''' </summary>
    Protected Friend WithEvents chkAvecFact As New CheckBox With {.Name = "chkAvecFact", .Text = "Avec les bons facturés", .Location = New Point(400, 18), .AutoSize = True, .Checked = True}
    Protected Friend WithEvents lblPointage As New Label With {.Name = "lblPointage", .Text = "Réception", .Location = New Point(400, 44), .AutoSize = True}
    ''' <summary>
    ''' Its values are 2 for all notes, 1 for received and 0 for not received. FillGrid filters
    ''' l.pointe only for values below 2.
    ''' </summary>
    Protected Friend WithEvents cbPointe As New ComboBox With {.Name = "cbPointe", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(470, 40), .Width = 120}
    ''' <summary>
    ''' The button sits in the dialog's bottom area rather than in the filter group, and
    ''' SetModeSaisie hides it during reception.
    ''' </summary>
    Protected Friend WithEvents btCreaStock As New Button With {.Name = "btCreaStock", .Text = "Créer stock", .Location = New Point(304, 464), .Size = New Size(88, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected typeBL As TypeBonLivraison = TypeBonLivraison.Tout
    ''' <summary>
    ''' When True, invoiced notes are excluded whatever the state of chkAvecFact.
    ''' </summary>
    Protected filterFact As Boolean

    Public Sub New()
        Name = "frmRechBLInterne"
        ' Both the partner combo and the list work on shops, as every internal note is exchanged
        ' between shops.
        fournMagType = FournType.Magasin
        Label1.Text = "Destinataire"
        gbFilter.Controls.AddRange(New Control() {Label1, chkAvecFact, lblPointage, cbPointe})
        szDialog.Controls.Add(btCreaStock)
        cbPointe.DisplayMember = "Value"
        cbPointe.ValueMember = "ID"
        ' Each cListItem pairs a label with an ID, which the combo exposes through SelectedValue.
        cbPointe.DataSource = New cListItem() {New cListItem("Tous", 2), New cListItem("Réceptionnés", 1), New cListItem("A réceptionner", 0)}
        ' Column 9 shows l.pointe read-only. Columns 2 to 8 follow the same layout as frmRechBL.
        colList = New cGridColDesc() {New cGridColDesc("", cGridColDesc.gridColType.Bool, COL_EDITABLE), New cGridColDesc("id", cGridColDesc.gridColType.Hidden, COL_HIDDEN),
            New cGridColDesc("Numéro"), New cGridColDesc("Type"), New cGridColDesc("Date", cGridColDesc.gridColType.Date), New cGridColDesc("Expéditeur"), New cGridColDesc("Destinataire"),
            New cGridColDesc("Qté", cGridColDesc.gridColType.Int, COL_TOTAL), New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL), New cGridColDesc("Reçu", cGridColDesc.gridColType.BoolReadOnly)}
        ' Column 8 is Montant, so the solde totals the amounts of the listed internal notes.
        soldeColPlus = 8
        deleteProc = "DeleteBL"
        Text = "Bons internes"
        modeBon = ModeBon.Interne
    End Sub

    ''' <summary>Réception des bons internes de type type (LivraisonInterne : rétrocessions).</summary>
    Public Sub SetModeSaisie(ByVal type As TypeBonLivraison)
        modeSaisie = True
        ' With a type other than Tout, FillGrid adds an equality on l.type.
        typeBL = type
        Text = "Réception des rétrocessions"
        ' En réception, la liste choisit l'expéditeur (les magasins choisis sont les destinataires).
        Label1.Text = "Expéditeur"
        btCreaStock.Visible = False
    End Sub

    Protected Overrides Sub InitializeDialog()
        ' The base call loads the combos first. In reception mode, cbPointe is then locked on 0 so
        ' only notes not yet received are listed.
        MyBase.InitializeDialog()
        If modeSaisie Then
            cbPointe.SelectedValue = 0
            cbPointe.Enabled = False
        End If
    End Sub

    Protected Overrides Function FillGrid() As Integer
        ' @p0 is LivraisonInterne and @p1 is RetourInterne. Date and partner parameters follow
        ' from @p2.
        Dim args As New List(Of Object) From {CInt(TypeBonLivraison.LivraisonInterne), CInt(TypeBonLivraison.RetourInterne)}
        ' En réception, les magasins choisis sont les destinataires.
        Dim f As String = If(modeSaisie, BuildFilter("l.dateLivr", "l.idFourn", "l.idMag", args), BuildFilter("l.dateLivr", "l.idMag", "l.idFourn", args))
        If typeBL <> TypeBonLivraison.Tout Then f &= " AND l.type = " & CInt(typeBL)
        ' Reception excludes notes whose sender and receiver are the same shop, which are the
        ' stock creations and stock exits.
        If modeSaisie Then f &= " AND l.idFourn <> l.idMag"
        If Not chkAvecFact.Checked OrElse filterFact Then f &= " AND l.idFact IS NULL"
        ' SelectedValue can be Nothing before the combo is bound. In that case, no reception
        ' filter is applied.
        If cbPointe.SelectedValue IsNot Nothing AndAlso CInt(cbPointe.SelectedValue) < 2 Then f &= " AND l.pointe = " & CInt(cbPointe.SelectedValue)
        ' The type label is worked out from type and parties. RetourInterne becomes Création stock
        ' for the same shop and Retour otherwise; LivraisonInterne becomes Sortie stock or
        ' Rétrocession. The Expéditeur column is idMag and the Destinataire column is idFourn.
        ' Amounts are unsigned and ignore the remise, unlike frmRechBL.
        Return FillFromQuery("SELECT l.id, l.numero, CASE WHEN l.type = @p1 THEN CASE WHEN l.idMag = l.idFourn THEN 'Création stock' ELSE 'Retour' END " &
            "ELSE CASE WHEN l.idMag = l.idFourn THEN 'Sortie stock' ELSE 'Rétrocession' END END, l.dateLivr, m.raison_sociale, f.raison_sociale, " &
            "COALESCE(SUM(ll.quantite), 0), COALESCE(SUM(ll.quantite * ll.PA), 0), l.pointe " &
            "FROM Livraison l JOIN FournMag f ON f.id = l.idFourn JOIN FournMag m ON m.id = l.idMag LEFT JOIN LigneLivr ll ON ll.idLivr = l.id " &
            "WHERE l.type IN (@p0, @p1) AND l.numero IS NOT NULL AND " & f & " GROUP BY l.id, l.numero, l.type, l.dateLivr, m.raison_sociale, f.raison_sociale, l.idMag, l.idFourn, l.pointe ORDER BY l.dateLivr, l.id", args)
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        Using frm As New frmDetailBLInterne
            ' The detail opens in reception mode only when this search is in entry mode.
            frm.receptionMode = modeSaisie
            ' The list is reloaded only after OK in reception mode, so it reflects the notes' new
            ' reception state.
            If frm.ShowDialog(CInt(gridRow(1))) = DialogResult.OK AndAlso modeSaisie Then ProcessStartSearch()
        End Using
    End Sub

    ''' <summary>Nouveau bon de création de stock.</summary>
    Private Sub btCreaStock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCreaStock.Click
        Using frm As New frmCommande
            ' The new stock creation is entered through frmCommande as an Entree voucher, and the
            ' list is reloaded after it is saved.
            If frm.ShowDialog(TypeBon.Entree) = DialogResult.OK Then ProcessStartSearch()
        End Using
    End Sub
End Class
