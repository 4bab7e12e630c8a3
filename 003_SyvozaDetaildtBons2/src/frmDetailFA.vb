' Displays and edits one invoice or credit note of six kinds: store, internal or client, each
' either an invoice or a credit note. It lists the slips the document groups, a per-model grid and
' an on-demand per-article grid, with a footer totals control (UcBF). InitializeDialog reads the
' header row in dvBon to set the mode, captions and entry mode. PrepareGrid lays out the grids and
' loads the totals, FillGrid fills the slip grid and then the model grid, and PostFillGrid keeps
' the starting total. Totals, date, number, state and payment schedule are held in dvBon and
' dvEchFact until SaveDataChanges writes them in one transaction, then logs and optionally prints.
' The printingDetail flag and isAtypique decide which grid the printout appends.
Imports Syvoza.slBase
Imports Syvoza.slBase.Utils
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBons
Imports Syvoza.slBaseGrid.defs

''' <summary>
''' Overrides the hooks of frmDetailBon. TypeBonFacture returns True for every instance of this
''' form.
''' </summary>
Public Class frmDetailFA
    Inherits frmDetailBon

    Protected Overrides ReadOnly Property TypeBonFacture() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Column indices of fgResult. Their order must match myColList. The hidden idBon key is what
    ''' ZoomGrid opens and what the subtotal captions use to find a slip's date.
    ''' </summary>
    Private Enum colDef
        numero = 0
        montant = 1
        dateLivr = 2
        isAty = 3
        idBon = 4
        lastCol
    End Enum

    ''' <summary>
    ''' Column indices of fgDetail. The "Désignation" header is one merged cell spanning nomFourn
    ''' through longueur, so these must stay contiguous.
    ''' </summary>
    Private Enum colDefBonDetail
        idLivr = 0
        numBL = 1
        idArt = 2
        nomFourn = 3
        nomCat = 4
        nomScat = 5
        nomMod = 6
        couleur = 7
        taille = 8
        longueur = 9
        quantite = 10
        montant = 11
        total = 12
        lastCol
    End Enum

    ''' <summary>
    ''' Column indices of fgCumulModel. PrepareGrid sets Cols.Count to 10, which equals lastCol, so
    ''' adding a member means changing that count too.
    ''' </summary>
    Protected Enum colDefModel
        idLivr = 0
        numero = 1
        fourn = 2
        cat = 3
        scat = 4
        model = 5
        qte = 6
        PAM = 7
        PAT = 8
        idMod = 9
        lastCol
    End Enum

    ''' <summary>
    ''' Column descriptors handed to the base grid through colList. Their order must match colDef,
    ''' and the last entry is the hidden key column.
    ''' </summary>
    Private myColList As cGridColDesc() = _
    {New cGridColDesc("N°", cGridColDesc.gridColType.Text _
        ), _
     New cGridColDesc("Montant", cGridColDesc.gridColType.Numeric _
        ), _
     New cGridColDesc("Date livr.", cGridColDesc.gridColType.Date _
        ), _
     New cGridColDesc("Atyp.", cGridColDesc.gridColType.Bool _
        ), _
     New cGridColDesc("idBon", cGridColDesc.gridColType.HiddenKey, 1 _
        ) _
     }


    ''' <summary>
    ''' Caption of the slip group box, chosen per document type in InitializeDialog.
    ''' </summary>
    Private typeBLStr As String
    ''' <summary>
    ''' Read from the header's type column. It drives labels, numbering lookups, print layout and
    ''' e-mail target.
    ''' </summary>
    Private typeFacture As TypeFact

    ''' <summary>
    ''' Once True, FillModelGrid skips the database fill for whichever view it selects. It is only
    ''' set after a pass with chkCumulModel checked.
    ''' </summary>
    Private cumulModFilled As Boolean = False
    ''' <summary>
    ''' Shared by FillModelGrid, FillArtGrid and DSDetailFA2_BeforeFill, which builds its filter
    ''' from this view's table name. It must therefore be set before each DSDetailFA2.Fill.
    ''' </summary>
    Private currentDV As C1.Data.C1DataView
    ''' <summary>
    ''' Set when the model view returns no rows. FillArtGrid then does nothing, and PostPrintGrid
    ''' appends no item grid.
    ''' </summary>
    Private isAtypique As Boolean = False
    ''' <summary>
    ''' True when the document amount is zero on load. The picker date is then saved, OK waits for
    ''' totals, cancelling deletes the document, and the log records a creation.
    ''' </summary>
    Private modeSaisie As Boolean = False
    ''' <summary>
    ''' Read from the header in RefreshBasFacture. It chooses whether VAT amounts are summed as
    ''' stored or adjusted, and is passed on to frmDetailFATot.
    ''' </summary>
    Private tvaFixe As Boolean

    ''' <summary>
    ''' Fixes a single header row, no total row and read-only slip grid before the base dialog uses
    ''' these settings.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        Me.fixedRows = 1
        Me.fgAllowEdit = False
        Me.hasTotalRow = False
        Me.dtpDate.Value = Now
        Me.colList = myColList
        Me.fgCumulModel.Dock = DockStyle.Fill
        Me.skipGridPrint = True
    End Sub


    ''' <summary>
    ''' Set per document type in InitializeDialog and applied to the number columns of all three
    ''' grids in PrepareGrid.
    ''' </summary>
    Private colNumCaption As String = ""

    ''' <summary>
    ''' Re-entrancy guard so lblEtat and cbEtat can update each other without looping.
    ''' </summary>
    Protected changing As Boolean

    ''' <summary>
    ''' Items bound to cbEtat, whose IDs are stored in the header's etat column. Display order
    ''' differs from ID order: "Réglée" is 2 and "En portefeuille" is 1.
    ''' </summary>
    Private listEtatFactureClient As cListItem() = _
    {New cListItem("Non réglée", 0), _
     New cListItem("Réglée", 2), _
     New cListItem("En portefeuille", 1) _
    }

    ''' <summary>
    ''' Forwards to the base dialog, which loads the header for idBon and optionally prints.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal idBon As Integer, Optional ByVal printMode As AutoPrintMode = AutoPrintMode.NoPrint) As DialogResult
        Return MyBase.ShowDialog(idBon, printMode)
    End Function

    ''' <summary>
    ''' Each case sets the mode, type text, slip type, caption and icon. An unknown type code throws
    ''' before the base initialization runs.
    ''' </summary>
    Protected Overrides Sub InitializeDialog()
        Me.lblDate.Value = Me.dvBon(0).Item("dateFact")
        typeFacture = CType(CInt(dvBon(0).Item("type")), TypeFact)
        Select Case typeFacture
            Case TypeFact.Avoir
                Me.SetIcon(My.Resources.Avoir_Rech_16)
                Me.modeDeBon = ModeBon.Magasin
                typeBonText = "Avoir"
                typeDeBon = TypeBon.BonRetour
                typeBLStr = "Bons de retour"
                Me.SetIcon(My.Resources.Avoir_Base_16)
                colNumCaption = "N° B.R."
                btChangeNum.Visible = False

            Case TypeFact.Facture
                Me.SetIcon(My.Resources.Fact_Base_16)
                Me.modeDeBon = ModeBon.Magasin
                typeBonText = "Facture"
                typeDeBon = TypeBon.BonLivraison
                typeBLStr = "Bons de livraison"
                Me.SetIcon(My.Resources.Fact_Base_16)
                colNumCaption = "N° B.L."
                btChangeNum.Visible = False

            Case TypeFact.AvoirInterne
                Me.modeDeBon = ModeBon.Interne
                typeBonText = My.Resources.TxtAvoirInterne
                typeDeBon = TypeBon.BonRetour
                typeBLStr = "Bons de retour internes"
                Me.lblTSource.Text = "Destinataire de l'avoir:"
                Me.lblTDest.Text = "Emetteur de l'avoir:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Avoir_Int_16)
                colNumCaption = "N° B.R."

            Case TypeFact.FactureInterne
                Me.modeDeBon = ModeBon.Interne
                typeBonText = My.Resources.TxtFactureInterne
                typeDeBon = TypeBon.BonLivraison
                typeBLStr = "Bons de livraison internes"
                Me.lblTSource.Text = "Emetteur de la facture:"
                Me.lblTDest.Text = "Destinataire de la facture:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Fact_Int_16)
                colNumCaption = "N° B.L."

            Case TypeFact.AvoirClient
                Me.modeDeBon = ModeBon.Client
                typeBonText = "Avoir client"
                typeDeBon = TypeBon.BonRetourClient
                typeBLStr = "Bons de retour client"
                Me.lblTSource.Text = "Depot:"
                Me.lblTDest.Text = "Client:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Avoir_Base_16)
                colNumCaption = "N° B.R."

            Case TypeFact.FactureClient
                Me.modeDeBon = ModeBon.Client
                typeBonText = "Facture client"
                typeDeBon = TypeBon.BonLivraisonClient
                typeBLStr = "Bons de livraison client"
                Me.lblTSource.Text = "Depot:"
                Me.lblTDest.Text = "Client:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Fact_Base_16)
                colNumCaption = "N° B.L."

            Case Else
                Throw New SyvozaException("Type de bon inconnu " & CStr(CInt(typeFacture)))
        End Select

        ' Only client invoices and credit notes show the payment state controls.
        If typeFacture <> TypeFact.FactureClient AndAlso typeFacture <> TypeFact.AvoirClient Then
            Me.lblTEtat.Visible = False
            Me.cbEtat.Visible = False
            Me.lblEtat.Visible = False
        End If

        ' A number of "-1" marks a document not yet numbered. SaveDataChanges assigns one on save
        ' and shows these controls again.
        If CStr(dvBon(0).Item("numero")) = "-1" Then
            Me.tbNum.Visible = False
            Me.lblNum.Visible = False
            Me.btChangeNum.Visible = False
        End If

        cbEtat.DisplayMember = "Value"
        cbEtat.ValueMember = "ID"
        cbEtat.DataSource = listEtatFactureClient

        ' A zero amount means the document is being entered. OK stays disabled until ChangeFactTot
        ' succeeds, and the print box is pre-checked so saving also prints. Otherwise the date is
        ' shown read-only and the save-and-print option is hidden.
        If CDbl(dvBon(0).Item("montant")) = 0 Then
            Me.lblDate.Visible = False
            Me.btPrint.Visible = False
            Me.btPrintDetail.Visible = False
            Me.btOK.Enabled = False
            Me.chkPrint.Checked = True
            modeSaisie = True
        Else
            Me.chkPrint.Visible = False
            Me.dtpDate.Visible = False
        End If

        ' Detail printing needs either print preview enabled for this workstation or an installed
        ' printer.
        If Not MyPoste.DispPrintPrev AndAlso Not HasPrinterInstalled() Then
            Me.btPrintDetail.Enabled = False
        End If

        Me.Text = "Détail " & typeBonText
        Me.gbResult.Text = typeBLStr & " associés"


        ' Hides display columns 2 and 3 of the schedule list.
        Me.lstEch.Splits(0).DisplayColumns(2).Visible = False
        Me.lstEch.Splits(0).DisplayColumns(3).Visible = False

        ' Called last so the base initialization sees the mode, type text and column settings
        ' chosen above.
        MyBase.InitializeDialog()
    End Sub

    Protected Overrides Sub SetVisualStyle()
        MyBase.SetVisualStyle()
        SetGridVisualStyle(Me.fgCumulModel)
        SetGridVisualStyle(Me.fgDetail)
    End Sub

    ''' <summary>
    ''' In entry mode the totals dialog opens with forceOK before the base load, so the user enters
    ''' totals first.
    ''' </summary>
    Protected Overrides Sub LoadDialog()
        If modeSaisie Then
            ChangeFactTot(True)
        End If
        MyBase.LoadDialog()
    End Sub

    ''' <summary>
    ''' Shows the schedule grid according to the header's ech flag. It runs after FillGrid and after
    ''' DispatchFact changes the schedule.
    ''' </summary>
    Private Sub SetEchGridVisibility()
        If CBool(dvBon(0).Item("ech")) Then
            Me.lstEch.Visible = True
        Else
            Me.lstEch.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Copies etat into lblEtat before the base refresh. lblEtat_ValueChanged then moves the value
    ''' into cbEtat.
    ''' </summary>
    Protected Overrides Sub RefreshPrintModeBoundControls()
        Me.lblEtat.Value = dvBon(0).Item("etat")
        MyBase.RefreshPrintModeBoundControls()
    End Sub

    ''' <summary>
    ''' Lays out the model and article grids, hides the supplier column according to mode, and loads
    ''' the footer totals.
    ''' </summary>
    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        'Préparation de la grille de cumul model
        Dim gd As C1.Win.C1FlexGrid.CellRange
        With Me.fgCumulModel
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            .Rows.Count = 1
            .Rows(0).AllowMerging = True
            .Cols.Count = 10
            .Cols(colDefModel.idMod).Visible = False
            .Cols(colDefModel.idLivr).Visible = False
            .Cols(colDefModel.fourn).DataType = GetType(String)
            .Cols(colDefModel.cat).DataType = GetType(String)
            .Cols(colDefModel.scat).DataType = GetType(String)
            .Cols(colDefModel.model).DataType = GetType(String)

            ' Row 0 columns fourn to model become one merged "Désignation" header. FillModelGrid
            ' keeps this merge at index 0 when it clears merges.
            gd = .GetCellRange(0, colDefModel.fourn, 0, colDefModel.model)
            gd.Data = "Désignation"
            .MergedRanges.Add(gd)

            .Cols(colDefModel.qte).Caption = "Quantité"
            .Cols(colDefModel.qte).DataType = GetType(Integer)
            .Cols(colDefModel.PAM).Caption = "Px Unit."
            .Cols(colDefModel.PAM).Format = "c"
            .Cols(colDefModel.PAM).DataType = GetType(Double)
            .Cols(colDefModel.PAT).Caption = "Total"
            .Cols(colDefModel.PAT).Format = "c"
            .Cols(colDefModel.PAT).DataType = GetType(Double)
        End With

        'Préparation de la grille de détail par articles
        With Me.fgDetail
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            .Rows.Count = 1
            .Rows(0).AllowMerging = True
            .Cols.Count = colDefBonDetail.lastCol
            .Cols(colDefBonDetail.idLivr).Visible = False
            .Cols(colDefBonDetail.idArt).Caption = "Ref"
            .Cols(colDefBonDetail.numBL).DataType = GetType(Long)
            .Cols(colDefBonDetail.numBL).Caption = "N° B.L."
            .Cols(colDefBonDetail.numBL).DataType = GetType(String)
            .Cols(colDefBonDetail.nomFourn).DataType = GetType(String)
            .Cols(colDefBonDetail.nomCat).DataType = GetType(String)
            .Cols(colDefBonDetail.nomScat).DataType = GetType(String)
            .Cols(colDefBonDetail.nomMod).DataType = GetType(String)
            .Cols(colDefBonDetail.couleur).DataType = GetType(String)
            .Cols(colDefBonDetail.taille).DataType = GetType(String)
            .Cols(colDefBonDetail.longueur).DataType = GetType(String)
            .Cols(colDefBonDetail.longueur).Visible = gGlobalOptions.UseLongueur

            ' Same merged header for the article grid, spanning supplier through length.
            gd = .GetCellRange(0, colDefBonDetail.nomFourn, 0, colDefBonDetail.longueur)
            gd.Data = "Désignation"
            .MergedRanges.Add(gd)

            .Cols(colDefBonDetail.quantite).Caption = "Quantité"
            .Cols(colDefBonDetail.quantite).DataType = GetType(Integer)
            .Cols(colDefBonDetail.montant).Caption = "Px Unit."
            .Cols(colDefBonDetail.montant).Format = "c"
            .Cols(colDefBonDetail.montant).DataType = GetType(Double)
            .Cols(colDefBonDetail.total).Caption = "Px Total"
            .Cols(colDefBonDetail.total).Format = "c"
            .Cols(colDefBonDetail.total).DataType = GetType(Double)
        End With

        ' Store documents hide the supplier column in both item grids.
        If modeDeBon = ModeBon.Magasin Then
            Me.fgDetail.Cols(colDefBonDetail.nomFourn).Visible = False
            Me.fgCumulModel.Cols(colDefModel.fourn).Visible = False
        Else
            Me.fgResult.Cols(colDefBonDetail.nomFourn).Visible = False
        End If

        ' Number captions read "N° B.L." or "N° B.R." depending on the document type.
        Me.fgDetail.Cols(colDefBonDetail.numBL).Caption = colNumCaption
        Me.fgCumulModel.Cols(colDefModel.numero).Caption = colNumCaption
        Me.fgResult.Cols(colDef.numero).Caption = colNumCaption

        'Forcer init
        Me.UcBF.Enabled = False
        ' Loads totals from the already loaded header row without refetching it.
        Me.RefreshBasFacture(False)
    End Sub

    ''' <summary>
    ''' Fills DSDetailFA, filtered by DSDetailFA_BeforeFill, and adds one slip row per record. A
    ''' record with a null montant shows totAtypique and is flagged atypical, which ZoomGrid then
    ''' refuses to open. Returns the number of slips.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        DSDetailFA.Fill()
        For i As Integer = 0 To dvDetFactBL.Count - 1
            Dim dr As C1.Data.C1DataRow = dvDetFactBL(i)
            Dim gr As C1.Win.C1FlexGrid.Row = Me.fgResult.Rows.Add
            gr(colDef.idBon) = dr.Item("idBL")
            gr(colDef.numero) = dr.Item("numero")
            gr(colDef.dateLivr) = dr.Item("dateLivr")
            If dr.Item("montant") Is DBNull.Value Then
                gr(colDef.montant) = dr.Item("totAtypique")
                gr(colDef.isAty) = True
            Else
                gr(colDef.montant) = dr.Item("montant")
                gr(colDef.isAty) = False
            End If
        Next

        ' With a single linked slip the cumulative toggle is hidden.
        If dvDetFactBL.Count = 1 Then
            Me.chkCumulModel.Visible = False
        End If
        ' Runs after fgResult is filled, because the per-slip subtotal captions look up slip dates
        ' there.
        FillModelGrid()
        SetEchGridVisibility()
        Return dvDetFactBL.Count
    End Function

    ''' <summary>
    ''' Rebuilds fgCumulModel from either the cumulative view (checked) or the per-slip view
    ''' (unchecked), then sorts, adds per-slip totals when numbers are shown, and adds a grand
    ''' total.
    ''' </summary>
    Private Sub FillModelGrid()
        Me.fgCumulModel.Redraw = False
        If chkCumulModel.Checked Then
            currentDV = dvDetFactMod
            Me.fgCumulModel.Cols(colDefModel.numero).Visible = False
        Else
            currentDV = dvDetFactModBL
            Me.fgCumulModel.Cols(colDefModel.numero).Visible = True
        End If

        ' currentDV must already be set here, because DSDetailFA2_BeforeFill filters on its table
        ' name.
        If Not cumulModFilled Then
            Dim tbl() As String = {currentDV.TableViewName}
            Me.DSDetailFA2.Fill(tbl)
        End If

        ' An empty view marks the document atypical: the toggle and detail printing are disabled
        ' and the grid keeps only its header.
        If currentDV.Count = 0 Then
            chkCumulModel.Enabled = False
            btPrintDetail.Enabled = False
            isAtypique = True
            Me.fgCumulModel.Redraw = True
            Exit Sub
        End If

        ' Keeps row 0, the header, and clears earlier data and subtotal rows before refilling.
        Me.fgCumulModel.Rows.RemoveRange(1, Me.fgCumulModel.Rows.Count - 1)
        Me.fgCumulModel.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Clear)
        ' Iterates backwards so each RemoveAt leaves unvisited indices unchanged. It stops at 1 to
        ' keep the header merge at index 0.
        For i As Integer = Me.fgCumulModel.MergedRanges.Count - 1 To 1 Step -1
            Me.fgCumulModel.MergedRanges.RemoveAt(i)
        Next
        For r As Integer = 0 To currentDV.Count - 1
            Dim dr As C1.Data.C1DataRow = currentDV(r)
            Dim gr As C1.Win.C1FlexGrid.Row = Me.fgCumulModel.Rows.Add
            ' Slip id and number are only filled in per-slip mode, since the cumulative view
            ' merges slips.
            If Not chkCumulModel.Checked Then
                gr(colDefModel.idLivr) = dr.Item("idLivr")
                gr(colDefModel.numero) = dr.Item("numero")
            End If
            gr(colDefModel.idMod) = dr.Item("idMod")
            gr(colDefModel.fourn) = dr.Item("nomFourn")

            gr(colDefModel.cat) = dr.Item("nomcat")
            gr(colDefModel.scat) = dr.Item("nomscat")
            gr(colDefModel.model) = dr.Item("nommod")
            gr(colDefModel.qte) = dr.Item("qte")
            gr(colDefModel.PAM) = dr.Item("prixAchat")
            ' Line total is unit price times quantity, for example 12.50 × 4 = 50.00.
            gr(colDefModel.PAT) = CDbl(gr(colDefModel.PAM)) * CInt(gr(colDefModel.qte))
        Next

        With Me.fgCumulModel
            ' Sorts data rows on the columns from the slip number (or supplier when the number is
            ' hidden) through model. Rows of one slip, then one model, become adjacent, which the
            ' grouping needs.
            Dim gd As C1.Win.C1FlexGrid.CellRange = .GetCellRange(1, If(.Cols(colDefModel.numero).Visible, colDefModel.numero, colDefModel.fourn), currentDV.Count + 1, colDefModel.model)
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, gd)
            If .Cols(colDefModel.numero).Visible Then
                .Tree.Column = colDefModel.numero
                ' Level-1 totals grouped on column 1, the slip number. The caption gets the number
                ' through {0}, and the loop below appends the date.
                .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 1, colDefModel.qte, "Total bon N°{0} du ")
                .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 1, colDefModel.PAT, "Total bon N°{0} du ")

                ' id carries the idLivr of the last data row scanned. When a "Total bon" node is
                ' reached, fgResult is searched for that slip and its delivery date is appended to
                ' the caption. If no slip matches, the caption is left as is. The caption is then
                ' merged across number to model.
                Dim id As Integer
                For i As Integer = 1 To Me.fgCumulModel.Rows.Count - 1
                    If Me.fgCumulModel.Rows(i).IsNode AndAlso CStr(fgCumulModel(i, colDefModel.numero)).StartsWith("Total bon") Then
                        For j As Integer = 1 To Me.fgResult.Rows.Count - 1
                            If id = CInt(fgResult(j, colDef.idBon)) Then
                                fgCumulModel(i, colDefModel.numero) = CStr(fgCumulModel(i, colDefModel.numero)) & CStr(fgResult(j, colDef.dateLivr))
                                Exit For
                            End If
                        Next
                        .Rows(i).AllowMerging = True
                        gd = Me.fgCumulModel.GetCellRange(i, colDefModel.numero, i, colDefModel.model)
                        gd.Data = fgCumulModel(i, colDefModel.numero)
                        .MergedRanges.Add(gd)
                    Else
                        id = CInt(fgCumulModel(i, colDefModel.idLivr))
                    End If
                Next
            Else
                .Tree.Column = colDefModel.model
            End If

            ' Grand total over the whole grid. Its row is expected last, where the "Total" caption
            ' is merged across number to model.
            .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 0, -1, colDefModel.qte, "Total")
            .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 0, -1, colDefModel.PAT, "Total")

            .Rows(.Rows.Count - 1).AllowMerging = True
            gd = Me.fgCumulModel.GetCellRange(.Rows.Count - 1, colDefModel.numero, .Rows.Count - 1, colDefModel.model)
            gd.Data = "Total"
            .MergedRanges.Add(gd)
            ' Only a cumulative pass marks the data as fetched.
            If chkCumulModel.Checked Then cumulModFilled = True

            .AutoSizeCols()
            .AutoSizeRows()
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Builds the per-article grid for the detail printout. It exits when the document is atypical,
    ''' or when the article view already holds rows because it was built before.
    ''' </summary>
    Private Sub FillArtGrid()
        If isAtypique Then Exit Sub
        currentDV = dvDetFactArt
        If currentDV.Count <> 0 Then Exit Sub

        Dim tbl() As String = {currentDV.TableViewName}
        Me.DSDetailFA2.Fill(tbl)

        Me.fgDetail.Redraw = False
        ' The slip number column is only shown when the document groups more than one slip.
        If Me.dvDetFactBL.Count > 1 Then
            Me.fgDetail.Cols(colDefBonDetail.numBL).Visible = True
        Else
            Me.fgDetail.Cols(colDefBonDetail.numBL).Visible = False
        End If

        For r As Integer = 0 To currentDV.Count - 1
            Dim dr As C1.Data.C1DataRow = currentDV(r)
            Dim gr As C1.Win.C1FlexGrid.Row = Me.fgDetail.Rows.Add
            gr(colDefBonDetail.idLivr) = dr.Item("idLivr")
            gr(colDefBonDetail.numBL) = dr.Item("numero")
            gr(colDefBonDetail.idArt) = dr.Item("idArt")
            gr(colDefBonDetail.nomFourn) = dr.Item("nomFourn")
            gr(colDefBonDetail.nomCat) = dr.Item("nomCat")
            gr(colDefBonDetail.nomScat) = dr.Item("nomScat")
            gr(colDefBonDetail.nomMod) = dr.Item("nomMod")
            gr(colDefBonDetail.couleur) = dr.Item("couleur")
            gr(colDefBonDetail.taille) = dr.Item("taille")
            gr(colDefBonDetail.longueur) = dr.Item("longueur")

            gr(colDefBonDetail.quantite) = dr.Item("qte")
            gr(colDefBonDetail.montant) = dr.Item("prixAchat")
            ' Line total is price times quantity, for example 8.00 × 3 = 24.00.
            gr(colDefBonDetail.total) = CDbl(dr.Item("prixAchat")) * CDbl(dr.Item("qte"))
        Next
        With Me.fgDetail
            Dim gd As C1.Win.C1FlexGrid.CellRange
            'groupeby bon
            If .Cols(colDefBonDetail.numBL).Visible Then
                .Tree.Column = colDefBonDetail.numBL
                ' Per-slip totals, grouped on column 0 (the hidden idLivr) with the tree on the
                ' slip number column. Node captions then get the matching slip date from fgResult,
                ' as in FillModelGrid.
                .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 0, colDefBonDetail.quantite, "Total bon N°{0} du ")
                .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 0, colDefBonDetail.total, "Total bon N°{0} du ")
                Dim id As Integer
                For i As Integer = 1 To .Rows.Count - 1
                    If .Rows(i).IsNode AndAlso CStr(.Item(i, colDefBonDetail.numBL)).StartsWith("Total bon") Then
                        For j As Integer = 1 To Me.fgResult.Rows.Count - 1
                            If id = CInt(fgResult(j, colDef.idBon)) Then
                                .Item(i, colDefBonDetail.numBL) = CStr(.Item(i, colDefBonDetail.numBL)) & CStr(fgResult(j, colDef.dateLivr))
                                Exit For
                            End If
                        Next
                        .Rows(i).AllowMerging = True
                        gd = Me.fgDetail.GetCellRange(i, colDefBonDetail.numBL, i, colDefBonDetail.longueur)
                        gd.Data = .Item(i, colDefBonDetail.numBL)
                        .MergedRanges.Add(gd)
                    Else
                        id = CInt(.Item(i, colDefBonDetail.idLivr))
                    End If
                Next
            Else
                .Tree.Column = colDefBonDetail.nomMod
            End If

            ' Grand total row, whose first columns through length are merged under "Total".
            .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colDefBonDetail.quantite, "Total")
            .Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colDefBonDetail.total, "Total")
            .Rows(.Rows.Count - 1).AllowMerging = True
            gd = Me.fgDetail.GetCellRange(.Rows.Count - 1, colDefBonDetail.numBL, .Rows.Count - 1, colDefBonDetail.longueur)
            gd.Data = "Total"
            .MergedRanges.Add(gd)

            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, colDefBonDetail.idArt)
            .Redraw = True
            .AutoSizeCols()
        End With
    End Sub

    ''' <summary>
    ''' Optionally refetches the header, then loads each VAT amount into TVATable and sums them.
    ''' When tvaFixe is False each amount is scaled by (1 − remise%)(1 − escompte%)(1 + taxepara%).
    ''' For example 100 VAT with 10% discount, 2% escompte and 0 tax gives 100 × 0.9 × 0.98 = 88.2.
    ''' </summary>
    Private Sub RefreshBasFacture(Optional ByVal refreshData As Boolean = False)
        If refreshData Then
            Dim tbl() As String = {Me.dvBon.TableViewName}
            Me.DSBon.Fill(tbl)
        End If

        Dim dr As C1.Data.C1DataRow = Me.dvBon(0)
        Dim tva As Double = 0
        Dim j As Integer
        InitHashTVA()
        tvaFixe = CBool(dr.Item("tvaFixe"))
        ' Header columns are montanttva1 through montanttvaN, where N is TVATable.Count after
        ' InitHashTVA.
        For j = 1 To TVATable.Count
            TVATable(j - 1) = CDbl(dr.Item("montanttva" & CStr(j)))
            If tvaFixe Then
                tva += CDbl(dr.Item("montanttva" & CStr(j)))
            Else
                tva += CDbl(dr.Item("montanttva" & CStr(j))) * (1 - CDbl(dr.Item("remise")) / 100) _
                    * (1 - CDbl(dr.Item("escompte")) / 100) * (1 + CDbl(dr.Item("taxepara")) / 100)
            End If
        Next


        ' Percent columns are divided by 100 so the control receives fractions, for example 10
        ' becomes 0.1. VAT is rounded to cents before RecalculateTotal.
        With UcBF
            .Initialize()
            .TotalHT = CDbl(dr.Item("montantht"))
            .Remise = CDbl(dr.Item("remise")) / 100
            .Escompte = CDbl(dr.Item("escompte")) / 100
            .TP = CDbl(dr.Item("taxepara")) / 100
            .TransportTVA = CDbl(dr.Item("transporttva")) / 100
            .TransportHT = CDbl(dr.Item("transportht"))
            .TVA = Math.Round(tva, 2)
            .RecalculateTotal()
        End With
    End Sub

    ''' <summary>
    ''' While the form is not yet visible, the current TTC is kept as the baseline that WriteLog
    ''' subtracts when logging a modification.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        If Not Me.Visible Then
            initialTotal = Me.UcBF.TotalTTC
            initialQtt = 0
        End If
        MyBase.PostFillGrid()
    End Sub

    ''' <summary>
    ''' Opens the slip form matching the mode in read-only mode. Nothing opens in entry mode or for
    ''' atypical slips, which have no detail.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        If Not modeSaisie And Not CBool(gridRow(colDef.isAty)) Then
            Select Case modeDeBon
                Case ModeBon.Magasin
                    Using frm As New frmDetailBL
                        frm.SetReadOnlyMode()
                        frm.ShowDialog(CInt(gridRow(colDef.idBon)), AutoPrintMode.NoPrint)
                    End Using
                Case ModeBon.Interne
                    Using frm As New frmDetailBLInterne
                        frm.SetReadOnlyMode()
                        frm.ShowDialog(CInt(gridRow(colDef.idBon)), AutoPrintMode.NoPrint)
                    End Using
                Case ModeBon.Client
                    Using frm As New frmDetailBLClient
                        frm.SetReadOnlyMode()
                        frm.ShowDialog(CInt(gridRow(colDef.idBon)), AutoPrintMode.NoPrint)
                    End Using
            End Select
        End If
    End Sub

    ''' <summary>
    ''' frmFactDispatch edits the schedule rows in dvEchFact against the TTC total. On OK the
    ''' header's Ech flag follows whether any rows remain, and the schedule grid visibility is
    ''' refreshed.
    ''' </summary>
    Private Sub DispatchFact()
        Using frm As New frmFactDispatch
            If frm.ShowDialog(Me.idBon, Me.tbNum.Text, Me.typeFacture, Me.UcBF.TotalTTC, Me.dvEchFact) = Windows.Forms.DialogResult.OK Then
                If Me.dvEchFact.Count <> 0 Then
                    Me.dvBon(0).Item("Ech") = True
                Else
                    Me.dvBon(0).Item("Ech") = False
                End If
                SetEchGridVisibility()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Passes the current footer values to frmDetailFATot. On OK the header is refetched and the
    ''' footer rebuilt. In entry mode OK is enabled; otherwise Close is hidden, which DataHasChanged
    ''' counts as a pending change.
    ''' </summary>
    Private Sub ChangeFactTot(Optional ByVal forceOK As Boolean = False)
        Using frm As New frmDetailFATot
            If frm.ShowDialog(Me.idBon, Me.UcBF.TotalHT, Me.UcBF.Remise, Me.UcBF.Escompte, Me.UcBF.TP, Me.UcBF.TransportHT, Me.UcBF.TransportTVA, tvaFixe, forceOK) = Windows.Forms.DialogResult.OK Then
                RefreshBasFacture(True)
                If Me.modeSaisie Then
                    Me.btOK.Enabled = True
                Else
                    Me.btClose.Visible = False
                End If
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Stores the picker date as a short date string in dateFact. It runs on picker changes once
    ''' initialization is over, and again before the change check in entry mode.
    ''' </summary>
    Private Sub ChangeDate()
        dvBon(0).Item("dateFact") = CDate(Me.dtpDate.Value).ToShortDateString
    End Sub

    ''' <summary>
    ''' Lets the user change the date of an existing document through frmEnterDate, updating both
    ''' the row and the label.
    ''' </summary>
    Private Sub ChangeDateConsult()
        Using frm As New frmEnterDate
            If frm.ShowDialog(CDate(dvBon(0).Item("dateFact"))) = Windows.Forms.DialogResult.OK Then
                dvBon(0).Item("dateFact") = frm.Result
                Me.lblDate.Value = frm.Result
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The new number must be lower than the last recorded number for the issuer and unused among
    ''' documents of the same type. For example, with a last number of 120, entering 120 is refused,
    ''' while 95 is accepted if no document of this type uses it. Only dvBon changes here; the
    ''' database is updated on save.
    ''' </summary>
    Private Sub ChangeFactNumber()
        Dim newNum As Integer = CInt(Me.tbNum.Value)
        If EnterInteger("Entrez le nouveau numéro de facture", newNum) Then
            Dim lastNum As Integer
            ' Internal credit notes look the counter up by destination, all other types by source.
            If typeFacture = TypeFact.AvoirInterne Then
                lastNum = GetIntegerFromBase(String.Format("SELECT numero FROM NumBons WHERE type = {0} AND idSrc = {1}", 8, idDest))
            Else
                lastNum = GetIntegerFromBase(String.Format("SELECT numero FROM NumBons WHERE type = {0} AND idSrc = {1}", 8, idSource))
            End If

            If newNum >= lastNum Then
                SyvozaMessage.Show(String.Format("Le numéro entré est supérieur ou egal au dernier numéro de facture enregistré ({0}).", lastNum), _
                    "L'opération ne peut être effectuée", _
                    "Modification facture")
                Exit Sub
            End If
            Dim myCount As Integer = GetIntegerFromBase(String.Format("SELECT count(*) FROM FactureAvoir WHERE type = {0} AND numero = {1}", CInt(typeFacture), newNum))
            If myCount <> 0 Then
                SyvozaMessage.Show("Ce numéro est déjà utilisé dans une facture.", _
                    "L'opération ne peut être effectuée", _
                    "Modification facture")
                Exit Sub
            End If
            dvBon(0).Item("numero") = newNum
            tbNum.Value = newNum
        End If
    End Sub

    ''' <summary>
    ''' Ends pending binding edits so HasChanges sees them. A hidden Close button, set by a
    ''' successful ChangeFactTot, also counts as a change.
    ''' </summary>
    Protected Overrides Function DataHasChanged() As Boolean
        DataHasChanged = False
        If modeSaisie Then
            ChangeDate()
        End If
        Me.BindingContext(dvBon).EndCurrentEdit()
        If Me.DSBon.HasChanges Then
            DataHasChanged = True
        End If
        Me.BindingContext(dvEchFact).EndCurrentEdit()
        If Me.DSDetailFA.HasChanges Then
            DataHasChanged = True
        End If
        If Not Me.btClose.Visible Then
            DataHasChanged = True
        End If
    End Function


    ''' <summary>
    ''' Writes the schedule, assigns a number to an unnumbered document, and sends the header
    ''' through UpdateFact, all in one transaction. Any failure rolls back and is rethrown wrapped.
    ''' Logging and optional printing happen only after commit.
    ''' </summary>
    Protected Overrides Function SaveDataChanges() As Boolean
        Try
            gTxMgr.StartTransaction()

            If Me.DSDetailFA.HasChanges Then
                Me.DSDetailFA.Update()
            End If
            If CStr(dvBon(0).Item("numero")) = "-1" Then
                Me.tbNum.Visible = True
                Me.lblNum.Visible = True
                If typeFacture = TypeFact.AvoirInterne Then
                    ' Numbering uses the destination for internal credit notes and the source for
                    ' every other type, matching the lookup in ChangeFactNumber.
                    dvBon(0).Item("numero") = CalculateNumBon(TypeNumerotationBon.FactureInterne, Me.idDest).ToString
                Else
                    dvBon(0).Item("numero") = CalculateNumBon(TypeNumerotationBon.FactureInterne, Me.idSource).ToString
                End If
                ' Ends the row edit so DSBon.HasChanges below sees the new number and UpdateFact
                ' receives it.
                dvBon(0).EndEdit()
            End If
            If Me.DSBon.HasChanges Then
                Using proc As New cProcExec("UpdateFact")
                    proc.AddParam("id", dvBon(0).Item("id"))
                    proc.AddParam("numero", dvBon(0).Item("numero"))
                    proc.AddParam("ech", dvBon(0).Item("ech"))
                    proc.AddParam("date", CDate(dvBon(0).Item("dateFact")).ToShortDateString)
                    proc.AddParam("etat", dvBon(0).Item("etat"))
                    proc.Exec()
                End Using
            End If
            gTxMgr.CommitTransaction()

        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            Throw New SyvozaException("Erreur de mise à jour.", ex)
        End Try

        WriteLog()
        If chkPrint.Checked Then
            ProcessPrintGrid()
        End If
        Return True
    End Function

    ''' <summary>
    ''' In entry mode the document row is deleted, so abandoning a new document leaves no record.
    ''' </summary>
    Protected Overrides Sub CancelDataChanges()
        If modeSaisie Then
            ExecSimpleProc("DeleteFacture", "idBon", idBon)
        End If
    End Sub

    ''' <summary>
    ''' A creation logs the full TTC. A modification logs the difference from the baseline kept in
    ''' PostFillGrid, for example 1200 to 1150 logs −50.
    ''' </summary>
    Protected Overrides Sub WriteLog()
        If modeSaisie Then
            LogOperation(idSource, _
                String.Format("Création {0} N°{1} ({2})", Me.typeBonText, Me.tbNum.Text, Me.lblDest.Text), _
                UcBF.TotalTTC, 0, TypeOperation.TvaVenteFact, idBon, False, False)
        Else
            LogOperation(idSource, _
                String.Format("Modification {0} N°{1} ({2}) du {3:dd/MM/yy}", Me.typeBonText, _
                              Me.tbNum.Text, Me.lblDest.Text, lblDate.Value), _
                UcBF.TotalTTC - initialTotal, 0, TypeOperation.TvaVenteFact, idBon, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The supplier column is hidden in both item grids while printing and shown again in
    ''' EndProcessPrintGrid.
    ''' </summary>
    Protected Overrides Sub PrepareGridForPrint()
        Me.fgCumulModel.Cols(colDefModel.fourn).Visible = False
        Me.fgDetail.Cols(colDefBonDetail.nomFourn).Visible = False
        MyBase.PrepareGridForPrint()
    End Sub

    Protected Overrides Sub EndProcessPrintGrid()
        Me.fgCumulModel.Cols(colDefModel.fourn).Visible = True
        Me.fgDetail.Cols(colDefBonDetail.nomFourn).Visible = True
        MyBase.EndProcessPrintGrid()
    End Sub

    ''' <summary>
    ''' Uses the first word of the type text, for example "Avoir client" becomes "Avoir".
    ''' </summary>
    Protected Overrides Function GetTextReportHeader() As String
        Return SubstringBeforeFirst(typeBonText, " ")
    End Function

    Protected Overrides Sub PrepareHeaders()
        PrintHeader()
        MyBase.PrepareHeaders()
    End Sub

    ''' <summary>
    ''' Builds the address header: one party on the left, number and date in the middle, the other
    ''' party on the right. For an internal invoice whose source and destination are the same, the
    ''' recipient is asked through frmFactSortieStock; if that is cancelled, the right side stays
    ''' empty.
    ''' </summary>
    Protected Overrides Sub PrintHeader()
        Dim tbl As C1.C1Preview.RenderTable
        Select Case modeDeBon
            Case ModeBon.Magasin
                tbl = cp.PrepareAdressHeader
                Me.destInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Left)
                AddHeaderInfo(tbl)
                Me.sourceInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Right)
                cp.AddElement(tbl)

            Case ModeBon.Interne
                tbl = cp.PrepareAdressHeader
                If typeFacture = TypeFact.FactureInterne Then
                    Me.sourceInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Left)
                    AddHeaderInfo(tbl)
                    If Me.idDest = Me.idSource Then
                        Using frm As New frmFactSortieStock
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                cFournMagInfo.FillSimpleAdressTable(tbl, frm.Nom, frm.Societe & vbCrLf & frm.Adresse)
                            End If
                        End Using
                    Else
                        Me.destInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Right)
                    End If
                Else
                    Me.destInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Left)
                    AddHeaderInfo(tbl)
                    Me.sourceInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Right)
                End If
                cp.AddElement(tbl)

            Case ModeBon.Client
                tbl = cp.PrepareAdressHeader
                Me.sourceInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Left)
                AddHeaderInfo(tbl)
                Me.destInfo.FillAdressTable(tbl, cFournMagInfo.FillAddressTablePosition.Right)
                cp.AddElement(tbl)
        End Select

        MyBase.PrintHeader()
    End Sub

    ''' <summary>
    ''' Store documents return an empty address. An internal credit note goes to the source, while
    ''' internal and client invoices go to the destination.
    ''' </summary>
    Protected Overrides Function GetEmailDestination() As String
        Select Case Me.modeDeBon
            Case ModeBon.Client
                Return Me.destInfo.eMail
            Case ModeBon.Interne
                If typeFacture = TypeFact.FactureInterne Then
                    Return Me.destInfo.eMail
                Else
                    Return Me.sourceInfo.eMail
                End If
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Column 1 holds labels and column 2 values. Rows 2 to 5 get a space.
    ''' </summary>
    Private Sub AddHeaderInfo(ByVal adressTable As C1.C1Preview.RenderTable)
        With adressTable
            .Cells(0, 1).Text = "N°:"
            .Cells(0, 2).Text = tbNum.Text
            .Cells(1, 1).Text = "Date:"
            If Me.modeSaisie Then
                ' In entry mode the date still lives in the picker, not in lblDate.
                .Cells(1, 2).Text = CDate(dtpDate.Value).ToShortDateString
            Else
                .Cells(1, 2).Text = CStr(lblDate.Value)
            End If
            .Cells(2, 1).Text = " "
            .Cells(3, 1).Text = " "
            .Cells(4, 1).Text = " "
            .Cells(5, 1).Text = " "
        End With
    End Sub

    ''' <summary>
    ''' printingDetail is set around the print so PostPrintGrid appends fgDetail instead of
    ''' fgCumulModel.
    ''' </summary>
    Private Sub PrintArtDetails(ByVal forcePreview As Boolean)
        FillArtGrid()
        printingDetail = True
        ProcessPrintGrid(forcePreview)
        printingDetail = False
    End Sub

    ''' <summary>
    ''' Appends the item grid unless the document is atypical, then builds the footer table. When
    ''' schedule rows exist, the first cell lists them as "Echéances: dd/MM/yy: amount; ". Non-store
    ''' documents add the issuer's footer info, the destination for an internal credit note. The
    ''' totals grid of UcBF is then placed at the bottom.
    ''' </summary>
    Protected Overrides Sub PostPrintGrid()
        If Not isAtypique Then
            cp.NewLine(6)
            If printingDetail Then
                cp.AddGrid(Me.fgDetail, cGridPrinter.PrintGridPosition.Bottom)
            Else
                cp.AddGrid(Me.fgCumulModel, cGridPrinter.PrintGridPosition.Bottom)
            End If
        End If


        Dim tbl As C1.C1Preview.RenderTable

        tbl = cp.PrepareBasFacture()
        If Me.dvEchFact.Count <> 0 Then
            Dim echs As String = "Echéances: "
            For i As Integer = 0 To dvEchFact.Count - 1
                echs &= String.Format("{0:dd/MM/yy}: {1:c}; ", CDate(dvEchFact(i).Item("dateEch")), dvEchFact(i).Item("montant"))
            Next
            tbl.Cells(0, 0).Text = echs
            tbl.Cells(1, 0).Text = " "
        End If

        If Me.modeDeBon <> ModeBon.Magasin Then
            If typeFacture = TypeFact.AvoirInterne Then
                Me.destInfo.AddInfoToFooter(Me.cp)
            Else
                Me.sourceInfo.AddInfoToFooter(Me.cp)
            End If
        End If
        cp.AddTableGridWithoutBreak(tbl, tbl.Rows.Count, 0, UcBF.Grid)
        tbl.Cells(tbl.Rows.Count - 1, 0).Style.Borders.All = C1.C1Preview.LineDef.Default
        cp.AddElementToBottom(tbl)

    End Sub

    Private Sub btPrintDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintDetail.Click
        ' Holding Shift forces a print preview.
        PrintArtDetails((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub

    Private Sub btDispatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDispatch.Click
        DispatchFact()
    End Sub

    Private Sub chkCumulModel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCumulModel.CheckedChanged
        ' Ignored until the form is shown, so checkbox changes during setup do not rebuild the
        ' grid before FillGrid.
        If Me.Visible Then
            FillModelGrid()
        End If
    End Sub

    Private Sub frmDetailFA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F6 prints the detail, under the same conditions as the detail print button.
        If e.KeyCode = System.Windows.Forms.Keys.F6 Then
            If btPrintDetail.Enabled AndAlso btPrintDetail.Visible Then
                PrintArtDetails((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
            End If
        End If
    End Sub

    Private Sub btChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChange.Click
        ChangeFactTot(False)
    End Sub

    Private Sub dtpDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        ' Skipped during initialization so loading the form does not overwrite the stored date.
        If Not initializingForm Then ChangeDate()
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        ChangeDateConsult()
    End Sub

    Private Sub lblEtat_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEtat.ValueChanged
        ' Skips null states and changes made by cbEtat_SelectedValueChanged.
        If changing Or Me.lblEtat.Value Is DBNull.Value Then Exit Sub
        changing = True
        Me.cbEtat.SelectedValue = CInt(Me.lblEtat.Value)
        changing = False
    End Sub

    Private Sub cbEtat_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEtat.SelectedValueChanged
        ' Skips changes made by lblEtat_ValueChanged and the data binding during initialization.
        If changing Or Me.initializingForm Then Exit Sub
        changing = True
        Me.lblEtat.Value = Me.cbEtat.SelectedValue
        changing = False
    End Sub

    Private Sub btChangeNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChangeNum.Click
        ChangeFactNumber()
    End Sub

    Private Sub DSDetailFA_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSDetailFA.BeforeFill
        ' Restricts both the slip table and the schedule table to rows of this document.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSDetailFA, Me.dvDetFactBL.TableViewName, "idFact = " & CStr(Me.idBon)))
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSDetailFA, Me.dvEchFact.TableViewName, "idFact = " & CStr(Me.idBon)))
    End Sub

    Private Sub DSDetailFA2_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSDetailFA2.BeforeFill
        ' Filters whichever view currentDV points to, so callers set currentDV before filling.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSDetailFA2, Me.currentDV.TableViewName, "idFact = " & CStr(Me.idBon)))
    End Sub

End Class
