' Loads, edits, saves and applies the layout of the form's four dashboard panels, and handles the
' tools, help, operation-list and keyboard events of the form. Panel settings are read from
' configuration into panelOptions, edited in a dialog, written back, and applied by RefreshPanels,
' which dispatches each top panel's query and starts timers for the two bottom panels. InitPanels
' must run first, because it fills the position-to-handler map and the info descriptor table that
' every later lookup indexes directly. The info grid is filled by a background worker that
' marshals back to the UI thread, started both when the info list changes and on a timer. The same
' access-right and stock-tracking tests gate each panel choice in the menus, in the configuration
' lists and again at dispatch.
Imports Syvoza.slBase
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slConfigMgr

Partial Public Class frmDetail
    Inherits slCommun.frmMain


#Region " variables locales "


#End Region

    ''' <summary>
    ''' Called from InitPanels before the first RefreshPanels, so the saved choices are in
    ''' panelOptions before anything is displayed; it also hides menu entries the current rights do
    ''' not allow.
    ''' </summary>
    Private Sub LoadPanelOptions()
        panelOptions = (ConfigurationManager.Read("PanelConfig"))

        ' A PanelConfig never saved reads back with no info list (Nothing); an empty list is a saved
        ' choice of no information. When it is missing, both top panels are set to 0 (no panel)
        ' and the defaults are saved at once.
        If panelOptions.m_InfoList Is Nothing Then
            panelOptions.m_InfoList = ""
            panelOptions.m_PanelLeft = 0
            panelOptions.m_PanelRight = 0
            SavePanelOptions()
        End If

        ' The stock-tracking right hides the supplier stock distribution entry.
        ' DisplayPanelOptions and DisplayPanel use the same test, so that panel can be neither
        ' chosen nor shown.
        If gAdminOptMgr.HasRight(PosteAccess.SuiviStock) Then
            'on masque si licence stock
            cMnuRepartStockFourn.Visible = False
        End If

        ' The two cash-register dashboard entries need Caisses or Detail access, the same
        ' condition checked when building the choice lists and when dispatching in DisplayPanel.
        If Not (gAccessRights.HasAccess(UserAccess.Caisses) Or gAccessRights.HasAccess(UserAccess.Detail)) Then
            'on masque pour GrClient et Groupe
            cMnuTBCaissesGraph.Visible = False
            cMnuTBCaissesGrid.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole panelOptions object under the same key LoadPanelOptions reads, so every
    ''' field edited in memory is persisted together.
    ''' </summary>
    Private Sub SavePanelOptions()
        ConfigurationManager.Write("PanelConfig", panelOptions)
    End Sub

    ''' <summary>
    ''' Inside this method the local panelList and infoList are plain ArrayLists of choices for the
    ''' dialog; they shadow the form's fields of the same names, so the position map and info
    ''' descriptor table cannot be reached here under those names.
    ''' </summary>
    Private Sub DisplayPanelOptions(ByVal panelNumber As Integer)
        Dim panelList As New ArrayList

        If gAccessRights.HasAccess(UserAccess.Caisses) Or gAccessRights.HasAccess(UserAccess.Detail) Then
            panelList.Add(New cListItem(My.Resources.TxtTableauDeBordDesCaissesGraphe, SupportedQueries.CaisseTBGraph))
            panelList.Add(New cListItem(My.Resources.TxtTableauDeBordDesCaissesGrille, SupportedQueries.CaisseTBGrid))
        End If

        If Not gAdminOptMgr.HasRight(PosteAccess.SuiviStock) Then
            'on masque si licence stock
            panelList.Add(New cListItem(My.Resources.TxtRepartitionDesStocksParFournisseur, SupportedQueries.StockFourn))
        End If

        ' Monthly sales by model is offered with no right check, matching DisplayPanel, which
        ' dispatches it unconditionally.
        panelList.Add(New cListItem(My.Resources.TxtStatistiquesDeVentesDuMoisParModele, SupportedQueries.StatVenteModMois))

        ' Built with exactly the same conditions as panelList, so both lists passed to the dialog
        ' currently hold the same entries.
        Dim privilegedPanelList As New ArrayList
        If gAccessRights.HasAccess(UserAccess.Caisses) Or gAccessRights.HasAccess(UserAccess.Detail) Then
            privilegedPanelList.Add(New cListItem(My.Resources.TxtTableauDeBordDesCaissesGraphe, SupportedQueries.CaisseTBGraph))
            privilegedPanelList.Add(New cListItem(My.Resources.TxtTableauDeBordDesCaissesGrille, SupportedQueries.CaisseTBGrid))
        End If

        If Not gAdminOptMgr.HasRight(PosteAccess.SuiviStock) Then
            'on masque si licence stock
            privilegedPanelList.Add(New cListItem(My.Resources.TxtRepartitionDesStocksParFournisseur, SupportedQueries.StockFourn))
        End If

        privilegedPanelList.Add(New cListItem(My.Resources.TxtStatistiquesDeVentesDuMoisParModele, SupportedQueries.StatVenteModMois))

        ' Each choice carries a SupportedInfos value; the dialog's InfoList string is later split
        ' on "|" and converted with CInt by RefreshInfoList, so it must hold those values as
        ' integers separated by "|".
        Dim infoList As New ArrayList
        infoList.Add(New cListItem(My.Resources.TxtNombreDeVentesDeLaJournee, SupportedInfos.nbrVentesJour))
        infoList.Add(New cListItem(My.Resources.TxtChiffreDAffaireDeLaJournee, SupportedInfos.CAJour))
        infoList.Add(New cListItem(My.Resources.TxtModeleDuMoisStatsVentes, SupportedInfos.ModeleMois))
        infoList.Add(New cListItem(My.Resources.TxtModeleDeLaSemaineStatsVentes, SupportedInfos.ModeleSemaine))
        infoList.Add(New cListItem(My.Resources.TxtVendeurDeLaSemaineStatsVentes, SupportedInfos.VendeurSemaine))
        infoList.Add(New cListItem(My.Resources.TxtChiffreDAffaireDuMoisStatsVentes, SupportedInfos.CAMois))

        ' The dialog is seeded with the current options; only on OK are the five values copied
        ' back, saved and applied. Cancel leaves panelOptions and the display untouched.
        Using frmConf As New frmPanelConfig(panelList, privilegedPanelList, infoList, panelNumber)
            frmConf.InfoList = panelOptions.m_InfoList
            frmConf.LeftPanel = panelOptions.m_PanelLeft
            frmConf.RightPanel = panelOptions.m_PanelRight
            frmConf.HideTracePanel = panelOptions.m_hideTrace
            frmConf.HideLowerPanels = panelOptions.m_hideLowerPanels

            If frmConf.ShowDialog() = DialogResult.OK Then
                panelOptions.m_InfoList = frmConf.InfoList
                panelOptions.m_PanelLeft = frmConf.LeftPanel
                panelOptions.m_PanelRight = frmConf.RightPanel
                panelOptions.m_hideTrace = frmConf.HideTracePanel
                panelOptions.m_hideLowerPanels = frmConf.HideLowerPanels
                SavePanelOptions()
                RefreshPanels()
            End If
        End Using
        panelList.Clear()
        privilegedPanelList.Clear()
        infoList.Clear()
    End Sub

    ''' <summary>
    ''' Pairs each of the four positions with its panel control and the worker that fills it.
    ''' RefreshPanels, QueryIsRunning, GetPanel and HasPanelDisplayed index this map by position, so
    ''' it must be filled before any of them runs.
    ''' </summary>
    Private Sub InitPanels()
        panelList.Add(PanelPosition.TopRight, New cPanelHandler(pnlTopRight, workerPanelRight))
        panelList.Add(PanelPosition.TopLeft, New cPanelHandler(pnlTopLeft, workerPanelLeft))
        panelList.Add(PanelPosition.BottomRight, New cPanelHandler(pnlDownRight, workerInfo))
        panelList.Add(PanelPosition.BottomLeft, New cPanelHandler(pnlDownLeft, workerTraces))

        ' The second argument is used by ProcessInfoPanel as a format specifier ("g", "c" or none)
        ' and the third picks the grid side: 0 is the left pair of columns, any other value the
        ' right pair. With these entries two infos go left and four go right.
        infoList.Add(SupportedInfos.nbrVentesJour, New cInfoData(My.Resources.TxtNbrVentesDuJour, "g", 0))
        infoList.Add(SupportedInfos.CAJour, New cInfoData(My.Resources.TxtCADeLaJournee, "", 0))
        infoList.Add(SupportedInfos.ModeleMois, New cInfoData(My.Resources.TxtModeleDuMois, "", 3))
        infoList.Add(SupportedInfos.ModeleSemaine, New cInfoData(My.Resources.TxtModeleDeLaSemaine, "", 3))
        infoList.Add(SupportedInfos.VendeurSemaine, New cInfoData(My.Resources.TxtVendeurDeLaSemaine, "", 3))
        infoList.Add(SupportedInfos.CAMois, New cInfoData(My.Resources.TxtCADuMois, "c", 3))

        ' Options must be loaded before RefreshPanels reads m_PanelLeft, m_PanelRight and the
        ' other fields.
        LoadPanelOptions()
        RefreshPanels()
    End Sub

    ''' <summary>
    ''' Returns True when a position other than skipPos already has the given query as its
    ''' CurrentQuery; skipPos itself is ignored even if it matches.
    ''' </summary>
    Private Function QueryIsRunning(ByVal query As SupportedQueries, ByVal skipPos As PanelPosition) As Boolean
        For Each pos As PanelPosition In panelList.Keys
            If panelList.Item(pos).CurrentQuery = query AndAlso pos <> skipPos Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first handler showing the query, or Nothing when no panel shows it, so callers
    ''' must test the result before use.
    ''' </summary>
    Private Function GetPanel(ByVal query As SupportedQueries) As cPanelHandler
        For Each pnl As cPanelHandler In panelList.Values
            If pnl.CurrentQuery = query Then
                Return pnl
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the two top panels are considered; bottom panels never count as displayed.
    ''' </summary>
    Private Function HasPanelDisplayed() As Boolean
        If panelList(PanelPosition.TopLeft).CurrentQuery = SupportedQueries.None _
            AndAlso panelList(PanelPosition.TopRight).CurrentQuery = SupportedQueries.None Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' lastPanelError is reset before every dispatch. A query with no case here, such as None, or
    ''' one whose right check fails, displays nothing and leaves the panel as it was rather than
    ''' clearing it.
    ''' </summary>
    Private Sub DisplayPanel(ByVal pos As PanelPosition, ByVal query As SupportedQueries)
        lastPanelError = ""

        ' Rights are checked again at dispatch because a saved configuration can name a panel that
        ' the current rights no longer offer.
        Select Case query
            Case SupportedQueries.StockFourn
                If Not gAdminOptMgr.HasRight(PosteAccess.SuiviStock) Then
                    'on masque si licence stock
                    DisplayStockFourn(pos)
                End If

            Case SupportedQueries.StatVenteModMois
                DisplayStatVenteModMois(pos)

            Case SupportedQueries.CaisseTBGraph
                If gAccessRights.HasAccess(UserAccess.Caisses) Or gAccessRights.HasAccess(UserAccess.Detail) Then
                    'on masque pour GrClient et Groupe
                    DisplayCaisseTBGraph(pos)
                End If

            Case SupportedQueries.CaisseTBGrid
                If gAccessRights.HasAccess(UserAccess.Caisses) Or gAccessRights.HasAccess(UserAccess.Detail) Then
                    'on masque pour GrClient et Groupe
                    DisplayCaisseTBGrid(pos)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on the handler's CurrentQuery, so it only does useful work after a query has been
    ''' set on that handler.
    ''' </summary>
    Private Sub CompleteDisplayPanel(ByVal pnl As cPanelHandler)
        Select Case pnl.CurrentQuery
            Case SupportedQueries.StockFourn
                CompleteDisplayStockFourn(pnl)

            Case SupportedQueries.StatVenteModMois
                CompleteDisplayStatVenteModMois(pnl)

                'tous les autres cas sont asynchrones (et donc gérés par le worker)
        End Select
    End Sub

    ''' <summary>
    ''' A stored value of 0 means no panel, as written by the defaults in LoadPanelOptions; any
    ''' other value is passed to DisplayPanel as a SupportedQueries value.
    ''' </summary>
    Private Sub RefreshPanels()
        If panelOptions.m_PanelLeft = 0 Then
            panelList(PanelPosition.TopLeft).Clear()
        Else
            DisplayPanel(PanelPosition.TopLeft, panelOptions.m_PanelLeft)
        End If

        If panelOptions.m_PanelRight = 0 Then
            panelList(PanelPosition.TopRight).Clear()
        Else
            DisplayPanel(PanelPosition.TopRight, panelOptions.m_PanelRight)
        End If

        DisplayBackgroundLogo()

        ' Hiding the lower panels clears both bottom handlers, collapses row 1 of
        ' TableLayoutPanel1 to height 0 and removes the grid tooltips; showing them restores the
        ' row to 84.
        If panelOptions.m_hideLowerPanels Then
            panelList(PanelPosition.BottomLeft).Clear()
            panelList(PanelPosition.BottomRight).Clear()
            TableLayoutPanel1.RowStyles(1).Height = 0

            tTip.SetToolTip(lstInfos, "")
            tTip.SetToolTip(lstEvents, "")
        Else
            ' The info panel timer always starts when the lower panels are shown; the trace panel
            ' starts its timer only when traces are not hidden and the stock-tracking right is
            ' absent, and that combined condition is also passed to RefreshTraces.
            panelList(PanelPosition.BottomRight).SetTimer(timerInfoPanel, refreshTimout)
            If panelOptions.m_hideTrace OrElse gAdminOptMgr.HasRight(PosteAccess.SuiviStock) Then
                panelList(PanelPosition.BottomLeft).Clear()
            Else
                panelList(PanelPosition.BottomLeft).SetTimer(traceInfoPanel, refreshTimout)
            End If

            RefreshInfoList(panelOptions.m_InfoList)
            RefreshTraces(panelOptions.m_hideTrace OrElse gAdminOptMgr.HasRight(PosteAccess.SuiviStock))
            TableLayoutPanel1.RowStyles(1).Height = 84
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds displayInfoList from the stored string in order; for example "2|5" yields the
    ''' SupportedInfos values 2 then 5. An empty string leaves the list empty, and the grid is still
    ''' refreshed, so it ends up blank. An empty or non-numeric piece, such as one left by a
    ''' trailing "|", makes CInt throw.
    ''' </summary>
    Private Sub RefreshInfoList(ByVal strInfoList As String)
        displayInfoList.Clear()
        If strInfoList.Length <> 0 Then
            Dim infoarray As String() = strInfoList.Split("|")
            Dim info As SupportedInfos
            For Each str As String In infoarray
                info = CInt(str)
                displayInfoList.Add(info)
            Next
        End If

        ' While a fill is running no second run starts; the next timer tick shows the new list.
        If Not workerInfo.IsBusy Then
            workerInfo.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' The timer interval comes from SetTimer in RefreshPanels; each tick refreshes the values
    ''' unless a fill is still running.
    ''' </summary>
    Private Sub timerInfoPanel_Tick(sender As Object, e As EventArgs) Handles timerInfoPanel.Tick
        If Not workerInfo.IsBusy Then
            workerInfo.RunWorkerAsync()
        End If
    End Sub

#Region " worker 'info panel' "

    ''' <summary>
    ''' Invoke blocks this worker thread until ProcessInfoPanel returns, so IsBusy stays True for
    ''' the whole fill and the busy checks elsewhere hold.
    ''' </summary>
    Private Sub workerInfo_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles workerInfo.DoWork
        ' The fill touches the grid and reads displayInfoList, so it runs on the UI thread.
        Me.Invoke(New MethodInvoker(AddressOf ProcessInfoPanel))
    End Sub

    ''' <summary>
    ''' Columns 0 and 1 take left label and value, column 2 is a spacer, and columns 3 and 4 take
    ''' right label and value. Each side holds at most four rows; further infos for a full side are
    ''' dropped without notice. Redraw is off during the fill to avoid repainting per cell.
    ''' </summary>
    Private Sub ProcessInfoPanel()

        Me.lstInfos.Redraw = False
        Me.lstInfos.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

        Dim info As SupportedInfos
        Dim leftRow As Integer
        Dim rightRow As Integer
        Dim strData As String

        For Each info In displayInfoList
            ' The format is built from the descriptor, e.g. CAMois with "c" gives "{0:c}" and a
            ' currency string, and nbrVentesJour with "g" gives "{0:g}".
            strData = String.Format("{0:" & infoList.Item(info).dataType & "}", GetInfo(info))
            If infoList.Item(info).dataCol = 0 Then
                ' Rows are counted separately per side, in displayInfoList order. The four
                ' right-side descriptors fill exactly four rows; a duplicated entry in the stored
                ' list would be shown twice and could push others out.
                If leftRow < 4 Then
                    Me.lstInfos.Item(leftRow, 0) = infoList.Item(info).labelText
                    Me.lstInfos.Item(leftRow, 1) = strData
                    leftRow += 1
                End If
            Else
                If rightRow < 4 Then
                    Me.lstInfos.Item(rightRow, 3) = infoList.Item(info).labelText
                    Me.lstInfos.Item(rightRow, 4) = strData
                    rightRow += 1
                End If
            End If
        Next

        ' Gives the empty middle column some content so that AutoSizeCols leaves it a visible
        ' width between the two pairs.
        lstInfos.Item(0, 2) = "   "

        Me.lstInfos.Redraw = True
        Me.lstInfos.AutoSizeCols()

    End Sub


