' Totals the order lines of the configured depot per store or client, for one order or delivery
' period and narrowed by product and destination filters. DSRepartStockComGC_BeforeFill turns the
' current criteria into fill conditions. FillGrid then folds the returned lines into one grid row
' per idMag, derives the received and share columns, and sorts by ordered quantity. DisplayGraph
' charts the top grid rows in their current order. Any change of criteria disables the result
' actions, the graph included, until a new search is run.
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun.utils
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun.defs
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slStVt

Public Class frmRepartStockComGC
    Inherits Syvoza.slBaseGrid.frmBaseRech

    ' Constructeur
    Sub New()
        InitializeComponent()
        ' The designer's product filter is swapped for the quick or the full variant, as the
        ' workstation setting asks, and the new one is built from the designer instance; at design
        ' time the designer keeps its own control.
        If Not DesignMode Then
            Me.szDialog.Controls.Remove(Me.UcProdFilter1)
            If MyPoste.LoadSimpleProductFilter Then
                Me.UcProdFilter1 = New ucProdFilterQuick(Me.UcProdFilter1)
            Else
                Me.UcProdFilter1 = New ucProdFilter(Me.UcProdFilter1)
            End If
            Me.szDialog.Controls.Add(Me.UcProdFilter1)
        End If
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        MyBase.colList = myColList
        MyBase.fgAllowEdit = False
        ' Two fixed rows: row 0 carries the "Quantité" and "Montant" band titles set in
        ' PrepareGrid. Two frozen columns keep rank and destination in view while scrolling.
        MyBase.fixedRows = 2
        MyBase.frozenCols = 2
        MyBase.rankCol = 0
    End Sub
    ' Liste des colonnes du grid.
    Private Enum colDef
        order
        dest
        qteCom
        qteRest
        qteRecu
        percentqteCom
        montantCom
        montantRest
        montantRecu
        idDest
        lastCol
    End Enum
    ''' <summary>
    ''' Entries must stay in colDef order, because each index is read as a colDef value; for example
    ''' colDef.idDest = 9 is the tenth entry, and lastCol = 10 equals the count.
    ''' </summary>
    Private myColList() As cGridColDesc = New cGridColDesc() { _
        New cGridColDesc("Rang", cGridColDesc.gridColType.Int), _
        New cGridColDesc("Magasin/Client", cGridColDesc.gridColType.String), _
        New cGridColDesc("Com.", cGridColDesc.gridColType.Int, 2), _
        New cGridColDesc("A rec.", cGridColDesc.gridColType.Int, 2), _
        New cGridColDesc("Reçu", cGridColDesc.gridColType.Int, 2), _
        New cGridColDesc("% com.", cGridColDesc.gridColType.Percent, 2), _
        New cGridColDesc("Com.", cGridColDesc.gridColType.Currency, 2), _
        New cGridColDesc("A rec.", cGridColDesc.gridColType.Currency, 2), _
        New cGridColDesc("Reçu", cGridColDesc.gridColType.Currency, 2), _
        New cGridColDesc("idDest", cGridColDesc.gridColType.Int, 1)}


    'Initialisation du look
    Public Overloads Function ShowDialog(Optional ByVal clientMode As Boolean = False) As System.Windows.Forms.DialogResult
        SetIcon(My.Resources.Stock_Com_16)
        ElemSelectorType = FilterTableType.DestProd
        ' The product filter is initialised before the base dialog opens, so it is ready when
        ' criteria are entered.
        UcProdFilter1.Init(False)
        Return MyBase.ShowDialog()
    End Function

    'Récupération des données
    Protected Overrides Function FillGrid() As Integer
        Dim r As C1.Data.C1DataRow
        Dim rowRes As Row = Nothing
        Dim id_mag As Integer = -1
        Dim i As Integer
        Dim qteTot As Integer = 0
        ' Clearing before Fill keeps lines from an earlier search out of the totals; Fill raises
        ' BeforeFill, which applies the criteria.
        DSRepartStockComGC.Clear()
        DSRepartStockComGC.Fill()
        ' An empty result returns a count of zero; the grid is only cleaned when there are rows to
        ' show.
        If Me.dvRepartStockComGC.Count = 0 Then
            Return 0
        End If
        CleanGrid()
        For i = 0 To Me.dvRepartStockComGC.Count - 1
            r = Me.dvRepartStockComGC(i)
            ' A grid row is opened only when idMag differs from the previous line, so the view
            ' must return lines grouped by idMag. With idMag 3, 3, 5 this gives two rows, the
            ' first summing two lines. id_mag starts at -1, so the first line always opens a row.
            If CInt(r("idMag")) <> id_mag Then
                rowRes = Me.fgResult.Rows.Add()
                rowRes(colDef.dest) = r("nomMag")
                id_mag = r("idMag")
            End If
            ' A newly added row's empty cells convert to zero, so each sum starts from the first
            ' line of its group.
            rowRes(colDef.qteCom) = CInt(rowRes(colDef.qteCom)) + CInt(r("qteCom"))
            rowRes(colDef.qteRest) = CInt(rowRes(colDef.qteRest)) + CInt(r("qteRest"))
            ' qteTot is the grand total over all destinations and is the denominator of the share
            ' column.
            qteTot += CInt(r("qteCom"))
            rowRes(colDef.montantCom) = CDbl(rowRes(colDef.montantCom)) + CDbl(r("PACom"))
            rowRes(colDef.montantRest) = CDbl(rowRes(colDef.montantRest)) + CDbl(r("PARest"))
        Next
        ' Starts after the fixed rows. Share = row quantity / grand total, so 30 of 120 gives
        ' 0.25. Received = ordered − remaining, so 30 − 12 gives 18, and the same for amounts.
        For i = MyBase.fixedRows To fgResult.Rows.Count - 1
            Me.fgResult(i, colDef.percentqteCom) = CInt(fgResult(i, colDef.qteCom)) / qteTot
            Me.fgResult(i, colDef.qteRecu) = CInt(fgResult(i, colDef.qteCom)) - CInt(fgResult(i, colDef.qteRest))
            Me.fgResult(i, colDef.montantRecu) = CDbl(fgResult(i, colDef.montantCom)) - CDbl(fgResult(i, colDef.montantRest))
        Next
        Me.fgResult.Sort(SortFlags.Descending, colDef.qteCom)
        ' currentSortCol is recorded so that DisplayGraph knows the grid order and, for this sort,
        ' charts the share column.
        currentSortCol = colDef.qteCom
        Return fgResult.Rows.Count - MyBase.fixedRows

    End Function

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        ' The three amount columns show only when CanViewPA is true; the quantity band is always
        ' visible.
        Me.fgResult.Cols(colDef.montantCom).Visible = CanViewPA
        Me.fgResult.Cols(colDef.montantRest).Visible = CanViewPA
        Me.fgResult.Cols(colDef.montantRecu).Visible = CanViewPA
        Dim r As Row = Me.fgResult.Rows(0)
        ' Merging on row 0 lets the cells that get the same text join, so "Quantité" spans qteCom
        ' to percentqteCom (four columns) and "Montant" spans montantCom to montantRecu (three).
        r.AllowMerging = True
        r.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        r.Style.Font = New System.Drawing.Font(r.Style.Font, Drawing.FontStyle.Bold)
        Dim rg As CellRange = Me.fgResult.GetCellRange(0, colDef.qteCom, 0, colDef.percentqteCom)
        rg.Data = "Quantité"
        rg = Me.fgResult.GetCellRange(0, colDef.montantCom, 0, colDef.montantRecu)
        rg.Data = "Montant"
    End Sub

    'Préparation et affichage de l'entête du rapport (importé avant le dialogue de saisie...)
    Protected Overrides Sub PrepareHeaders()
        MyBase.SetDefaultHeaderTable(Me.ucDateSel)
        ' A row is inserted above the default period header to say which date the period applies
        ' to. It follows the same checkbox that picks dateLiv or dateCom in BeforeFill.
        headerTable.Rows.Insert(0)
        If chkLivr.Checked Then
            headerTable.Cells(0, 0).Text = "Recherche sur la période de livraison"
        Else
            headerTable.Cells(0, 0).Text = "Recherche sur la période de commande"
        End If
        If UcProdFilter1.HasFilter Then
            ' The product filter description is added to the header only when a product filter is
            ' set.
            filterTable = UcProdFilter1.GetFilterHeader(cp)
        End If
    End Sub
    ' Titre du rapport
    Protected Overrides Function GetTextReportHeader() As String
        Return Me.Text
    End Function
    ' Affichage du graphique
    Private Sub DisplayGraph()
        Dim isQte As Boolean
        Dim r As Row
        Dim s As String = ""
        Dim s1 As String = ""
        ' At most 15 rows are charted, read from the grid in its current order, so the chart shows
        ' the top of the active sort. With 8 data rows, 8 values are charted.
        Dim nbVal As Integer = Math.Min(15, dataRows)
        Dim xVal(nbVal - 1) As String
        Dim yVals(nbVal - 1) As Double
        Dim num(nbVal - 1) As String
        Dim labels(nbVal - 1) As String
        Dim currentCol As Integer = Me.currentSortCol
        ' Quantity sorts, and the names column that holds no figure, chart the share column (as when
        ' the window opens); amount sorts chart the ordered amount; any other column (the rank) as it is.
        Select Case currentSortCol
            Case colDef.qteRecu, colDef.qteCom, colDef.dest
                currentCol = colDef.percentqteCom
            Case colDef.montantRest, colDef.montantRecu
                currentCol = colDef.montantCom
        End Select
        Dim i As Integer
        For i = 0 To nbVal - 1
            ' firstDataRow skips the fixed header rows.
            r = Me.fgResult.Rows(i + firstDataRow)
            xVal(i) = r(colDef.dest)
            yVals(i) = r(currentCol)
        Next
        Dim gr As New frmGraph
        Try
            ' On affiche les quantités ou les montants. Le label id la valeur secondaire est toujours
            ' constitué par les stocks et la composition.
            ' The share column holds quantities too.
            isQte = currentCol = colDef.percentqteCom OrElse Me.fgResult.Cols(currentCol).DataType Is GetType(Integer)
            If isQte Then
                gr.SetData(xVal, yVals, "g")
                gr.SetAxesText("Clients/Magasins", "Quantités")
                s1 = "Montant com. (€)"
                For i = 0 To nbVal - 1
                    num(i) = String.Format("{0:c}", Me.fgResult(i + firstDataRow, colDef.montantCom))
                Next
            Else
                gr.SetData(xVal, yVals, "c")
                gr.SetAxesText("Clients/Magasins", "Montants (€)")
                s1 = "Quantités com."
                For i = 0 To nbVal - 1
                    num(i) = CStr(Me.fgResult(i + firstDataRow, colDef.qteCom))
                Next
            End If
            gr.AddHiddenData(s1, num)
            gr.RotateAxisX()
            gr.SetTitle(Me.GetTextReportHeader)
            gr.SetGrid(MyBase.fgResult)
            gr.ShowDialog()
        Finally
            ' The graph form is disposed even if building or showing it throws.
            If Not gr Is Nothing Then gr.Dispose()
        End Try
    End Sub
    ' Le graphique suit les autres actions : rien à représenter tant qu'aucun résultat n'est affiché.
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        ' The graph button is switched together with the base actions, so it is usable only after
        ' a search has filled the grid.
        btGraph.Enabled = enabled
        MyBase.EnableActionButtons(enabled)
    End Sub
    ' Invalidation de la recherche si changement de filtre produit
    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcProdFilter1.FilterChanged
        EnableActionButtons(False)
    End Sub
    ' Invalidation de la recherche si changement de période
    Private Sub ucDateSel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucDateSel.ValueChanged
        EnableActionButtons(False)
    End Sub
    ' Invalidation de la recherche et changement libellé du ucDateRange si changement du statut livré
    Private Sub chkLivr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLivr.CheckedChanged
        ' The caption follows the date field that BeforeFill will filter on, and the results
        ' become stale until the next search.
        If Me.chkLivr.Checked Then
            Me.ucDateSel.TitleText = "&Période de livraison"
        Else
            Me.ucDateSel.TitleText = "&Période de commande"
        End If
        EnableActionButtons(False)
    End Sub
    ' Déclenchement du graphique en cliquant sur le bouton
    Private Sub btGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btGraph.Click
        ' Same guard as the F6 key, so a chart is never built from a grid invalidated by changed
        ' criteria.
        If btGraph.Enabled AndAlso btGraph.Visible Then
            DisplayGraph()
        End If
    End Sub
    ' Déclenchementdu graphique en pressant la touche F6
    Private Sub frmRepartStockComGC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F6 AndAlso btGraph.Enabled AndAlso btGraph.Visible Then
            DisplayGraph()
        End If
    End Sub
    ' Filter dataset
    Private Sub DSRepartStockComGC_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRepartStockComGC.BeforeFill
        ' Conditions are added cumulatively. The product filter and destination filter are added
        ' only when non-empty (a non-zero Length counts as True). The period applies to dateLiv or
        ' dateCom, depending on the checkbox. Every search is limited to idExp equal to the
        ' configured depot.
        Dim strWhere As String = UcProdFilter1.Filter
        If strWhere.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComGC, Me.dvRepartStockComGC.TableViewName, strWhere))
        End If
        If Me.chkLivr.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComGC, Me.dvRepartStockComGC.TableViewName, ucDateSel.SearchInterval("dateLiv")))
        Else
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComGC, Me.dvRepartStockComGC.TableViewName, ucDateSel.SearchInterval("dateCom")))
        End If
        Dim dest As String = gCliMagSelector.BuildElemFilter("idMag")
        If dest.Length Then e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComGC, Me.dvRepartStockComGC.TableViewName, dest))
        e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComGC, Me.dvRepartStockComGC.TableViewName, "idExp = " & gGlobalOptions.IdDepot))
    End Sub
End Class
