' Shows and edits one free-form invoice or credit note read from its header row, in one of two
' ways: as a new entry or as an existing document. InitializeDialog reads the header row to set
' the mode, captions, icon and visible controls. A zero amount puts the form into entry mode,
' where the totals dialog opens at load and Cancel deletes the record. FillGrid loads the lines,
' and RefreshBasFacture feeds the header amounts into the UcBF footer. SaveDataChanges writes the
' lines, numbering and header in one transaction, then logs the operation and optionally prints.
Imports Syvoza.slConnect
Imports Syvoza.slCommun.SqlUtils
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs

Public Class frmDetailFALibre
    Inherits slBons.frmDetailBon

    ''' <summary>
    ''' Grid column indexes used by FillGrid to write cells; their order must match the entries of
    ''' myColList.
    ''' </summary>
    Private Enum colDef
        libelle = 0
        qtt = 1
        PU = 2
        PT = 3
        lastCol = 4
    End Enum

    ''' <summary>
    ''' Column descriptors given to the base form through colList in the constructor, in the same
    ''' order as colDef.
    ''' </summary>
    Private myColList As cGridColDesc() = _
        New cGridColDesc() {New cGridColDesc("Description", cGridColDesc.gridColType.txt), _
                                New cGridColDesc("Quantité", cGridColDesc.gridColType.number, 2), _
                                New cGridColDesc("P.U.", cGridColDesc.gridColType.finance), _
                                New cGridColDesc("Total", cGridColDesc.gridColType.finance, 2)}

    ''' <summary>
    ''' Read from the header row in InitializeDialog; it selects the mode and captions, the
    ''' numbering key (idDest for Avoir, idSource otherwise), the print header layout and the e-mail
    ''' recipient.
    ''' </summary>
    Private typeFact As slBase.TypeFact

    ''' <summary>
    ''' True when the header amount is zero on opening. In that case the totals dialog is forced at
    ''' load, OK waits for it, the date comes from dtpDate, Cancel deletes the invoice and the log
    ''' records a creation.
    ''' </summary>
    Private modeSaisie As Boolean = False

    'TVA parametrée
    Private tvaFixe As Boolean

    'Etats de facture client
    Protected changing As Boolean
    ''' <summary>
    ''' Bound to cbEtat, which shows Value and stores ID; each ID is the integer of a payment state,
    ''' so it matches the "etat" column shown in lblEtat.
    ''' </summary>
    Private listEtatFactureClient As slBase.cListItem() = _
        New slBase.cListItem() {New slBase.cListItem("Non réglée", CInt(slBase.EtatPaiementEnum.NonReglee)), _
        New slBase.cListItem("Réglée", CInt(slBase.EtatPaiementEnum.Reglee)), _
        New slBase.cListItem("En portefeuille", CInt(slBase.EtatPaiementEnum.EnPortefeuille))}

    ''' <summary>
    ''' Grid options are set here: one fixed header row, read-only cells and a total row; dtpDate
    ''' starts at the current time and is written to the row only in entry mode.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        fixedRows = 1
        fgAllowEdit = False

        hasTotalRow = True
        dtpDate.Value = Now

        'Colonnes du grid
        colList = myColList
    End Sub

    ''' <summary>
    ''' Hides the base ShowDialog with the same arguments; without a print mode the dialog opens
    ''' without auto-printing.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal idBon As Integer, Optional ByVal printMode As slBaseGrid.defs.AutoPrintMode = slBaseGrid.defs.AutoPrintMode.noPrint) As DialogResult
        Return MyBase.ShowDialog(idBon, printMode)
    End Function

    ''' <summary>
    ''' Every type-specific field (mode, type, caption text, icon) is set before
    ''' MyBase.InitializeDialog runs at the end.
    ''' </summary>
    Protected Overrides Sub InitializeDialog()
        'Type du bon
        lblDate.Value = dvBon.Item(0)("dateFact")
        typeFact = dvBon.Item(0)("type")

        ' Passes indexes 2, 3 and 1, which are PU, PT and qtt in colDef.
        Me.AddAverageCol(2, 3, 1)

        'On charge le titre de la fenêtre suivant le type de la facture
        Select Case typeFact
            Case slBase.TypeFact.Avoir
                modeDeBon = slBase.ModeBon.Interne
                typeBonText = My.Resources.TxtAvoirInterne
                typeDeBon = slBase.TypeBon.AvoirInterne
                lblTSource.Text = "Destinataire de l'avoir:"
                lblTDest.Text = "Emetteur de l'avoir:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Avoir_Int_16)
            Case slBase.TypeFact.Facture
                modeDeBon = slBase.ModeBon.Interne
                typeBonText = My.Resources.TxtFactureInterne
                typeDeBon = slBase.TypeBon.FactureInterne
                lblTSource.Text = "Emetteur de la facture:"
                lblTDest.Text = "Destinataire de la facture:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Fact_Int_16)
            Case slBase.TypeFact.AvoirBase
                modeDeBon = slBase.ModeBon.Base
                typeBonText = "Avoir client"
                typeDeBon = slBase.TypeBon.AvoirClient
                lblTSource.Text = "Depot:"
                lblTDest.Text = "Client:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Avoir_Base_16)
            Case slBase.TypeFact.FactureBase
                modeDeBon = slBase.ModeBon.Base
                typeBonText = "Facture client"
                typeDeBon = slBase.TypeBon.FactureClient
                lblTSource.Text = "Depot:"
                lblTDest.Text = "Client:"
                Me.tbNum.Enabled = False
                Me.SetIcon(My.Resources.Fact_Base_16)
            ' Any other invoice type stops the opening with an exception, so the rest of the form
            ' never runs with an unset mode.
            Case Else
                Throw New slBase.Utils.SyvozaException("Type de bon inconnu " & typeFact)
        End Select

        ' Payment state controls are kept only for client invoices and client credit notes (the
        ' Base types).
        If typeFact <> slBase.TypeFact.FactureBase AndAlso typeFact <> slBase.TypeFact.AvoirBase Then
            lblTEtat.Visible = False
            cbEtat.Visible = False
            lblEtat.Visible = False
        End If
        ' A number of "-1" means none has been assigned yet; SaveDataChanges assigns one and shows
        ' the number fields again.
        If dvBon.Item(0)("numero") = "-1" Then
            tbNum.Visible = False
            lblNum.Visible = False
            btChangeNum.Visible = False
        End If

        'ComboBox des états de facture client
        cbEtat.DisplayMember = "Value"
        cbEtat.ValueMember = "ID"
        ' DataSource is set after DisplayMember and ValueMember so the list binds with both
        ' members already known.
        cbEtat.DataSource = listEtatFactureClient

        ' Example: a new invoice saved with montant 0 opens in entry mode with printing
        ' pre-checked, so the first save also prints; OK stays disabled until ChangeFactTot is
        ' accepted.
        If dvBon.Item(0)("montant") = 0 Then
            lblDate.Visible = False
            Me.btPrint.Visible = False
            btOK.Enabled = False
            chkPrint.Checked = True

            modeSaisie = True

        Else
            chkPrint.Visible = False
            dtpDate.Visible = False
        End If

        Me.Text = "Détail " & typeBonText

        ' Columns 2 and 3 of the schedule list are hidden.
        lstEch.Splits(0).DisplayColumns(2).Visible = False
        lstEch.Splits(0).DisplayColumns(3).Visible = False

        MyBase.InitializeDialog()
    End Sub

    ''' <summary>
    ''' In entry mode the totals dialog opens with forceOK before the base load runs.
    ''' </summary>
    Protected Overrides Sub LoadDialog()
        'Si c'est une facture payée à la saisie, on affiche la fenêtre de facture totale
        If modeSaisie Then ChangeFactTot(True)

        MyBase.LoadDialog()
    End Sub

    ''' <summary>
    ''' Follows the header's "ech" flag, which DispatchFact sets after the schedule dialog is
    ''' accepted.
    ''' </summary>
    Private Sub SetEchGridVisibility()
        If dvBon.Item(0)("ech") Then
            lstEch.Visible = True
        Else
            lstEch.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Writing lblEtat fires lblEtat_ValueChanged, which moves cbEtat to the same state.
    ''' </summary>
    Protected Overrides Sub RefreshPrintModeBoundControls()
        lblEtat.Value = dvBon.Item(0)("etat")

        MyBase.RefreshPrintModeBoundControls()
    End Sub

    ''' <summary>
    ''' The footer control is disabled because totals change only through ChangeFactTot; here it is
    ''' filled from the rows already loaded, without a reload.
    ''' </summary>
    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()

        UcBF.Enabled = False
        RefreshBasFacture()
    End Sub


    ''' <summary>
    ''' DSDetailFALibre.Fill raises BeforeFill, which limits both the lines view and the schedule
    ''' view to idBon. Each line's total is price times quantity, e.g. prix 12.5 and quantite 3 give
    ''' 37.5. The line count is returned.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim row As C1.Data.C1DataRow
        Dim gridRow As C1.Win.C1FlexGrid.Row

        'Chargement des données
        DSDetailFALibre.Fill()

        'Parcours du dataView pour remplir le grid
        For l As Integer = 0 To dvDetFactLibre.Count - 1
            row = dvDetFactLibre(l)

            gridRow = fgResult.Rows.Add
            gridRow(colDef.libelle) = row("libelle")
            gridRow(colDef.PU) = row("prix")
            gridRow(colDef.PT) = CDbl(row("prix")) * CInt(row("quantite"))
            gridRow(colDef.qtt) = row("quantite")
        Next

        ' Runs after the reload so the schedule list reflects the current "ech" value.
        SetEchGridVisibility()

        Return dvDetFactLibre.Count
    End Function

    ''' <summary>
    ''' Rebuilds the footer from the header row. With refreshData true it first refills only the
    ''' header table view; ChangeFactTot does this after its dialog is accepted.
    ''' </summary>
    Private Sub RefreshBasFacture(Optional ByVal refreshData As Boolean = False)
        Dim row As C1.Data.C1DataRow
        Dim i As Integer
        Dim resultTVA As Double
        Dim names As String()

        If refreshData Then
            ReDim names(0)
            names(0) = dvBon.TableViewName
            DSBon.Fill(names)
        End If

        row = dvBon(0)

        resultTVA = 0

        'Initialisation de la table de hash TVA
        slCommun.Utils.InitHashTVA()
        'Ajout des montants de TVA
        tvaFixe = row("tvaFixe")
        ' Reads columns montanttva1 to montanttvaN, where N is the TVATable size, into TVATable
        ' slots 0 to N-1. With fixed VAT the amounts are summed as stored; otherwise each is
        ' scaled by discount, cash discount and parafiscal tax. Example: 20 with remise 10,
        ' escompte 2 and taxepara 0 gives 20 × 0.9 × 0.98 = 17.64.
        For i = 1 To slCommun.TVATable.Count
            slCommun.TVATable(i - 1) = CDbl(row("montanttva" & i))
            'Total
            If tvaFixe Then
                resultTVA += CDbl(row("montanttva" & i))
            Else
                resultTVA += CDbl(row("montanttva" & i)) * (1 - CDbl(row("remise")) / 100) * (1 - CDbl(row("escompte")) / 100) * (1 + CDbl(row("taxepara")) / 100)
            End If
        Next

        'Calcul des totaux
        With UcBF
            ' The row stores percentages as whole numbers and the footer receives fractions, e.g.
            ' remise 10 becomes 0.10. The VAT sum is rounded to two decimals before
            ' RecalculateTotal.
            .Initialize()
            .TotalHT = row("montantht")
            .Remise = CDbl(row("remise")) / 100
            .Escompte = CDbl(row("escompte")) / 100
            .TP = CDbl(row("taxepara")) / 100
            .TransportTVA = CDbl(row("transporttva")) / 100
            .TransportHT = row("transportht")
            .TVA = System.Math.Round(resultTVA, 2)
            .RecalculateTotal()
        End With
    End Sub

    ''' <summary>
    ''' Only the fill done before the form is shown records the starting TTC; later refills keep it,
    ''' so WriteLog can log the difference.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        If Not Me.Visible Then
            initialTotal = UcBF.TotalTTC
            initialQtt = 0
        End If

        MyBase.PostFillGrid()
    End Sub

    ''' <summary>
    ''' Opens the schedule dialog with the current TTC and the schedule view. On OK the "Ech" flag
    ''' becomes True when at least one schedule row remains (a nonzero Count converts to True) and
    ''' False otherwise.
    ''' </summary>
    Private Sub DispatchFact()
        Using frmFD As New frmFactDispatch
            If frmFD.ShowDialog(idBon, tbNum.Text, typeFact, UcBF.TotalTTC, dvEchFact) = DialogResult.OK Then
                If dvEchFact.Count Then
                    dvBon(0)("Ech") = True
                Else
                    dvBon(0)("Ech") = False
                End If
                SetEchGridVisibility()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Passes the footer's current values to the totals dialog and reloads the header on OK. In
    ''' entry mode this enables OK; otherwise it hides Close, which DataHasChanged then counts as a
    ''' change on its own.
    ''' </summary>
    Private Sub ChangeFactTot(Optional ByVal forceOK As Boolean = False)
        Using frmFT As New frmDetailFATot
            If frmFT.ShowDialog(idBon, UcBF.TotalHT, UcBF.Remise, UcBF.Escompte, UcBF.TP, UcBF.TransportHT, UcBF.TransportTVA, tvaFixe, forceOK) = DialogResult.OK Then

                RefreshBasFacture(True)
                If modeSaisie Then
                    Me.btOK.Enabled = True
                Else
                    Me.btClose.Visible = False
                End If

            End If
        End Using
    End Sub

    ''' <summary>
    ''' Stores the picker date as a short date string; it runs on every picker change after
    ''' initialization and again before the change check in entry mode.
    ''' </summary>
    Private Sub ChangeDate()
        dvBon(0).Item("dateFact") = CDate(dtpDate.Value).ToShortDateString
    End Sub

    ''' <summary>
    ''' Date editing for an existing document; both the row and the label are updated only when the
    ''' date dialog returns OK.
    ''' </summary>
    Private Sub ChangeDateConsult()
        Using frmDate As New frmEnterDate()
            If frmDate.ShowDialog(dvBon(0).Item("dateFact")) = DialogResult.OK Then
                dvBon(0).Item("dateFact") = frmDate.Result
                lblDate.Value = frmDate.Result
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The new number is rejected when it is at or above the last number recorded in NumBons (keyed
    ''' by idDest for Avoir, idSource otherwise), or when a FactureAvoir row of the same type
    ''' already uses it. Example: with 120 recorded, 120 is refused and an unused 118 is accepted.
    ''' Only the row and the textbox change here; UpdateFact saves the number later.
    ''' </summary>
    Private Sub ChangeFactNumber()
        Dim num As Integer
        Dim maxNum As Integer
        Dim nb As Integer

        'Saisie nouveau numéro de facture
        num = tbNum.Value
        If EnterInteger("Entrez le nouveau numéro de facture", num) Then
            If typeFact = slBase.TypeFact.Avoir Then
                maxNum = GetIntegerFromBase( _
                    String.Format("SELECT numero FROM NumBons WHERE type = {0} AND idSrc = {1}", CInt(slBase.TypeBon.AvoirInterne), idDest))
            Else
                maxNum = GetIntegerFromBase( _
                    String.Format("SELECT numero FROM NumBons WHERE type = {0} AND idSrc = {1}", CInt(slBase.TypeBon.AvoirInterne), idSource))
            End If
            If num >= maxNum Then
                slBase.SyvozaMessage.Show( _
                    String.Format("Le numéro entré est supérieur ou egal au dernier numéro de facture enregistré ({0}).", maxNum), "L'opération ne peut être effectuée", "Modification facture")
                Exit Sub
            End If

            'Unicité du numéro de facture
            nb = GetIntegerFromBase( _
                String.Format("SELECT count(*) FROM FactureAvoir WHERE type = {0} AND numero = {1}", _
                                CInt(typeFact), num))
            If nb <> 0 Then
                slBase.SyvozaMessage.Show("Ce numéro est déjà utilisé dans une facture.", "L'opération ne peut être effectuée", "Modification facture")
                Exit Sub
            End If

            dvBon(0).Item("numero") = num
            tbNum.Value = num
        End If
    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes any pending bound edits into the datasets so that HasChanges sees
    ''' them. The schedule view belongs to DSDetailFALibre, so its edits are checked there.
    ''' </summary>
    Protected Overrides Function DataHasChanged() As Boolean
        Dim dataChanged As Boolean = False

        If modeSaisie Then ChangeDate()

        Me.BindingContext(dvBon).EndCurrentEdit()
        If DSBon.HasChanges Then
            dataChanged = True
        End If

        Me.BindingContext(dvEchFact).EndCurrentEdit()
        If DSDetailFALibre.HasChanges Then
            dataChanged = True
        End If

        If Not btClose.Visible Then
            dataChanged = True
        End If

        Return dataChanged
    End Function

    ''' <summary>
    ''' The lines, the number assignment and the header update share one transaction. Any failure
    ''' rolls it back and rethrows a wrapped exception, so logging and printing happen only after a
    ''' commit.
    ''' </summary>
    Protected Overrides Function SaveDataChanges() As Boolean
        Try
            gTxMgr.StartTransaction()

            If DSDetailFALibre.HasChanges Then
                DSDetailFALibre.Update()
            End If

            ' Takes the next internal-invoice number, keyed by idDest for Avoir and idSource
            ' otherwise. EndEdit commits it to the row so that DSBon.HasChanges is true and
            ' UpdateFact sends it.
            If dvBon.Item(0)("numero") = "-1" Then
                tbNum.Visible = True
                lblNum.Visible = True

                'Controle de disponibilite du numero de facture 
                If typeFact = slBase.TypeFact.Avoir Then
                    dvBon.Item(0).Item("numero") = CalculateNumBon(slBase.TypeNumerotationBon.FactureInterne, idDest).ToString
                Else
                    dvBon.Item(0).Item("numero") = CalculateNumBon(slBase.TypeNumerotationBon.FactureInterne, idSource).ToString
                End If
                dvBon(0).EndEdit()
            End If

            If DSBon.HasChanges Then
                ' Sends the header's id, number, schedule flag, state and short-format date to the
                ' UpdateFact procedure.
                Using cmd As New slConnect.cProcExec("UpdateFact")
                    cmd.AddParam("id", dvBon.Item(0)("id"))
                    cmd.AddParam("numero", dvBon.Item(0)("numero"))
                    cmd.AddParam("ech", dvBon.Item(0)("ech"))
                    cmd.AddParam("date", CDate(dvBon.Item(0)("dateFact")).ToShortDateString)
                    cmd.AddParam("etat", dvBon.Item(0)("etat"))
                    cmd.Exec()
                End Using
            End If

            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            Throw New slBase.Utils.SyvozaException("Erreur de mise à jour.", ex)
        End Try

        WriteLog()

        'Impression du grid en cas de check à "oui"
        If chkPrint.Checked Then ProcessPrintGrid()

        Return True
    End Function

    ''' <summary>
    ''' In entry mode, cancelling deletes the invoice through DeleteFacture; cancelling on an
    ''' existing document does nothing here.
    ''' </summary>
    Protected Overrides Sub CancelDataChanges()
        'Suppression de la facture si les modifications ont été annulées (typiquement, facture payée à la saisie).
        If modeSaisie Then
            ExecSimpleProc("DeleteFacture", "idBon", idBon)
        End If
    End Sub

    ''' <summary>
    ''' A creation logs the full TTC; a modification logs the change from initialTotal, e.g. 100 at
    ''' opening and 130 now log 30.
    ''' </summary>
    Protected Overrides Sub WriteLog()
        If modeSaisie Then
            LogOperation(idSource, String.Format("Création {0} N°{1} ({2})", typeBonText, tbNum.Text, lblDest.Text), _
                UcBF.TotalTTC, 0, slBase.TypeOperation.Facturation, idBon, False, False)
        Else
            LogOperation(idSource, String.Format("Modification {0} N°{1} ({2}) du {3:dd/MM/yy}", typeBonText, tbNum.Text, _
                lblDest.Text, lblDate.Value), _
                UcBF.TotalTTC - initialTotal, 0, slBase.TypeOperation.Facturation, idBon, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so activating a grid row opens nothing.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
    End Sub

    ''' <summary>
    ''' Uses the first word of the type caption, e.g. "Facture client" gives "Facture".
    ''' </summary>
    Protected Overrides Function GetTextReportHeader() As String
        Return slBase.Utils.SubstringBeforeFirst(typeBonText, " ")
    End Function

    ''' <summary>
    ''' An internal invoice puts the source address on the left and the destination on the right; an
    ''' internal credit note swaps them; client documents put the depot on the left and the client
    ''' on the right. Document info goes between them. Any other mode adds no address table.
    ''' </summary>
    Protected Overrides Sub PrintHeader()
        Dim t As C1.C1Preview.RenderTable

        Select Case modeDeBon
            Case slBase.ModeBon.Interne
                t = cp.PrepareAdressHeader()
                If typeFact = slBase.TypeFact.Facture Then
                    sourceInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.gauche)
                    'infos sur le bon
                    AddHeaderInfo(t)
                    destInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.droite)
                Else
                    destInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.gauche)
                    'infos sur le bon
                    AddHeaderInfo(t)
                    sourceInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.droite)
                End If
                cp.AddElement(t)
            Case slBase.ModeBon.Base
                'Adresse Client
                t = cp.PrepareAdressHeader()
                sourceInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.gauche)
                'infos sur le bon
                AddHeaderInfo(t)
                destInfo.FillAdressTable(t, slCommun.cFournMagInfo.FillAddressTablePosition.droite)
                cp.AddElement(t)
        End Select

        MyBase.PrintHeader()
    End Sub

    ''' <summary>
    ''' Sends to the destination for client documents and internal invoices, to the source for
    ''' internal credit notes, and returns an empty string in any other mode.
    ''' </summary>
    Protected Overrides Function GetEmailDestination() As String
        Select Case modeDeBon
            Case slBase.ModeBon.Base
                Return destInfo.eMail
            Case slBase.ModeBon.Interne
                If typeFact = slBase.TypeFact.Facture Then
                    Return destInfo.eMail
                Else
                    Return sourceInfo.eMail
                End If
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Fills columns 1 and 2: number on row 0, date on row 1, and single spaces on rows 2 to 5. The
    ''' date comes from the picker in entry mode and from the label otherwise.
    ''' </summary>
    Private Sub AddHeaderInfo(ByVal adressTable As C1.C1Preview.RenderTable)
        With adressTable
            .Cells(0, 1).Text = "N°:"
            .Cells(0, 2).Text = tbNum.Text
            .Cells(1, 1).Text = "Date:"
            If modeSaisie Then
                .Cells(1, 2).Text = CDate(dtpDate.Value).ToShortDateString
            Else
                .Cells(1, 2).Text = lblDate.Value
            End If
            .Cells(2, 1).Text = " "

            .Cells(3, 1).Text = " "
            .Cells(4, 1).Text = " "
            .Cells(5, 1).Text = " "
        End With
    End Sub

    ''' <summary>
    ''' Builds one text line listing each due date and amount, followed by a blank row. Company
    ''' details come from the destination for Avoir and the source otherwise. The footer grid is
    ''' then appended below the existing rows, and the table is placed at the bottom of the page.
    ''' </summary>
    Protected Overrides Sub PostPrintGrid()
        Dim table As C1.C1Preview.RenderTable

        table = cp.PrepareBasFacture()

        If dvEchFact.Count Then
            Dim txt As String
            txt = "Echéances: "
            For i As Integer = 0 To dvEchFact.Count - 1
                txt &= String.Format("{0:dd/MM/yy}: {1:c}; ", CDate(dvEchFact(i).Item("dateEch")), dvEchFact(i).Item("montant"))
            Next
            table.Cells(0, 0).Text = txt

            'Ligne vide
            table.Cells(1, 0).Text = " "
        End If

        'Coordonnées sociales
        If modeDeBon <> slBase.ModeBon.Externe Then
            If typeFact = slBase.TypeFact.Avoir Then
                destInfo.AddInfoToFooter(cp)
            Else
                sourceInfo.AddInfoToFooter(cp)
            End If
        End If

        'Grid Bas Facture
        cp.AddTableGridWithoutBreak(table, table.Rows.Count, 0, UcBF.Grid)
        ' Borders the last row, which is the footer grid's final line.
        table.Cells(table.Rows.Count - 1, 0).Style.Borders.All = C1.C1Preview.LineDef.Default

        cp.AddElementToBottom(table)
    End Sub

    Private Sub btDispatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDispatch.Click
        DispatchFact()
    End Sub

    Private Sub btChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btChange.Click
        ChangeFactTot()
    End Sub

    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        If initializingForm Then Exit Sub
        ChangeDate()
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        ChangeDateConsult()
    End Sub

    Private Sub lblEtat_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEtat.ValueChanged
        ' The changing flag stops lblEtat and cbEtat from updating each other in a loop; a DBNull
        ' state leaves the combo unchanged.
        If changing Or lblEtat.Value Is DBNull.Value Then Exit Sub

        changing = True
        cbEtat.SelectedValue = CInt(lblEtat.Value)
        changing = False
    End Sub

    Private Sub cbEtat_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEtat.SelectedValueChanged
        ' Ignored during form initialization so that binding the list does not overwrite the
        ' loaded state.
        If changing Or initializingForm Then Exit Sub

        changing = True
        lblEtat.Value = cbEtat.SelectedValue
        changing = False
    End Sub

    Private Sub btChangeNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btChangeNum.Click
        ChangeFactNumber()
    End Sub

    ''' <summary>
    ''' Both the lines view and the schedule view are filtered on idFact = idBon before every fill.
    ''' </summary>
    Private Sub DSDetailFALibre_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSDetailFALibre.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSDetailFALibre, _
            Me.dvDetFactLibre.TableViewName, "idFact = " & idBon))
        e.Filter.Add(New C1.Data.FilterCondition(DSDetailFALibre, _
            Me.dvEchFact.TableViewName, "idFact = " & idBon))
    End Sub

End Class
