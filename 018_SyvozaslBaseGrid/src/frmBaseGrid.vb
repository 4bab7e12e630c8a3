Imports C1.C1Preview
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Fenêtre à grille de résultats : colonnes décrites par colList, remplissage par FillGrid,
''' ligne de total, zoom sur une ligne (double-clic), impression de la grille avec son en-tête.
''' Base des fenêtres de recherche (frmBaseRech, et par elle l'échéancier frmBaseEch) et de détail.
''' </summary>
Public Class frmBaseGrid
    Inherits frmBaseDlg

    Protected Friend WithEvents szDialog As New C1.Win.C1Sizer.C1Sizer With {.Name = "szDialog", .Dock = DockStyle.Fill}
    Protected Friend WithEvents gbResult As New GroupBox With {.Name = "gbResult", .Text = "Résultat", .Location = New Point(8, 40), .Size = New Size(624, 336), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents fgResult As New C1FlexGrid With {.Name = "fgResult", .Dock = DockStyle.Fill}
    Protected Friend WithEvents btPrint As New Button With {.Name = "btPrint", .Text = "Imprimer", .Location = New Point(476, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Enabled = False}
    Protected Friend WithEvents btClose As New Button With {.Name = "btClose", .Text = "Fermer", .Location = New Point(557, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
    Protected Friend WithEvents C1StatusBar1 As New C1.Win.C1Ribbon.C1StatusBar With {.Name = "C1StatusBar1"}
    Protected ReadOnly statusText As New C1.Win.C1Ribbon.RibbonLabel
    Private WithEvents mnuCustom1 As New ToolStripMenuItem With {.Visible = False}
    Private WithEvents mnuPrint As New ToolStripMenuItem("Imprimer")
    Private WithEvents mnuExport As New ToolStripMenuItem("Exporter la grille...")

    ' Description et état de la grille
    Protected colList() As cGridColDesc
    Protected fixedRows As Integer = 1
    Protected frozenCols As Integer
    Protected totalLabelCol As Integer
    ''' <summary>Colonne qui reçoit le rang de chaque ligne (1, 2…) après la recherche ; -1 : aucune.</summary>
    Protected rankCol As Integer = -1
    Protected modelCol As Integer = -1
    Protected firstSortCol As Integer
    Protected lastSortCol As Integer = -1
    Protected currentSortCol As Integer = -1
    Protected fgAllowEdit As Boolean
    Protected fgAllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
    Protected fgAllowGrouping As Boolean
    Protected fgAllowTreeZoom As Boolean
    Protected hasTotalRow As Boolean = True
    Protected totalRow As Integer = -1
    Protected dataRows As Integer
    Protected firstDataRow As Integer
    Protected lastDataRow As Integer = -1
    Protected isTreeMode As Boolean
    Protected searchingMode As Boolean
    Protected initializingForm As Boolean
    Protected handleRowColChange As Boolean = True
    ''' <summary>False : le menu de la grille ne propose pas l'export de la grille.</summary>
    Protected allowGridExport As Boolean = True

    ''' <summary>Lance la recherche dès l'ouverture.</summary>
    Public Property AutoSearch As Boolean
    Private ReadOnly averageCols As New List(Of Integer())

    ' Impression
    Protected cp As cGridPrinter
    Protected headerTable As RenderTable
    Protected filterTable As RenderTable
    Protected printOptions As New CPrintOpt
    Protected skipGridPrint As Boolean
    Protected printingMode As Boolean
    Protected printingDetail As Boolean
    Protected supportPrintingDetail As Boolean
    Protected printAgain As Boolean
    Protected m_PrintCanceled As Boolean

    ''' <summary>Nombre d'exemplaires imprimés.</summary>
    Public Property NbrPrint As Integer = 1

    Public ReadOnly Property PrintCanceled() As Boolean
        Get
            Return m_PrintCanceled
        End Get
    End Property

    Public Sub New()
        initializingForm = True
        ClientSize = New Size(640, 440)
        Controls.Add(szDialog)
        Controls.Add(C1StatusBar1)
        gbResult.Controls.Add(fgResult)
        szDialog.Controls.AddRange(New Control() {gbResult, btPrint, btClose})
        C1StatusBar1.LeftPaneItems.Add(statusText)
        fgResult.ContextMenuStrip = New ContextMenuStrip
        fgResult.ContextMenuStrip.Items.AddRange(New ToolStripItem() {mnuPrint, mnuExport, mnuCustom1})
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        CancelButton = btClose
    End Sub

    Private Sub frmBaseGrid_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        initializingForm = True
        InitializeDialog()
        PrepareGrid()
        PostInitializeDialog()
        mnuExport.Visible = allowGridExport
        initializingForm = False
    End Sub

    Private Sub frmBaseGrid_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If AutoSearch Then ProcessStartSearch()
    End Sub

#Region "Surcharges"
    Protected Overridable Sub InitializeDialog()
    End Sub

    Protected Overridable Sub PostInitializeDialog()
    End Sub

    ''' <summary>Colonnes de la grille d'après colList (titres, types, formats, options).</summary>
    Protected Overridable Sub PrepareGrid()
        fgResult.AllowEditing = fgAllowEdit
        fgResult.AllowSorting = fgAllowSorting
        If colList Is Nothing Then Return
        fgResult.Rows.Fixed = 0
        fgResult.Rows.Count = fixedRows
        fgResult.Rows.Fixed = fixedRows
        fgResult.Cols.Count = colList.Length
        fgResult.Cols.Fixed = 0
        For c As Integer = 0 To colList.Length - 1
            Dim d As cGridColDesc = colList(c), col As Column = fgResult.Cols(c)
            col.UserData = c
            col.Caption = d.Caption
            If fixedRows > 1 Then fgResult(fixedRows - 1, c) = d.Caption
            col.DataType = d.DataType
            col.Format = d.Format
            col.Visible = Not d.IsHidden
            col.AllowEditing = fgAllowEdit AndAlso d.IsEditable
            col.AllowSorting = d.IsSortable AndAlso (lastSortCol < 0 OrElse (c >= firstSortCol AndAlso c <= lastSortCol))
        Next
    End Sub

    ''' <summary>Remplit la grille ; rend le nombre de lignes de données ajoutées.</summary>
    Protected Overridable Function FillGrid() As Integer
        Return 0
    End Function

    Protected Overridable Sub PostFillGrid()
    End Sub

    Protected Overridable Function PreProcessSearch() As Boolean
        Return True
    End Function

    Protected Overridable Function PostProcessSearch() As Boolean
        Return True
    End Function

    ''' <summary>Active les boutons qui agissent sur les résultats.</summary>
    Protected Overridable Sub EnableActionButtons(ByVal enabled As Boolean)
        btPrint.Enabled = enabled
    End Sub

    ''' <summary>Affiche le nombre de lignes trouvées.</summary>
    Protected Overridable Sub ShowResultCount(ByVal rows As Integer)
        statusText.Text = If(rows = 0, "Aucun résultat", String.Format("{0} ligne(s)", rows))
    End Sub

    ''' <summary>Ouvre le détail de la ligne (double-clic ou Entrée sur la grille).</summary>
    Protected Overridable Sub ZoomGrid(ByVal gridRow As Row)
    End Sub

    Protected Overridable Sub ChangeRowPosition()
    End Sub

    Protected Overridable Sub HandleCustomMenu1()
    End Sub

    ''' <summary>Contrôle d'une case cochée ou d'une saisie ; False l'annule.</summary>
    Protected Overridable Function ValidateEdit(ByVal r As Integer, ByVal c As Integer, ByVal cbState As CheckEnum) As Boolean
        Return True
    End Function

    Protected Overridable Function GetTextReportHeader() As String
        Return ""
    End Function

    Protected Overridable Sub PrepareHeaders()
    End Sub

    Protected Overridable Sub PrepareGridForPrint()
    End Sub

    ''' <summary>Après la grille, l'impression des détails (PrintDetails) sur un fil de travail, sous une fenêtre de progression.</summary>
    Protected Overridable Sub PostPrintGrid()
        If Not printingDetail Then Return
        Using pw As New ProgressWindow
            Threading.ThreadPool.QueueUserWorkItem(AddressOf PrintDetails, pw)
            pw.ShowDialog()
        End Using
    End Sub

    Protected Overridable Sub EndProcessPrintGrid()
    End Sub

    ''' <summary>Impression des détails des lignes (sur un fil de travail, status est un IProgressCallback).</summary>
    Protected Overridable Sub PrintDetails(ByVal status As Object)
    End Sub

    Protected Overridable Function GetEmailDestination() As String
        Return ""
    End Function
#End Region

#Region "Recherche"
    ''' <summary>Lance la recherche : contrôle, remplissage de la grille, total, boutons.</summary>
    Protected Sub ProcessStartSearch()
        If Not PreProcessSearch() Then Return
        searchingMode = True
        Cursor = Cursors.WaitCursor
        fgResult.Redraw = False
        Try
            CleanGrid()
            dataRows = FillGrid()
            firstDataRow = fixedRows
            lastDataRow = fixedRows + dataRows - 1
            If rankCol >= 0 Then
                For r As Integer = firstDataRow To lastDataRow
                    fgResult(r, rankCol) = r - firstDataRow + 1
                Next
            End If
            PostFillGrid()
            ' Sans ligne, les chiffres que ComputeTotal écrit hors de la grille (gain, marge…) passent à 0 ; la grille reste sans total.
            If hasTotalRow Then ComputeTotal()
            If dataRows = 0 Then RemoveTotalRow()
        Finally
            fgResult.Redraw = True
            searchingMode = False
            Cursor = Cursors.Default
        End Try
        ShowResultCount(dataRows)
        EnableActionButtons(dataRows > 0)
        PostProcessSearch()
    End Sub

    Protected Sub BeginDatabaseSearch()
        Cursor = Cursors.WaitCursor
        statusText.Text = "Recherche en cours..."
        Application.DoEvents()
    End Sub

    Protected Sub EndDatabaseSearch()
        statusText.Text = ""
        Cursor = Cursors.Default
    End Sub

    ''' <summary>Avancement du remplissage (fraction de 0 à 1).</summary>
    Protected Sub StepProgressBar(ByVal fraction As Double)
        statusText.Text = String.Format("Chargement... {0:P0}", fraction)
    End Sub

    ''' <summary>Vide les lignes de données et de total.</summary>
    Protected Sub CleanGrid()
        fgResult.Rows.Count = fixedRows
        totalRow = -1
        dataRows = 0
        firstDataRow = fixedRows
        lastDataRow = fixedRows - 1
    End Sub

    ''' <summary>Colonne de la grille qui affiche la colonne col de colList.</summary>
    Protected Function RealIndex(ByVal col As Integer) As Integer
        For c As Integer = 0 To fgResult.Cols.Count - 1
            If fgResult.Cols(c).UserData IsNot Nothing AndAlso CInt(fgResult.Cols(c).UserData) = col Then Return c
        Next
        Return col
    End Function

    Protected Function CountSelection(ByVal col As Integer) As Integer
        Dim n As Integer
        For r As Integer = firstDataRow To lastDataRow
            If IsChecked(r, col) Then n += 1
        Next
        Return n
    End Function

    Protected Function HasSelection(ByVal col As Integer) As Boolean
        Return CountSelection(col) > 0
    End Function

    Private Function IsChecked(ByVal r As Integer, ByVal col As Integer) As Boolean
        Dim v As Object = fgResult(r, col)
        If TypeOf v Is Boolean Then Return CBool(v)
        Return fgResult.GetCellCheck(r, col) = CheckEnum.Checked
    End Function
#End Region

#Region "Totaux"
    ''' <summary>La colonne colPU du total devient colPT / colQte (prix moyen).</summary>
    Protected Sub AddAverageCol(ByVal colPU As Integer, ByVal colPT As Integer, ByVal colQte As Integer)
        averageCols.Add(New Integer() {colPU, colPT, colQte})
    End Sub

    Protected Overridable Sub ComputeTotal()
        ComputeTotal(True)
    End Sub

    ''' <summary>Ligne de total sous les données (noeud de niveau -1, qu'aucun groupe replié ne cache) : somme des colonnes COL_TOTAL.</summary>
    Protected Overridable Sub ComputeTotal(ByVal clearGrid As Boolean)
        If Not hasTotalRow OrElse colList Is Nothing Then Return
        If clearGrid Then RemoveTotalRow()
        If totalRow < 0 Then
            totalRow = fgResult.Rows.InsertNode(fgResult.Rows.Count, -1).Row.Index
            fgResult.Rows(totalRow).StyleNew.Font = New Font(fgResult.Font, FontStyle.Bold)
            fgResult.Rows(totalRow).AllowEditing = False
        End If
        fgResult(totalRow, totalLabelCol) = "Total"
        For c As Integer = 0 To colList.Length - 1
            If Not colList(c).IsTotal Then Continue For
            Dim sum As Double = 0
            For r As Integer = firstDataRow To lastDataRow
                If fgResult.Rows(r).IsNode Then Continue For
                Dim v As Object = fgResult(r, c)
                If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then sum += CDbl(v)
            Next
            fgResult(totalRow, c) = sum
        Next
        For Each a As Integer() In averageCols
            Dim q As Double = CDbl(If(fgResult(totalRow, a(2)), 0))
            fgResult(totalRow, a(0)) = If(q = 0, 0.0, CDbl(If(fgResult(totalRow, a(1)), 0)) / q)
        Next
    End Sub

    ''' <summary>Retire la ligne de total et les lignes de regroupement.</summary>
    Protected Sub ClearTotalRows()
        RemoveTotalRow()
        fgResult.Subtotal(AggregateEnum.Clear)
        lastDataRow = fgResult.Rows.Count - 1
    End Sub

    Private Sub RemoveTotalRow()
        If totalRow >= 0 AndAlso totalRow < fgResult.Rows.Count Then fgResult.Rows.Remove(totalRow)
        totalRow = -1
    End Sub

    ''' <summary>
    ''' Regroupement (fgAllowGrouping) : une ligne de niveau col au-dessus de chaque groupe de lignes
    ''' égales dans les colonnes 0 à col, avec les sommes des colonnes COL_TOTAL et caption ({0} : la
    ''' valeur du groupe) dans la colonne col ; la ligne de total reste en dernier.
    ''' </summary>
    Protected Sub RefreshTotal(ByVal caption As String, ByVal col As Integer)
        If Not fgAllowGrouping OrElse colList Is Nothing Then Return
        RemoveTotalRow()
        For c As Integer = 0 To colList.Length - 1
            If colList(c).IsTotal Then fgResult.Subtotal(AggregateEnum.Sum, col, col, c, caption)
        Next
        lastDataRow = fgResult.Rows.Count - 1
        ComputeTotal(False)
    End Sub

    ''' <summary>Remet la ligne de total en dernier, après un tri.</summary>
    Protected Sub DisplayTotalCorrectly()
        If totalRow < 0 OrElse totalRow = fgResult.Rows.Count - 1 Then Return
        RemoveTotalRow()
        ComputeTotal(False)
    End Sub

