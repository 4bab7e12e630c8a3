' Fills the dashboard areas of the detail form with live figures, all scoped to the stores that
' magView lists for the current post id. The info list gets single values from GetInfo, and the
' trace list shows the newest log entries on a timer. Chart panels go through two phases: a
' Display method clears the slot and starts its worker, DoWork has ProcessGraphWork run a Compute
' query into the slot's CurrentDV, and RunWorkerCompleted routes the result through
' EndWorkerPanelProcessing to an error, no-data or chart view. CaisseTB panels skip the workers
' and instead attach a control plus a timer that refreshes it.
Imports Syvoza.slConfigMgr
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports Syvoza.slReport
Imports System.Data.SqlClient
Imports System.Threading
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon


Partial Public Class frmDetail
    Inherits slCommun.frmMain

#Region "Infos Panel"
    ''' <summary>
    ''' Returns the display value for one info entry. Each entry runs one or two scalar queries over
    ''' today, the current week or the current month, and dates are written into the SQL text by
    ''' String.Format using the current culture. Counts come back as an Integer, takings as a
    ''' currency string, and top model or seller as a label built in SQL. An unhandled entry yields
    ''' an empty string.
    ''' </summary>
    Private Function GetInfo(ByVal info As SupportedInfos) As Object
        Dim sqlString As String = ""
        Select Case info
            Case SupportedInfos.nbrVentesJour
                ' Counts today's distinct tickets, keeping only those whose optionTicket has none
                ' of the bits in mask 14 set. For example, 1 AND 14 = 0 so a ticket with option 1
                ' is counted, while 4 AND 14 = 4 so a ticket with option 4 is skipped.
                sqlString = "SELECT COUNT(DISTINCT Ticket.id) FROM Ticket  WITH (nolock) INNER JOIN Caisse  WITH (nolock) ON Ticket.idCaisse = Caisse.id WHERE (Caisse.idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (Caisse.date = '{1}') AND (Ticket.optionTicket & 14 = 0)"
                Return SqlUtils.GetIntegerFromBase(String.Format(sqlString _
                                                                 , slBase.defs.MyPoste.PosteId _
                                                                 , Now.ToShortDateString()))

            Case SupportedInfos.CAJour
                ' Adds only payments whose type id is in the listed set; other payment types add
                ' 0. The ticket mask here is 2, narrower than the count above, so a ticket with
                ' option 4 is left out of the count but its payments still count here (4 AND 2 =
                ' 0).
                sqlString = "SELECT SUM(CASE WHEN idTypeRegl IN (1, 2, 3, 5) THEN dbo.TicketReglement.montant ELSE 0 END)        FROM Caisse INNER JOIN Ticket ON Caisse.id = Ticket.idCaisse            INNER JOIN TicketReglement ON Ticket.id = TicketReglement.idTicket        WHERE (Caisse.idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0})))            AND (Caisse.date = '{1}') AND (Ticket.optionTicket & 2 = 0)"
                Dim caj As Double = SqlUtils.GetDoubleFromBase(String.Format(sqlString _
                                                                             , slBase.defs.MyPoste.PosteId _
                                                                             , Now.ToShortDateString()))
                sqlString = "SELECT SUM(montant) FROM Objectif WHERE (idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (date = '{1}')"
                Dim obj As Double = SqlUtils.GetDoubleFromBase(String.Format(sqlString _
                                                                             , slBase.defs.MyPoste.PosteId _
                                                                             , Now.ToShortDateString()))
                ' When the summed daily target is 0, only the takings are shown as currency.
                ' Otherwise the resource format receives takings and target as arguments 0 and 1.
                If obj = 0.0 Then
                    Return String.Format("{0:c}", caj)
                Else
                    Return String.Format(My.Resources.TxtFormatCObjectif1C, caj, obj)
                End If

            Case SupportedInfos.ModeleMois
                ' Users with the TltHistorique right get the label without the supplier name, and
                ' others get it in parentheses. In both queries the second column exists only so
                ' ORDER BY can rank by summed quantity, and TOP (1) keeps the best model.
                If slCommun.defs.gAdminOptMgr.HasRight(PosteAccess.TltHistorique) Then
                    sqlString = "SELECT TOP (1) Model.nom + ': ' + CAST(SUM(StatVente.quantite) AS varchar(10)) + ' ventes (' + CAST(SUM(StatVente.prixVente * StatVente.quantite) AS varchar(15)) + ' €)', SUM(StatVente.quantite) AS quantite FROM StatVente INNER JOIN Model  WITH (nolock) INNER JOIN FournMag  WITH (nolock) ON Model.idFourn = FournMag.id ON StatVente.idMod = Model.id WHERE (StatVente.idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (StatVente.date >= '{1}') AND (StatVente.date <= '{2}') GROUP BY FournMag.raison_sociale, Model.nom ORDER BY quantite DESC"
                Else
                    sqlString = "SELECT TOP (1) Model.nom + ' (' + FournMag.raison_sociale + '): ' + CAST(SUM(StatVente.quantite) AS varchar(10)) + ' ventes (' + CAST(SUM(StatVente.prixVente * StatVente.quantite) AS varchar(15)) + ' €)', SUM(StatVente.quantite) AS quantite FROM StatVente INNER JOIN Model  WITH (nolock) INNER JOIN FournMag  WITH (nolock) ON Model.idFourn = FournMag.id ON StatVente.idMod = Model.id WHERE (StatVente.idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (StatVente.date >= '{1}') AND (StatVente.date <= '{2}') GROUP BY FournMag.raison_sociale, Model.nom ORDER BY quantite DESC"
                End If
                ' The range is inclusive at both ends, from the first to the last day of the
                ' current month.
                Return SqlUtils.GetStringFromBase(String.Format(sqlString _
                                                                , slBase.defs.MyPoste.PosteId _
                                                                , slBase.Utils.FirstDayOfMonth(Today) _
                                                                , slBase.Utils.LastDayOfMonth(Today)))

            Case SupportedInfos.ModeleSemaine
                ' Same ranking as the monthly case, but limited to the current week between
                ' FirstDayOfWeekDate and LastDayOfWeekDate.
                If slCommun.defs.gAdminOptMgr.HasRight(PosteAccess.TltHistorique) Then
                    sqlString = "SELECT TOP (1) Model.nom + ': ' + CAST(SUM(StatVente.quantite) AS varchar(10)) + ' ventes (' + CAST(SUM(StatVente.prixVente * StatVente.quantite) AS varchar(15)) + ' €)', SUM(StatVente.quantite) AS quantite FROM StatVente INNER JOIN Model  WITH (nolock) INNER JOIN FournMag  WITH (nolock) ON Model.idFourn = FournMag.id ON StatVente.idMod = Model.id WHERE (StatVente.idMag IN (SELECT idMag FROM magView  WITH (nolock) WHERE (idPoste = {0}))) AND (StatVente.date >= '{1}') AND (StatVente.date <= '{2}') GROUP BY FournMag.raison_sociale, Model.nom ORDER BY quantite DESC"
                Else
                    sqlString = "SELECT TOP (1) Model.nom + ' (' + FournMag.raison_sociale + '): ' + CAST(SUM(StatVente.quantite) AS varchar(10)) + ' ventes (' + CAST(SUM(StatVente.prixVente * StatVente.quantite) AS varchar(15)) + ' €)', SUM(StatVente.quantite) AS quantite FROM StatVente INNER JOIN Model  WITH (nolock) INNER JOIN FournMag  WITH (nolock) ON Model.idFourn = FournMag.id ON StatVente.idMod = Model.id WHERE (StatVente.idMag IN (SELECT idMag FROM magView  WITH (nolock) WHERE (idPoste = {0}))) AND (StatVente.date >= '{1}') AND (StatVente.date <= '{2}') GROUP BY FournMag.raison_sociale, Model.nom ORDER BY quantite DESC"
                End If
                Return SqlUtils.GetStringFromBase(String.Format(sqlString _
                                                                , slBase.defs.MyPoste.PosteId _
                                                                , slBase.Utils.FirstDayOfWeekDate(Today) _
                                                                , slBase.Utils.LastDayOfWeekDate(Today)))

            Case SupportedInfos.VendeurSemaine
                ' Ranks sellers by summed totVente for the week. The label joins last name, first
                ' name, article count and total.
                sqlString = "SELECT TOP (1) Vendeur.nom + ' ' + Vendeur.prenom + ': ' + CAST(SUM(StatVendeur.nbrArticle) AS varchar(10)) + ' articles (' + CAST(SUM(StatVendeur.totVente) AS varchar(15)) + ' €)', SUM(StatVendeur.totVente) AS tot FROM StatVendeur INNER JOIN Vendeur  WITH (nolock) ON Vendeur.id = StatVendeur.idVendeur WHERE (StatVendeur.idMag IN (SELECT idMag FROM magView  WITH (nolock) WHERE (idPoste = {0}))) AND (StatVendeur.date >= '{1}') AND (StatVendeur.date <= '{2}') GROUP BY Vendeur.nom, Vendeur.prenom ORDER BY tot DESC"
                Return SqlUtils.GetStringFromBase(String.Format(sqlString _
                                                                , slBase.defs.MyPoste.PosteId _
                                                                , slBase.Utils.FirstDayOfWeekDate(Today) _
                                                                , slBase.Utils.LastDayOfWeekDate(Today)))

            Case SupportedInfos.CAMois
                ' Monthly takings come from the StatMag totals rather than from ticket payments as
                ' in CAJour. The target is summed over the same month range, and the same
                ' zero-target rule picks the format.
                sqlString = "SELECT SUM(totVente) FROM StatMag WHERE (idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (date >= '{1}' AND date <= '{2}')"
                Dim ca As Double = SqlUtils.GetDoubleFromBase(String.Format(sqlString _
                                                                            , slBase.defs.MyPoste.PosteId _
                                                                            , slBase.Utils.FirstDayOfMonth(Today) _
                                                                            , slBase.Utils.LastDayOfMonth(Today)))
                sqlString = "SELECT SUM(montant) FROM Objectif WHERE (idMag IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (date >= '{1}' AND date <= '{2}')"
                Dim obj As Double = SqlUtils.GetDoubleFromBase(String.Format(sqlString _
                                                                             , slBase.defs.MyPoste.PosteId _
                                                                             , slBase.Utils.FirstDayOfMonth(Today) _
                                                                             , slBase.Utils.LastDayOfMonth(Today)))
                If obj = 0.0 Then
                    Return String.Format("{0:c}", ca)
                Else
                    Return String.Format(My.Resources.TxtFormatCObjectif1C, ca, obj)
                End If

            Case Else
                Return ""
        End Select
    End Function

#End Region

#Region "Cell Tooltips"
    ''' <summary>
    ''' Shows tooltips only over columns 1 and 4. The title comes from the cell just to the left and
    ''' the text from the hovered cell, so row 2 column 4 gives title lstInfos(2,3) and text
    ''' lstInfos(2,4). Exceptions are swallowed so that hovering can never raise.
    ''' </summary>
    Private Sub lstInfos_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles lstInfos.MouseEnterCell
        Try
            Dim r, c As Integer
            r = lstInfos.MouseRow()
            c = lstInfos.MouseCol()

            If r >= 0 Then
                If c = 1 Or c = 4 Then
                    ' ToolTipTitle is shared by every control on tTip. RemoveAll first clears the
                    ' texts registered for all controls, lstEvents included.
                    tTip.RemoveAll()
                    tTip.ToolTipTitle = CStr(lstInfos(r, c - 1))
                    tTip.SetToolTip(lstInfos, CStr(lstInfos(r, c)))
                    Exit Sub
                End If
            End If
            ' Reached for a negative row or any other column, which blanks the tooltip.
            tTip.SetToolTip(lstInfos, "")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub lstInfos_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles lstInfos.MouseLeaveCell
        tTip.SetToolTip(lstInfos, "")
    End Sub
