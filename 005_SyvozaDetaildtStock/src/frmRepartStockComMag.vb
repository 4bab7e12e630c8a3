' Shows, for each supplier, how ordered stock is spread over the selected stores: one column per
' store plus a Total column, holding the quantity ordered, the quantity still to receive or the
' purchase price. A search fills the data set through a filtered fetch. ChangeGridData then folds
' its rows into one grid row per supplier, placing each value in the store column found through
' magCols. Switching the display option reformats the columns and refolds the view already
' fetched, without fetching again. A change in store selection rebuilds the columns on the next
' search, so magCols and the grid columns stay in step.
#Region " Imports "
Option Explicit On 

Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.slBase
Imports Syvoza.slStVt
Imports C1.Win.C1FlexGrid
Imports Syvoza.slStock.Utils
Imports C1.C1Report

#End Region

Public Class frmRepartStockComMag
    Inherits frmBaseRech

    ''' <summary>
    ''' Working list of column descriptions, copied into the inherited colList array at the end of
    ''' ReBuildColList.
    ''' </summary>
    Private myColList As New ArrayList
    ''' <summary>
    ''' Set by OnElemChanged and cleared by ReBuildColList; FillGrid checks it to rebuild the
    ''' columns before fetching.
    ''' </summary>
    Private magListChanged As Boolean = False
    ''' <summary>
    ''' View set by FillGrid and read again by ChangeGridData and the BeforeFill handler.
    ''' </summary>
    Private currentDV As C1.Data.C1DataView

    ''' <summary>
    ''' Maps a store id to its grid column; column 0 holds the supplier, so the first store is at 1.
    ''' </summary>
    Private magCols As New Hashtable

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Swaps the designer's product filter for the quick or full variant, built from the
        ' existing control, and puts it back into the dialog sizer.
        If Not Me.DesignMode Then
            Me.szDialog.Controls.Remove(UcProdFilter1)
            If MyPoste.LoadSimpleProductFilter Then
                UcProdFilter1 = New ucProdFilterQuick(UcProdFilter1)
            Else
                UcProdFilter1 = New ucProdFilter(UcProdFilter1)
            End If
            Me.szDialog.Controls.Add(UcProdFilter1)
        End If

        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        ' Integer columns match the quantity-to-receive option that ShowDialog checks by default.
        ReBuildColList(cGridColDesc.gridColType.intCol)

        fgAllowEdit = False
        fixedRows = 1
        ' The frozen column keeps the supplier name in view while scrolling across store columns.
        frozenCols = 1

        Me.HelpIndex = HelpPage.OrdersByProviders
    End Sub

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        SetIcon(My.Resources.Stock_Com_16)
        rbQRest.Checked = True
        ' The purchase price option is hidden when CanViewPA is false, so only quantities can be
        ' shown.
        If Not CanViewPA() Then
            rbPA.Visible = False
        End If
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()

        UcProdFilter1.Init(False)
    End Sub

    ''' <summary>
    ''' Builds Fournisseur, one column per selected store and Total. Example: stores with ids 7 and
    ''' 9 give columns 1 and 2, Total at 3, and magCols {7:1, 9:2}.
    ''' </summary>
    Private Sub ReBuildColList(ByVal colType As cGridColDesc.gridColType)

        myColList.Clear()

        Dim ndx As Integer
        Dim dvMagList As C1.Data.C1DataView
        Dim currentGridCol As cGridColDesc

        magCols.Clear()

        currentGridCol = New cGridColDesc("Fournisseur", cGridColDesc.gridColType.dataCol)
        myColList.Add(currentGridCol)

        dvMagList = gMagSelector.SelectedElemList

        For ndx = 0 To dvMagList.Count - 1
            currentGridCol = New cGridColDesc(Convert.ToString(dvMagList(ndx).Item("initiales")), colType, 2)
            myColList.Add(currentGridCol)
            magCols.Add(CInt(dvMagList(ndx).Item("id")), ndx + 1)
        Next

        currentGridCol = New cGridColDesc("Total", colType, 2)
        myColList.Add(currentGridCol)

        ' Published to the inherited colList array.
        colList = DirectCast(myColList.ToArray(GetType(cGridColDesc)), cGridColDesc())

        magListChanged = False

    End Sub

    Private Sub ChangeColListFormat(ByVal colType As cGridColDesc.gridColType)

        Dim dvMagList As C1.Data.C1DataView

        dvMagList = gMagSelector.SelectedElemList

        ' Store columns only. Example: 3 stores give Cols.Count 5, so nCol runs 0..2 and formats
        ' columns 1..3; Total at 4 is formatted after the loop.
        For nCol As Integer = 0 To fgResult.Cols.Count - 3
            If colType = cGridColDesc.gridColType.intCol Then
                fgResult.Cols(nCol + 1).DataType = GetType(Integer)
                fgResult.Cols(nCol + 1).Format = "##"
            Else
                fgResult.Cols(nCol + 1).DataType = GetType(Double)
                fgResult.Cols(nCol + 1).Format = "c"
            End If
        Next

        If colType = cGridColDesc.gridColType.intCol Then
            fgResult.Cols(fgResult.Cols.Count - 1).DataType = GetType(Integer)
            fgResult.Cols(fgResult.Cols.Count - 1).Format = "##"
        Else
            fgResult.Cols(fgResult.Cols.Count - 1).DataType = GetType(Double)
            fgResult.Cols(fgResult.Cols.Count - 1).Format = "c"
        End If


    End Sub

    Private Sub ChangeVisualisation()

        With Me.fgResult
            ' Redraw and cursor are only changed outside printing and searching mode.
            If Not printingMode And Not searchingMode Then
                .Redraw = False
                Cursor.Current = Cursors.WaitCursor
            End If

            If rbQRest.Checked Or rbQCom.Checked Then
                ChangeColListFormat(cGridColDesc.gridColType.intCol)
            Else
                ChangeColListFormat(cGridColDesc.gridColType.dblCol)
            End If

            ' Only refolds when rows are shown; ChangeGridData cleans the grid, so bounds and
            ' totals are recomputed after it.
            If dataRows Then
                dataRows = ChangeGridData()

                firstDataRow = fixedRows
                lastDataRow = Me.fgResult.Rows.Count - 1
                ComputeTotal()
            End If

            .AutoSizeCols()
            .AutoSizeRows()

            If Not printingMode And Not searchingMode Then
                Cursor.Current = Cursors.Default
                .Redraw = True

                If dataRows Then
                    Call DisplayTotalCorrectly()
                End If
            End If
        End With

    End Sub

    Protected Overrides Function FillGrid() As Integer

        Dim tStr() As String
        Dim tRowV(0) As String


        ' Rebuilding before the fetch keeps magCols matching the stores the fetched rows refer to.
        If magListChanged Then
            If rbQRest.Checked Or rbQCom.Checked Then
                ReBuildColList(cGridColDesc.gridColType.intCol)
            Else
                ReBuildColList(cGridColDesc.gridColType.dblCol)
            End If
            PrepareGrid()
        End If

        currentDV = Me.dvRechStockComFournMag

        ' Fill takes an array of table view names; here it has the single name of the view.
        tRowV(0) = currentDV.TableViewName

        tStr = tRowV

        DSRepartStockComFournMag.Clear()

        DSRepartStockComFournMag.Fill(tStr)

        ' With no fetched rows, zero is returned and no folding happens.
        If currentDV.Count = 0 Then Return 0

        Return ChangeGridData()

    End Function

    ''' <summary>
    ''' Starts a new grid row only when idFourn differs from the previous row's, so a supplier's
    ''' rows must come one after another in the view, or that supplier gets a second grid row.
    ''' </summary>
    Private Function ChangeGridData() As Integer
        Dim fRow As C1.Data.C1DataRow
        Dim nextRow As C1.Win.C1FlexGrid.Row = Nothing
        Dim lastId As Integer
        Dim ndx As Integer
        Dim ndxCol As Integer

        lastId = -1

        CleanGrid()

        For ndx = 0 To Me.currentDV.Count - 1
            fRow = currentDV.Item(ndx)

            If CInt(fRow.Item("idFourn")) <> lastId Then
                nextRow = Me.fgResult.Rows.Add
                nextRow(0) = fRow.Item("nomFourn")
                lastId = CInt(fRow.Item("idFourn"))
            End If

            ' Column of the row's store, taken from the map built with the current column list.
            ndxCol = CInt(magCols(CInt(fRow.Item("idMag"))))

            ' Values add onto the cell, so several rows for the same supplier and store sum up.
            ' Example: qteRest 4 and 6 give 10.
            If rbQCom.Checked Then
                nextRow(ndxCol) = CInt(nextRow(ndxCol)) + CInt(fRow.Item("qteCom"))
            ElseIf rbQRest.Checked Then
                nextRow(ndxCol) = CInt(nextRow(ndxCol)) + CInt(fRow.Item("qteRest"))
            Else
                nextRow(ndxCol) = CDbl(nextRow(ndxCol)) + CDbl(fRow.Item("PACom"))
            End If
        Next


        ' Grid rows minus the fixed header row, that is, one per supplier.
        Return Me.fgResult.Rows.Count - Me.fixedRows
    End Function

    ''' <summary>
    ''' Sums every store column into the Total column for each data row. The Total column's
    ''' DataType, set by ChangeColListFormat, chooses integer or double sums. Example: 2 and 3 give
    ''' 5.
    ''' </summary>
    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        Dim nRow As Integer
        Dim nCol As Integer
        Dim totCol As Integer

        totCol = Me.fgResult.Cols.Count - 1

        If Me.fgResult.Cols(totCol).DataType Is GetType(Integer) Then
            For nRow = Me.firstDataRow To Me.lastDataRow
                For nCol = 1 To totCol - 1
                    Me.fgResult.Item(nRow, totCol) = CInt(Me.fgResult.Item(nRow, totCol)) + CInt(Me.fgResult.Item(nRow, nCol))
                Next
            Next
        Else
            For nRow = Me.firstDataRow To Me.lastDataRow
                For nCol = 1 To totCol - 1
                    Me.fgResult.Item(nRow, totCol) = CDbl(Me.fgResult.Item(nRow, totCol)) + CDbl(Me.fgResult.Item(nRow, nCol))
                Next
            Next
        End If

        ' The base total runs after the per-row totals are in place.
        MyBase.ComputeTotal(clearGrid)
    End Sub

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(Me.ucDateSel)

        ' Two lines are added above the default header: which date is searched and which value is
        ' displayed.
        Me.headerTable.Rows.Insert(0)
        If Me.chkLivr.Checked Then
            Me.headerTable.Cells(0, 0).Text = "Recherche sur la période de livraison"
        Else
            Me.headerTable.Cells(0, 0).Text = "Recherche sur la période de commande"
        End If

        Me.headerTable.Rows.Insert(1)
        If Me.rbQRest.Checked Then
            Me.headerTable.Cells(1, 0).Text = "Affichage des quantités à recevoir"
        ElseIf Me.rbQCom.Checked Then
            Me.headerTable.Cells(1, 0).Text = "Affichage des quantités commandées"
        Else
            Me.headerTable.Cells(1, 0).Text = "Affichage des prix d'achat"
        End If

        ' The filter header is only set when the product filter holds a condition.
        If UcProdFilter1.HasFilter Then Me.filterTable = UcProdFilter1.GetFilterHeader(Me.cp)
    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return Me.Text
    End Function

    Protected Overrides Sub OnElemChanged()

        ' Only flags the change; the columns are rebuilt on the next FillGrid.
        magListChanged = True

        MyBase.OnElemChanged()

    End Sub

#Region " ContrÃ´les "
    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcProdFilter1.FilterChanged
        ' Any change to the search criteria disables the action buttons.
        EnableActionButtons(False)
    End Sub

    Private Sub ucDateSel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucDateSel.ValueChanged
        EnableActionButtons(False)
    End Sub

    Private Sub chkLivr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLivr.CheckedChanged
        If chkLivr.Checked Then
            ucDateSel.TitleText = "&Période de livraison"
        Else
            ucDateSel.TitleText = "&Période de commande"
        End If
        EnableActionButtons(False)
    End Sub

    Private Sub rbQRest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbQRest.CheckedChanged
        ' Only this handler checks initializingForm; checking it in ShowDialog must not trigger a
        ' refold.
        If Not Me.initializingForm Then
            If rbQRest.Checked Then
                ChangeVisualisation()
            End If
        End If

    End Sub

    Private Sub rbQCom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbQCom.CheckedChanged
        If rbQCom.Checked Then
            ChangeVisualisation()
        End If

    End Sub

    Private Sub rbPA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPA.CheckedChanged
        If rbPA.Checked Then
            ChangeVisualisation()
        End If

    End Sub

#End Region


    Private Sub DSRechStockComMag_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRepartStockComFournMag.BeforeFill
        Dim filter As String

        filter = UcProdFilter1.Filter
        ' A non-zero length converts to True, so an empty filter adds no condition.
        If filter.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComFournMag, currentDV.TableViewName, filter))
        End If

        ' The checkbox chooses whether the date interval applies to the delivery date or the order
        ' date.
        If Me.chkLivr.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComFournMag, currentDV.TableViewName, Me.ucDateSel.SearchInterval("dateLiv")))
        Else
            e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComFournMag, currentDV.TableViewName, Me.ucDateSel.SearchInterval("dateCom")))
        End If

        ' Always restricts to rows with a quantity still to receive, whichever display option is
        ' chosen.
        e.Filter.Add(New C1.Data.FilterCondition(DSRepartStockComFournMag, currentDV.TableViewName, "qteRest > 0"))

    End Sub
End Class
