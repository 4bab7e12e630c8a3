' Grid control that shows and edits the three stock alarm thresholds of one model's articles, laid
' out by colour, size and length, with one grid page per shop. SetData must run first: it keeps
' the threshold data view and loads the shop list, after which RefreshControlModel or
' RefreshControlArticle chooses the axes, copies the view into gridData and paints it. RefreshGrid
' draws the current shop page according to the display mode and Level: quantities, the chosen
' alarm, or quantity minus that alarm. Cell edits change only gridData through ProcessCellChange,
' and reach the view only when UpdateDataView writes all three alarms back, looked up by model,
' article and shop. When no colour list is used, an extra row of article ids is inserted around
' the base PrepareGrids, and the print header takes its colour from the data.
Imports Syvoza.slBase
Imports Syvoza.slCommun.defs
Imports Syvoza.slStVt

Public Class ucCTLSeuil
    Inherits ucCTL

    '--------------------------------------------------------------------------------------------
    ' Constructeur
    '--------------------------------------------------------------------------------------------
    Private dvSeuil As C1.Data.C1DataView
    Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    '--------------------------------------------------------------------------------------------
    ' Propriétés
    '--------------------------------------------------------------------------------------------
    Private _level As Integer = 1
    ''' <summary>
    ''' Chooses which alarm (1, 2 or 3) RefreshGrid displays and ProcessCellChange writes. With any
    ''' other value, non-empty cells keep their old contents in Seuil and DifSeuil modes, and edits
    ''' are ignored. Defaults to 1.
    ''' </summary>
    Public Property Level() As Integer
        Get
            Level = _level
        End Get
        Set(ByVal Value As Integer)
            _level = Value
        End Set
    End Property
    Private _useQteCom As Boolean
    ''' <summary>
    ''' Read only in FillGridData, so set it before a refresh. When true, the qttCom column is
    ''' loaded and counted in the Quantites and DifSeuil figures. When false, qttCom is stored as 0.
    ''' </summary>
    Public Property UseQteCom() As Boolean
        Get
            UseQteCom = _useQteCom
        End Get
        Set(ByVal Value As Boolean)
            _useQteCom = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------
    ' SetMode
    '--------------------------------------------------------------------------------------------
    Public Overloads Sub SetMode(ByVal modeVisu As ModeVisualisation)
        ' The mode is stored on the base class because RefreshGrid reads it again later. Editing
        ' is switched on here only for MODIFICATION, and each display mode sets it again when
        ' painting.
        MyBase.modeVisu = modeVisu
        AllowEdit(modeVisu = ModeVisualisation.MODIFICATION)
    End Sub

    '--------------------------------------------------------------------------------------------
    ' SetData
    '--------------------------------------------------------------------------------------------
    Public Overloads Sub SetData(ByRef dv As C1.Data.C1DataView, ByVal idMod As Integer, ByVal useFilteredMag As Boolean)
        ' CanUseLigneType is only ever set to True here, never reset, so a later non-modification
        ' call keeps the earlier value.
        If modeVisu = ModeVisualisation.MODIFICATION Then
            CanUseLigneType = True
        End If
        MyBase.SetData()
        ' Keeps a reference to the caller's view, not a copy. FillGridData, UpdateDataView,
        ' CellSelectionInfo and PrintModeleHeader all read or write this same view.
        dvSeuil = dv
        MyBase.idMod = idMod
        Dim dvmag As C1.Data.C1DataView
        ' Picks either the shops currently selected in the shop selector or its full list. That
        ' choice fixes how many shop pages gridData will have.
        If useFilteredMag Then
            dvmag = slCommun.defs.gMagSelector.SelectedElemList()
        Else
            dvmag = slCommun.defs.gMagSelector.ElemList()
        End If
        slMag = New cInfoListDestBon
        ' The returned shop count drives the layout choice in both refresh methods. A single shop
        ' is never given its own axis.
        nbElemCTL(CTLDataType.mag) = FillCTLList(dvmag, slMag, "id", "raison_sociale")
    End Sub

    '--------------------------------------------------------------------------------------------
    ' RefreshControlModel
    '--------------------------------------------------------------------------------------------
    Public Overloads Sub RefreshControlModel(ByRef isCTL As Boolean)
        ' Permet de paramétrer le controle et de rafraichir l'affichage
        ' Le controle est passé en mode CTL si le mag est utilisé comme filtre
        Call DefineStyles()
        ' Order matters: the styles and the size and length lists come first, then the colour list
        ' built from the view's idCoul/couleur columns, and then the grid check. Each step depends
        ' on the counts produced before it.
        Call PrepareTailLong()
        nbElemCTL(CTLDataType.coul) = FillAndSortCTLList(dvSeuil, slCoul, "idCoul", "couleur")
        Call CheckGridChange()

        ' With at most one size, colour takes the size slot and isCTL is False. Otherwise colour
        ' and size both form axes and isCTL is True. In both cases shop is added as the fourth
        ' dimension only when there is more than one shop. Example: 3 sizes and 1 shop gives
        ' (coul, tail, long, none) with isCTL True.
        If nbElemCTL(CTLDataType.tail) <= 1 Then
            If nbElemCTL(CTLDataType.mag) <= 1 Then
                Call RefreshControlLayout(CTLDataType.none, _
                                            CTLDataType.coul, _
                                            CTLDataType.[long], _
                                            CTLDataType.none)
            Else
                Call RefreshControlLayout(CTLDataType.none, _
                                            CTLDataType.coul, _
                                            CTLDataType.[long], _
                                            CTLDataType.mag)
            End If
            isCTL = False
        Else
            If nbElemCTL(CTLDataType.mag) <= 1 Then
                Call RefreshControlLayout(CTLDataType.coul, _
                                            CTLDataType.tail, _
                                            CTLDataType.[long], _
                                            CTLDataType.none)
            Else
                Call RefreshControlLayout(CTLDataType.coul, _
                                            CTLDataType.tail, _
                                            CTLDataType.[long], _
                                            CTLDataType.mag)
            End If
            isCTL = True
        End If

        ' Data is loaded only after the layout is fixed, so the index lookups match the new axes.
        ' Columns are then formatted before anything is painted.
        Call FillGridData()
        Call SetColFormat()
        Call RefreshGrid()
    End Sub

    '--------------------------------------------------------------------------------------------
    ' RefreshControlArticle
    '--------------------------------------------------------------------------------------------
    Public Overloads Sub RefreshControlArticle()
        ' Permet de paramétrer le controle et de rafraichir l'affichage
        ' Ici la couleur n'est pas un critère de descrmination 
        Call DefineStyles()
        Call PrepareTailLong()
        ' A colour count of 0 switches PrepareGrids to the extra article-row path and
        ' PrintModeleHeader to reading the colour from the data.
        nbElemCTL(CTLDataType.coul) = 0

        ' With at most one size, the shop takes the size slot whatever the shop count. The shop
        ' count is checked only when there are several sizes, and shop then becomes the fourth
        ' dimension only if there is more than one. Unlike RefreshControlModel, this path does not
        ' call SetColFormat.
        If nbElemCTL(CTLDataType.tail) <= 1 Then
            Call RefreshControlLayout(CTLDataType.none, _
                                        CTLDataType.mag, _
                                        CTLDataType.[long], _
                                        CTLDataType.none)
        ElseIf nbElemCTL(CTLDataType.mag) <= 1 Then
            Call RefreshControlLayout(CTLDataType.none, _
                                        CTLDataType.tail, _
                                        CTLDataType.[long], _
                                        CTLDataType.none)
        Else
            Call RefreshControlLayout(CTLDataType.none, _
                                        CTLDataType.tail, _
                                        CTLDataType.[long], _
                                        CTLDataType.mag)
        End If

        Call FillGridData()
        Call RefreshGrid()

    End Sub

    Public Overloads Sub SelectCell(ByVal idTail As Integer)
        ' Grid coordinates are data indexes plus 2 for the fixed rows and columns, the same offset
        ' that ProcessCellChange and CellSelectionInfo subtract. Row 2 is the first data row; the
        ' column is the size's position.
        SelectCell(2, slTail.GetPosFromId(idTail) + 2)

    End Sub

    '--------------------------------------------------------------------------------------------
    ' CreateArticles 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Sub CreateArticles(ByVal row As Integer, ByVal col As Integer)
    End Sub

    '--------------------------------------------------------------------------------------------
    ' FillGridData 
    '--------------------------------------------------------------------------------------------
    Private Sub FillGridData()
        Dim m As Integer
        Dim t As Integer
        Dim c As Integer

        Dim i As Integer
        Dim found As Boolean
        Dim dvline As C1.Data.C1DataRow

        ' Each view row is mapped to its shop, colour and size slot. Rows with no slot in the
        ' current layout are skipped. If two rows map to the same slot, the later row overwrites
        ' the earlier one.
        For i = 0 To dvSeuil.Count - 1
            dvline = dvSeuil.Item(i)
            found = GetTableIndexesFromId(dvline, m, c, t)
            If found Then
                If _useQteCom Then
                    gridData(m, c, t) = New gridElemSeuil( _
                            CLng(dvline("idArt")), _
                            CInt(dvline("idMag")), _
                            CInt(dvline("qtt")), _
                            CInt(dvline("alarm1")), _
                            CInt(dvline("alarm2")), _
                            CInt(dvline("alarm3")), _
                            CInt(dvline("qttCom")))
                Else
                    ' Without pending orders the figure stays at 0, so the Quantites and DifSeuil
                    ' displays show stock on hand only.
                    gridData(m, c, t) = New gridElemSeuil( _
                            CLng(dvline("idArt")), _
                            CInt(dvline("idMag")), _
                            CInt(dvline("qtt")), _
                            CInt(dvline("alarm1")), _
                            CInt(dvline("alarm2")), _
                            CInt(dvline("alarm3")), _
                            0)
                End If
                 
            End If
        Next

    End Sub

    '--------------------------------------------------------------------------------------------
    ' RefreshGrid 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Sub RefreshGrid()
        ' A hidden control paints nothing and leaves the cursor as it is.
        If currentDisplayMode = CTLDisplayMode.HIDDEN Then Exit Sub
        Dim col As Integer
        Dim row As Integer
        Dim m As Integer
        Me.Cursor = Cursors.WaitCursor

        ' Only the page for the currently selected shop (ListIndex) is drawn. Empty slots clear
        ' their cell.
        m = ListIndex
        Select Case currentDisplayMode
            ' Read-only view of stock plus pending orders. Example: qtt 5 and qttCom 2 display 7.
            Case CTLDisplayMode.Quantites
                AllowEdit(False)
                For row = 0 To gridData.GetUpperBound(1)
                    For col = 0 To gridData.GetUpperBound(2)
                        If gridData(m, row, col) Is Nothing Then
                            fgDetail.Item(row + fixedRows, col + fixedCols) = Nothing
                        Else
                            fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                    CType(gridData(m, row, col), gridElemSeuil).qtt + _
                                    CType(gridData(m, row, col), gridElemSeuil).qttCom
                        End If
                    Next
                Next
            Case CTLDisplayMode.Seuil
                ' The alarm chosen by Level is shown here, and can be edited unless the control is
                ' in consultation mode.
                AllowEdit(modeVisu <> ModeVisualisation.CONSULTATION)
                For row = 0 To gridData.GetUpperBound(1)
                    For col = 0 To gridData.GetUpperBound(2)
                        If gridData(m, row, col) Is Nothing Then
                            fgDetail.Item(row + fixedRows, col + fixedCols) = Nothing
                        Else
                            Select Case _level
                                Case 1
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm1
                                Case 2
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm2
                                Case 3
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm3
                            End Select
                        End If
                    Next
                Next
            Case CTLDisplayMode.DifSeuil
                ' Read-only margin above the chosen alarm, where a negative value means stock is
                ' below the threshold. Example: level 2, qtt 5, qttCom 2, alarm2 4 displays 3.
                AllowEdit(False)
                For row = 0 To gridData.GetUpperBound(1)
                    For col = 0 To gridData.GetUpperBound(2)
                        If gridData(m, row, col) Is Nothing Then
                            fgDetail.Item(row + fixedRows, col + fixedCols) = Nothing
                        Else
                            Select Case _level
                                Case 1
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).qtt + _
                                        CType(gridData(m, row, col), gridElemSeuil).qttCom - _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm1
                                Case 2
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).qtt + _
                                        CType(gridData(m, row, col), gridElemSeuil).qttCom - _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm2
                                Case 3
                                    fgDetail.Item(row + fixedRows, col + fixedCols) = _
                                        CType(gridData(m, row, col), gridElemSeuil).qtt + _
                                        CType(gridData(m, row, col), gridElemSeuil).qttCom - _
                                        CType(gridData(m, row, col), gridElemSeuil).alarm3
                            End Select
                        End If
                    Next
                Next
            Case Else
                ' The cursor is put back before throwing so it does not stay on the wait cursor.
                ' The exception carries the unexpected mode value.
                Me.Cursor = Cursors.Arrow
                Dim ex As New slBase.Utils.SyvozaException("valeur invalide")
                ex.AddParam("currentDisplay", CInt(Me.currentDisplayMode))
                Throw ex
        End Select
        ' Totals are recomputed only when allowed; otherwise the grid is just resized.
        If allowTotalDisplay Then Call RecalculateTotal() Else Call ResizeGrid()

        Me.Cursor = Cursors.Arrow
    End Sub

    '--------------------------------------------------------------------------------------------
    ' SetColFormat 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Sub SetColFormat()
        Dim i As Integer

        ' The header range is the last fixed row, from the last fixed column to the final column.
        ' It gets the total-header style once the formats are set.
        Dim header As C1.Win.C1FlexGrid.CellRange = Me.fgDetail.GetCellRange(fixedRows - 1, fixedCols - 1, fixedRows - 1, Me.fgDetail.Cols.Count - 1)

        ' Every column from the last fixed one onward becomes an integer column with no display
        ' format and an edit mask of up to seven digits.
        For i = fixedCols - 1 To Me.fgDetail.Cols.Count - 1
            fgDetail.Cols.Item(i).DataType = GetType(System.Int32)
            fgDetail.Cols.Item(i).Format = ""
            fgDetail.Cols.Item(i).EditMask = "#######"
        Next

        header.Style = styleTotalH
    End Sub

    '--------------------------------------------------------------------------------------------
    ' ChangeDisplayMode
    '--------------------------------------------------------------------------------------------
    Public Overridable Overloads Sub ChangeDisplayMode(ByVal mode As CTLDisplayMode, Optional ByVal refresh As Boolean = True)
        ' Always re-enables totals. With refresh False the caller can change the mode now and
        ' repaint later.
        MyBase.currentDisplayMode = mode
        allowTotalDisplay = True
        If refresh Then
            Call RefreshGrid()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------
    ' CheckNewLigneTypeAvailability 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Sub CheckNewLigneTypeAvailability(ByVal row As Integer)
        ' The new-line-type menu is offered only for one selected cell that is not a subtotal row,
        ' and only while thresholds are displayed.
        NouvelleToolStripMenuItem.Enabled = fgDetail.Selection.IsSingleCell AndAlso _
                                         Not isSubTotal(row) AndAlso currentDisplayMode = CTLDisplayMode.Seuil
    End Sub

    '--------------------------------------------------------------------------------------------
    ' UpdateDataView 
    '--------------------------------------------------------------------------------------------
    Public Sub UpdateDataView()
        Dim t As Integer
        Dim c As Integer
        Dim m As Integer
        Dim elem As gridElemSeuil

        Dim idx As Integer
        ' Key order (model, article, shop) has to match the key order dvSeuil.Find searches on.
        ' The model id stays fixed for every lookup.
        Dim searchQuery() As Object = New [Object](2) {}
        searchQuery(0) = idMod
        searchQuery(1) = Nothing
        searchQuery(2) = Nothing

        ' Walks every shop page, not just the one displayed, so edits made on other pages are
        ' saved too.
        For m = 0 To ListSize - 1
            For c = 0 To gridData.GetUpperBound(1)
                For t = 0 To gridData.GetUpperBound(2)
                    If Not gridData(m, c, t) Is Nothing Then
                        elem = gridData(m, c, t)
                        searchQuery(1) = elem.idArt
                        searchQuery(2) = elem.idMag
                        idx = dvSeuil.Find(searchQuery)
                        ' A grid element with no matching view row stops the loop with an
                        ' exception. Rows already written and ended earlier keep their changes.
                        If idx < 0 Then
                            Dim ex As New slBase.Utils.SyvozaException("impossible de trouver l'article ")
                            ex.AddParam("idArt", elem.idArt)
                            ex.AddParam("idMag", elem.idMag)
                            Throw ex
                        End If
                        ' Only the three alarms are written back; the quantity columns in the view
                        ' are left untouched.
                        dvSeuil(idx)("alarm1") = elem.alarm1
                        dvSeuil(idx)("alarm2") = elem.alarm2
                        dvSeuil(idx)("alarm3") = elem.alarm3
                        dvSeuil(idx).EndEdit()
                    End If
                Next
            Next
        Next
    End Sub

    '--------------------------------------------------------------------------------------------
    ' ProcessCellChange 
    '-------------------------------------------------------------------------------------------
    Protected Overrides Sub ProcessCellChange(ByVal row As Integer, ByVal col As Integer)

        ' Subtracting 2 turns the grid cell into its data index on the current shop page. Only the
        ' alarm chosen by Level is updated, and the view changes only later, in UpdateDataView.
        Select Case _level
            Case 1
                CType(gridData(ListIndex, row - 2, col - 2), gridElemSeuil).alarm1 = fgDetail.Item(row, col)
            Case 2
                CType(gridData(ListIndex, row - 2, col - 2), gridElemSeuil).alarm2 = fgDetail.Item(row, col)
            Case 3
                CType(gridData(ListIndex, row - 2, col - 2), gridElemSeuil).alarm3 = fgDetail.Item(row, col)
        End Select

    End Sub

    '--------------------------------------------------------------------------------------------
    ' ProcessCellHiddenChange 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Sub ProcessCellHiddenChange(ByVal row As Integer, ByVal col As Integer, ByVal what As Integer, ByVal newval As Double)


    End Sub

    '--------------------------------------------------------------------------------------------
    ' CellSelectionInfo 
    '--------------------------------------------------------------------------------------------
    Protected Overrides Function CellSelectionInfo(ByVal row As Integer, ByVal col As Integer) As C1.Data.C1DataRow

        ' Returns Nothing for an empty slot or when no view row matches the element's model,
        ' article and shop.
        If gridData(ListIndex, row - 2, col - 2) Is Nothing Then Return Nothing

        Dim elem As gridElemSeuil = gridData(ListIndex, row - 2, col - 2)
        Dim searchQuery() As Object = New [Object](2) {}
        searchQuery(0) = idMod
        searchQuery(1) = elem.idArt
        searchQuery(2) = elem.idMag
        Dim idx As Integer = dvSeuil.Find(searchQuery)
        If idx < 0 Then
            Return Nothing
        End If
        Return dvSeuil.Item(idx)

    End Function

    '--------------------------------------------------------------------------------------------
    ' PrepareGrids 
    ' Fonction exceptionnelle gérant le cas où une seule couleur est associée au modèle
    '--------------------------------------------------------------------------------------------
    Protected Overrides Function PrepareGrids() As Boolean
        ' With no colour list, a row is inserted at index 1 before the base PrepareGrids runs and
        ' row 1 is removed right after. When colours are present, the base runs unchanged.
        If nbElemCTL(CTLDataType.coul) = 0 Then
            SetupArticleRow(False)
            PrepareGrids = MyBase.PrepareGrids()
            SetupArticleRow(True)
        Else
            PrepareGrids = MyBase.PrepareGrids()
        End If
    End Function

    '--------------------------------------------------------------------------------------------
    ' SetupArticleRow 
    ' Cas spécial où une seule couleur est associé au modièle.
    ' La ligne des code bare est affichée à la place de celle des couleurs, 
    ' les cases ainsi recyclées ne sont pas modifiables (les bons doivent être correctement triés)
    '--------------------------------------------------------------------------------------------
    Private Sub SetupArticleRow(Optional ByVal undo As Boolean = False)
        If undo Then
            ' Removes whatever row is at index 1, so it relies on the insert having happened just
            ' before.
            Me.fgDetail.Rows.Remove(1)
        Else
            ' The new row is labelled "Code B." and uses the total-header style. It shows, for
            ' each data column from 2 onward, the article id found at index 1 of the first shop
            ' page, or an empty cell.
            Dim dest As C1.Win.C1FlexGrid.Row = Me.fgDetail.Rows.Insert(1)
            dest.Style = styleTotalH
            dest.Item(0) = "Code B."
            Dim c As gridElemSeuil
            Dim col As Integer
            For col = 2 To Me.fgDetail.Cols.Count - 1
                If gridData(0, 1, col - 2) Is Nothing Then
                    dest.Item(col) = ""
                Else
                    c = gridData(0, 1, col - 2)
                    dest.Item(col) = c.idArt
                End If
            Next
        End If
    End Sub

    '--------------------------------------------------------------------------------------------
    ' PrintModeleHeader 
    ' Cas spécial où une seule couleur est associé au modièle
    '--------------------------------------------------------------------------------------------
    Public Overrides Sub PrintModeleHeader(ByVal idMod As Integer, ByVal couleur As String, ByVal longueur As String)
        ' For the single-colour case, colour and length come from the view's first row, and the
        ' length is replaced only when that row's idLong is non-zero. This needs dvSeuil to hold
        ' at least one row.
        If nbElemCTL(CTLDataType.coul) = 0 Then
            couleur = CStr(dvSeuil.Item(0)("couleur"))
            If CInt(dvSeuil.Item(0)("idLong")) <> 0 Then longueur = CStr(dvSeuil.Item(0)("longueur"))
        End If
        MyBase.PrintModeleHeader(idMod, couleur, longueur)

    End Sub

End Class