#End Region

#Region " options "

    ''' <summary>
    ''' After OK, data sync and image transfer run only if the dialog flags them, then the
    ''' background colour is reapplied from the workstation settings; Cancel returns without any of
    ''' these steps.
    ''' </summary>
    Protected Overrides Function ShowOptions() As DialogResult
        Using options As New frmOptions
            If options.ShowDialog() = DialogResult.OK Then
                If options.MustUpdateData Then
                    SyncData()
                End If
                If options.MustUpdateImages Then
                    StartImageFileTransfer()
                End If

                Me.TableLayoutPanel1.BackColor = Color.FromArgb(slBase.defs.MyPoste.MainWindowBackColor)
                Return Windows.Forms.DialogResult.OK
            End If
        End Using

        Return Windows.Forms.DialogResult.Cancel
    End Function

#End Region

#Region " menu outils, aide, bden "

    ''' <summary>
    ''' The title is refreshed whatever the options dialog returned.
    ''' </summary>
    Private Sub cmd_ToolsConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ToolsConfig.Click
        ShowOptions()
        SetTitle()
    End Sub

    Private Sub cmd_ToolsMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_ToolsMail.Click
        OpenMessages()
    End Sub

    Private Sub cmd_ToolsNewMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_ToolsNewMail.Click
        slCommun.frmMain.NewMessage()
    End Sub

    Private Sub cmd_ToolsPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ToolsPurge.Click
        Using delete As New frmDelete
            delete.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The about dialog's result selects an action: Retry runs the web update, Ignore triggers the
    ''' download call, and any other result does nothing.
    ''' </summary>
    Private Sub cmd_HelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_HelpAbout.Click
        Using about As New frmAbout
            Select Case about.ShowDialog(Me)
                Case System.Windows.Forms.DialogResult.Retry
                    ProcessWebUpdate()

                Case System.Windows.Forms.DialogResult.Ignore
                    cTeamViewer.DownloadTeamViewer()
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Handles both the help button and the help menu entry, opening the table of contents of
    ''' gHelpFileName.
    ''' </summary>
    Private Sub cmd_HelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btHelp.Click, cmd_HelpContents.Click
        Help.ShowHelp(Me, gHelpFileName, HelpNavigator.TableOfContents)

    End Sub

    Private Sub cmd_HelpWebSyvoza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_HelpWebSyvoza.Click
        slBase.Utils.OpenSyvozaWebpage("")
    End Sub

    Private Sub cmd_HelpMailSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_HelpMailSupport.Click
        slBase.Utils.SendEmail("support@vendor.example")
    End Sub

    ''' <summary>
    ''' Launches the trace configuration program from the application folder. Only a missing file is
    ''' caught and reported with the folder path; any other exception propagates.
    ''' </summary>
    Private Sub cmd_HelpTrace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_HelpTrace.Click
        Try
            Shell(Application.StartupPath & "\traceconfig.exe", AppWinStyle.NormalFocus)
        Catch exc As IO.FileNotFoundException
            SyvozaMessage.Show(String.Format(My.Resources.ErrorLeProgramme0TraceconfigExeNAPuEtreTrouve, Application.StartupPath), My.Resources.TitleCommandeImpossible, SyvozaMessageBoxButtons._OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuOptTeamViewer_Click(sender As Object, e As EventArgs) Handles mnuOptTeamViewer.Click
        cTeamViewer.StartTeamViewer()
    End Sub

#End Region

#Region " Liste des bons "

    ''' <summary>
    ''' The three handlers let the modal operations list open the detail form of a selected document
    ''' while the list stays open.
    ''' </summary>
    Private Sub cmd_ConsOperations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_ConsOperations.Click
        Using frm As New slBons.frmOperations
            AddHandler frm.ShowBonClient, AddressOf ShowBonClient
            AddHandler frm.ShowFactureAvoir, AddressOf ShowFactureAvoir
            AddHandler frm.ShowInvent, AddressOf ShowInvent
            frm.ShowDialog()
        End Using
    End Sub

#Region " consultation des bons "

    ''' <summary>
    ''' Customer orders and delivery notes open their detail forms with automatic printing off;
    ''' preparation notes and any other operation type open nothing.
    ''' </summary>
    Private Sub ShowBonClient(ByVal sender As Object, ByVal e As slBons.ShowBonClientEventArgs)
        Select Case e.TypeOp
            Case TypeOperation.BonClient
                Using frm As New dtBons2.frmDetailBCClient
                    frm.ShowDialog(e.IdBon, slBaseGrid.defs.AutoPrintMode.None)
                End Using

            Case TypeOperation.BonLivraison
                Using frm As New dtBons2.frmDetailBLClient
                    frm.ShowDialog(e.IdBon, slBaseGrid.defs.AutoPrintMode.None)
                End Using

            Case TypeOperation.BonPreparation
        End Select
    End Sub

    Private Sub ShowFactureAvoir(ByVal sender As Object, ByVal e As slBons.ShowFactureAvoirEventArgs)
        ' e.Libre picks the free-form invoice detail form; the CType gives both branches of If the
        ' common type frmDetailBon.
        Using frm As slBons.frmDetailBon = If(e.Libre, CType(New dtBons2.frmDetailFALibre, slBons.frmDetailBon), New dtBons2.frmDetailFA)
            frm.ShowDialog(e.IdBon, slBaseGrid.defs.AutoPrintMode.None)
        End Using
    End Sub

    Private Sub ShowInvent(ByVal sender As Object, ByVal e As slBons.ShowInventEventArgs)
        Using frm As New frmInventDetail
            frm.ShowDialog(e.IdInvent)
        End Using
    End Sub

#End Region

#End Region

#Region " evènements form "

    ''' <summary>
    ''' Only unmodified keys are handled: F2 to F9, F11 and F12 each select one ribbon tab, and
    ''' every other key is ignored.
    ''' </summary>
    Private Sub frmDetail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.F2
                    rbTabFiches.Selected = True

                Case Keys.F3
                    rbTabFourn.Selected = True

                Case Keys.F4
                    rbTabInterne.Selected = True

                Case Keys.F5
                    rbTabStocks.Selected = True

                Case Keys.F6
                    rbTabCaisses.Selected = True

                Case Keys.F7
                    rbTabStats.Selected = True

                Case Keys.F8
                    rbTabEtiq.Selected = True

                Case Keys.F9
                    rbTabFidel.Selected = True

                Case Keys.F11
                    rbTabGC.Selected = True

                Case Keys.F12
                    rbTabTools.Selected = True

            End Select
        End If
    End Sub

    ''' <summary>
    ''' At widths under 1024 pixels the configurable toolbar is hidden, and it is shown again once
    ''' the form is widened.
    ''' </summary>
    Private Sub frmDetail_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.Width < 1024 Then
            ' en mode degrade, on ne peut pas afficher toutes les barres : on cache donc 
            ' la partie qt
            RibbonConfigToolBar1.Visible = False
        Else
            RibbonConfigToolBar1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' SaveQAT runs on every FormClosing event before the form closes.
    ''' </summary>
    Private Sub frmDetail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveQAT()
    End Sub

#End Region

End Class
