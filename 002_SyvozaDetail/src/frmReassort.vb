' Lists sold articles per store for a date range and helps restock from those sales by turning the
' sold quantities into stock transfers or internal orders. FillGrid loads DSArticlesVendus into
' fgResult, and PostFillGrid calls SetGroupingOrder, which sorts the rows and groups them into
' tree nodes when more than one store is selected. Retro walks those nodes, or the flat rows, and
' exports codes and quantities to a temporary PHL file for slBons.frmSaisieCB. Several routines
' depend on colDef indexes and on the position of the code column, which SetGroupingOrder moves
' and FillGrid restores.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slConfigMgr

Public Class frmReassort
    Inherits slBaseGrid.frmBaseRech

    ''' <summary>
    ''' Grid column indexes, in the same order as myColList, which has one entry per member before
    ''' lastCol.
    ''' </summary>
    Public Enum colDef
        sel
        idArt
        nomMag
        idMag
        qte
        qteStock
        stockDepot
        prixAchat
        fourn
        cat
        sCat
        idMod
        model
        coul
        tail
        longueur
        lastCol
    End Enum

    ''' <summary>
    ''' Column descriptors given to the base grid in the constructor; entry n is the column at
    ''' colDef index n before any column is moved.
    ''' </summary>
    Private myColList() As cGridColDesc = _
                             {New cGridColDesc(My.Resources.Resources.ButtonSel, cGridColDesc.gridColType.cGcTypeCheckBox, 4), _
                              New cGridColDesc(My.Resources.Resources.ButtonCode, GetType(Long)), _
                              New cGridColDesc(My.Resources.Resources.ButtonMagasin, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc("idMag", cGridColDesc.gridColType.cGcTypeInt, 1), _
                              New cGridColDesc(My.Resources.Resources.ButtonVendue, cGridColDesc.gridColType.cGcTypeInt, 2), _
                              New cGridColDesc(My.Resources.Resources.ButtonStock, cGridColDesc.gridColType.cGcTypeInt, 2), _
                              New cGridColDesc(My.Resources.Resources.ButtonDepot, cGridColDesc.gridColType.cGcTypeInt, 3), _
                              New cGridColDesc("P.A.T.", cGridColDesc.gridColType.cGcTypeMontant, 2), _
                              New cGridColDesc(My.Resources.Resources.ButtonFournisseur, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc(My.Resources.Resources.ButtonCategorie, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc(My.Resources.Resources.ButtonSousCategorie, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc("idMod", cGridColDesc.gridColType.cGcTypeInt, 1), _
                              New cGridColDesc(My.Resources.Resources.ButtonModele, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc(My.Resources.Resources.ButtonCoul, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc(My.Resources.Resources.ButtonTail, cGridColDesc.gridColType.cGcTypeString), _
                              New cGridColDesc(My.Resources.Resources.ButtonLong, cGridColDesc.gridColType.cGcTypeString, 1)}

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        szDialog.AutoSizeMode = Global.C1.Win.C1Sizer.AutoSizeEnum.Grid

        Me.colList = myColList
        ' idMod is given to the base class as the model column.
        Me.modelCol = colDef.idMod
        ' Row 0 is the merged band header filled in PrepareGrid.
        Me.fixedRows = 2
        Me.fgAllowEdit = True
        Me.fgAllowGrouping = True
        Me.hasTotalRow = True
        RequiredAccess = UserAccess.cUaRetrocession
    End Sub

    ''' <summary>
    ''' Defaults the time filter to run from midnight today to now, before the base dialog opens.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        Me.SetIcon(My.Resources.CaisseArtVendus_16)
        dtFrom.Value = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
        dtTo.Value = Now
        ' With a single store in the selector there is no other store to transfer stock between,
        ' so both transfer buttons are hidden.
        If gMagSelector.ElemCount = 1 Then
            btCreateRetro.Visible = False
            btCreateCommandeInterne.Visible = False
        End If
        ' A depot id of zero or less means no depot is configured, so depot stock cannot be shown.
        If gGlobalOptions.IdDepot <= 0 Then
            chkShowDepot.Visible = False
        End If
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        btCreateRetro.Enabled = enabled
        btCreateCommandeInterne.Enabled = enabled

        chkGroupByMag.Enabled = enabled
        ' FillStockDepot compares one depot against the rows, so this is offered only when exactly
        ' one store is selected.
        chkShowDepot.Enabled = enabled AndAlso gMagSelector.SelectedElemCount = 1

        ' RepartCat reads one article per top-level node, which holds only when rows are not
        ' grouped by store.
        btRepartCat.Enabled = enabled AndAlso Not chkGroupByMag.Checked

        MyBase.EnableActionButtons(enabled)
    End Sub

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()

        fgResult.Cols(colDef.longueur).Visible = gGlobalOptions.UseLongueur

        With fgResult.Rows(0)
            .AllowMerging = True
            .TextAlign = Global.C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Style.Font = New Font(.Style.Font, FontStyle.Bold)
        End With
        ' Merges row 0 over the quantity columns and over the description columns, so each band
        ' shows one caption.
        With fgResult.GetCellRange(0, colDef.qte, 0, colDef.qteStock)
            .Data = My.Resources.ButtonQuantite
        End With

        With fgResult.GetCellRange(0, colDef.fourn, 0, colDef.lastCol - 1)
            .Data = My.Resources.ButtonDescription
        End With

        ' Users with the ngManagerStockLimit right do not see the supplier column.
        fgResult.Cols(colDef.fourn).Visible = Not gAdminOptMgr.HasRight(PosteAccess.ngManagerStockLimit)
        fgResult.Cols(colDef.prixAchat).Visible = CanViewPA()
        fgResult.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Rebuilds the sort, totals and tree after a fill or a grouping change, and switches between
    ''' the single-store and multi-store layouts.
    ''' </summary>
    Private Sub SetGroupingOrder()
        fgResult.Redraw = False

        ClearTotalRows()
        ' Several stores: the checkbox column is hidden, and the code column is placed at index 1
        ' to group by article or at index 2 to group by store name.
        If gMagSelector.SelectedElemCount > 1 Then
            fgResult.Cols(colDef.sel).Visible = False
            If chkGroupByMag.Checked Then
                fgResult.Cols(My.Resources.ButtonCode).Move(2)
            Else
                fgResult.Cols(My.Resources.ButtonCode).Move(1)
            End If

            ' Sorting columns 1 and 2 together puts the grouping key first, so equal keys sit next
            ' to each other before subtotals are built on column 1.
            Dim rg As CellRange = fgResult.GetCellRange(FirstDataRow, 1, LastDataRow, 2)
            fgResult.Sort(SortFlags.Ascending, rg)
            If DataRows Then
                ComputeTotal()
                fgResult.Tree.Column = 1
                RefreshTotal("{0}", 1)
            End If
            isTreeMode = True
            ' When grouping by article, the node row gets the description cells of its first child
            ' row, so category and supplier show on the node itself.
            If Not chkGroupByMag.Checked Then
                For i As Integer = FirstDataRow To LastDataRow
                    If fgResult.Rows(i).IsNode Then
                        For j As Integer = colDef.fourn To colDef.longueur
                            fgResult(i, j) = fgResult(i + 1, j)
                        Next
                    End If
                Next
            End If
            ' PHL export from the custom menu is offered only in the flat single-store layout.
            HideCustomMenu(1)

        Else
            fgResult.Cols(colDef.sel).Visible = True
            isTreeMode = False
            fgResult.Sort(SortFlags.Ascending, colDef.idArt)
            If DataRows Then
                ComputeTotal()
            End If
            AddCustomMenu(1, My.Resources.TxtExporterEnPHL)
        End If

        ' Repeats the rule from EnableActionButtons, because the grouping mode may have changed.
        btRepartCat.Enabled = Not chkGroupByMag.Checked

        fgResult.Redraw = True
        fgResult.AutoSizeCols()
        fgResult.Tree.Show(1)
        fgResult.Select(FirstDataRow, 1)
        fgResult.Select()
    End Sub

    ''' <summary>
    ''' Returning False cancels the search.
    ''' </summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        ' The hour filter is used only when the range covers a single day; the user can cancel, or
        ' go on with the filter turned off.
        If UcDateRange1.StartDateStr <> UcDateRange1.EndDateStr AndAlso chkFilterTime.Checked Then
            If SyvozaMessage.Show(My.Resources.TxtLeFiltrageDesHeuresNEstUtilisableQueSiLaRecherchePorte, _
               My.Resources.TxtAppuyezSurOKPourContinuerLaRechercheSansTenirCompte, _
               My.Resources.TxtAppuyezSurCancelPourModifierVosOptions, SyvozaMessageBoxButtons.cMsgOKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                Return False
            End If
            chkFilterTime.Checked = False
        End If
        ' Unchecking runs chkShowDepot_CheckedChanged, which hides the depot column so the new
        ' results do not show stale depot stock.
        chkShowDepot.Checked = False
        Return True
    End Function

    Protected Overrides Function FillGrid() As Integer
        ' Both bounds use the start day with the pickers' times, for example 09:30:00 and 12:00:00
        ' on day D give D 09:30:00 to D 12:00:00.
        If chkFilterTime.Checked Then
            SaveTimeFilter(New Date(UcDateRange1.StartDate.Year, UcDateRange1.StartDate.Month, UcDateRange1.StartDate.Day, dtFrom.Value.Hour, dtFrom.Value.Minute, dtFrom.Value.Second), _
                           New Date(UcDateRange1.StartDate.Year, UcDateRange1.StartDate.Month, UcDateRange1.StartDate.Day, dtTo.Value.Hour, dtTo.Value.Minute, dtTo.Value.Second))
        Else
            UcDateRange1.Store()
        End If

        ' Puts the column keyed "code" back at index 1, where colDef.idArt expects it, after
        ' SetGroupingOrder may have moved it.
        fgResult.Cols("code").Move(1)

        BeginDatabaseSearch()

        DSArticlesVendus.Clear()
        DSArticlesVendus.Fill()

        If dvArticlesVendus.Count = 0 Then
            Return 0
        End If
        EndDatabaseSearch()

        For i As Integer = 0 To dvArticlesVendus.Count - 1
            ' Gives the progress bar a fraction from 0 up to just under 1.
            StepProgressBar(i / dvArticlesVendus.Count)
            Dim dr As C1.Data.C1DataRow = dvArticlesVendus.Item(i)
            With fgResult.Rows.Add
                .Item(colDef.sel) = False
                .Item(colDef.nomMag) = dr("nomMag")
                .Item(colDef.idMag) = dr("idMag")
                .Item(colDef.qte) = dr("qte")
                ' A sale line whose article id is 0 gets code 0 and category DIVERS, and its other
                ' description cells stay empty.
                If CType(dr("idArt"), Long) = 0 Then
                    .Item(colDef.idArt) = 0
                    .Item(colDef.cat) = "DIVERS"
                    .Item(colDef.idMod) = 0
                Else
                    .Item(colDef.idArt) = dr("idArt")
                    .Item(colDef.fourn) = dr("fourn")
                    .Item(colDef.model) = dr("Model")
                    .Item(colDef.cat) = dr("cat")
                    .Item(colDef.sCat) = dr("SCat")
                    .Item(colDef.qteStock) = dr("qteStock")
                    .Item(colDef.prixAchat) = dr("PAT")
                    .Item(colDef.coul) = dr("coul")
                    .Item(colDef.tail) = dr("taille")
                    .Item(colDef.longueur) = dr("long")

                    .Item(colDef.idMod) = dr("idMod")
                End If

            End With
        Next
        Return dvArticlesVendus.Count
    End Function

    Protected Overrides Sub PostFillGrid()
        If DataRows Then
            SetGroupingOrder()
        End If
    End Sub

    ''' <summary>
    ''' Builds a transfer or internal order of type typeDeBon from the grid; the store selection is
    ''' saved first and restored on every way out.
    ''' </summary>
    Private Sub Retro(ByVal typeDeBon As TypeBon)
        Dim idDest As Integer = gMagSelector.SelectedElemId
        gMagSelector.SaveMagSelection()
        ' Several stores: every destination is a store node, and the user must pick one sender
        ' store that is not among them.
        If gMagSelector.SelectedElemCount <> 1 Then
            Dim NomMagExpediteur As String = Nothing
            Dim IdMagExpediteur As Integer
            ' Turns on store grouping, so each top-level node covers the rows of one destination
            ' store.
            chkGroupByMag.Checked = True
            ' Asks again until the sender matches no destination; cancelling the picker ends the
            ' operation.
            Do
                If Not gMagSelector.SelectOneElem(NomMagExpediteur, IdMagExpediteur, My.Resources.TitleMagasinExpediteur) Then
                    gMagSelector.RestoreMagSelection()
                    Exit Sub
                Else
                    ' Row fixedRows + 1 is taken as the first group node; rg.TopRow + 1 is the
                    ' first article row under a node, and it supplies that node's store id.
                    Dim node As Node = fgResult.Rows(fixedRows + 1).Node
                    Dim rg As CellRange
                    Do While Not node Is Nothing
                        rg = node.GetCellRange
                        If IdMagExpediteur = CInt(fgResult(rg.TopRow + 1, colDef.idMag)) Then
                            SyvozaMessage.Show(My.Resources.TxtLExpediteurNePeutEtreUnDesMagasinsDestinatairesSelectionnes, My.Resources.TitleRetrocessionDeStocks)
                            Exit Do
                        ElseIf Not CanCreateCommandeInterne(CInt(fgResult(rg.TopRow + 1, colDef.idMag))) Then
                            gMagSelector.RestoreMagSelection()
                            Exit Sub
                        End If
                        node = node.GetNode(NodeTypeEnum.NextSibling)
                    Loop
                    ' A node of Nothing means every destination passed, so the sender is accepted.
                    If node Is Nothing Then
                        Exit Do
                    End If
                End If
            Loop
            Using frm As New slBons.frmReassortRetro
                If frm.ShowDialog() = DialogResult.OK Then
                    Dim node As Node = fgResult.Rows(fixedRows + 1).Node
                    Do While Not node Is Nothing
                        Dim rg As CellRange = node.GetCellRange
                        Dim file As String = My.Computer.FileSystem.GetTempFileName
                        ' The code column is looked up by caption because grouping by store moved
                        ' it to index 2; only the rows under this node are exported.
                        ExportToPHL(fgResult, rg.TopRow + 1, rg.BottomRow, fgResult.Cols(My.Resources.ButtonCode).Index, colDef.qte, file, -1, False, True)
                        Using frmB As New slBons.frmSaisieCB
                            frmB.IdDest = CInt(fgResult(rg.TopRow + 1, colDef.idMag))
                            frmB.IdMag = IdMagExpediteur
                            frmB.CodeFileName = file
                            frmB.InitialTypeRetro = frm.ModeRetro
                            If frm.ModeRetro = TypeRetro.cTrAvecMarge Then
                                frmB.MargeRetro = frm.Marge
                            End If
                            frmB.ShowDialog(typeDeBon)
                            ' Each destination gets its own temporary file, which is deleted once
                            ' its entry dialog closes.
                            My.Computer.FileSystem.DeleteFile(file)
                        End Using
                        node = node.GetNode(NodeTypeEnum.NextSibling)
                    Loop
                End If
            End Using
        Else
            ' Single store: the selected store is the destination, and no sender is set on
            ' frmSaisieCB.
            If Not CanCreateCommandeInterne(idDest) Then
                gMagSelector.RestoreMagSelection()
                Exit Sub
            End If
            Dim file As String = My.Computer.FileSystem.GetTempFileName
            ' When some but not all rows are checked, only the checked rows are exported;
            ' otherwise all rows are exported.
            If HasSelection(colDef.sel) AndAlso CountSelection(colDef.sel) <> DataRows Then
                ExportToPHL(fgResult, FirstDataRow, LastDataRow, 1, colDef.qte, file, colDef.sel, True, True)
            Else
                ExportToPHL(fgResult, FirstDataRow, LastDataRow, 1, colDef.qte, file, -1, True, True)
            End If

            Using frm As New slBons.frmReassortRetro
                If frm.ShowDialog() = DialogResult.OK Then
                    Using frmB As New slBons.frmSaisieCB
                        frmB.IdDest = idDest
                        frmB.CodeFileName = file
                        frmB.InitialTypeRetro = frm.ModeRetro
                        If frm.ModeRetro = TypeRetro.cTrAvecMarge Then
                            frmB.MargeRetro = frm.Marge
                        End If
                        frmB.ShowDialog(typeDeBon)
                    End Using
                End If
            End Using
            ' The temporary file is deleted even when the retro options dialog is cancelled.
            My.Computer.FileSystem.DeleteFile(file)
        End If
        gMagSelector.RestoreMagSelection()
    End Sub
    ''' <summary>
    ''' Fills the depot stock column with one GetStockArt call per row, reusing the same command and
    ''' changing only idArt.
    ''' </summary>
    Private Sub FillStockDepot()
        fgResult.Redraw = False

        Using pc As New cProcExec("GetStockArt")
            pc.AddParam("idArt", 0L, ParameterDirection.Input)
            pc.AddParam("idMag", gGlobalOptions.IdDepot)
            pc.AddParam("qtt", 0, ParameterDirection.Output)
            ' The idMag parameter stays fixed to the depot, and qtt returns that article's depot
            ' quantity.
            For i As Integer = FirstDataRow To LastDataRow
                pc.ChangeParamValue("idArt", fgResult(i, colDef.idArt))
                pc.Exec()
                fgResult(i, colDef.stockDepot) = pc.IntParamValue("qtt")
            Next
        End Using
        ' Recomputes totals so the total row includes the depot column, which
        ' chkShowDepot_CheckedChanged uses as its sign that the column is loaded.
        ComputeTotal(False)
        fgResult.Redraw = True
        fgResult.AutoSizeCols()
        fgResult.Cols(colDef.stockDepot).Visible = True
    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return My.Resources.TitleListeDesArticlesVendus
    End Function

    ''' <summary>
    ''' When hours are filtered, the time window is written into the header table cell at index
    ''' headerTable.Rows.Count, column 0.
    ''' </summary>
    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(UcDateRange1)
        If chkFilterTime.Checked Then
            headerTable.Cells(headerTable.Rows.Count, 0).Text = String.Format(My.Resources.TxtFormatFiltrageHoraireDe0A1, dtFrom.Text, dtTo.Text)
        End If
    End Sub

    ''' <summary>
    ''' With exactly one store selected there is no tree to regroup.
    ''' </summary>
    Private Sub chkGroupByMag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGroupByMag.CheckedChanged
        If gMagSelector.SelectedElemCount <> 1 Then
            SetGroupingOrder()
        End If
    End Sub

    Private Sub btCreateRetro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCreateRetro.Click
        Retro(TypeBon.cTBRetroMag)
    End Sub

    Private Sub btCreateCommandeInterne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCreateCommandeInterne.Click
        Retro(TypeBon.cTBMagSpontanee)
    End Sub

    ''' <summary>
    ''' Exports all rows with no file name, which differs from the temporary file used by Retro.
    ''' </summary>
    Protected Overrides Sub HandleCustomMenu1()
        If DataRows > 0 Then
            ExportToPHL(fgResult, FirstDataRow, LastDataRow, 1, colDef.qte, Nothing, -1, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Depot stock is fetched only when the total row has no depot value or a zero total, so a true
    ''' zero total is queried again each time.
    ''' </summary>
    Private Sub chkShowDepot_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowDepot.CheckedChanged
        If chkShowDepot.Checked Then
            If fgResult(totalRow, colDef.stockDepot) Is Nothing OrElse CInt(fgResult(totalRow, colDef.stockDepot)) = 0 Then
                FillStockDepot()
            Else
                fgResult.Cols(colDef.stockDepot).Visible = True
            End If
        Else
            fgResult.Cols(colDef.stockDepot).Visible = False
        End If

    End Sub

    Private Sub btRepartCat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRepartCat.Click
        RepartCat()
    End Sub
    ''' <summary>
    ''' Adds up sold quantities per category and shows them in a bar chart, for example rows A:2,
    ''' A:3 and B:1 give A=5 and B=1.
    ''' </summary>
    Private Sub RepartCat()
        Dim d As New Dictionary(Of String, Integer)
        Dim row As Row
        Dim i As Integer
        ' In tree mode only top-level node rows are read, with the category copied onto them in
        ' SetGroupingOrder.
        If gMagSelector.SelectedElemCount <> 1 Then
            Dim node As Node = fgResult.Rows(fixedRows + 1).Node
            Do While Not node Is Nothing
                row = node.Row
                If d.ContainsKey(CStr(row(colDef.cat))) Then
                    d(CStr(row(colDef.cat))) += CInt(row(colDef.qte))
                Else
                    d(CStr(row(colDef.cat))) = CInt(row(colDef.qte))
                End If
                node = node.GetNode(NodeTypeEnum.NextSibling)
            Loop
        Else
            For i = FirstDataRow To LastDataRow
                If d.ContainsKey(CStr(fgResult(i, colDef.cat))) Then
                    d(CStr(fgResult(i, colDef.cat))) += CInt(fgResult(i, colDef.qte))
                Else
                    d(CStr(fgResult(i, colDef.cat))) = CInt(fgResult(i, colDef.qte))
                End If
            Next
        End If

        ' Copies the dictionary into parallel arrays for frmGraph; with no rows both arrays are
        ' empty.
        Dim cats(d.Count - 1) As String
        Dim nbArts(d.Count - 1) As Integer
        i = 0
        For Each kp As KeyValuePair(Of String, Integer) In d
            cats(i) = kp.Key
            nbArts(i) = kp.Value
            i += 1
        Next

        Using f As New frmGraph
            f.SetData(cats, nbArts, 0)
            f.SetAxesText("Catégorie", "Quantité")
            f.RotateAxisX()
            f.SetTitle("Répartition des articles vendus par catégorie")
            f.ShowDialog()
        End Using
        d.Clear()
    End Sub

End Class
