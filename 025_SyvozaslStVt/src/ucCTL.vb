' Shows a model's quantities as a grid: two row axes, a column axis and a page axis, each chosen
' among colour, size, length and store by RefreshControlLayout. The element behind each cell is
' kept in gridData, indexed by page, flattened row and column. A caller first fills the axis
' lists, from SQL with PrepareTailLong or from data views with FillCTLList or FillAndSortCTLList,
' then calls RefreshControlLayout, which sizes the array and the grid and writes the headers.
' RefreshGrid then copies the current page's quantities into the cells and totals them, while
' edits go back into gridData through ProcessCellChange. Each selection change raises
' SelectionInfo and SelectionData, or their Clean counterparts, and printing walks every page
' before restoring the one on screen.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs
Imports Syvoza.slCommun.defs

''' <summary>
''' Grille d'un modèle : lignes couleur (× longueur), colonnes taille, une page par magasin ou
''' client (ListIndex). gridData(page, ligne, colonne) garde l'élément de chaque case.
''' </summary>
Public Class ucCTL
    Inherits UserControl

    ''' <summary>
    ''' Grid with fixedRows header rows and fixedCols header columns, then one row per flattened row
    ''' index and one column per column-axis item, plus a final total row and total column.
    ''' </summary>
    Protected Friend WithEvents fgDetail As C1FlexGrid
    Protected Friend dvLong As C1DataView, dvCoul As C1DataView, dvTail As C1DataView
    Protected Friend DSModCTL As C1DataSet
    Protected Friend gbGros As GroupBox
    Protected Friend C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Protected Friend pbLigneType As PictureBox
    Protected Friend WithEvents cbList As ComboBox
    Protected Friend NouvelleToolStripMenuItem As ToolStripMenuItem

    Public modeVisu As ModeVisualisation
    Public CanUseLigneType As Boolean
    Public idMod As Integer
    ''' <summary>
    ''' Axis item lists; each item carries a display value and an id, and an item's position in its
    ''' list is the index used in gridData. slMag is the list used when the store axis is chosen.
    ''' </summary>
    Public slMag As cInfoList = New cInfoListDestBon, slCoul As New cInfoList, slTail As New cInfoList, slLong As New cInfoList
    ''' <summary>
    ''' Item counts indexed by CTLDataType; PrepareTailLong sets the size and length entries.
    ''' </summary>
    Public nbElemCTL(4) As Integer
    ''' <summary>
    ''' Dimensions are page, flattened row and column; a Nothing entry marks a cell with no element,
    ''' which RefreshGrid shows as an empty cell and StartEdit passes to CreateArticles.
    ''' </summary>
    Public gridData(,,) As gridElem
    Public currentDisplayMode As CTLDisplayMode = CTLDisplayMode.Quantites
    ''' <summary>
    ''' Header rows and columns in front of the data; every conversion between a grid cell and a
    ''' gridData index subtracts these.
    ''' </summary>
    Public fixedRows As Integer = 2, fixedCols As Integer = 2
    Public allowTotalDisplay As Boolean = True
    Public styleTotalH As CellStyle
    ''' <summary>
    ''' ListIndex is the page shown and the first index into gridData; ListSize is the page count,
    ''' never below 1 after a layout.
    ''' </summary>
    Public ListIndex As Integer, ListSize As Integer = 1
    ''' <summary>
    ''' True from a StartEdit that was allowed until the matching AfterEdit.
    ''' </summary>
    Public isEditing As Boolean
    ''' <summary>
    ''' Axes of outer rows, inner rows, columns and pages, in that order, as stored by
    ''' RefreshControlLayout.
    ''' </summary>
    Protected layout(3) As CTLDataType
    Protected printOpt As CPrintOpt, cp As cGridPrinter

    Public Event SelectionInfo(ByVal sender As Object, ByVal e As SelectionInfoEventArgs)
    Public Event CleanSelectionInfo(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectionData(ByVal sender As Object, ByVal e As SelectionDataEventArgs)
    Public Event CleanSelectionData(ByVal sender As Object, ByVal e As EventArgs)
    Public Event PrintingCTLHeader(ByVal sender As Object, ByVal e As PrintCTLHeaderEventArgs)

    ''' <summary>
    ''' Builds the controls in code: the grid fills a sizer inside the group box, and the page combo
    ''' docked above it stays hidden until a layout gives more than one page.
    ''' </summary>
    Public Sub New()
        fgDetail = New C1FlexGrid : dvLong = New C1DataView : dvCoul = New C1DataView : dvTail = New C1DataView
        DSModCTL = New C1DataSet : gbGros = New GroupBox : C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        pbLigneType = New PictureBox : cbList = New ComboBox : NouvelleToolStripMenuItem = New ToolStripMenuItem("Nouvelle ligne type")
        cbList.DropDownStyle = ComboBoxStyle.DropDownList : cbList.Dock = DockStyle.Top : cbList.Visible = False
        fgDetail.Dock = DockStyle.Fill : fgDetail.Name = "fgDetail" : cbList.Name = "cbList" : gbGros.Name = "gbGros" : C1Sizer1.Name = "C1Sizer1"
        fgDetail.ContextMenuStrip = New ContextMenuStrip
        fgDetail.ContextMenuStrip.Items.Add(NouvelleToolStripMenuItem)
        C1Sizer1.Dock = DockStyle.Fill
        C1Sizer1.Controls.Add(fgDetail)
        C1Sizer1.Controls.Add(cbList)
        gbGros.Dock = DockStyle.Fill
        gbGros.Controls.Add(C1Sizer1)
        pbLigneType.Visible = False
        Controls.Add(gbGros)
        Controls.Add(pbLigneType)
        Size = New Size(500, 250)
    End Sub

    Public Sub AllowEdit(ByVal b As Boolean)
        fgDetail.AllowEditing = b
    End Sub

    ''' <summary>Remet le contrôle à vide avant un nouveau modèle.</summary>
    Public Sub SetData()
        ' The store list is not cleared, so a later layout can still page by store; ListIndex and
        ' ListSize go back to a single page.
        slCoul.Clear() : slTail.Clear() : slLong.Clear()
        ListIndex = 0 : ListSize = 1
        gridData = Nothing
    End Sub

    Public Sub DefineStyles()
        ' The bold total style is built from the fixed style and from the grid font in place at
        ' this moment, before the display font replaces it; WriteHeaders assigns it to the total
        ' row, so this must run before the first layout or that row gets no style.
        styleTotalH = fgDetail.Styles.Add("TotalH", fgDetail.Styles.Fixed)
        styleTotalH.Font = New Font(fgDetail.Font, FontStyle.Bold)
        ' The shared display font is loaded once, then reused by every grid.
        If Utils.DisplayStyle Is Nothing Then Utils.DisplayStyle = Utils.LoadDisplayStyle()
        fgDetail.Font = Utils.DisplayStyle
    End Sub

    ''' <summary>Tailles (rang de la grille) et longueurs des articles du modèle.</summary>
    Public Sub PrepareTailLong()
        slTail.Clear() : slLong.Clear()
        ' Column 0 is read as the id and column 1 as the name; sizes without a Gri_Tail rank get
        ' rank 0 and so come first, with ties ordered by size id.
        FillFromSql(slTail, "SELECT a.idTail, MIN(t.nom), MIN(COALESCE(g.rang, 0)) FROM Article a JOIN Taille t ON t.id = a.idTail " &
                    "LEFT JOIN Gri_Tail g ON g.idTail = a.idTail WHERE a.idMod = @idMod GROUP BY a.idTail ORDER BY 3, 1")
        ' Lengths are read with no name table, so the length id serves as id, name and sort key.
        FillFromSql(slLong, "SELECT DISTINCT a.idLong, a.idLong, a.idLong FROM Article a WHERE a.idMod = @idMod ORDER BY 1")
        nbElemCTL(CTLDataType.SZ_TAILLE) = slTail.Count
        nbElemCTL(CTLDataType.SZ_LONGUEUR) = slLong.Count
    End Sub

    Private Sub FillFromSql(ByVal list As cInfoList, ByVal sql As String)
        ' Runs on the shared gTxMgr connection and transaction with idMod bound to @idMod; each
        ' row read becomes one item, named from column 1 and identified by column 0.
        Using cmd As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            cmd.Parameters.AddWithValue("@idMod", idMod)
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    list.Add(New cListItem(CStr(r(1)), CInt(r(0))))
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Mémorise la disposition, sans recréer la grille si elle est déjà la bonne.</summary>
    Public Sub CheckGridChange()
        ' Drops gridData when its row dimension length differs from the row count of the current
        ' layout.
        If gridData IsNot Nothing AndAlso gridData.GetUpperBound(1) + 1 <> RowCount() Then gridData = Nothing
    End Sub

    ''' <summary>
    ''' Keeps the distinct ids of dv in view order; a repeated id keeps the first name met. Example:
    ''' rows with idCoul 5, 3, 5 give two items, 5 then 3.
    ''' </summary>
    Public Function FillCTLList(ByVal dv As C1DataView, ByVal list As cInfoList, ByVal idCol As String, ByVal nameCol As String) As Integer
        list.Clear()
        For i As Integer = 0 To dv.Count - 1
            Dim id As Integer = CInt(dv(i)(idCol))
            If list.GetPosFromId(id) < 0 Then list.Add(New cListItem(CStr(dv(i)(nameCol)), id))
        Next
        Return list.Count
    End Function

    Public Function FillAndSortCTLList(ByVal dv As C1DataView, ByVal list As cInfoList, ByVal idCol As String, ByVal nameCol As String) As Integer
        FillCTLList(dv, list, idCol, nameCol)
        ' Orders the items by display value, ignoring case.
        list.Sort(New ItemComparer)
        Return list.Count
    End Function

    Private Class ItemComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return String.Compare(CType(x, cListItem).Value, CType(y, cListItem).Value, True)
        End Function
    End Class

    ''' <summary>
    ''' Any type not listed, none included, gets a new one-item list with an empty value and id 0,
    ''' so an unused axis still counts as one row, column or page.
    ''' </summary>
    Protected Function AxisList(ByVal t As CTLDataType) As cInfoList
        Select Case t
            Case CTLDataType.coul : Return slCoul
            Case CTLDataType.SZ_TAILLE : Return slTail
            Case CTLDataType.SZ_LONGUEUR : Return slLong
            Case CTLDataType.mag : Return slMag
        End Select
        Dim l As New cInfoList
        l.Add(New cListItem("", 0))
        Return l
    End Function

    ''' <summary>
    ''' Column of a data row holding each axis id; GetTableIndexesFromId skips none before calling
    ''' this.
    ''' </summary>
    Private Function AxisCol(ByVal t As CTLDataType) As String
        Select Case t
            Case CTLDataType.coul : Return "idCoul"
            Case CTLDataType.SZ_TAILLE : Return "idTail"
            Case CTLDataType.SZ_LONGUEUR : Return "idLong"
            Case CTLDataType.mag : Return "idMag"
        End Select
        Return Nothing
    End Function

    Private Function AxisCount(ByVal t As CTLDataType) As Integer
        ' At least 1, so an empty list still gives one slot and the grid never has zero data rows
        ' or columns.
        Return Math.Max(1, AxisList(t).Count)
    End Function

    Protected Function RowCount() As Integer
        ' Rows are the product of the two row axes: 3 colours by 2 lengths give 6 rows.
        Return AxisCount(layout(0)) * AxisCount(layout(1))
    End Function

    ''' <summary>a et b : axes des lignes (externe, interne), c : axe des colonnes, d : axe des pages.</summary>
    Public Sub RefreshControlLayout(ByVal a As CTLDataType, ByVal b As CTLDataType, ByVal c As CTLDataType, ByVal d As CTLDataType)
        layout(0) = a : layout(1) = b : layout(2) = c : layout(3) = d
        ' A page index from an earlier layout that no longer exists falls back to the first page.
        ListSize = AxisCount(d)
        If ListIndex >= ListSize Then ListIndex = 0
        ' Rebuilds gridData empty, discarding every element stored for the previous layout, so
        ' elements must be stored again after each layout.
        ReDim gridData(ListSize - 1, RowCount(), AxisCount(c))
        cbList.Items.Clear()
        ' Only two pages or more show the combo; setting SelectedIndex fires its handler, which
        ' does nothing here because the index already equals ListIndex.
        If d <> CTLDataType.none Then cbList.Items.AddRange(AxisList(d).ToArray())
        cbList.Visible = cbList.Items.Count > 1
        If cbList.Visible Then cbList.SelectedIndex = ListIndex
        ' The grid has to be sized before it is cleared and before headers are written into its
        ' fixed cells.
        SizeGrid()
        PrepareGrids()
        WriteHeaders()
    End Sub

    ''' <summary>
    ''' Maps a data row to gridData indexes: each axis id is looked up in its list, an axis set to
    ''' none counts as position 0, and an id missing from a list returns False with the outputs left
    ''' untouched. The row index is outer position times inner count plus inner position: with 2
    ''' lengths inside colours, colour position 2 and length position 1 give row 5.
    ''' </summary>
    Public Function GetTableIndexesFromId(ByVal row As C1DataRow, ByRef i1 As Integer, ByRef i2 As Integer, ByRef i3 As Integer) As Boolean
        Dim p(3) As Integer
        For k As Integer = 0 To 3
            If layout(k) = CTLDataType.none Then Continue For
            p(k) = AxisList(layout(k)).GetPosFromId(CInt(row(AxisCol(layout(k)))))
            If p(k) < 0 Then Return False
        Next
        i1 = p(3) : i2 = p(0) * AxisCount(layout(1)) + p(1) : i3 = p(2)
        Return True
    End Function

    ''' <summary>Vide la grille avant qu'elle soit remplie (taille et en-têtes posés par RefreshControlLayout).</summary>
    Protected Overridable Function PrepareGrids() As Boolean
        ' Clears every cell, headers included; in RefreshControlLayout WriteHeaders refills the
        ' headers right after.
        For r As Integer = 0 To fgDetail.Rows.Count - 1
            For c As Integer = 0 To fgDetail.Cols.Count - 1
                fgDetail(r, c) = Nothing
            Next
        Next
        Return True
    End Function

    ''' <summary>Lignes et colonnes de la disposition, plus la ligne et la colonne du total.</summary>
    Private Sub SizeGrid()
        fgDetail.Rows.Fixed = fixedRows : fgDetail.Cols.Fixed = fixedCols
        ' One extra row and one extra column hold totals: 2 fixed rows and 6 data rows give 9
        ' rows.
        fgDetail.Rows.Count = fixedRows + RowCount() + 1
        fgDetail.Cols.Count = fixedCols + AxisCount(layout(2)) + 1
    End Sub

    ''' <summary>En-têtes : tailles en ligne fixe, couleur / longueur en colonnes fixes, total.</summary>
    Private Sub WriteHeaders()
        Dim nRows As Integer = RowCount(), nCols As Integer = AxisCount(layout(2))
        ' Row 0 names the axes; the outer axis title stays blank when that axis is unused.
        fgDetail(0, 0) = If(layout(0) = CTLDataType.none, "", AxisName(layout(0)))
        fgDetail(0, 1) = AxisName(layout(1))
        fgDetail(0, fixedCols) = AxisName(layout(2))
        Dim colList As cInfoList = AxisList(layout(2))
        For c As Integer = 0 To nCols - 1
            ' Row 1 holds one header per column-axis item.
            fgDetail(1, fixedCols + c) = CType(colList(c), cListItem).Value
        Next
        Dim la As cInfoList = AxisList(layout(0)), lb As cInfoList = AxisList(layout(1)), nb As Integer = AxisCount(layout(1))
        For r As Integer = 0 To nRows - 1
            ' Inverse of the row formula in GetTableIndexesFromId: r \ nb picks the outer item and
            ' r Mod nb the inner one, so with nb = 2 row 5 shows outer item 2 and inner item 1.
            fgDetail(fixedRows + r, 0) = CType(la(r \ nb), cListItem).Value
            fgDetail(fixedRows + r, 1) = CType(lb(r Mod nb), cListItem).Value
        Next
        ' The total labels depend on allowTotalDisplay, but the total row gets the bold style
        ' either way.
        If allowTotalDisplay Then
            fgDetail(fgDetail.Rows.Count - 1, 1) = "Total"
            fgDetail(1, fgDetail.Cols.Count - 1) = "Total"
        End If
        fgDetail.Rows(fgDetail.Rows.Count - 1).Style = styleTotalH
    End Sub

    Private Shared Function AxisName(ByVal t As CTLDataType) As String
        Select Case t
            Case CTLDataType.coul : Return "Couleur"
            Case CTLDataType.SZ_TAILLE : Return "Taille"
            Case CTLDataType.SZ_LONGUEUR : Return "Longueur"
            Case CTLDataType.mag : Return "Magasin"
        End Select
        Return ""
    End Function

    Public Function isSubTotal(ByVal row As Integer) As Boolean
        ' Only the last grid row, the total row, counts.
        Return row = fgDetail.Rows.Count - 1
    End Function

    ''' <summary>Totaux de la dernière ligne et de la dernière colonne.</summary>
    Public Sub RecalculateTotal()
        ' Row totals go to the last column and column totals to the last row; the grand total is
        ' the sum of the column totals. Val reads empty cells as 0, so a row holding 2, empty and
        ' 5 gets 7.
        If allowTotalDisplay AndAlso gridData IsNot Nothing Then
            Dim lastR As Integer = fgDetail.Rows.Count - 1, lastC As Integer = fgDetail.Cols.Count - 1, all As Double
            For r As Integer = fixedRows To lastR - 1
                Dim s As Double = 0
                For c As Integer = fixedCols To lastC - 1
                    s += Val(fgDetail(r, c))
                Next
                fgDetail(r, lastC) = s
            Next
            For c As Integer = fixedCols To lastC - 1
                Dim s As Double = 0
                For r As Integer = fixedRows To lastR - 1
                    s += Val(fgDetail(r, c))
                Next
                fgDetail(lastR, c) = s : all += s
            Next
            fgDetail(lastR, lastC) = all
        End If
        ' Columns are refitted even when totals are off or gridData is empty.
        ResizeGrid()
    End Sub

    Public Sub ResizeGrid()
        fgDetail.AutoSizeCols()
    End Sub

    Public Sub SelectCell(ByVal row As Integer, ByVal col As Integer)
        ' A column out of range or a row past the grid does nothing; a valid cell raises the
        ' selection events at once, without waiting for RowColChange.
        If row < fgDetail.Rows.Count AndAlso col >= 0 AndAlso col < fgDetail.Cols.Count Then
            fgDetail.Select(row, col)
            OnSelChange()
        End If
    End Sub

    Public Sub SelectFirstCell()
        SelectCell(fixedRows, fixedCols)
    End Sub

    Public Sub ChangeDisplayMode(ByVal mode As CTLDisplayMode, Optional ByVal refresh As Boolean = True)
        currentDisplayMode = mode
        ' With refresh False the new mode only takes effect at the next RefreshGrid.
        If refresh Then RefreshGrid()
    End Sub

    ''' <summary>Quantités de chaque case de la page courante.</summary>
    Protected Overridable Sub RefreshGrid()
        ' HIDDEN leaves the cells as they are.
        If currentDisplayMode = CTLDisplayMode.HIDDEN OrElse gridData Is Nothing Then Exit Sub
        For r As Integer = 0 To gridData.GetUpperBound(1)
            For c As Integer = 0 To gridData.GetUpperBound(2)
                Dim e As gridElem = gridData(ListIndex, r, c)
                ' Empty elements clear their cell, so values from another page never stay behind
                ' after a page change.
                fgDetail(r + fixedRows, c + fixedCols) = If(e Is Nothing, Nothing, CObj(e.qtt))
            Next
        Next
        If allowTotalDisplay Then RecalculateTotal() Else ResizeGrid()
    End Sub

    Protected Overridable Sub SetColFormat()
        For i As Integer = fixedCols To fgDetail.Cols.Count - 1
            fgDetail.Cols(i).DataType = GetType(Integer)
        Next
    End Sub

    ''' <summary>Le contrôle de base ne crée pas d'article : une case vide reste non modifiable.</summary>
    Protected Overridable Sub CreateArticles(ByVal row As Integer, ByVal col As Integer)
        ' StartEdit calls this for a cell with no element; an override must store a new element in
        ' gridData, otherwise the edit is cancelled.
        fgDetail(row, col) = Nothing
    End Sub

    Protected Overridable Sub CheckNewLigneTypeAvailability(ByVal row As Integer)
        ' The new line type entry needs CanUseLigneType, a one-cell selection and a row other than
        ' the total row.
        NouvelleToolStripMenuItem.Enabled = CanUseLigneType AndAlso fgDetail.Selection.IsSingleCell AndAlso Not isSubTotal(row)
    End Sub

    Protected Overridable Sub ProcessCellChange(ByVal row As Integer, ByVal col As Integer)
        ' Stores the edited text as the element quantity through Val then CInt, so text that is
        ' not a number becomes 0 and 2.6 becomes 3.
        gridData(ListIndex, row - fixedRows, col - fixedCols).qtt = CInt(Val(fgDetail(row, col)))
    End Sub

    Protected Overridable Sub ProcessCellHiddenChange(ByVal row As Integer, ByVal col As Integer, ByVal what As Integer, ByVal newVal As Double)
        ' The base version ignores what and stores newVal rounded to an integer as the quantity.
        gridData(ListIndex, row - fixedRows, col - fixedCols).qtt = CInt(newVal)
    End Sub

    Protected Overridable Function CellSelectionInfo(ByVal row As Integer, ByVal col As Integer) As C1DataRow
        ' Returning Nothing makes OnSelChange send header texts instead of a data row.
        Return Nothing
    End Function

    Private Function IsDataCell(ByVal row As Integer, ByVal col As Integer) As Boolean
        ' True only with gridData set and a cell past the headers and inside the data ranges,
        ' which leaves out the total row and total column.
        Return gridData IsNot Nothing AndAlso row >= fixedRows AndAlso col >= fixedCols AndAlso
            row - fixedRows < gridData.GetUpperBound(1) AndAlso col - fixedCols < gridData.GetUpperBound(2)
    End Function

    Private Sub OnSelChange()
        ' Every selection change first updates the new line type entry, then raises either the
        ' Clean events or SelectionInfo followed by SelectionData.
        Dim row As Integer = fgDetail.Row, col As Integer = fgDetail.Col
        CheckNewLigneTypeAvailability(row)
        If Not IsDataCell(row, col) Then
            RaiseEvent CleanSelectionInfo(Me, EventArgs.Empty) : RaiseEvent CleanSelectionData(Me, EventArgs.Empty) : Return
        End If
        Dim e As gridElem = gridData(ListIndex, row - fixedRows, col - fixedCols)
        Dim info As New SelectionInfoEventArgs
        info.MultipleSel = Not fgDetail.Selection.IsSingleCell
        If Not info.MultipleSel Then info.Row = CellSelectionInfo(row, col)
        If info.MultipleSel OrElse info.Row Is Nothing Then
            ' MultipleSel is forced True whenever header texts are sent instead of a data row.
            info.MultipleSel = True
            ' Colour is read from whichever row header column holds the colour axis, column 0 when
            ' it is the outer axis and column 1 otherwise; the column header in row 1 is reported
            ' as the size.
            info.Couleur = CStr(fgDetail(row, If(layout(0) = CTLDataType.coul, 0, 1)))
            info.Taille = CStr(fgDetail(1, col))
            info.Longueur = If(layout(1) = CTLDataType.SZ_LONGUEUR, CStr(fgDetail(row, 1)), "")
        End If
        RaiseEvent SelectionInfo(Me, info)
        ' SelectionData is raised only when the cell holds an element.
        If e Is Nothing Then RaiseEvent CleanSelectionData(Me, EventArgs.Empty) Else RaiseEvent SelectionData(Me, New SelectionDataEventArgs(e))
    End Sub

    Private Sub fgDetail_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles fgDetail.RowColChange
        OnSelChange()
    End Sub

    Private Sub fgDetail_StartEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles fgDetail.StartEdit
        ' Headers, totals and cells outside gridData cannot be edited; an empty cell gets one
        ' chance through CreateArticles, and if it is still empty the edit is cancelled.
        If Not IsDataCell(e.Row, e.Col) OrElse isSubTotal(e.Row) Then e.Cancel = True : Return
        If gridData(ListIndex, e.Row - fixedRows, e.Col - fixedCols) Is Nothing Then CreateArticles(e.Row, e.Col)
        If gridData(ListIndex, e.Row - fixedRows, e.Col - fixedCols) Is Nothing Then e.Cancel = True : Return
        isEditing = True
    End Sub

    Private Sub fgDetail_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles fgDetail.AfterEdit
        ' isEditing is cleared first, so it drops even when the edited cell is not a data cell.
        isEditing = False
        If Not IsDataCell(e.Row, e.Col) Then Return
        ProcessCellChange(e.Row, e.Col)
        ' Totals are redone before the selection events so listeners see the new quantity.
        If allowTotalDisplay Then RecalculateTotal()
        OnSelChange()
    End Sub

    Private Sub cbList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbList.SelectedIndexChanged
        ' Ignores the -1 of a cleared combo and a reselection of the page already shown.
        If cbList.SelectedIndex >= 0 AndAlso cbList.SelectedIndex <> ListIndex Then
            ListIndex = cbList.SelectedIndex
            RefreshGrid()
        End If
    End Sub

    '--- Impression ---
    Public Sub SetPrintMode(ByVal o As CPrintOpt)
        printOpt = o
    End Sub

    Public Sub StartPrintDoc(ByVal o As CPrintOpt)
        SetPrintMode(o)
        ' Landscape follows the option's orientation; the printer stays in cp until EndPrintMode
        ' disposes it.
        cp = New cGridPrinter With {.Landscape = o.orientation = EPrintMode.ModeLandscape}
    End Sub

    Public Sub PrintControl(ByVal forcePreview As Boolean)
        ' Needs StartPrintDoc first, which sets cp and printOpt; preview is forced by the argument
        ' or by the workstation setting.
        PrintControl(cp)
        cp.LaunchPrintDoc(printOpt.docTitle, forcePreview OrElse slBase.defs.MyPoste.DispPrintPrev, 1)
    End Sub

    ''' <summary>Ajoute l'en-tête (événement PrintingCTLHeader) puis chaque page de la grille au document.</summary>
    Public Sub PrintControl(ByVal cp As cGridPrinter)
        ' Takes over the given printer so header handlers and PrintModeleHeader write to the same
        ' document.
        Me.cp = cp
        RaiseEvent PrintingCTLHeader(Me, New PrintCTLHeaderEventArgs(cp))
        Dim keep As Integer = ListIndex
        ' ListIndex is the loop variable, so each RefreshGrid fills the grid with that page before
        ' it is added; a title with the page name comes before each page only when there are
        ' several.
        For ListIndex = 0 To ListSize - 1
            RefreshGrid()
            If ListSize > 1 Then cp.AddText(cbList.Items(ListIndex).ToString(), cGridPrinter.PrintStyleEnum.Title)
            cp.AddGrid(fgDetail)
            cp.NewLine()
        Next
        ' The page that was on screen is restored and redrawn after printing.
        ListIndex = keep
        RefreshGrid()
    End Sub

    Public Sub EndPrintMode()
        If cp IsNot Nothing Then cp.Dispose()
        cp = Nothing
    End Sub

    Public Sub PrintModeleHeader(ByVal idMod As Integer)
        Dim coul As String = "", lng As String = ""
        ' The colour line is printed only when colour is a row axis and exactly one colour is
        ' listed.
        If layout(0) = CTLDataType.coul OrElse layout(1) = CTLDataType.coul Then
            If slCoul.Count = 1 Then coul = CType(slCoul(0), cListItem).Value
        End If
        PrintModeleHeader(idMod, coul, lng)
    End Sub

    Public Overridable Sub PrintModeleHeader(ByVal idMod As Integer, ByVal couleur As String, ByVal longueur As String)
        ' Adds a title with the model name, supplier, category and subcategory when ModInfo has
        ' the model and nothing otherwise; the colour and length lines below print in both cases
        ' when not empty.
        Using cmd As New SqlCommand("SELECT nomMod, fourn, cat, SCat FROM ModInfo WHERE idMod = @idMod", gTxMgr.cx, gTxMgr.tx)
            cmd.Parameters.AddWithValue("@idMod", idMod)
            Using r As SqlDataReader = cmd.ExecuteReader()
                If r.Read() Then
                    cp.AddText(String.Format("Modèle : {0}    Fournisseur : {1}    {2} / {3}", r(0), r(1), r(2), r(3)), cGridPrinter.PrintStyleEnum.Title)
                End If
            End Using
        End Using
        If couleur <> "" Then cp.AddText("Couleur : " & couleur, cGridPrinter.PrintStyleEnum.Normal)
        If longueur <> "" Then cp.AddText("Longueur : " & longueur, cGridPrinter.PrintStyleEnum.Normal)
    End Sub
End Class