#End Region

#Region "Trace Info Panel"
    ''' <summary>
    ''' Hiding empties the grid and its tooltip; showing starts a fill. RunWorkerAsync raises
    ''' InvalidOperationException if workerTraces is already busy, so callers must only ask for a
    ''' refresh while it is idle.
    ''' </summary>
    Private Sub RefreshTraces(ByVal hideTracePanel As Boolean)
        If hideTracePanel Then
            lstEvents.Clear()
            tTip.SetToolTip(lstEvents, "")
        Else
            workerTraces.RunWorkerAsync()
        End If
    End Sub


    ''' <summary>
    ''' Skips a tick while the previous fill is still running, so slow fills are never queued up.
    ''' </summary>
    Private Sub traceInfoPanel_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles traceInfoPanel.Tick
        If Not workerTraces.IsBusy Then
            workerTraces.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Invoke blocks the worker thread until ProcessTracePanel returns, so IsBusy stays true for
    ''' the whole fill, and the tick guard depends on this.
    ''' </summary>
    Private Sub workerDownLeft_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles workerTraces.DoWork
        ' The fill binds lstEvents, so it runs on the UI thread.
        Me.Invoke(New MethodInvoker(AddressOf ProcessTracePanel))
    End Sub

    ''' <summary>
    ''' Does nothing when the trace option is hidden. Otherwise it reloads the newest log rows into
    ''' lstEvents.
    ''' </summary>
    Private Sub ProcessTracePanel()
        If panelOptions.m_hideTrace Then
            Exit Sub
        End If

        ' Static locals are created on the first call for this form instance and then reused. The
        ' query text therefore keeps the post id from that first call, and the same adapter and
        ' table serve every later refresh. The query keeps the five newest rows by log id and
        ' skips typeOp 6.
        Static sqlString As String = String.Format("SELECT TOP (5) [Log].date, [Log].nomLieu, [Log].operation, [Log].montant, FournMag.raison_sociale FROM [Log]  WITH (nolock) INNER JOIN FournMag  WITH (nolock) ON [Log].idMag = FournMag.id WHERE ([Log].idMag IN (SELECT idMag FROM magView  WITH (nolock) WHERE (idPoste = {0}))) AND typeOp <> 6 ORDER BY [Log].id DESC", slBase.defs.MyPoste.PosteId)
        Static dt As New DataTable
        Static da As New SqlDataAdapter(sqlString, slConnect.defs.gDBConfigMgr.cxString)

        ' Clear comes before Fill because the table has no primary key, and without it each tick
        ' would append another five rows.
        dt.Clear()
        da.Fill(dt)
        lstEvents.AutoResize = False
        lstEvents.DataSource = dt

        ' Column indexes follow the SELECT order: 0 is the date, 2 is the operation and 3 is the
        ' amount.
        lstEvents.Cols(0).Format = "dd/MM/yy HH:mm"
        lstEvents.Cols(3).Format = "c"
        slCommun.Utils.AdjustGridOnCol(lstEvents, 2)
    End Sub

    ''' <summary>
    ''' Whatever cell is hovered, the tooltip shows the operation text from column 2 of that row.
    ''' </summary>
    Private Sub lstEvents_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles lstEvents.MouseEnterCell
        If panelOptions.m_hideTrace Then Return
        Try
            Dim r, c As Integer
            r = lstEvents.MouseRow()
            c = lstEvents.MouseCol()

            If r >= 0 AndAlso c >= 0 Then
                tTip.RemoveAll()
                tTip.ToolTipTitle = My.Resources.TitleTraceDOperation
                tTip.SetToolTip(lstEvents, CStr(lstEvents(r, 2)))
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub lstEvents_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles lstEvents.MouseLeaveCell
        tTip.SetToolTip(lstEvents, "")
    End Sub

    ''' <summary>
    ''' Refits the grid around column 2 whenever its size changes, matching the fit done after each
    ''' fill.
    ''' </summary>
    Private Sub lstEvents_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEvents.SizeChanged
        slCommun.Utils.AdjustGridOnCol(lstEvents, 2)
    End Sub
#End Region

#Region "Graphiques Panels"
    ''' <summary>
    ''' Returns when QueryIsRunning reports this query as already running for the slot. Otherwise it
    ''' clears the slot and starts its worker, and the chart appears later through
    ''' EndWorkerPanelProcessing.
    ''' </summary>
    Private Sub DisplayStockFourn(ByVal pos As PanelPosition)
        If QueryIsRunning(SupportedQueries.StockFourn, pos) Then
            Return
        End If

        Dim ph As cPanelHandler = panelList(pos)
        ph.Clear()
        ph.StartWorker(SupportedQueries.StockFourn)
    End Sub

    ''' <summary>
    ''' Builds the chart from the DataView that the worker left in CurrentDV. When CanViewPA is
    ''' true, purchase value is series 0 with supplier labels and sale value is series 1; otherwise
    ''' sale value alone is series 0. Quantity is drawn as a dot series on its own axis in both
    ''' cases.
    ''' </summary>
    Private Sub CompleteDisplayStockFourn(ByVal pnl As cPanelHandler)
        Dim gr As New ucGraph
        gr.BackColor = Color.Snow
        gr.ContextMenuStrip = Me.contextMenuTopPanels
        gr.Dock = DockStyle.Fill
        gr.NoHeaderBackground()
        gr.SetTitle(My.Resources.TxtRepartitionDesStocksParFournisseurs)
        gr.SetAxesText(My.Resources.TxtFournisseurs, My.Resources.TxtMontant)

        If slCommun.Utils.CanViewPA Then
            gr.BindSeries(pnl.CurrentDV, "Montant", 0, "Libelle")
            gr.BindSeries(pnl.CurrentDV, "PV", 1)
            gr.SetLegendText(New String() {My.Resources.TxtPA, My.Resources.TxtPV})
        Else
            gr.BindSeries(pnl.CurrentDV, "PV", 0, "Libelle")
            gr.SetLegendText(New String() {My.Resources.TxtPV})
        End If
        ' The Y axis shows whole numbers with a group separator, so 12345.6 displays as 12,346 in
        ' the current culture's separators.
        gr.SetAxisYFormat("#,##0")
        gr.BindSeriesDot(pnl.CurrentDV, "Quantite", 0)
        gr.SetAxeDotText(My.Resources.TxtQuantites)
        gr.SetLegendDotText(New String() {My.Resources.ButtonQuantite})
        gr.ShowLegend()
        gr.RotateAxisX()
        pnl.DisplayPanelControl(gr)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It returns the 15 suppliers with the highest stock value at average
    ''' purchase price, with sale value and quantity, and leaves out supplier id 0. On any exception
    ''' it stores the message in lastPanelError and returns Nothing, which the completion step shows
    ''' as an error. The filled table is still usable after the adapter is disposed.
    ''' </summary>
    Private Function ComputeStockFourn() As DataView
        Const sqlString As String = "SELECT TOP (15) Fournisseur.raison_sociale AS Libelle, SUM(StockMag.prixAchatMoy * StockMag.quantite) AS Montant, SUM(StockMag.prixVente * StockMag.quantite) AS PV, SUM(StockMag.quantite) AS Quantite FROM FournMag AS Magasin with (nolock)INNER JOIN Article with (nolock) INNER JOIN StockMag with (nolock) ON Article.id = StockMag.idArt ON Magasin.id = StockMag.idMag INNER JOIN Model with (nolock) ON Article.idMod = Model.id INNER JOIN FournMag AS Fournisseur with (nolock) ON Model.idFourn = Fournisseur.id WHERE (Magasin.id IN (SELECT idMag FROM magView WHERE (idPoste = {0}))) AND (Fournisseur.id <> 0) GROUP BY Fournisseur.raison_sociale ORDER BY Montant DESC"

        Try
            Using da As New SqlDataAdapter(String.Format(sqlString, slBase.defs.MyPoste.PosteId), slConnect.defs.gDBConfigMgr.cxString)
                Dim dt As New DataTable("MyDt")
                da.Fill(dt)
                Return dt.DefaultView
            End Using
        Catch ex As Exception
            lastPanelError = ex.Message
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Follows the same guarded clear-and-start path as DisplayStockFourn, using the monthly model
    ''' sales query.
    ''' </summary>
    Private Sub DisplayStatVenteModMois(ByVal pos As PanelPosition)
        If QueryIsRunning(SupportedQueries.StatVenteModMois, pos) Then
            Return
        End If

        Dim ph As cPanelHandler = panelList(pos)
        ph.Clear()
        ph.StartWorker(SupportedQueries.StatVenteModMois)
    End Sub

    ''' <summary>
    ''' Sales amount and quantity are two bar series on one Y axis with currency format, and model
    ''' names label the X axis.
    ''' </summary>
    Private Sub CompleteDisplayStatVenteModMois(ByVal pnl As cPanelHandler)
        Dim gr As New ucGraph
        gr.BackColor = Color.Snow
        gr.ContextMenuStrip = Me.contextMenuTopPanels
        gr.Dock = DockStyle.Fill
        gr.NoHeaderBackground()
        gr.SetTitle(My.Resources.TxtStatistiquesDeVentesDuMoisParModele)
        gr.SetAxesText(My.Resources.TxtModeles, My.Resources.ButtonMontant)
        gr.BindSeries(pnl.CurrentDV, "Montant", 0, "Libelle")
        gr.BindSeries(pnl.CurrentDV, "Quantite", 1)
        gr.SetAxisYFormat("c")
        gr.SetLegendText(New String() {My.Resources.TxtPV, My.Resources.ButtonQuantite})
        gr.ShowLegend()
        gr.RotateAxisX()
        pnl.DisplayPanelControl(gr)
    End Sub

    Private Function ComputeStatVenteModMois() As DataView
        ' CONVERT style 103 reads the inserted dates as day/month/year, so the query expects the
        ' month bounds to be formatted that way.
        Const sqlString As String = "SELECT TOP 15 Model.nom As Libelle, SUM(prixVente * quantite) AS Montant, SUM(quantite) AS Quantite FROM StatVente  WITH (nolock) INNER JOIN Model  WITH (nolock) ON StatVente.idMod = Model.id INNER JOIN FournMag  WITH (nolock) ON Model.idFourn = FournMag.id INNER JOIN FournMag Magasin  WITH (nolock) ON StatVente.idMag = Magasin.id WHERE (Magasin.id IN (SELECT idMag FROM magView  WITH (nolock) WHERE (idPoste = {0}))) AND (StatVente.date >= CONVERT(DATETIME, '{1}', 103) AND StatVente.date <= CONVERT(DATETIME, '{2}', 103)) GROUP BY Model.nom ORDER BY Montant DESC"

        Try
            Using da As New SqlDataAdapter(String.Format(sqlString, slBase.defs.MyPoste.PosteId, slBase.Utils.FirstDayOfMonth(Today), slBase.Utils.LastDayOfMonth(Today)), slConnect.defs.gDBConfigMgr.cxString)
                Dim dt As New DataTable("MyDt")
                da.Fill(dt)
                Return dt.DefaultView
            End Using
        Catch ex As Exception
            lastPanelError = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only one CaisseTB graph can exist across all slots, so the method returns when GetPanel
    ''' already finds one. No worker is involved: CurrentQuery is set here by hand, the control is
    ''' attached directly, and the timer drives later refreshes.
    ''' </summary>
    Private Sub DisplayCaisseTBGraph(ByVal pos As PanelPosition)
        If Not GetPanel(SupportedQueries.CaisseTBGraph) Is Nothing Then Return
        Dim ph As cPanelHandler = panelList(pos)
        ph.Clear()
        ph.CurrentQuery = SupportedQueries.CaisseTBGraph

        Dim cc As New ucCaisseTBGraph
        cc.BackColor = Color.Snow
        cc.ContextMenuStrip = Me.contextMenuTopPanels
        cc.Dock = DockStyle.Fill
        ph.DisplayPanelControl(cc)
        ph.SetTimer(timerTBCaissesGraph, refreshTimout)

        DisplayBackgroundLogo()
    End Sub

    ''' <summary>
    ''' Finds whichever slot currently shows the graph; once that panel is cleared GetPanel returns
    ''' Nothing and the tick does nothing.
    ''' </summary>
    Private Sub timerTBCaissesGraph_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerTBCaissesGraph.Tick
        Dim ph As cPanelHandler = GetPanel(SupportedQueries.CaisseTBGraph)
        If Not ph Is Nothing Then
            ph.RefreshPanelControl()
        End If
    End Sub
#End Region

#Region "Grids Panels"

    ''' <summary>
    ''' Follows the same single-instance, timer-driven path as DisplayCaisseTBGraph, using the grid
    ''' control instead.
    ''' </summary>
    Private Sub DisplayCaisseTBGrid(ByVal pos As PanelPosition)
        If Not GetPanel(SupportedQueries.CaisseTBGrid) Is Nothing Then Return
        Dim ph As cPanelHandler = panelList(pos)
        ph.Clear()
        ph.CurrentQuery = SupportedQueries.CaisseTBGrid

        Dim cc As New ucCaisseTBGrid
        cc.ContextMenuStrip = Me.contextMenuTopPanels
        cc.Dock = DockStyle.Fill
        ph.DisplayPanelControl(cc)

        cc.SetBackColor(Color.Snow)

        ph.SetTimer(timerTBCaissesGrid, refreshTimout)
        DisplayBackgroundLogo()
    End Sub

    ''' <summary>
    ''' Refreshes the grid control in place wherever it is shown; there is no new query path or
    ''' worker here.
    ''' </summary>
    Private Sub timerTBCaissesGrid_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerTBCaissesGrid.Tick
        Dim ph As cPanelHandler = GetPanel(SupportedQueries.CaisseTBGrid)
        If Not ph Is Nothing Then
            ph.RefreshPanelControl()
        End If
    End Sub

#End Region

#Region "Workers"
    ''' <summary>
    ''' Runs on the worker thread with the query id that was passed when the worker started. It
    ''' records that id and the resulting DataView on the top-right slot, and the completed handler
    ''' later reads them on the UI thread.
    ''' </summary>
    Private Sub workerPanelRight_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles workerPanelRight.DoWork
        panelList(PanelPosition.TopRight).CurrentQuery = e.Argument
        panelList(PanelPosition.TopRight).CurrentDV = ProcessGraphWork(e.Argument)
        e.Result = Nothing
        DisplayBackgroundLogo()
    End Sub

    ''' <summary>
    ''' Does the same for the top-left slot, which has its own worker, so both slots can load at the
    ''' same time.
    ''' </summary>
    Private Sub workerPanelLeft_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles workerPanelLeft.DoWork
        panelList(PanelPosition.TopLeft).CurrentQuery = e.Argument
        panelList(PanelPosition.TopLeft).CurrentDV = ProcessGraphWork(e.Argument)
        DisplayBackgroundLogo()
    End Sub

    ''' <summary>
    ''' Only StockFourn and StatVenteModMois produce data. Any other id returns Nothing, which the
    ''' completion step handles like a failed query.
    ''' </summary>
    Private Function ProcessGraphWork(ByVal theQuery As SupportedQueries) As DataView
        Select Case theQuery
            Case SupportedQueries.StockFourn : Return ComputeStockFourn()
            Case SupportedQueries.StatVenteModMois : Return ComputeStatVenteModMois()
            Case SupportedQueries.None : Return Nothing
            Case Else : Return Nothing
        End Select
    End Function

    Private Sub workerPanelRight_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles workerPanelRight.RunWorkerCompleted
        EndWorkerPanelProcessing(PanelPosition.TopRight)
    End Sub

    Private Sub workerPanelLeft_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles workerPanelLeft.RunWorkerCompleted
        EndWorkerPanelProcessing(PanelPosition.TopLeft)
    End Sub

    ''' <summary>
    ''' Picks one of three outcomes. Nothing shows lastPanelError, zero rows shows the no-data view,
    ''' and otherwise CompleteDisplayPanel builds the chart. lastPanelError is shared by both
    ''' workers, so it holds the message from the most recent failure of either.
    ''' </summary>
    Private Sub EndWorkerPanelProcessing(ByVal pos As PanelPosition)
        Dim ph As cPanelHandler = panelList(pos)
        If ph.CurrentDV Is Nothing Then
            ph.DisplayError(lastPanelError)
        ElseIf ph.CurrentDV.Count = 0 Then
            ph.DisplayNoData()
        Else
            CompleteDisplayPanel(ph)
        End If
    End Sub
#End Region

#Region "Options Menu"
    ''' <summary>
    ''' Each slot menu handler asks ValidateControl for a target slot and does nothing when it gets
    ''' None.
    ''' </summary>
    Private Sub cMnuTBCaissesGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuTBCaissesGraph.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            DisplayPanel(pos, SupportedQueries.CaisseTBGraph)
        End If
    End Sub
    Private Sub cMnuTBCaissesGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuTBCaissesGrid.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            DisplayPanel(pos, SupportedQueries.CaisseTBGrid)
        End If
    End Sub

    Private Sub cMnuRepartStockFourn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuRepartStockFourn.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            DisplayPanel(pos, SupportedQueries.StockFourn)
        End If
    End Sub

    Private Sub cMnuStatVenteModMois_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuStatVenteModMois.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            DisplayPanel(pos, SupportedQueries.StatVenteModMois)
        End If
    End Sub

    ''' <summary>
    ''' Clears the chosen slot, then updates the background logo as the Display methods do after a
    ''' change.
    ''' </summary>
    Private Sub cMnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuDelete.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            panelList(pos).Clear()
            DisplayBackgroundLogo()
        End If
    End Sub

    ''' <summary>
    ''' CaisseTB panels refresh their existing control in place. Other panels run their whole
    ''' display path again, including the query worker.
    ''' </summary>
    Private Sub cMnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuRefresh.Click
        Dim pos As PanelPosition = ValidateControl()
        If pos <> PanelPosition.None Then
            Select Case panelList(pos).CurrentQuery
                Case SupportedQueries.CaisseTBGraph, SupportedQueries.CaisseTBGrid
                    panelList(pos).RefreshPanelControl()
                Case Else
                    DisplayPanel(pos, panelList(pos).CurrentQuery)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opens the panel options on page 0, while the info menu opens page 2.
    ''' </summary>
    Private Sub cMnuConfigGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuConfigTopPanels.Click
        DisplayPanelOptions(0)
    End Sub

#End Region

#Region "Alert Menu"
    ''' <summary>
    ''' A manual refresh is ignored while workerInfo is still running, which avoids the exception
    ''' RunWorkerAsync raises when busy.
    ''' </summary>
    Private Sub cMnuRefreshInfos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuRefreshInfos.Click
        If Not workerInfo.IsBusy Then
            workerInfo.RunWorkerAsync()
        End If
    End Sub

    Private Sub cMnuConfigInfos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuConfigInfos.Click
        DisplayPanelOptions(2)
    End Sub
#End Region

End Class
