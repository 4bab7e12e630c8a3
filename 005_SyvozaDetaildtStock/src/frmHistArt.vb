' Shows the stock movement history of one article, picked by typing its code, and can chart it or
' purge the article. The typed code is checked and turned into currentIdArt. That id is then used
' to read the current total stock through the GetStockArt procedure and to filter DSHistArt, whose
' BeforeFill handler limits five views to the article and, unless all periods is ticked, to the
' chosen dates. FillDvData merges those views into one grid with a signed quantity per movement.
' currentIdArt is shared state set only by a successful PreProcessSearch, so grid filling, the
' filters and PurgeArt all depend on it having run first.
Imports Syvoza.slCommun
Imports Syvoza.slCommun.CV
Imports Syvoza.slCommun.Utils
Imports Syvoza.slBase.Utils
Imports Syvoza.slCommun.defs
Imports Syvoza.slCommun.SqlUtils
Imports Syvoza.slBase
Imports Syvoza.slStock
Imports Syvoza.slConnect

Public Class frmHistArt
    Inherits slBaseGrid.frmBaseRech
    ''' <summary>
    ''' Each value is used directly as a column index of fgResult, so the order must match
    ''' myColList.
    ''' </summary>
    Private Enum colDef
        dateOp
        nomMag
        typeOp
        qtt
        lastCol
    End Enum

    ''' <summary>
    ''' Column descriptors handed to the base form through colList in the constructor; the entries
    ''' follow the order of colDef.
    ''' </summary>
    Dim myColList() As cGridColDesc = {New cGridColDesc("Date", cGridColDesc.gridColType.Date), _
                                New cGridColDesc("Magasin", cGridColDesc.gridColType.String), _
                                New cGridColDesc("Opération", cGridColDesc.gridColType.String), _
                                New cGridColDesc("Qte.", cGridColDesc.gridColType.Number, 2)}

    ''' <summary>
    ''' Set by PreProcessSearch from CheckCode; -1 means the code was not found, and the search
    ''' stops before any query uses it.
    ''' </summary>
    Private currentIdArt As Long

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        ' Pas de mise à jour dans cette table (calcule à partir des opérations touchant les stocks,
        ' donc cette table n'existe pas
        Me.fgAllowEdit = False
        ' La grille comporte une ligne de total
        Me.hasTotalRow = True
        ' Bornes pour le tri sur les pivots
        Me.firstSortCol = 0
        ' Sorting is limited to columns 0 and 1, the date and store columns.
        Me.lastSortCol = 1
        colList = myColList

        ' Purge starts disabled; PostProcessSearch decides later whether a search result allows
        ' it.
        btPurge.Enabled = False
        SetIcon(My.Resources.StockHistArt_16)
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        btGraph.Enabled = enabled
        btPurge.Enabled = enabled
        MyBase.EnableActionButtons(enabled)

    End Sub

    ''' <summary>
    ''' Rejects an empty, non-integer or zero code with "Code invalide": "abc" and "0" fail, while "
    ''' 123 " is trimmed and passed on to CheckCode.
    ''' </summary>
    Protected Overrides Function PreProcessSearch() As Boolean

        Dim p As String

        p = tbCodeBarre.Text.Trim
        If (p.Length = 0) OrElse (Not IsInteger(p)) OrElse (CLng(p) = 0) Then
            lblNoResult.Text = "Code invalide"
            lblNoResult.Visible = True
            EnableActionButtons(False)
            Return False
        End If

        currentIdArt = CheckCode(p, False)
        If (currentIdArt = -1) Then
            lblNoResult.Text = "Code inexistant"
            lblNoResult.Visible = True
            EnableActionButtons(False)

            Return False
        End If

        lblNoResult.Visible = False
        ' With a single store selected, every row would show the same store, so its column is
        ' hidden.
        If gMagSelector.SelectedElemCount = 1 Then
            fgResult.Cols(colDef.nomMag).Visible = False
        Else
            fgResult.Cols(colDef.nomMag).Visible = True
        End If

        ucDateSel.Store()
        Return True
    End Function

    Protected Overrides Function FillGrid() As Integer

        Dim nbElems As Integer

        ' Mise à jour du stock
        Using qte As New cProcExec("GetStockArt")
            qte.AddParam("idArt", currentIdArt, ParameterDirection.Input)
            qte.AddParam("idMag", 0)
            qte.AddParam("qtt", 0, ParameterDirection.Output)
            qte.Exec()
            lblStock.Text = qte.IntParamValue("qtt")
        End Using

        BeginDatabaseSearch()

        ' Clearing first keeps rows of a previously searched article out; Fill raises BeforeFill,
        ' which adds the article and date filters.
        DSHistArt.Clear()
        DSHistArt.Fill()

        EndDatabaseSearch()

        ' Rows are appended view by view, not in date order; PrintGraph sorts by date before
        ' summing.
        nbElems = 0
        nbElems += FillDvData(dvHistAchatArt)
        nbElems += FillDvData(dvHistInventArt)
        nbElems += FillDvData(dvHistTicketArt)
        nbElems += FillDvData(dvHistVenteArt)
        nbElems += FillDvData(dvHistVentesDiffArt)

        Return nbElems

    End Function

    ''' <summary>
    ''' Adds one grid row per view row and returns the view's row count. Purchase rows keep the
    ''' stored sign (positive means stock entry), while the other four views are negated. A sale row
    ''' with quantite 3 is therefore shown as -3, so the quantity column always reads as the change
    ''' to stock.
    ''' </summary>
    Private Function FillDvData(ByVal dv As C1.Data.C1DataView) As Integer

        Dim oneRow As C1.Data.C1DataRow
        Dim grow As C1.Win.C1FlexGrid.Row
        Dim value As Integer
        Dim o As Object

        For i As Integer = 0 To dv.Count - 1
            ' Progress goes from 0 toward (n-1)/n; dv.Count cannot be zero inside the loop, so the
            ' division is defined.
            StepProgressBar(i / dv.Count)

            oneRow = dv.Item(i)
            grow = fgResult.Rows.Add
            grow.Item(colDef.dateOp) = oneRow.Item("date")
            grow.Item(colDef.nomMag) = oneRow.Item("raison_sociale")
            value = CInt(oneRow.Item("quantite"))

            ' The view is recognised by its TableViewName, because FillDvData receives any of the
            ' five views.
            Select Case dv.TableViewName
                Case dvHistAchatArt.TableViewName
                    ' Only strictly positive quantities count as entries; a zero quantity is
                    ' labelled as a stock exit.
                    If (value > 0) Then
                        o = oneRow.Item("type")
                        ' A null type means the linked voucher was deleted, so no voucher type
                        ' text can be built.
                        If o IsNot DBNull.Value Then
                            grow.Item(colDef.typeOp) = "Entrée stock: " + TypeBonText(CInt(o))
                        Else
                            grow.Item(colDef.typeOp) = "Entrée stock (bon associé effacé)"

                        End If
                    Else
                        o = oneRow.Item("type")
                        If o IsNot DBNull.Value Then
                            grow.Item(colDef.typeOp) = "Sortie stock: " + TypeBonText(CInt(o))
                        Else
                            grow.Item(colDef.typeOp) = "Sortie stock (bon associé effacé)"

                        End If
                    End If
                    grow.Item(colDef.qtt) = value
                Case dvHistVenteArt.TableViewName
                    grow.Item(colDef.typeOp) = "Vente"
                    grow.Item(colDef.qtt) = -value

                Case dvHistInventArt.TableViewName
                    grow.Item(colDef.typeOp) = "Inventaire"
                    grow.Item(colDef.qtt) = -value

                Case dvHistTicketArt.TableViewName
                    grow.Item(colDef.typeOp) = "Vente Caisse non validée"
                    grow.Item(colDef.qtt) = -value
                Case dvHistVentesDiffArt.TableViewName
                    grow.Item(colDef.typeOp) = "Vente différée"
                    grow.Item(colDef.qtt) = -value

            End Select

        Next

        Return dv.Count
    End Function

    Protected Overrides Function PostProcessSearch() As Boolean
        ' Purge is offered only when all periods and all stores were searched and no row came
        ' back, meaning the article has no movement history at all.
        btPurge.Enabled = ((chkToutesPeriodes.Checked) AndAlso (gMagSelector.AllElemSelected) AndAlso (dataRows = 0))

        Return MyBase.PostProcessSearch()
    End Function

    ''' <summary>
    ''' Runs checks, asks for confirmations, then updates and deletes. Deferred sales block the
    ''' purge. Credit notes, deposits and loyalty details only warn, and their rows are moved to
    ''' article 0. A final yes/no precedes the deletes, and one log entry is written per listed
    ''' store.
    ''' </summary>
    Private Sub PurgeArt()
        Dim qtt As Integer
        Dim nbAv As Integer
        Dim nbCarteFidDetail As Integer
        Dim elems As C1.Data.C1DataView
        Dim i As Integer

        Using msg As New frmExtendedMessage

            Dim displayMsg As Boolean = False

            ' Only a positive stock raises the alert; it is shown but does not block the purge.
            ' Negative stock gives no message.
            qtt = CInt(lblStock.Text)
            If qtt > 0 Then
                msg.AddLine("Le stock total de l'article n'est pas à 0.", frmExtendedMessage.MessageLevel.Alert)
            End If

            '   1 - l'article ne doit plus apparaître dans des bons (avoir ou acompte). ?

            nbAv = GetIntegerFromBase("SELECT COUNT(*) FROM AvAc WHERE idArt = " + CStr(currentIdArt))
            ' A nonzero count converts to True, so the warning appears only when at least one row
            ' refers to the article.
            If nbAv Then
                msg.AddLineFormat(frmExtendedMessage.MessageLevel.Warning, "{0} avoirs ou acomptes utilisent ce code. Il sera remplacé par le code 0 (divers) dans ces pièces", nbAv)
            End If

            '   2 - les infos de fidélité doivent être purgées ?
            nbCarteFidDetail = GetIntegerFromBase("SELECT COUNT(*) FROM CarteFidelDetail WHERE idArt = " + CStr(currentIdArt))
            If nbCarteFidDetail Then
                msg.AddLineFormat(frmExtendedMessage.MessageLevel.Warning, "{0} informations de fidélité utilisent ce code. Il sera remplacé par le code 0 (divers) dans les détails des cartes de fidélité", nbCarteFidDetail)
            End If

            '   4 - qu'il ne soit pas en vente différée
            qtt = GetIntegerFromBase("SELECT COUNT(*) FROM VenteDiffDetail WHERE idArt = " + CStr(currentIdArt))
            ' qtt is reused here for the deferred-sale count, and this is the only check that sets
            ' displayMsg, which aborts the purge.
            If qtt Then
                msg.AddLineFormat(frmExtendedMessage.MessageLevel.Error, "{0} ventes différées utilisent ce code. L'opération de purge ne peut pas être effectuée.", qtt)
                displayMsg = True
            End If

            If displayMsg Then
                msg.ShowDialog("Purge d'article", "L'opération ne peut pas être effectuée:")
                Return
            Else
                ' With no message at all, the dialog is skipped and only the final warning below
                ' is asked.
                If msg.HasMessage Then
                    msg.AllowCancel()
                    If (msg.ShowDialog("Purge d'articles", "Voici les éléments qui pointent sur l'article. Confirmez l'opération en appuyant sur OK.") = DialogResult.Cancel) Then
                        Return
                    End If
                End If
            End If
        End Using

        If SyvozaMessage.Show("ATTENTION !!!!!, vous allez effacer des elements de la base de données.", _
                              "Il n'y aura aucun moyen de récupérer ces éléments ultérieurement afin de les consulter.", _
                              "Confirmez-vous l'effacement ?", _
                              "Attention", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
            Return
        End If

        ' on peut effacer l'article


        If (nbAv <> 0) Then
            ExecuteCommand("UPDATE AvAc SET idArt=0 WHERE idArt=" + CStr(currentIdArt))
        End If

        If (nbCarteFidDetail <> 0) Then
            ExecuteCommand("UPDATE CarteFidelDetail SET idArt=0,description='DIVERS' WHERE idArt=" + CStr(currentIdArt))
        End If

        ' Dependent rows are deleted before the Article row itself.
        ExecuteCommand("DELETE FROM EtiqPrintQueue WHERE idArt = " + CStr(currentIdArt))
        ExecuteCommand("DELETE FROM PrixRevente WHERE idArt = " + CStr(currentIdArt))
        ExecuteCommand("DELETE FROM StockMag WHERE idArt = " + CStr(currentIdArt))
        ExecuteCommand("DELETE FROM Article WHERE id = " + CStr(currentIdArt))

        ' Purge needs every store selected, so this logs the purge once for each store in the
        ' selector's list.
        elems = gMagSelector.ElemList
        For i = 0 To elems.Count - 1
            LogOperation(CInt(elems.Item(i).Item("id")), "Purge article " + CStr(currentIdArt), 0, 0, TypeOperation.articleDeleteOp, 0, False, False)
        Next

        SyvozaMessage.Show("Opération terminée", "Purge article")
        btPurge.Enabled = False

    End Sub

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(ucDateSel)
    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return "Historique article " + tbCodeBarre.Text
    End Function

    ''' <summary>
    ''' Sorts the grid by date and keeps a running total of quantities in a SortedList keyed by OLE
    ''' date. Rows sharing a timestamp collapse to the last running value: +5 then -2 on the same
    ''' date store 3. The sum starts at 0, so a date-limited search charts the change since the
    ''' period start, not the absolute stock.
    ''' </summary>
    Private Sub PrintGraph()

        Dim nbRows As Integer
        Dim value As Integer
        Dim x As Double
        Dim oneRow As C1.Win.C1FlexGrid.Row
        Dim h As New SortedList
        Dim dataX() As Double
        Dim dataY() As Integer
        Dim graph As frmGraphLine

        Dim i As Integer

        ' Column 0 is the date column, so the running total follows chronological order.
        fgResult.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)

        value = 0
        For i = 0 To dataRows - 1
            oneRow = fgResult.Rows(i + firstDataRow)
            value += CInt(oneRow.Item(colDef.qtt))
            h(CDate(oneRow.Item(colDef.dateOp)).ToOADate) = value

        Next
        nbRows = h.Count
        ' With no rows, h is empty and ReDim(-1) leaves both arrays empty.
        ReDim dataX(nbRows - 1)
        ReDim dataY(nbRows - 1)
        i = 0
        ' SortedList enumerates its keys in ascending order, so dataX comes out chronological.
        For Each x In h.Keys
            dataX(i) = x
            dataY(i) = CInt(h.Item(x))
            i += 1
        Next

        graph = New frmGraphLine

        Try
            graph.SetTitle(String.Format("{0}{1}Magasins: {2}{1}Plage de date: du {3} au {4}", _
                                          GetTextReportHeader, vbCrLf, gMagSelector.Title, _
                                          ucDateSel.StartDateStr, ucDateSel.EndDateStr))
            graph.SetData(dataX, dataY)
            graph.ShowDialog()

        Finally
            ' The Finally block disposes the graph form even if SetTitle, SetData or ShowDialog
            ' throws.
            If graph IsNot Nothing Then
                graph.Dispose()
            End If
        End Try

    End Sub

    Private Sub btGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGraph.Click
        PrintGraph()
    End Sub

    Private Sub frmHistArt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F6
                ' F6 opens the chart only when the button is enabled, so the shortcut follows the
                ' same rule as the click.
                If btGraph.Enabled Then PrintGraph()

        End Select
    End Sub

    Private Sub chkToutesPeriodes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkToutesPeriodes.CheckedChanged
        ' Ticking all periods disables the date selector. Unticking disables purge, because purge
        ' requires the full period.
        If (chkToutesPeriodes.Checked) Then
            ucDateSel.Enabled = False
        Else
            ucDateSel.Enabled = True
            btPurge.Enabled = False
        End If
    End Sub

    Private Sub btPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPurge.Click
        PurgeArt()
    End Sub

    ''' <summary>
    ''' Each of the five views gets its own article filter, and with a limited period also a
    ''' date-interval filter on [date]; the deferred-sales view passes True as an extra argument to
    ''' SearchInterval.
    ''' </summary>
    Private Sub DSHistArt_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSHistArt.BeforeFill
        ' Filtre sur l'id de l'article
        e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistAchatArt.TableViewName, "idArt=" + CStr(currentIdArt)))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistInventArt.TableViewName, "idArt=" + CStr(currentIdArt)))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistTicketArt.TableViewName, "idArt=" + CStr(currentIdArt)))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistVenteArt.TableViewName, "idArt=" + CStr(currentIdArt)))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistVentesDiffArt.TableViewName, "idArt=" + CStr(currentIdArt)))
        ' Filtre sur la date

        If Not chkToutesPeriodes.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistAchatArt.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistInventArt.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistTicketArt.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistVenteArt.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistArt, Me.dvHistVentesDiffArt.TableViewName, ucDateSel.SearchInterval("[date]", True)))
        End If
    End Sub

End Class
