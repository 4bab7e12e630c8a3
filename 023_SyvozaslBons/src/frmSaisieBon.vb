' Entry of a voucher: ShowDialog(type) maps client types onto BC, BL or BR and sets modeClient,
' and Load then lays out the header for typeDeBon. AddArticle adds lines, both from subclasses and
' from LoadCodeFile. It merges lines by article, takes prices from StockMag through ReadPrices and
' updates the totals; for internal vouchers, changing sender, receiver or price mode reprices
' every line. Validation checks the header, then SaveAndLog runs SaveBon, UpdateStock and WriteLog
' in one transaction. SaveBon must come first because it sets IdBon, numBon, blType and blSortie,
' which the other two read.
Imports C1.Win.C1Input

''' <summary>
''' Saisie d'un bon (commande, livraison, retour, commande interne, rétrocession, entrée ou sortie
''' de stock) : en-tête, lignes récapitulées dans fgRecap, enregistrement et mouvements de stock.
''' frmCommande saisit les lignes par modèle, frmSaisieCB par code barre.
''' </summary>
Public Class frmSaisieBon
    Inherits frmBaseDlg

    Protected Friend WithEvents gbInfo As New GroupBox With {.Name = "gbInfo", .Text = "Bon", .Location = New Point(8, 8), .Size = New Size(744, 100)}
    Protected Friend WithEvents lblFournT As New Label With {.Name = "lblFournT", .Text = "Fournisseur", .Location = New Point(8, 22), .AutoSize = True}
    Protected Friend WithEvents cbFourn As New ComboBox With {.Name = "cbFourn", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 18), .Width = 180}
    Protected Friend WithEvents lblMagT As New Label With {.Name = "lblMagT", .Text = "Magasin", .Location = New Point(8, 48), .AutoSize = True}
    Protected Friend WithEvents cbMag As New ComboBox With {.Name = "cbMag", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 44), .Width = 180}
    Protected Friend WithEvents lblTDate As New Label With {.Name = "lblTDate", .Text = "Date", .Location = New Point(300, 22), .AutoSize = True}
    Protected Friend WithEvents dtpDate As New C1DateEdit With {.Name = "dtpDate", .Location = New Point(360, 18), .Width = 110}
    Protected Friend WithEvents lblNum As New Label With {.Name = "lblNum", .Text = "Numéro", .Location = New Point(300, 48), .AutoSize = True}
    Protected Friend WithEvents tbNum As New C1TextBox With {.Name = "tbNum", .Location = New Point(360, 44), .Width = 110}
    Protected Friend WithEvents lblRemise As New Label With {.Name = "lblRemise", .Text = "Remise %", .Location = New Point(490, 22), .AutoSize = True}
    Protected Friend WithEvents tbRemise As New C1NumericEdit With {.Name = "tbRemise", .Location = New Point(570, 18), .Width = 60, .Value = 0.0}
    Protected Friend WithEvents lblTypeRetro As New Label With {.Name = "lblTypeRetro", .Text = "Prix", .Location = New Point(490, 48), .AutoSize = True, .Visible = False}
    ''' <summary>
    ''' The price-mode combo is shown only for internal vouchers. Its value drives RetroPrice and
    ''' the updatePA flag in UpdateStock.
    ''' </summary>
    Protected Friend WithEvents cbTypeRetro As New ComboBox With {.Name = "cbTypeRetro", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(570, 44), .Width = 160, .Visible = False}
    Protected Friend WithEvents lblTObs As New Label With {.Name = "lblTObs", .Text = "Observations", .Location = New Point(8, 74), .AutoSize = True}
    Protected Friend WithEvents tbObs As New C1TextBox With {.Name = "tbObs", .Location = New Point(100, 70), .Width = 630}
    Protected Friend WithEvents pnlSaisie As New Panel With {.Name = "pnlSaisie", .Location = New Point(8, 112), .Size = New Size(744, 180)}
    Protected Friend WithEvents gbRecap As New GroupBox With {.Name = "gbRecap", .Text = "Lignes du bon", .Location = New Point(8, 296), .Size = New Size(744, 200), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents fgRecap As New C1FlexGrid With {.Name = "fgRecap", .Dock = DockStyle.Fill}
    Protected Friend WithEvents lblTQtt As New Label With {.Name = "lblTQtt", .Text = "Quantité", .Location = New Point(8, 508), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents lblQtt As New C1Label With {.Name = "lblQtt", .Location = New Point(70, 508), .Width = 60, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents lblTMontant As New Label With {.Name = "lblTMontant", .Text = "Montant", .Location = New Point(140, 508), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents lblTotal As New C1Label With {.Name = "lblTotal", .Location = New Point(200, 508), .Width = 90, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents chkPrintBon As New CheckBox With {.Name = "chkPrintBon", .Text = "Imprimer le bon", .Location = New Point(310, 506), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected Friend WithEvents btValidTout As New Button With {.Name = "btValidTout", .Text = "Valider", .Location = New Point(596, 504), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents btAnnuler As New Button With {.Name = "btAnnuler", .Text = "Annuler", .Location = New Point(677, 504), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' These are the fgRecap column indexes. Only Qté and PA are editable, plus PV for client
    ''' vouchers once Load has run.
    ''' </summary>
    Protected Const colIdArt As Integer = 0, colMod As Integer = 1, colCoul As Integer = 2, colTail As Integer = 3, colQte As Integer = 4, colPA As Integer = 5, colPV As Integer = 6, colPAExp As Integer = 7

    Protected typeDeBon As TypeBon
    Protected numBon As String
    ''' <summary>Bon d'un client (commande, livraison ou retour client) : partenaire client, prix de vente.</summary>
    Protected modeClient As Boolean
    ''' <summary>
    ''' These are set at the end of SaveBon for vouchers saved as delivery notes and are read by
    ''' UpdateStock. Orders leave them untouched, and UpdateStock returns early for orders.
    ''' </summary>
    Private blType As TypeBonLivraison, blSortie As Boolean

    ''' <summary>Bon enregistré (commande ou bon de livraison).</summary>
    Public Property IdBon As Integer = -1
    ''' <summary>Magasin expéditeur ou magasin du bon, choisi d'avance.</summary>
    Public Property IdMag As Integer = -1
    ''' <summary>Magasin destinataire d'un bon interne, choisi d'avance.</summary>
    Public Property IdDest As Integer = -1
    ''' <summary>Fichier de codes (format d'inventaire) dont les lignes sont saisies à l'ouverture.</summary>
    Public Property CodeFileName As String
    ''' <summary>Prix des bons internes.</summary>
    Public Property InitialTypeRetro As TypeRetro = TypeRetro.PrixExpediteur
    ''' <summary>
    ''' A percentage applied by RetroPrice in AvecMarge mode; for example, 25 multiplies the
    ''' sender's price by 1.25.
    ''' </summary>
    Public Property MargeRetro As Double

    Public Sub New()
        Name = "frmSaisieBon"
        ClientSize = New Size(760, 536)
        gbInfo.Controls.AddRange(New Control() {lblFournT, cbFourn, lblMagT, cbMag, lblTDate, dtpDate, lblNum, tbNum, lblRemise, tbRemise, lblTypeRetro, cbTypeRetro, lblTObs, tbObs})
        gbRecap.Controls.Add(fgRecap)
        Controls.AddRange(New Control() {gbInfo, pnlSaisie, gbRecap, lblTQtt, lblQtt, lblTMontant, lblTotal, chkPrintBon, btValidTout, btAnnuler})
        FormBorderStyle = FormBorderStyle.Sizable
        CancelButton = btAnnuler
        ' The header row is the single fixed row, so data rows start at index 1, which the loops
        ' in this class rely on.
        fgRecap.Cols.Count = 8
        fgRecap.Rows.Count = 1
        fgRecap.Rows.Fixed = 1
        Dim caps() As String = {"Article", "Modèle", "Couleur", "Taille", "Qté", "PA", "PV", "PA exp."}
        For c As Integer = 0 To caps.Length - 1
            fgRecap.Cols(c).Caption = caps(c)
            fgRecap.Cols(c).AllowEditing = (c = colQte OrElse c = colPA)
        Next
        fgRecap.Cols(colIdArt).DataType = GetType(Long)
        fgRecap.Cols(colQte).DataType = GetType(Integer)
        For Each c As Integer In {colPA, colPV, colPAExp}
            fgRecap.Cols(c).DataType = GetType(Double)
            fgRecap.Cols(c).Format = "N2"
        Next
        fgRecap.AllowEditing = True
        cbTypeRetro.DisplayMember = "Value"
        cbTypeRetro.ValueMember = "ID"
        ' IDs are TypeRetro values, which lets Load select the initial mode with
        ' CInt(InitialTypeRetro).
        cbTypeRetro.DataSource = New cListItem() {New cListItem("Prix expéditeur", TypeRetro.PrixExpediteur), New cListItem("Avec marge", TypeRetro.AvecMarge), New cListItem("PAM du destinataire", TypeRetro.SansChangerPAMDestinataire)}
    End Sub

    Public Overloads Function ShowDialog(ByVal type As TypeBon) As DialogResult
        ' Un bon client se saisit comme une commande (BC), une livraison (BL) ou un retour (BR) d'un client.
        modeClient = (type = TypeBon.CommandeClient OrElse type = TypeBon.BLClient OrElse type = TypeBon.BRClient)
        ' For example, BLClient becomes BL with modeClient True, and non-client types pass through
        ' unchanged. Opening through the base ShowDialog would skip this mapping.
        typeDeBon = If(type = TypeBon.CommandeClient, TypeBon.BC, If(type = TypeBon.BLClient, TypeBon.BL, If(type = TypeBon.BRClient, TypeBon.BR, type)))
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Bon entre deux magasins (commande interne ou rétrocession).</summary>
    Protected ReadOnly Property IsInterne As Boolean
        Get
            ' InterRetro is both internal and an order; InterCommande is internal but saved as a
            ' delivery note.
            Return typeDeBon = TypeBon.InterRetro OrElse typeDeBon = TypeBon.InterCommande
        End Get
    End Property

    Protected ReadOnly Property IsCommande As Boolean
        Get
            ' Vouchers for which this is True are saved through AddBC without stock moves; all
            ' others go through AddBL and UpdateStock.
            Return typeDeBon = TypeBon.Modele OrElse typeDeBon = TypeBon.InterRetro
        End Get
    End Property

    ''' <summary>Intitulé du bon pour le titre et le journal.</summary>
    Protected Function TypeBonText() As String
        ' Client titles test only IsCommande and Retour; every other client voucher is titled
        ' Livraison client.
        If modeClient Then Return If(IsCommande, "Commande client", If(typeDeBon = TypeBon.Retour, "Retour client", "Livraison client"))
        Select Case typeDeBon
            Case TypeBon.Facture : Return "Facture fournisseur"
            Case TypeBon.Modele : Return "Commande fournisseur"
            Case TypeBon.Livraison : Return "Livraison fournisseur"
            Case TypeBon.Retour : Return "Retour fournisseur"
            Case TypeBon.InterRetro : Return "Commande interne"
            Case TypeBon.InterCommande : Return "Rétrocession"
            Case TypeBon.Entree : Return "Création de stock"
            Case TypeBon.Sortie : Return "Sortie de stock"
            ' Any other type shows its enum name as the title.
            Case Else : Return typeDeBon.ToString
        End Select
    End Function

    Private Sub frmSaisieBon_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        Text = TypeBonText()
        dtpDate.Value = Date.Today
        ' Clears all data rows and keeps only the header.
        fgRecap.Rows.Count = fgRecap.Rows.Fixed
        Dim stock As Boolean = (typeDeBon = TypeBon.Entree OrElse typeDeBon = TypeBon.Sortie)
        ' The partner combo lists shops for internal vouchers, clients in client mode and
        ' suppliers otherwise. cbMag is always filled with type 2, the shop type.
        FillFournMag(cbFourn, If(IsInterne, CInt(FournType.Magasin), If(modeClient, CInt(FournType.Client), CInt(FournType.Fournisseur))))
        If modeClient Then lblFournT.Text = "Client"
        If typeDeBon = TypeBon.Facture Then lblNum.Text = "N° facture"
        fgRecap.Cols(colPV).AllowEditing = modeClient
        FillFournMag(cbMag, 2)
        If IsInterne Then
            lblFournT.Text = If(typeDeBon = TypeBon.InterRetro, "Fourni par", "Expéditeur")
            lblMagT.Text = If(typeDeBon = TypeBon.InterRetro, "Commandé par", "Destinataire")
            lblTypeRetro.Visible = True
            cbTypeRetro.Visible = True
            cbTypeRetro.SelectedValue = CInt(InitialTypeRetro)
            ' For internal vouchers, IdMag preselects the sender in cbFourn and IdDest the
            ' receiver in cbMag; for other vouchers IdMag preselects cbMag. These selections raise
            ' Interne_Changed.
            If IdMag >= 0 Then cbFourn.SelectedValue = IdMag
            If IdDest >= 0 Then cbMag.SelectedValue = IdDest
        ElseIf IdMag >= 0 Then
            cbMag.SelectedValue = IdMag
        End If
        ' Stock vouchers hide the partner, and validation does not require it for them.
        lblFournT.Visible = Not stock
        cbFourn.Visible = Not stock
        ' A typed number exists only for supplier deliveries, returns and invoices. All other
        ' numbers come from NextNumBon in SaveBon.
        lblNum.Visible = Not IsCommande AndAlso Not IsInterne AndAlso Not stock AndAlso Not modeClient
        tbNum.Visible = lblNum.Visible
        ' The code file is read after the combos are set, so ReadPrices uses the chosen shops.
        If Not String.IsNullOrEmpty(CodeFileName) AndAlso IO.File.Exists(CodeFileName) Then LoadCodeFile(CodeFileName)
    End Sub

    ''' <summary>Lignes "code;quantité" d'un fichier au format d'inventaire.</summary>
    Protected Sub LoadCodeFile(ByVal file As String)
        For Each line As String In IO.File.ReadAllLines(file)
            ' Fields are split on semicolon, comma, tab or space, with empty fields dropped; for
            ' example, "123;;4" gives 123 and 4. Lines with fewer than two numeric fields are
            ' skipped, and extra fields are ignored.
            Dim parts() As String = line.Split(New Char() {";"c, ","c, vbTab(0), " "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim code As Long, q As Integer
            If parts.Length >= 2 AndAlso Long.TryParse(parts(0), code) AndAlso Integer.TryParse(parts(1), q) Then AddArticle(code, q)
        Next
    End Sub

    Protected Function SelectedId(ByVal cb As ComboBox) As Integer
        ' Returns -1 when nothing is selected or the value is not numeric, which callers treat as
        ' no choice.
        If cb.SelectedValue Is Nothing OrElse Not IsNumeric(cb.SelectedValue) Then Return -1
        Return CInt(cb.SelectedValue)
    End Function

    ''' <summary>Ajoute qte articles idArt au bon ; False si l'article est inconnu.</summary>
    Protected Function AddArticle(ByVal idArt As Long, ByVal qte As Integer) As Boolean
        ' A zero quantity counts as success but adds no line.
        If qte = 0 Then Return True
        For r As Integer = 1 To fgRecap.Rows.Count - 1
            If CLng(fgRecap(r, colIdArt)) = idArt Then
                ' A repeated article adds to the existing quantity without rereading its prices;
                ' for example, 3 then 2 gives one line of 5.
                fgRecap(r, colQte) = CInt(fgRecap(r, colQte)) + qte
                ComputeTotals()
                Return True
            End If
        Next
        Dim t As DataTable = LoadTable("SELECT nomMod, couleur, taille FROM ArtInfo WHERE idArt = @p0", idArt)
        ' An unknown article shows a message and returns False, leaving the grid unchanged.
        If t.Rows.Count = 0 Then
            SyvozaMessage.Show(String.Format("L'article {0} est inconnu.", idArt), Text)
            Return False
        End If
        Dim row As Row = fgRecap.Rows.Add()
        row(colIdArt) = idArt
        row(colMod) = t.Rows(0)("nomMod")
        row(colCoul) = t.Rows(0)("couleur")
        row(colTail) = t.Rows(0)("taille")
        row(colQte) = qte
        ReadPrices(row)
        ComputeTotals()
        Return True
    End Function

    ''' <summary>PV, PA exp. et PA d'une ligne, lus dans le stock du magasin (de l'expéditeur d'un bon interne).</summary>
    Private Sub ReadPrices(ByVal row As Row)
        Dim idArt As Long = CLng(row(colIdArt))
        ' An internal voucher reads the sender's stock and any other voucher reads cbMag's. With
        ' no shop selected the id is -1, so no stock row is found.
        Dim idStock As Integer = If(IsInterne, SelectedId(cbFourn), SelectedId(cbMag))
        Dim pa As Double = 0, pv As Double = 0
        Dim s As DataTable = LoadTable("SELECT prixAchatMoy, prixVente FROM StockMag WHERE idArt = @p0 AND idMag = @p1", idArt, idStock)
        ' With no stock row, both prices stay 0.
        If s.Rows.Count > 0 Then pa = CDbl(s.Rows(0)(0)) : pv = CDbl(s.Rows(0)(1))
        row(colPV) = pv
        ' For example, an internal voucher with sender PAM 10 and a 20% margin gives PA exp. 10
        ' and PA 12. PA exp. stays 0 outside internal and client vouchers.
        row(colPAExp) = If(IsInterne OrElse modeClient, pa, 0.0)
        row(colPA) = If(IsInterne, RetroPrice(idArt, pa), pa)
    End Sub

    ''' <summary>Bon interne : les prix des lignes suivent l'expéditeur, le destinataire et le mode de prix choisis.</summary>
    Private Sub Interne_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cbFourn.SelectedIndexChanged, cbMag.SelectedIndexChanged, cbTypeRetro.SelectedIndexChanged
        ' The handler returns at once for non-internal vouchers, including when the combos are
        ' bound during construction or Load.
        If Not IsInterne Then Return
        ' Each line is repriced from scratch, which overwrites any PA typed by hand.
        For r As Integer = fgRecap.Rows.Fixed To fgRecap.Rows.Count - 1
            ReadPrices(fgRecap.Rows(r))
        Next
        ComputeTotals()
    End Sub

    ''' <summary>Prix d'achat du destinataire d'un bon interne selon le mode de rétrocession choisi.</summary>
    Private Function RetroPrice(ByVal idArt As Long, ByVal paExp As Double) As Double
        ' No selection is treated as value 0. With a margin, for example, 12.34 at 15% gives
        ' 14.191, rounded to 14.19.
        Select Case CType(If(cbTypeRetro.SelectedValue, 0), TypeRetro)
            Case TypeRetro.AvecMarge
                Return Math.Round(paExp * (1 + MargeRetro / 100), 2)
            Case TypeRetro.SansChangerPAMDestinataire
                Dim v As Object = ExecScalar("SELECT prixAchatMoy FROM StockMag WHERE idArt = @p0 AND idMag = @p1", idArt, SelectedId(cbMag))
                ' When the receiver has no stock row for the article, the sender's price is used.
                Return If(v Is Nothing, paExp, CDbl(v))
            Case Else
                Return paExp
        End Select
    End Function

    Protected Sub ComputeTotals()
        Dim q As Integer, m As Double
        For r As Integer = 1 To fgRecap.Rows.Count - 1
            q += CInt(fgRecap(r, colQte))
            ' Client vouchers total sale prices; all others total purchase prices.
            m += CInt(fgRecap(r, colQte)) * CDbl(fgRecap(r, If(modeClient, colPV, colPA)))
        Next
        lblQtt.Value = q
        ' The remise percentage applies to the whole total, e.g. 200 with 5% gives 190. A
        ' non-numeric remise counts as 0.
        lblTotal.Value = Math.Round(m * (1 - CDbl(If(IsNumeric(tbRemise.Value), tbRemise.Value, 0)) / 100), 2)
    End Sub

    Private Sub fgRecap_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles fgRecap.AfterEdit
        ComputeTotals()
    End Sub

    Private Sub btValidTout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btValidTout.Click
        ' The totals are refreshed first because WriteLog reads the amount and quantity from
        ' lblTotal and lblQtt.
        ComputeTotals()
        ' Only the header row means the voucher has no lines.
        If fgRecap.Rows.Count <= 1 Then
            SyvozaMessage.Show("Le bon ne contient aucun article.", Text)
            Return
        End If
        Dim stock As Boolean = (typeDeBon = TypeBon.Entree OrElse typeDeBon = TypeBon.Sortie)
        ' A receiver is always required, a partner for every non-stock voucher, and an internal
        ' voucher cannot have the same shop on both sides.
        If SelectedId(cbMag) < 0 OrElse (Not stock AndAlso SelectedId(cbFourn) < 0) OrElse (IsInterne AndAlso SelectedId(cbMag) = SelectedId(cbFourn)) Then
            SyvozaMessage.Show("Choisissez l'expéditeur et le destinataire du bon.", Text)
            Return
        End If
        ' When the save fails the dialog stays open, and the error has already been shown.
        If Not SaveAndLog() Then Return
        If chkPrintBon.Checked Then PrintBon()
        ' OK is set only after the commit, so the caller can trust IdBon.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Bon, stock et journal en une transaction ; False (message affiché) si l'enregistrement échoue.</summary>
    Protected Overridable Function SaveAndLog() As Boolean
        ' Any exception rolls back the voucher, its lines, the stock and statistics moves and the
        ' log entry together.
        gTxMgr.StartTransaction()
        Try
            SaveBon()
            UpdateStock()
            WriteLog()
            gTxMgr.CommitTransaction()
            Return True
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            ShowSaveError(ex)
            Return False
        End Try
    End Function

    Protected Sub ShowSaveError(ByVal ex As Exception)
        ' IdBon is reset so no caller reads the id of a rolled-back voucher.
        IdBon = -1
        SyvozaMessage.Show("L'enregistrement du bon a échoué.", ex.Message, Text, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>Enregistre la commande (AddBC) ou le bon de livraison (AddBL) et ses lignes.</summary>
    Protected Sub SaveBon()
        Dim idMag As Integer = SelectedId(cbMag), idFourn As Integer = SelectedId(cbFourn)
        Dim remise As Double = CDbl(If(IsNumeric(tbRemise.Value), tbRemise.Value, 0))
        ' A missing or invalid date falls back to today.
        Dim dateBon As Date = CDate(If(IsDate(dtpDate.Value), dtpDate.Value, Date.Today))
        If IsCommande Then
            ' Orders are always numbered by NextNumBon for the cbMag shop, internal orders in
            ' their own series. The number field is not used.
            numBon = CStr(NextNumBon(If(IsInterne, TypeNumerotationBon.BCInterne, TypeNumerotationBon.BC), idMag))
            Using cp As New cProcExec("AddBC")
                cp.AddParam("idFourn", idFourn) : cp.AddParam("idMag", idMag) : cp.AddParam("numero", numBon)
                cp.AddParam("dateCom", dateBon) : cp.AddParam("remise", remise)
                cp.AddParam("obs", tbObs.Text) : cp.AddParam("id", 0, ParameterDirection.Output)
                cp.Exec()
                IdBon = cp.IntParamValue("id")
            End Using
            For r As Integer = 1 To fgRecap.Rows.Count - 1
                Using cp As New cProcExec("AddLigneBC")
                    cp.AddParam("idCom", IdBon) : cp.AddParam("idArt", CLng(fgRecap(r, colIdArt))) : cp.AddParam("quantite", CInt(fgRecap(r, colQte)))
                    cp.AddParam("prixAchat", CDec(fgRecap(r, colPA))) : cp.AddParam("prixVente", CDec(fgRecap(r, colPV))) : cp.AddParam("prixAchatExpediteur", CDec(fgRecap(r, colPAExp)))
                    cp.Exec()
                End Using
            Next
            Return
        End If
        Dim type As TypeBonLivraison, numType As TypeNumerotationBon, sortie As Boolean
        Select Case typeDeBon
            Case TypeBon.Livraison, TypeBon.Facture
                ' A client delivery takes stock out; a supplier delivery or invoice is saved as a
                ' Livraison that brings stock in.
                If modeClient Then type = TypeBonLivraison.BLClient : numType = TypeNumerotationBon.BLClient : sortie = True Else type = TypeBonLivraison.Livraison : numType = TypeNumerotationBon.BL
            Case TypeBon.Retour
                ' A client return brings stock back in under the client delivery numbering; a
                ' supplier return takes stock out.
                If modeClient Then type = TypeBonLivraison.blClientARetourner : numType = TypeNumerotationBon.BLClient Else type = TypeBonLivraison.Retour : numType = TypeNumerotationBon.BR : sortie = True
            Case TypeBon.InterCommande
                ' Rétrocession : le bon part du magasin expéditeur (idMag du bon) vers le destinataire (idFourn).
                type = TypeBonLivraison.LivraisonInterne : numType = TypeNumerotationBon.BLInterne : sortie = True
                ' After the swap, the numbering and the AddBL call both use the sender shop as the
                ' voucher's idMag.
                Dim d As Integer = idMag : idMag = idFourn : idFourn = d
            ' A stock exit has the same shop on both sides, which frmRechBLInterne labels Sortie
            ' stock.
            Case TypeBon.Sortie : type = TypeBonLivraison.LivraisonInterne : numType = TypeNumerotationBon.BLInterne : sortie = True : idFourn = idMag
            ' Every other type, including Entree, becomes a RetourInterne into the same shop,
            ' which frmRechBLInterne labels Création stock.
            Case Else : type = TypeBonLivraison.RetourInterne : numType = TypeNumerotationBon.BRInterne : idFourn = idMag
        End Select
        ' A typed number is kept; a hidden or empty field takes the next number for the voucher's
        ' numbering type and shop.
        numBon = If(tbNum.Visible, tbNum.Text.Trim, "")
        If numBon = "" Then numBon = CStr(NextNumBon(numType, idMag))
        Using cp As New cProcExec("AddBL")
            cp.AddParam("type", CInt(type)) : cp.AddParam("idMag", idMag) : cp.AddParam("idFourn", idFourn) : cp.AddParam("numero", numBon)
            ' New notes start unreceived, so rétrocessions appear as A réceptionner in the
            ' reception search.
            cp.AddParam("dateLivr", dateBon) : cp.AddParam("pointe", False) : cp.AddParam("totAtypique", 0D)
            cp.AddParam("remise", remise) : cp.AddParam("comRetro", 0.0) : cp.AddParam("obs", tbObs.Text) : cp.AddParam("id", 0, ParameterDirection.Output)
            cp.Exec()
            IdBon = cp.IntParamValue("id")
        End Using
        For r As Integer = 1 To fgRecap.Rows.Count - 1
            Using cp As New cProcExec("AddLigneBL")
                cp.AddParam("idLivr", IdBon) : cp.AddParam("idArt", CLng(fgRecap(r, colIdArt))) : cp.AddParam("quantite", CInt(fgRecap(r, colQte)))
                cp.AddParam("PA", CDec(fgRecap(r, colPA))) : cp.AddParam("PV", CDec(fgRecap(r, colPV))) : cp.AddParam("PAExp", CDec(fgRecap(r, colPAExp)))
                cp.Exec()
            End Using
        Next
        ' These are kept for UpdateStock, which runs next in the same transaction.
        blType = type : blSortie = sortie
    End Sub

    ''' <summary>
    ''' Stock que le bon de livraison enregistré fait bouger, prix d'achat moyen (livraison, création de stock, destinataire
    ''' d'un bon interne sauf au PAM du destinataire) ; statistiques d'achat (A ou C), et de vente d'un bon client.
    ''' </summary>
    Protected Sub UpdateStock()
        ' Orders move no stock and produce no statistics.
        If IsCommande Then Return
        Dim retro As TypeRetro = CType(If(cbTypeRetro.SelectedValue, 0), TypeRetro)
        Using cp As New cProcExec("AddStockFromBL")
            ' The receiving shop is applied only to LivraisonInterne notes, which covers
            ' rétrocessions and stock exits.
            cp.AddParam("idBL", IdBon) : cp.AddParam("sortieStock", blSortie) : cp.AddParam("applyMagDest", blType = TypeBonLivraison.LivraisonInterne)
            ' The average purchase price is updated for supplier deliveries and invoices, stock
            ' creations, and rétrocessions unless the mode keeps the receiver's PAM.
            cp.AddParam("updatePA", blType = TypeBonLivraison.Livraison OrElse typeDeBon = TypeBon.Entree OrElse (typeDeBon = TypeBon.InterCommande AndAlso retro <> TypeRetro.SansChangerPAMDestinataire))
            cp.Exec()
        End Using
        Using cp As New cProcExec("AddStatAFromBL")
            cp.AddParam("idBL", IdBon) : cp.AddParam("sortieStock", blSortie) : cp.AddParam("clientMode", modeClient) : cp.AddParam("applyMagDest", blType = TypeBonLivraison.LivraisonInterne)
            cp.Exec()
        End Using
        ' Only client vouchers feed the sales statistics.
        If Not modeClient Then Return
        Using cp As New cProcExec("AddStatVFromBL")
            cp.AddParam("idBL", IdBon) : cp.AddParam("sortieStock", blSortie)
            cp.Exec()
        End Using
    End Sub

    ''' <summary>Journal : création du bon, avec son montant et sa quantité (un bon client sous BonClient / BonLivraison, que les Opérations ouvrent par ShowBonClient).</summary>
    Protected Overridable Sub WriteLog()
        ' A rétrocession is logged under its sender; any other voucher under the cbMag shop.
        Dim idLog As Integer = If(typeDeBon = TypeBon.InterCommande, SelectedId(cbFourn), SelectedId(cbMag))
        ' The partner name is appended only when the partner combo is shown; for a rétrocession it
        ' is the receiver's name.
        Dim other As String = If(cbFourn.Visible, " (" & If(typeDeBon = TypeBon.InterCommande, cbMag.Text, cbFourn.Text) & ")", "")
        ' A stock creation has no Création prefix, since its title already says it. The amount and
        ' quantity are the totals recomputed at validation.
        AddLog(idLog, String.Format(If(typeDeBon = TypeBon.Entree, "{0} N°{1}{2}", "Création {0} N°{1}{2}"), TypeBonText(), numBon, other), CDbl(lblTotal.Value), CInt(lblQtt.Value),
               If(modeClient, If(IsCommande, TypeOperation.BonClient, TypeOperation.BonLivraison), If(IsCommande, TypeOperation.CreationCommande, TypeOperation.CreationLivraison)), IdBon)
    End Sub

    ''' <summary>Imprime le bon enregistré (détail en mode impression seule).</summary>
    Protected Overridable Sub PrintBon()
        ' Runs only after the commit, so IdBon points to a saved voucher. Orders print through the
        ' order detail and all others through the delivery-note detail.
        Using frm As frmDetailBon = If(IsCommande, CType(New frmDetailBC, frmDetailBon), New frmDetailBL)
            frm.ShowDialog(IdBon, AutoPrintMode.PrintOnly)
        End Using
    End Sub
End Class