#End Region

#Region "Impression"
    ''' <summary>En-tête d'impression : la sélection des magasins et la période de range (facultative).</summary>
    Protected Sub SetDefaultHeaderTable(ByVal range As ucDateRange)
        headerTable = cp.PrepareHeaderTable()
        Dim n As Integer = 0
        If gMagSelector IsNot Nothing Then
            headerTable.Cells(n, 0).Text = "Magasins : " & gMagSelector.Title
            n += 1
        End If
        If range IsNot Nothing Then
            headerTable.Cells(n, 0).Text = String.Format("Plage de date : du {0} au {1}", range.StartDateStr, range.EndDateStr)
        End If
    End Sub

    ''' <summary>Imprime la grille sous son titre et ses en-têtes (aperçu si demandé ou forcé).</summary>
    Protected Sub ProcessPrintGrid(Optional ByVal forcePreview As Boolean = False)
        printingMode = True
        m_PrintCanceled = False
        Try
            cp = New cGridPrinter
            headerTable = Nothing
            filterTable = Nothing
            cp.AddTitle(If(printOptions.docTitle, Text))
            PrepareHeaders()
            Dim h As String = GetTextReportHeader()
            If h <> "" Then cp.AddText(h, cGridPrinter.PrintStyleEnum.Title)
            If headerTable IsNot Nothing Then cp.AddElement(headerTable)
            If filterTable IsNot Nothing Then cp.AddElement(filterTable)
            If Not skipGridPrint Then
                PrepareGridForPrint()
                cp.AddGrid(fgResult)
            End If
            PostPrintGrid()
            Dim preview As Boolean = forcePreview OrElse (MyPoste IsNot Nothing AndAlso MyPoste.DispPrintPrev)
            If Not preview AndAlso Not slCommun.Utils.HasPrinterInstalled() Then
                m_PrintCanceled = True
                SyvozaMessage.Show("Aucune imprimante n'est installée.", "Impression")
            Else
                cp.LaunchPrintDoc(Text, preview, NbrPrint)
            End If
            EndProcessPrintGrid()
        Finally
            cp.Dispose()
            printingMode = False
        End Try
    End Sub
