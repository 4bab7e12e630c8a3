' Shows a per-group summary of clock-in and disconnect events, either for every seller in one
' chosen store or for every store for one chosen seller, selected by two radio buttons. BeforeFill
' narrows the database query by the current mode and date range. FillGrid sorts the loaded events
' by group key and date and walks them as a small state machine, adding up clocked minutes and
' counting anomalies per grid row. ZoomGrid filters the same data view down to one seller/store
' pair for the detail dialog. FillGrid clears that filter before the next reload.
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid
Imports Syvoza.slCaisse.cVendeurMgr
Imports Syvoza.slCommun
Imports Syvoza.slCommun.cGridColDesc
Imports Syvoza.slCommun.defs

Partial Public Class frmPointeuse
    Inherits frmBaseRech

    ''' <summary>
    ''' Each value indexes the grid column at the same position in myColList, so both lists must
    ''' keep the same order.
    ''' </summary>
    Private Enum colDef
        idVendeur
        idEvtMag

        nomVendeur
        nomMag
        duree
        strDuree
        anomalies

        lastCol
    End Enum

    ''' <summary>
    ''' Entries follow colDef order: two id columns, the two name columns, raw minutes, formatted
    ''' duration, then the anomaly count.
    ''' </summary>
    Dim myColList() As cGridColDesc = { _
       New cGridColDesc("idVendeur", gridColType.Text, 1), _
       New cGridColDesc("idEvtMag", gridColType.Text, 1), _
       New cGridColDesc(My.Resources.ButtonVendeur), _
       New cGridColDesc(My.Resources.ButtonMagasin), _
       New cGridColDesc("duree", gridColType.Text, 1), _
       New cGridColDesc(My.Resources.ButtonDuree), _
       New cGridColDesc("Anomalies", gridColType.Text, 1)}
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        colList = myColList
        hasTotalRow = False
    End Sub
    ''' <summary>
    ''' Only the active sellers are listed, and id 0 is excluded. ChangeFilter runs before showing
    ''' so the enabled controls match the radio button already checked.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        Me.SetIcon(My.Resources.Green_16)
        Me.RequiredAccess = UserAccess.acAnyAdmin

        SqlUtils.FillComboBox(Me.cbVendeurs, "Select id, prenom + ' ' + nom " & _
                    "from vendeur where actif = 1 and id <> 0")

        ChangeFilter()
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Enables only the selector that belongs to the chosen mode, and turns off the action buttons
    ''' until a new search is run.
    ''' </summary>
    Private Sub ChangeFilter()
        Me.cbVendeurs.Enabled = Me.rbVendeur.Checked
        Me.elemSel.Enabled = Me.rbMagasin.Checked

        Me.EnableActionButtons(False)
    End Sub

    ''' <summary>
    ''' In store mode the store is fixed, so only seller names are shown. In seller mode only store
    ''' names are shown.
    ''' </summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        Me.fgResult.Cols(colDef.nomVendeur).Visible = Me.rbMagasin.Checked
        Me.fgResult.Cols(colDef.nomMag).Visible = Me.rbVendeur.Checked

        Return MyBase.PreProcessSearch()
    End Function

    Protected Overrides Function FillGrid() As Integer
        Dim r As C1.Win.C1FlexGrid.Row = Nothing
        Dim i, j As Integer
        Dim keyCol As String
        Dim gridCol As Integer
        Dim ctVal As Integer
        Dim evtCur As Integer
        Dim curDate As Date
        Dim LastPointage As Date
        Dim evtType As typePointage = typePointage.tpNone

        Dim nTotalAnomalies As Integer

        ' -1 means no group has started yet, so the first row always opens a new grid row.
        j = -1

        If Me.rbMagasin.Checked Then
            ' Stores the single store selection before the fill, whose BeforeFill handler filters
            ' on gMagSelector.SelectedElemId.
            Me.elemSel.StoreMonoSelection()
        End If
        Me.BeginDatabaseSearch()
        ' Clears any seller/store filter left on the view by ZoomGrid, so the whole result set is
        ' counted and walked.
        Me.dvPointageVendeurs.RowFilter = ""
        Me.DSPointageVendeurs.Clear()
        Me.DSPointageVendeurs.Fill()
        Me.EndDatabaseSearch()
        If Me.dvPointageVendeurs.Count = 0 Then Return 0

        ' Sorting by the group key first makes each seller's or store's events contiguous, and in
        ' time order inside the group.
        If Me.rbMagasin.Checked Then
            Me.dvPointageVendeurs.Sort = "idVendeur, evtDate"
            keyCol = "idVendeur"
            gridCol = colDef.idVendeur
        Else
            Me.dvPointageVendeurs.Sort = "evtMag, evtDate"
            keyCol = "evtMag"
            gridCol = colDef.idEvtMag
        End If

        For i = 0 To Me.dvPointageVendeurs.Count - 1
            Me.StepProgressBar(i / Me.dvPointageVendeurs.Count)

            With Me.dvPointageVendeurs(i)
                ctVal = CType(.Item(keyCol), Integer)
                ' A key change ends the previous group. If that group is still clocked in on a day
                ' other than today, it counts as one anomaly.
                If j <> ctVal Then
                    If j <> -1 AndAlso evtType = typePointage.tpPointe _
                        Then
                        ' Comparing short date strings compares only the calendar day.
                        If LastPointage.ToShortDateString <> Date.Now.ToShortDateString Then
                            r(colDef.anomalies) = CInt(r(colDef.anomalies)) + 1
                            nTotalAnomalies += 1
                        End If
                    End If

                    j = ctVal
                    evtType = typePointage.tpNone
                    LastPointage = Date.Now
                    r = Me.fgResult.Rows.Add()
                    r(gridCol) = ctVal
                    r(colDef.nomVendeur) = CType(.Item("nomcomplet"), String)
                    r(colDef.nomMag) = CType(.Item("nommag"), String)
                    r(colDef.duree) = 0
                    r(colDef.anomalies) = 0

                End If

                evtCur = CType(.Item("evtType"), Integer)
                curDate = CType(.Item("evtDate"), Date)

                ' A clock-in while already clocked in is an anomaly. A clock-in after none or a
                ' disconnect opens a session.
                Select Case CType(evtCur, typePointage)
                    Case typePointage.tpNone
                    Case typePointage.tpPointe
                        LastPointage = curDate
                        Select Case evtType
                            Case typePointage.tpPointe
                                r(colDef.anomalies) = CInt(r(colDef.anomalies)) + 1
                                nTotalAnomalies += 1
                            Case typePointage.tpNone, typePointage.tpDisconnected
                                evtType = typePointage.tpPointe
                        End Select

                    Case typePointage.tpDisconnected
                        ' A disconnect closes an open session. Only same-day sessions add time:
                        ' 09:00 to 12:30 adds 210 minutes. Extra disconnects after the first
                        ' change nothing.
                        Select Case evtType
                            Case typePointage.tpPointe
                                If curDate.ToShortDateString <> LastPointage.ToShortDateString Then
                                    'Je considere que l'on ne peut pas etre connecte 2 jours de suite
                                    'cette considération pose trop de problèmes. D'ailleurs, il est possible que 
                                    'plusieurs vendeurs soient connectés en me^me temps, et chacun a sa session...
                                Else
                                    ' TotalMinutes is a Double, so fractional minutes build up in
                                    ' the cell until CInt rounds them when the duration is
                                    ' formatted.
                                    r(colDef.duree) = CInt(r(colDef.duree)) + curDate.Subtract(LastPointage).TotalMinutes
                                End If
                                LastPointage = curDate
                                evtType = typePointage.tpDisconnected

                            Case typePointage.tpDisconnected
                            Case typePointage.tpNone
                                evtType = typePointage.tpDisconnected
                        End Select
                End Select
            End With
        Next i

        ' The last group gets no key change, so its open-session check is repeated here. r always
        ' exists here because the empty result returned early.
        If evtType = typePointage.tpPointe Then
            If LastPointage.ToShortDateString <> Date.Now.ToShortDateString Then
                r(colDef.anomalies) = CInt(r(colDef.anomalies)) + 1
                nTotalAnomalies += 1
            End If
        End If

        ' Starts at 1 to skip the grid's fixed header row. For 210 minutes, TotalHours is 3.5,
        ' truncated to 3, and Minutes is 30.
        For i = 1 To Me.fgResult.Rows.Count - 1
            Me.fgResult.Item(i, colDef.strDuree) = String.Format(My.Resources.TxtFormatH1Min, _
                                                                 CInt(Int(TimeSpan.FromMinutes(CInt(Me.fgResult.Item(i, colDef.duree))).TotalHours)), _
                                                                 TimeSpan.FromMinutes(CInt(Me.fgResult.Item(i, colDef.duree))).Minutes)
        Next
        ' The anomaly column appears only when at least one anomaly was found in any group.
        Me.fgResult.Cols(colDef.anomalies).Visible = (nTotalAnomalies <> 0)

        ' Returns the number of event rows read, not the number of grid rows.
        Return Me.dvPointageVendeurs.Count

    End Function

    ''' <summary>
    ''' Opens the detail dialog for one row. The same view is filtered down to that seller and store
    ''' before being passed to the dialog.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using dlg As frmPointeuseDetail = New frmPointeuseDetail()
            dlg.Mag = CType(gridRow(colDef.nomMag), String)
            dlg.Vendeur = CType(gridRow(colDef.nomVendeur), String)
            dlg.Periode = String.Format(My.Resources.TxtFormatDu0Au1, _
                                        Me.ucDateSel.StartDateStr, _
                                        Me.ucDateSel.EndDateStr)

            If Me.rbMagasin.Checked Then
                ' In store mode the store comes from the selector and the seller from the row. In
                ' seller mode it is the other way round.
                dlg.IdMag = gMagSelector.SelectedElemId
                dlg.IdVendeur = CType(gridRow(colDef.idVendeur), Integer)
                Me.dvPointageVendeurs.RowFilter = String.Format("idVendeur={0} and evtMag ={1}", _
                                                                gridRow(colDef.idVendeur), _
                                                                gMagSelector.SelectedElemId)
            Else
                dlg.IdMag = CType(gridRow(colDef.idEvtMag), Integer)
                dlg.IdVendeur = CInt(Me.cbVendeurs.SelectedValue)
                Me.dvPointageVendeurs.RowFilter = String.Format("idVendeur={0} and evtMag ={1}", _
                                                                Me.cbVendeurs.SelectedValue, _
                                                                gridRow(colDef.idEvtMag))
            End If

            ' Retry from the dialog reruns the whole search, which also resets the row filter set
            ' here.
            If dlg.ShowDialog(Me.dvPointageVendeurs) = DialogResult.Retry Then
                Me.ProcessStartSearch()
            End If
        End Using

    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return My.Resources.TitleRecapitulatifDesPointages
    End Function
    ''' <summary>
    ''' The first header line names the fixed store or seller, and the second gives the date range.
    ''' </summary>
    Protected Overrides Sub PrepareHeaders()
        headerTable = cp.PrepareHeaderTable()

        If Me.rbMagasin.Checked Then
            headerTable.Cells(0, 0).Text = My.Resources.TxtMagasin & gMagSelector.SelectedElemName
        Else
            headerTable.Cells(0, 0).Text = My.Resources.TxtVendeur & Me.cbVendeurs.Text
        End If

        headerTable.Cells(1, 0).Text = String.Format(My.Resources.TxtPageDeDateDu0Au1, _
                                     Me.ucDateSel.StartDateStr, _
                                     Me.ucDateSel.EndDateStr)
    End Sub

    ''' <summary>
    ''' Both radio buttons route to ChangeFilter so the enabled controls always follow the checked
    ''' mode.
    ''' </summary>
    Private Sub rbMagasin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        rbMagasin.CheckedChanged
        ChangeFilter()
    End Sub

    Private Sub rbVendeur_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        rbVendeur.CheckedChanged
        ChangeFilter()
    End Sub

    ''' <summary>
    ''' Store mode also fetches events whose evtMag is 0 alongside the chosen store. Both modes then
    ''' add the date-range condition on evtDate.
    ''' </summary>
    Private Sub DSPointageVendeurs_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles _
        DSPointageVendeurs.BeforeFill
        If Me.rbMagasin.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSPointageVendeurs, dvPointageVendeurs.TableViewName, _
                                            String.Format("(evtMag={0} or evtMag = 0)", gMagSelector.SelectedElemId)))
        Else
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSPointageVendeurs, dvPointageVendeurs.TableViewName, _
                                            "idVendeur=" & CInt(Me.cbVendeurs.SelectedValue)))
        End If
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSPointageVendeurs, Me.dvPointageVendeurs.TableViewName, _
                                            Me.ucDateSel.SearchInterval("evtDate", True)))
    End Sub

End Class
