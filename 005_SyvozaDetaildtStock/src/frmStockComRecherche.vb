' Implements a search dialog that lists products still on order, either as supplier orders or, in
' client mode, as orders placed on a depot. FillGrid picks the data view for the mode, and the
' BeforeFill handler adds product, period, remaining-quantity and depot conditions before the
' query runs. Each result row fills one grid line, and ChangeVisualisation then shows, hides or
' moves columns and regroups the rows as a tree or a flat list, following the display checkboxes.
' Detail printing prints each model once, and the control's header event marks the grid rows
' already covered.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid.defs
Public Class frmStockComRecherche

    Inherits Syvoza.slBaseGrid.frmBaseRech
    ''' <summary>
    ''' Grid column positions in their initial order; lastCol equals the number of columns (19) and
    ''' is used as the minimum column count before the grid can be reshaped.
    ''' </summary>
    Private Enum colDef
        fourn = 0
        cat
        scat
        model
        idMod
        coul
        nomMag
        type
        numero
        dateCom
        dateLivr
        idBon
        qteRest
        PAM
        PATRest
        qteCom
        PATCom
        idMag
        isPrinted
        lastCol
    End Enum

    ''' <summary>
    ''' One descriptor per colDef member, in the same order, so an enum value indexes both this list
    ''' and the initial grid column.
    ''' </summary>
    Private myColList() As cGridColDesc = New cGridColDesc() {New cGridColDesc("Fournisseur", cGridColDesc.gridColType.cellType_AutoString), _
                                              New cGridColDesc("Catégorie", cGridColDesc.gridColType.cellType_AutoString), _
                                              New cGridColDesc("Sous Catégorie", cGridColDesc.gridColType.cellType_AutoString), _
                                              New cGridColDesc("Modèle", cGridColDesc.gridColType.cellType_AutoString), _
                                              New cGridColDesc("idMod", cGridColDesc.gridColType.cellType_Number, 1), _
                                              New cGridColDesc("Couleur", cGridColDesc.gridColType.cellType_AutoString, 1), _
                                              New cGridColDesc("Magasin", cGridColDesc.gridColType.cellType_AutoString, 1), _
                                              New cGridColDesc("type", cGridColDesc.gridColType.cellType_Number, 1), _
                                              New cGridColDesc("Numéro", cGridColDesc.gridColType.cellType_AutoString, 1), _
                                              New cGridColDesc("Date com.", cGridColDesc.gridColType.cellType_Date, 1), _
                                              New cGridColDesc("Date liv.", cGridColDesc.gridColType.cellType_Date, 1), _
                                              New cGridColDesc("idBon", cGridColDesc.gridColType.cellType_Number, 1), _
                                              New cGridColDesc("Qte.", cGridColDesc.gridColType.cellType_Number, 2), _
                                              New cGridColDesc("P.A.M.", cGridColDesc.gridColType.cellType_Currency), _
                                              New cGridColDesc("P.A.T", cGridColDesc.gridColType.cellType_Currency, 2), _
                                              New cGridColDesc("Qte.", cGridColDesc.gridColType.cellType_Number, 3), _
                                              New cGridColDesc("P.A.T", cGridColDesc.gridColType.cellType_Currency, 3), _
                                              New cGridColDesc("idMag", cGridColDesc.gridColType.cellType_Number, 1), _
                                              New cGridColDesc("isPrinted", cGridColDesc.gridColType.cellType_Boolean, 1)}

    ''' <summary>
    ''' clientMode must be set before the base ShowDialog runs, because FillGrid, PrepareGrid and
    ''' the BeforeFill filter all read it during the dialog's lifetime.
    ''' </summary>
    Public Overloads Function ShowDialog(Optional ByVal clientMode As Boolean = False) As System.Windows.Forms.DialogResult
        Me.clientMode = clientMode
        If clientMode Then
            Me.ElemSelectorType = FilterTableType.DepotsOnly
            Me.Text = "Stocks en commande dépot"
        Else
            Me.Text = "Stock en commande fournisseur"
        End If
        Return MyBase.ShowDialog()
    End Function

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        If Not Me.DesignMode Then
            ' The designer filter control is swapped for a quick or full variant, each built from
            ' the existing instance, and re-added to the sizer so it takes the same place.
            Me.szDialog.Controls.Remove(UcProdFilter1)
            If slBase.defs.MyPoste.LoadSimpleProductFilter Then
                UcProdFilter1 = New slStVt.ucProdFilterQuick(UcProdFilter1)
            Else
                UcProdFilter1 = New slStVt.ucProdFilter(UcProdFilter1)
            End If
            Me.szDialog.Controls.Add(UcProdFilter1)
        End If
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        Me.colList = myColList
        Me.fgAllowEdit = False
        Me.fgAllowGrouping = True
        Me.fgAllowTreeZoom = True
        ' Two fixed rows: PrepareGrid writes merged group captions into row 0 above the column
        ' captions.
        Me.modelCol = colDef.idMod
        Me.fixedRows = 2
        Me.supportPrintingDetail = True
        Me.HelpIndex = slBase.HelpPage.Ficheetat
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        Me.SetIcon(My.Resources.Stock_Com_16)
        ' The purchase-price checkbox is hidden for users without the right to see purchase
        ' prices; chkDispPA_CheckedChanged then refuses to let it become checked.
        If Not Syvoza.slCommun.Utils.CanViewPA Then
            chkDispPA.Visible = False
        End If

        UcProdFilter1.Init(False)
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        ' Detail printing stays disabled when the station shows no print preview and no printer is
        ' installed, whatever state the base class requests.
        If Not slBase.defs.MyPoste.DispPrintPrev AndAlso Not slCommun.Utils.HasPrinterInstalled() Then
            btPrintDetail.Enabled = False
        Else
            btPrintDetail.Enabled = enabled
        End If
    End Sub
    Protected Overrides Sub PrepareGrid()
        Dim r As C1.Win.C1FlexGrid.Row

        If clientMode Then
            ' Renaming the caption before the base preparation lets the base build the column with
            ' the new text.
            colList(colDef.nomMag).Caption = "Magasin/Client"
        End If
        MyBase.PrepareGrid()
        ' Row 0 cells are merged so each range written below shows as one group caption, for
        ' example "Restant" spanning qteRest, PAM and PATRest.
        r = fgResult.Rows(0)
        r.AllowMerging = True
        r.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        r.Style.Font = New Font(r.Style.Font, FontStyle.Bold)
        Dim rng As C1.Win.C1FlexGrid.CellRange
        rng = fgResult.GetCellRange(0, colDef.fourn, 0, colDef.coul)
        rng.Data = "Description"
        rng = fgResult.GetCellRange(0, colDef.nomMag, 0, colDef.dateLivr)
        rng.Data = "Bon de commande"
        rng = fgResult.GetCellRange(0, colDef.qteRest, 0, colDef.PATRest)
        rng.Data = "Restant"
        rng = fgResult.GetCellRange(0, colDef.qteCom, 0, colDef.PATCom)
        rng.Data = "Commandé"
    End Sub
    ''' <summary>
    ''' Rebuilds the grid layout from the four display checkboxes. The run order is: clear totals,
    ''' set visibility, adjust captions, place the color column, then regroup. Redraw and the wait
    ''' cursor are only toggled outside printing and searching.
    ''' </summary>
    Private Sub ChangeVisualisation()
        Dim fg As C1.Win.C1FlexGrid.C1FlexGrid = fgResult
        Dim rng As C1.Win.C1FlexGrid.CellRange
        ' Guards against calls from checkbox events before PrepareGrid has created all 19 columns.
        If fg.Cols.Count < colDef.lastCol Then Exit Sub
        If Not (Me.printingMode Or searchingMode) Then
            fg.Redraw = False
            Cursor.Current = Cursors.WaitCursor
        End If
        ClearTotalRows()

        ' Columns from coul to idBon may have shifted when the color column was moved, so they are
        ' reached through RealIndex. Columns from qteRest onward sit after the move target and
        ' keep their enum positions.
        fg.Cols(RealIndex(colDef.coul)).Visible = chkDispCoul.Checked
        fg.Cols(RealIndex(colDef.nomMag)).Visible = chkDispBC.Checked
        fg.Cols(RealIndex(colDef.numero)).Visible = chkDispBC.Checked
        fg.Cols(RealIndex(colDef.dateCom)).Visible = chkDispBC.Checked
        fg.Cols(RealIndex(colDef.dateLivr)).Visible = chkDispBC.Checked
        fg.Cols(colDef.qteCom).Visible = chkDispQteCom.Checked
        fg.Cols(colDef.PATCom).Visible = chkDispQteCom.Checked And chkDispPA.Checked
        fg.Cols(colDef.PAM).Visible = chkDispPA.Checked
        fg.Cols(colDef.PATRest).Visible = chkDispPA.Checked
        If chkDispPA.Checked Then
            rng = fgResult.GetCellRange(0, colDef.qteRest, 0, colDef.PATRest)
            rng.Data = "Restant"
            rng = fgResult.GetCellRange(0, colDef.qteCom, 0, colDef.PATCom)
            rng.Data = "Commandé"
        Else
            rng = fgResult.GetCellRange(0, colDef.qteRest, 0, colDef.PATRest)
            rng.Data = "Rest."
            rng = fgResult.GetCellRange(0, colDef.qteCom, 0, colDef.PATCom)
            rng.Data = "Com."
        End If
        ' A hidden color column is moved to the idBon position, behind the order columns. This
        ' keeps it out of the leading sort and grouping columns; when colors are shown again it is
        ' moved back to its own position.
        If chkDispCoul.Checked Then
            If RealIndex(colDef.coul) <> colDef.coul Then
                fgResult.Cols(RealIndex(colDef.coul)).Move(colDef.coul)
            End If
        ElseIf RealIndex(colDef.coul) = colDef.coul Then
            'on deplace la colonne couleur en index 11
            fgResult.Cols(colDef.coul).Move(colDef.idBon)
        End If

        ' Four layouts follow. Order and color together give a flat list sorted on columns 0 to
        ' idBon. Color only gives a tree on coul, order only a tree on the order id, and neither a
        ' tree on the model.
        If chkDispBC.Checked And chkDispCoul.Checked Then
            If dataRows Then
                rng = fgResult.GetCellRange(firstDataRow, 0, lastDataRow, colDef.idBon)
                fg.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, rng)
                ComputeTotal()
            End If
            isTreeMode = False
        ElseIf chkDispCoul.Checked Then
            DisplayTree(colDef.coul)
        ElseIf chkDispBC.Checked Then
            DisplayTree(RealIndex(colDef.idBon))
        Else
            DisplayTree(colDef.model)
        End If
        fg.AutoSizeCols()
        fg.AutoSizeRows()
        If Not (Me.printingMode Or searchingMode) Then
            Cursor.Current = Cursors.Default
            fg.Redraw = True
            If dataRows Then
                Me.DisplayTotalCorrectly()
            End If
            btEditBC.Visible = chkDispBC.Checked
        End If
        fg = Nothing
    End Sub
    ''' <summary>
    ''' Sorts the data rows on columns 0 to treeCol, computes totals and shows the tree at treeCol.
    ''' Each node row is then fixed up: its average price is recomputed from the node's PATCom and
    ''' qteCom, and its description columns are copied from the row just below. For example, a node
    ''' holding PATCom 300 and qteCom 20 gets PAM 15.
    ''' </summary>
    Private Sub DisplayTree(ByVal treeCol As Integer)
        Dim i As Integer
        Dim rng As C1.Win.C1FlexGrid.CellRange
        If dataRows Then
            With fgResult
                rng = .GetCellRange(firstDataRow, 0, lastDataRow, treeCol)
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, rng)
                ComputeTotal()
                RefreshTotal("", treeCol)
                .Tree.Show(treeCol)
                Me.isTreeMode = True
                For i = firstDataRow To lastDataRow
                    If .Rows(i).IsNode Then
                        fgResult(i, colDef.PAM) = CDbl(fgResult(i, colDef.PATCom)) / CDbl(fgResult(i, colDef.qteCom))
                        ' The copy covers columns 0 to idBon, including the color column wherever
                        ' it sits in that block, so a node shows the text of its first following
                        ' row.
                        For j As Integer = 0 To colDef.idBon
                            fgResult(i, j) = fgResult(i + 1, j)
                        Next
                    End If
                Next
            End With
        End If
    End Sub


    ''' <summary>
    ''' The date selection is stored first. currentDV is chosen before Fill, because the BeforeFill
    ''' handler builds its conditions against currentDV.TableViewName.
    ''' </summary>
    Protected Overloads Overrides Function FillGrid() As Integer
        Me.ucDateSel.Store()
        If clientMode Then
            currentDV = Me.dvRechStockComGC
        Else
            currentDV = Me.dvRechStockCom
        End If
        BeginDatabaseSearch()
        Dim views() As String = New String() {currentDV.TableViewName}
        DSRechStockCom.Clear()
        DSRechStockCom.Fill(views)
        ' An empty view ends the search and returns 0, leaving the grid with no data rows.
        If currentDV.Count = 0 Then
            EndDatabaseSearch()
            Return 0
        End If
        Dim currentRow As C1.Data.C1DataRow
        EndDatabaseSearch()
        Dim i As Integer
        Dim gRow As C1.Win.C1FlexGrid.Row
        For i = 0 To currentDV.Count - 1
            ' The "/" operator gives a fraction, e.g. row 50 of 200 steps the bar to 0.25.
            Me.StepProgressBar(i / currentDV.Count)
            currentRow = currentDV.Item(i)
            gRow = fgResult.Rows.Add()
            gRow(colDef.fourn) = currentRow.Item("nomFourn")
            gRow(colDef.cat) = currentRow.Item("cat")
            gRow(colDef.scat) = currentRow.Item("SCat")
            gRow(colDef.model) = currentRow.Item("nomMod")
            gRow(colDef.idMod) = currentRow.Item("idMod")
            gRow(RealIndex(colDef.coul)) = currentRow.Item("nomCoul")
            gRow(RealIndex(colDef.nomMag)) = currentRow.Item("nomMag")
            gRow(RealIndex(colDef.type)) = currentRow.Item("type")
            gRow(RealIndex(colDef.numero)) = currentRow.Item("numero")
            gRow(RealIndex(colDef.dateCom)) = currentRow.Item("dateCom")
            gRow(RealIndex(colDef.dateLivr)) = currentRow.Item("dateLiv")
            gRow(RealIndex(colDef.idBon)) = currentRow.Item("idCom")
            gRow(colDef.qteRest) = currentRow.Item("qteRest")
            gRow(colDef.qteCom) = currentRow.Item("qteCom")
            gRow(colDef.PATCom) = currentRow.Item("PACom")
            ' PAM is the unit purchase price of the order line and PATRest values the remaining
            ' quantity at that price. For example, PACom 120 for qteCom 10 gives PAM 12, and
            ' qteRest 4 then gives PATRest 48.
            gRow(colDef.PAM) = CDbl(currentRow.Item("PACom")) / CDbl(currentRow.Item("qteCom"))
            gRow(colDef.PATRest) = CDbl(gRow(colDef.PAM)) * CInt(gRow(colDef.qteRest))
            gRow(colDef.idMag) = currentRow.Item("idMag")
        Next
        Return currentDV.Count
    End Function
    Protected Overrides Sub PostFillGrid()
        ' The layout is applied before the base post-processing, so the base works on the grid in
        ' its regrouped state.
        ChangeVisualisation()
        MyBase.PostFillGrid()
    End Sub
    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(Me.ucDateSel)
        ' A row is inserted at the top of the default header table to state which date the period
        ' applies to; the product filter header is only set when a filter is active.
        headerTable.Rows.Insert(0)
        If Me.chkLivr.Checked Then
            Me.headerTable.Cells(0, 0).Text = "Recherche sur la période de livraison"
        Else
            Me.headerTable.Cells(0, 0).Text = "Recherche sur la période de commande"
        End If
        If Me.UcProdFilter1.HasFilter Then
            Me.filterTable = Me.UcProdFilter1.GetFilterHeader(Me.cp)
        End If
    End Sub
    Protected Overrides Function GetTextReportHeader() As String
        Return Me.Text
    End Function

    ''' <summary>
    ''' Base post-print handling only runs for detail printing. The flag is cleared unless
    ''' printAgain asks for another pass.
    ''' </summary>
    Protected Overrides Sub PostPrintGrid()
        If printingDetail Then
            MyBase.PostPrintGrid()
            If Not printAgain Then
                printingDetail = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Declared WithEvents so the Handles clause attaches the header handler to each new instance
    ''' created in PrintDetails.
    ''' </summary>
    Private WithEvents ucStockCom As ucCTLStockCom
    ''' <summary>
    ''' Prints one detail control per distinct model. Every row's isPrinted flag is first cleared.
    ''' Rows still unflagged are then handled in order: their model's lines are loaded, and a
    ''' read-only detail control is built and printed into cp. The header event flags all later rows
    ''' of the same model, so repeated models are skipped.
    ''' </summary>
    Protected Overrides Sub PrintDetails(ByVal status As Object)
        Dim progress As IProgressCallback
        progress = CType(status, IProgressCallback)
        Dim filterTables() As String = New String() {Me.dvLigneStockCom.TableViewName}
        Dim fc As C1.Data.FilterConditions
        fc = New C1.Data.FilterConditions
        Dim i As Integer
        Dim isProdLigne As Boolean
        printOptions.docTitle = "Impression des stocks en commande"
        printOptions.singleCTL = False
        Try
            progress.Begin(firstDataRow, lastDataRow)
            For i = firstDataRow To lastDataRow
                ' Flags from an earlier print would otherwise suppress models in this run.
                fgResult(i, colDef.isPrinted) = False
            Next

            cp.NewLine(2)
            For i = firstDataRow To lastDataRow
                If Not CBool(fgResult(i, colDef.isPrinted)) Then
                    currentPrintRow = i
                    ' Checked before each model, so an abort stops between two controls; the
                    ' Finally block still ends the progress.
                    If progress.IsAborting Then
                        Exit Sub
                    End If
                    progress.SetText("Impression modèle: " & CStr(fgResult(i, colDef.model)))
                    progress.StepTo(i)
                    System.Threading.Thread.Sleep(0)
                    idModPrint = CInt(fgResult(i, colDef.idMod))
                    DSDetailLigneBon.Clear()
                    fc.Clear()
                    ' The detail dataset is refilled for each model with only the lines of
                    ' idModPrint, which the control's SetData then uses.
                    fc.Add(New C1.Data.FilterCondition(Me.DSDetailLigneBon, Me.dvLigneStockCom.TableViewName, "idMod=" & idModPrint))
                    Me.DSDetailLigneBon.Fill(fc, filterTables)
                    ucStockCom = New ucCTLStockCom()
                    ucStockCom.SetPrintMode(printOptions)
                    ucStockCom.ChangeDisplayMode(slStVt.CTLDisplayMode.Detail, False)
                    ucStockCom.SetData(idModPrint, Me.chkLivr.Checked)
                    ucStockCom.SetModeBon(slBase.TypeBon.CommandeFourn, slBase.ModeVisualisation.EnLecture)
                    ucStockCom.RefreshCtrl(isProdLigne)
                    ucStockCom.PrintControl(cp)
                    ' Each control is disposed right after printing, and the next model assigns a
                    ' new one to the WithEvents field.
                    ucStockCom.Dispose()
                End If
            Next
        Catch ex As Threading.ThreadAbortException

        Catch ex As Threading.ThreadInterruptedException

        Finally
            ' Thread abort and interrupt exceptions are swallowed, but the progress callback is
            ' always ended here.
            If Not progress Is Nothing Then
                progress.End()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs while the control prints its header. It prints the model header, then flags every row
    ''' from currentPrintRow to the last row with the same idMod. Earlier rows of that model were
    ''' already handled when their own turn came.
    ''' </summary>
    Private Sub ucStat_PrintingCTLHeader(ByVal sender As Object, ByVal e As slStVt.PrintCTLHeaderEventArgs) Handles ucStockCom.PrintingCTLHeader
        ucStockCom.PrintModeleHeader(idModPrint)

        'Marque comme imprimés toutes les lignes correspondant au modèle courant
        Dim i As Integer

        For i = currentPrintRow To lastDataRow
            If CInt(fgResult(i, colDef.idMod)) = CInt(fgResult(currentPrintRow, colDef.idMod)) Then
                fgResult(i, colDef.isPrinted) = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' The order type in the row picks the bon mode for the read-only line window; a type outside
    ''' the three cases leaves the mode unset.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Dim dest As DestType
        dest = CInt(gridRow(RealIndex(colDef.type)))
        Using f As New frmLigneStockCom
            Select Case dest
                Case DestType.magasin
                    f.SetMode(TypeBon.CommandeFourn, ModeVisualisation.EnLecture)
                Case DestType.client
                    f.SetMode(TypeBon.CommandeClient, ModeVisualisation.EnLecture)
                Case DestType.depot
                    f.SetMode(TypeBon.CommandeInterne, ModeVisualisation.EnLecture)
            End Select
            f.ShowDialog(CInt(gridRow(colDef.idMod)), Me.chkLivr.Checked)
        End Using
    End Sub
    ''' <summary>
    ''' Opens the order on the current grid row in the detail form for its sender type; any other
    ''' type raises an exception. A result of OK reruns the search so the grid reflects changes made
    ''' in the order.
    ''' </summary>
    Private Sub EditBon()
        Dim frmDetail As slBons.frmDetailBon
        Dim idBon As Integer = fgResult(fgResult.Row, RealIndex(colDef.idBon))
        Dim t As DestType = fgResult(fgResult.Row, RealIndex(colDef.type))
        Select Case t
            Case DestType.magasin
                frmDetail = New slBons.frmDetailBC()
            Case DestType.depot
                frmDetail = New slBons.frmDetailBCInterne()
            Case DestType.client
                frmDetail = New Syvoza.Detail.dtBons2.frmDetailBCClient()
            Case Else
                Throw New slBase.Utils.SyvozaException("Type d'expediteur non reconnu: " & CInt(t))
        End Select
        If frmDetail.ShowDialog(idBon, AutoPrintMode.None) = DialogResult.OK Then
            Me.ProcessStartSearch()
        End If
        frmDetail.Dispose()
        frmDetail = Nothing
    End Sub

    Private Sub chkDispQteCom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispQteCom.CheckedChanged
        ChangeVisualisation()
    End Sub

    Private Sub chkDispCoul_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispCoul.CheckedChanged
        ChangeVisualisation()
    End Sub
    Private Sub chkDispBC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispBC.CheckedChanged
        ChangeVisualisation()
    End Sub

    ''' <summary>
    ''' Setting Checked to False re-raises this event with the box unchecked, and that second call
    ''' runs ChangeVisualisation, so prices can never show for a user who may not see them.
    ''' </summary>
    Private Sub chkDispPA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDispPA.CheckedChanged
        If chkDispPA.Checked AndAlso Not chkDispPA.Visible Then
            chkDispPA.Checked = False
            Exit Sub
        End If
        ChangeVisualisation()
    End Sub

    ''' <summary>
    ''' A changed criterion disables the action buttons, since the displayed results no longer match
    ''' the criteria.
    ''' </summary>
    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcProdFilter1.FilterChanged
        Me.EnableActionButtons(False)
    End Sub


    Private Sub ucDateSel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucDateSel.ValueChanged
        Me.EnableActionButtons(False)
    End Sub

    Private Sub chkLivr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLivr.CheckedChanged
        If chkLivr.Checked Then

            ' The ampersand marks the access-key letter in the caption.
            ucDateSel.TitleText = "&Période de livraison"
        Else
            ucDateSel.TitleText = "&Période de commande"
        End If
        Me.EnableActionButtons(False)
    End Sub
    ''' <summary>
    ''' Only runs when the grid holds data rows, since EditBon reads the current row.
    ''' </summary>
    Private Sub btEditBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEditBC.Click
        If dataRows Then
            EditBon()
        End If
    End Sub

    Private Sub btPrintDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintDetail.Click
        ' printingDetail routes ProcessPrintGrid to detail printing and lets PostPrintGrid run,
        ' and it is reset once printing returns.
        printingDetail = True

        Me.ProcessPrintGrid()
        printingDetail = False
    End Sub

    Private Sub frmStockComRecherche_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F6 repeats the detail print button, but only when that button is enabled; focus goes to
        ' the print button during printing and back to the grid afterwards. The key is marked
        ' handled either way.
        If e.KeyCode = Keys.F6 Then

            If btPrintDetail.Enabled Then
                printingDetail = True
                Me.btPrint.Select()

                Me.ProcessPrintGrid()
                fgResult.Select()
                printingDetail = False
            End If
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the query conditions on the view chosen in FillGrid. A product filter is added when
    ''' one is set, and the period applies to delivery or order date according to chkLivr. Zero
    ''' remainders are excluded unless chkWithRestIsZero is checked. Client mode keeps only orders
    ''' whose idExp is the global depot id.
    ''' </summary>
    Private Sub DSRechStockCom_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechStockCom.BeforeFill
        Dim filter As String
        filter = Me.UcProdFilter1.Filter

        ' A nonzero length converts to True, so an empty product filter adds no condition.
        If filter.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechStockCom, Me.currentDV.TableViewName, filter))
        End If
        If Me.chkLivr.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechStockCom, Me.currentDV.TableViewName, Me.ucDateSel.SearchInterval("dateLiv")))
        Else
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechStockCom, Me.currentDV.TableViewName, Me.ucDateSel.SearchInterval("dateCom")))
        End If
        If Not Me.chkWithRestIsZero.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechStockCom, Me.currentDV.TableViewName, "qteRest > 0"))
        End If
        If clientMode Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechStockCom, Me.currentDV.TableViewName, "idExp = " & slCommun.defs.gGlobalOptions.IdDepot))
        End If
    End Sub
    ''' <summary>
    ''' Set by FillGrid and read by the BeforeFill handler during Fill.
    ''' </summary>
    Private currentDV As C1.Data.C1DataView
    ''' <summary>
    ''' idModPrint and currentPrintRow are shared between PrintDetails and the header handler;
    ''' clientMode comes from ShowDialog.
    ''' </summary>
    Private idModPrint As Integer, currentPrintRow As Integer, clientMode As Boolean

    ''' <summary>
    ''' Persists the display and remainder checkboxes per dialog; LoadDialogOptions restores them
    ''' with prices shown by default and the others off.
    ''' </summary>
    Protected Overrides Sub SaveDialogOptions()
        MyBase.SaveDialogOptions()
        slBase.defs.gDialogOptMgr.SetOption(Me, chkDispQteCom)
        slBase.defs.gDialogOptMgr.SetOption(Me, chkDispPA)
        slBase.defs.gDialogOptMgr.SetOption(Me, chkDispCoul)
        slBase.defs.gDialogOptMgr.SetOption(Me, chkDispBC)
        slBase.defs.gDialogOptMgr.SetOption(Me, chkWithRestIsZero)

    End Sub
    Protected Overrides Sub LoadDialogOptions()
        MyBase.LoadDialogOptions()

        slBase.defs.gDialogOptMgr.GetOption(Me, chkDispQteCom, False)
        slBase.defs.gDialogOptMgr.GetOption(Me, chkDispPA, True)
        slBase.defs.gDialogOptMgr.GetOption(Me, chkDispCoul, False)
        slBase.defs.gDialogOptMgr.GetOption(Me, chkDispBC, False)
        slBase.defs.gDialogOptMgr.GetOption(Me, chkWithRestIsZero, False)
    End Sub
End Class