#End Region

#Region "Exports"
    ''' <summary>
    ''' Lignes first à last de grid au format d'inventaire (code de codeCol, quantité de qteCol) pour
    ''' un terminal ou une saisie de bon : dans file (demandé si Nothing), seulement les lignes cochées
    ''' de selCol si selCol &gt;= 0, sans les lignes de regroupement si skipNodes ; silent : sans message.
    ''' </summary>
    Protected Function ExportToPHL(ByVal grid As C1FlexGrid, ByVal first As Integer, ByVal last As Integer, ByVal codeCol As Integer, ByVal qteCol As Integer,
                                   Optional ByVal file As String = Nothing, Optional ByVal selCol As Integer = -1,
                                   Optional ByVal skipNodes As Boolean = False, Optional ByVal silent As Boolean = False) As Integer
        If file Is Nothing Then
            Using dlg As New SaveFileDialog With {.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*", .FileName = "inventaire.txt"}
                If dlg.ShowDialog() <> DialogResult.OK Then Return 0
                file = dlg.FileName
            End Using
        End If
        Dim n As Integer
        Using fmt As New cFormatInventaire, sw As New IO.StreamWriter(file, False)
            fmt.Initialize(If(gGlobalOptions Is Nothing, "", gGlobalOptions.FormatInventaire))
            For r As Integer = first To last
                If skipNodes AndAlso grid.Rows(r).IsNode Then Continue For
                If selCol >= 0 AndAlso Not IsChecked(r, selCol) Then Continue For
                If grid(r, codeCol) Is Nothing OrElse IsDBNull(grid(r, codeCol)) Then Continue For
                sw.WriteLine(fmt.FormatLine(CLng(grid(r, codeCol)), CInt(If(grid(r, qteCol), 0))))
                n += 1
            Next
        End Using
        If Not silent Then SyvozaMessage.Show(String.Format("{0} ligne(s) exportée(s) dans {1}", n, file), "Exportation")
        Return n
    End Function

    ''' <summary>Les lignes visibles de la grille en texte séparé par des tabulations.</summary>
    Protected Sub ExportGrid(ByVal file As String)
        Using sw As New IO.StreamWriter(file, False, System.Text.Encoding.UTF8)
            For r As Integer = 0 To fgResult.Rows.Count - 1
                If Not fgResult.Rows(r).Visible Then Continue For
                Dim cells As New List(Of String)
                For c As Integer = 0 To fgResult.Cols.Count - 1
                    If fgResult.Cols(c).Visible Then cells.Add(If(r < fixedRows, fgResult.Cols(c).Caption, fgResult.GetDataDisplay(r, c)))
                Next
                sw.WriteLine(String.Join(vbTab, cells))
            Next
        End Using
    End Sub

    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExport.Click
        Using dlg As New SaveFileDialog With {.Filter = "Texte séparé par des tabulations (*.txt)|*.txt", .FileName = Text & ".txt"}
            If dlg.ShowDialog() = DialogResult.OK Then ExportGrid(dlg.FileName)
        End Using
    End Sub
#End Region

#Region "Evénements"
    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrint.Click, mnuPrint.Click
        ProcessPrintGrid((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        Close()
    End Sub

    ''' <summary>Montre l'entrée n du menu de la grille, avec le texte text (n = 1 : HandleCustomMenu1).</summary>
    Protected Sub AddCustomMenu(ByVal n As Integer, ByVal text As String)
        If n <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(n))
        mnuCustom1.Text = text
        mnuCustom1.Visible = True
    End Sub

    Protected Sub HideCustomMenu(ByVal n As Integer)
        If n <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(n))
        mnuCustom1.Visible = False
    End Sub

    Private Sub mnuCustom1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCustom1.Click
        HandleCustomMenu1()
    End Sub

    Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgResult.DoubleClick
        Dim r As Integer = fgResult.Row
        If r >= firstDataRow AndAlso r <= lastDataRow AndAlso r <> totalRow Then ZoomGrid(fgResult.Rows(r))
    End Sub

    ''' <summary>La colonne que l'utilisateur vient de trier devient currentSortCol.</summary>
    Private Sub fgResult_AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs) Handles fgResult.AfterSort
        currentSortCol = e.Col
    End Sub

    Private Sub fgResult_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles fgResult.RowColChange
        If Not initializingForm AndAlso Not searchingMode AndAlso fgResult.Row >= fixedRows Then ChangeRowPosition()
    End Sub

    Private Sub fgResult_ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs) Handles fgResult.ValidateEdit
        If Not ValidateEdit(e.Row, e.Col, fgResult.GetCellCheck(e.Row, e.Col)) Then e.Cancel = True
    End Sub
#End Region
End Class
