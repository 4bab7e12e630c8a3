' Shows the stock-movement history of one product model and can purge that model from the
' database. A search runs through the overridden hooks of the base search form. PreProcessSearch
' validates the model, FillGrid reads the model's current stock and loads five history views into
' one grid, and PostProcessSearch decides whether purging is allowed. The model filter, shop
' selector, date selector and "all periods" box drive the dataset filters, the grid layout and the
' purge gate. The graph plots cumulative stock by date from the grid rows.
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slStock
Imports Syvoza.slBaseGrid
Imports C1.Data
Imports Syvoza.slBase

Public Class frmHistMod
    Inherits frmBaseRech

    ''' <summary>
    ''' Grid column indexes, in the same order as myColList. lastCol equals the number of described
    ''' columns.
    ''' </summary>
    Private Enum colDef
        dateOp = 0
        nomMag = 1
        typeOp = 2
        qtt = 3
        lastCol = 4
    End Enum

    ''' <summary>
    ''' Column headers and types for the result grid. Each entry's position must match its colDef
    ''' value.
    ''' </summary>
    Private myColList() As cGridColDesc = New cGridColDesc() {
        New cGridColDesc("Date", cGridColDesc.gridColType.date_),
        New cGridColDesc("Magasin", cGridColDesc.gridColType.texte),
        New cGridColDesc("Opération", cGridColDesc.gridColType.texte),
        New cGridColDesc("Qte.", cGridColDesc.gridColType.numerique, 2)}

    ''' <summary>
    ''' Makes the grid read-only with a total row, and limits sorting to the date and shop columns.
    ''' Purge starts disabled and is only enabled by PostProcessSearch after a qualifying search.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        fgAllowEdit = False
        hasTotalRow = True
        firstSortCol = colDef.dateOp
        lastSortCol = colDef.nomMag
        colList = myColList
        btPurge.Enabled = False
        SetIcon(My.Resources.StockHistArt_16)
    End Sub

    Private Sub frmHistMod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads the model list into the filter when the form opens.
        modelFilter.Initialize(-1)
        modelFilter.FillModel()
    End Sub

    ''' <summary>
    ''' The graph and purge buttons follow the base enable state. PostProcessSearch then narrows
    ''' purge further.
    ''' </summary>
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        btGraph.Enabled = enabled
        btPurge.Enabled = enabled
        MyBase.EnableActionButtons(enabled)
    End Sub

    ''' <summary>
    ''' A model id of 0 means no model is chosen. The search is cancelled and the reason is shown in
    ''' the no-result label.
    ''' </summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        If modelFilter.CurrentModel = 0 Then
            lblNoResult.Text = "Modèle invalide"
            lblNoResult.Visible = True
            Return False
        End If
        lblNoResult.Visible = False
        ' With exactly one shop selected every row would show the same shop, so the shop column is
        ' hidden.
        If gMagSelector.SelectedElemCount = 1 Then
            Me.fgResult.Cols(colDef.nomMag).Visible = False
        Else
            Me.fgResult.Cols(colDef.nomMag).Visible = True
        End If
        ucDateSel.Store()
        Return True
    End Function

    Protected Overrides Function FillGrid() As Integer
        Dim cols As Integer

        ' Reads the model's total stock through the output parameter "qtt". PurgeMod later parses
        ' this label text back with CInt, so it must stay a plain integer.
        Using lProc As New cProcExec("GetStockMod")
            lProc.AddParam("idMod", modelFilter.CurrentModel, ParameterDirection.Input)
            lProc.AddParam("idCoul", 0)
            lProc.AddParam("idMag", 0)
            lProc.AddParam("qtt", 0, ParameterDirection.Output)
            lProc.Exec()
            lblStock.Text = lProc.IntParamValue("qtt").ToString
        End Using

        ' Clear then Fill reloads all five views. Fill raises BeforeFill, whose handler adds the
        ' model and date filters.
        BeginDatabaseSearch()
        DSHistMod.Clear()
        DSHistMod.Fill()
        EndDatabaseSearch()

        ' Returns the total number of rows added from the five views.
        cols = 0
        cols += FillDvData(dvHistAchatMod)
        cols += FillDvData(dvHistInventMod)
        cols += FillDvData(dvHistTicketMod)
        cols += FillDvData(dvHistVenteMod)
        cols += FillDvData(dvHistVentesDiffMod)
        Return cols
    End Function

    Private Function FillDvData(ByVal dv As C1.Data.C1DataView) As Integer
        Dim r As C1DataRow
        Dim row As C1.Win.C1FlexGrid.Row
        Dim qtt As Integer

        ' The progress fraction is i / Count. An empty view never enters the loop, so there is no
        ' division by zero.
        For i As Integer = 0 To dv.Count - 1
            StepProgressBar(CDbl(i) / dv.Count)
            r = dv(i)
            row = fgResult.Rows.Add
            row(colDef.dateOp) = r.Item("date")
            row(colDef.nomMag) = r.Item("raison_sociale")
            qtt = CInt(r.Item("quantite"))
            ' Purchase and delivery rows keep their stored sign, and that sign picks the label: a
            ' quantity of 0 counts as "Sortie". Every other view is negated, so a sale stored as 3
            ' shows as -3. The qtt column therefore always holds the signed change to stock.
            Select Case dv.TableViewName
                Case dvHistAchatMod.TableViewName
                    If qtt > 0 Then
                        ' A null type means the linked delivery note no longer exists, so the
                        ' generic wording is used instead of the note type text.
                        If r.Item("type") IsNot System.DBNull.Value Then
                            row(colDef.typeOp) = "Entrée stock: " & CV.TypeBonText(CType(CInt(r.Item("type")), TypeBonLivraison))
                        Else
                            row(colDef.typeOp) = "Entrée stock (bon associé effacé)"
                        End If
                    Else
                        If r.Item("type") IsNot System.DBNull.Value Then
                            row(colDef.typeOp) = "Sortie stock: " & CV.TypeBonText(CType(CInt(r.Item("type")), TypeBonLivraison))
                        Else
                            row(colDef.typeOp) = "Sortie stock (bon associé effacé)"
                        End If
                    End If
                    row(colDef.qtt) = qtt
                Case dvHistVenteMod.TableViewName
                    row(colDef.typeOp) = "Vente"
                    row(colDef.qtt) = -qtt
                Case dvHistInventMod.TableViewName
                    row(colDef.typeOp) = "Inventaire"
                    row(colDef.qtt) = -qtt
                Case dvHistTicketMod.TableViewName
                    row(colDef.typeOp) = "Vente Caisse non validée"
                    row(colDef.qtt) = -qtt
                Case dvHistVentesDiffMod.TableViewName
                    row(colDef.typeOp) = "Vente différée"
                    row(colDef.qtt) = -qtt
            End Select
        Next
        Return dv.Count
    End Function

    Protected Overrides Function PostProcessSearch() As Boolean
        ' Purge is enabled only when the history covers all periods and all shops and returned
        ' zero rows, i.e. the model has no recorded movement at all.
        btPurge.Enabled = chkToutesPeriodes.Checked AndAlso gMagSelector.AllElemSelected AndAlso (dataRows = 0)
        Return MyBase.PostProcessSearch()
    End Function

    ''' <summary>
    ''' Checks what still references the model and shows warnings or blocking errors. After two
    ''' confirmations it redirects references to article 0, deletes dependent rows, the articles and
    ''' the model, then logs the purge per shop.
    ''' </summary>
    Private Sub PurgeMod()
        Dim nbAvAc As Integer
        Dim nbFidel As Integer
        Dim dv As C1.Data.C1DataView
        Dim i As Integer

        Using lDlg As New slCommun.frmExtendedMessage()
            Dim lHasErrors As Boolean = False
            ' Only a positive stock raises a warning. Zero or negative stock adds nothing.
            Dim lStock As Integer = CInt(lblStock.Text)

            If lStock > 0 Then
                lDlg.AddLine("Le stock total des articles du modèle n'est pas à 0.", frmExtendedMessage.MessageLevel.Warning)
            End If

            nbAvAc = SqlUtils.GetIntegerFromBase("SELECT COUNT(*) FROM AvAc INNER JOIN Article ON AvAc.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
            If nbAvAc <> 0 Then
                lDlg.AddLineFormat(frmExtendedMessage.MessageLevel.Information, "{0} avoirs ou acomptes utilisent ce code. Il sera remplacé par le code 0 (divers) dans ces pièces", nbAvAc)
            End If

            nbFidel = SqlUtils.GetIntegerFromBase("SELECT COUNT(*) FROM CarteFidelDetail INNER JOIN Article ON CarteFidelDetail.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
            If nbFidel <> 0 Then
                lDlg.AddLineFormat(frmExtendedMessage.MessageLevel.Information, "{0} informations de fidélité utilisent des articles de ce modèle. les codes articles seront remplacés par le code 0 (divers) dans les détails des cartes de fidélité", nbFidel)
            End If

            ' lStock is reused here to hold the count of deferred-sale lines. Any such line is an
            ' error that stops the purge.
            lStock = SqlUtils.GetIntegerFromBase("SELECT COUNT(*) FROM VenteDiffDetail INNER JOIN Article ON VenteDiffDetail.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
            If lStock <> 0 Then
                lDlg.AddLineFormat(frmExtendedMessage.MessageLevel.Error, "{0} ventes différées utilisent des articles de ce modèle. L'opération de purge ne peut pas être effectuée.", lStock)
                lHasErrors = True
            End If

            If lHasErrors Then
                lDlg.ShowDialog("Purge de modèle", "L'opération ne peut pas être effectuée:")
                Return
            End If

            ' When nothing references the model the dialog is skipped and only the final Yes/No
            ' confirmation is asked.
            If lDlg.HasMessage() Then
                lDlg.AllowCancel()
                If lDlg.ShowDialog("Purge de modèle", "Voici les éléments qui pointent sur le modèle. Confirmez l'opération en appuyant sur OK.") = Windows.Forms.DialogResult.Cancel Then
                    Return
                End If
            End If
        End Using

        ' Only an explicit No stops here. Any other result goes on to the deletes.
        Select Case SyvozaMessage.Show("ATTENTION !!!!!, vous allez effacer des elements de la base de données.",
                                       "Il n'y aura aucun moyen de récupérer ces éléments ultérieurement afin de les consulter.",
                                       "Confirmez-vous l'effacement ?",
                                       "Attention", SyvozaMessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation)
            Case Windows.Forms.DialogResult.No
                Return
        End Select

        ' References in credit notes and loyalty details are moved to article 0 rather than
        ' deleted. Rows in other tables pointing at the articles are removed before Article, and
        ' Article before Model, so no row is left pointing at a deleted id.
        If nbAvAc <> 0 Then
            SqlUtils.ExecuteCommand("UPDATE AvAc SET idArt=0 FROM AvAc INNER JOIN Article ON AvAc.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
        End If
        If nbFidel <> 0 Then
            SqlUtils.ExecuteCommand("UPDATE CarteFidelDetail SET idArt=0,description='DIVERS' FROM CarteFidelDetail INNER JOIN Article ON CarteFidelDetail.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
        End If
        SqlUtils.ExecuteCommand("DELETE FROM EtiqPrintQueue FROM EtiqPrintQueue INNER JOIN Article ON EtiqPrintQueue.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
        SqlUtils.ExecuteCommand("DELETE FROM PrixRevente FROM PrixRevente INNER JOIN Article ON PrixRevente.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
        SqlUtils.ExecuteCommand("DELETE FROM StockMag FROM StockMag INNER JOIN Article ON StockMag.idArt = Article.id WHERE Article.idMod = " & modelFilter.CurrentModel)
        SqlUtils.ExecuteCommand("DELETE FROM Mod_Crit WHERE idMod = " & modelFilter.CurrentModel)
        SqlUtils.ExecuteCommand("DELETE FROM Article WHERE idMod = " & modelFilter.CurrentModel)
        SqlUtils.ExecuteCommand("DELETE FROM Model WHERE id = " & modelFilter.CurrentModel)

        ' Writes one log entry for each shop in the selector list.
        dv = gMagSelector.ElemList()
        For i = 0 To dv.Count - 1
            slCommun.Utils.LogOperation(CInt(dv(i).Item("id")), "Purge modèle " & modelFilter.CurrentModelDesc, 0.0, 0, TypeOperation.mvstNegatif, 0, False, False)
        Next
        SyvozaMessage.Show("Opération terminée", "Purge modèle")
        ' The model is gone, so purge is disabled until a new search re-evaluates it.
        btPurge.Enabled = False
    End Sub

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(Me.ucDateSel)
    End Sub

    ''' <summary>
    ''' Report title shared by printed output and the graph title.
    ''' </summary>
    Protected Overrides Function GetTextReportHeader() As String
        Return "Historique modèle " & modelFilter.CurrentModelDesc
    End Function

    ''' <summary>
    ''' Sorts the grid by date, keeps a running sum of qtt, and stores it in a SortedList keyed by
    ''' OLE date. Rows sharing a date overwrite one another, so the last running total wins: +5 then
    ''' -2 on one day gives a single point of 3. With no rows both arrays are empty.
    ''' </summary>
    Private Sub PrintGraph()
        Dim dTemp As Double
        Dim reportRow As C1.Win.C1FlexGrid.Row
        Dim oaData As SortedList
        Dim stockVal As Integer = 0

        oaData = New SortedList()

        ' This sort also changes the order the user sees in the grid.
        fgResult.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, colDef.dateOp)
        For i As Integer = 0 To dataRows - 1
            ' firstDataRow skips the header rows, so data row i sits at grid row i + firstDataRow.
            reportRow = fgResult.Rows(i + firstDataRow)
            stockVal += CInt(reportRow(colDef.qtt))
            oaData(CDate(reportRow(colDef.dateOp)).ToOADate) = stockVal
        Next

        Dim idx As Integer = 0
        Dim dataDouble(oaData.Count - 1) As Double
        Dim dataInt(oaData.Count - 1) As Integer
        ' SortedList enumerates keys in ascending order, so both arrays stay aligned in date
        ' order.
        For Each dTemp In oaData.Keys
            dataDouble(idx) = dTemp
            dataInt(idx) = CInt(oaData(dTemp))
            idx = idx + 1
        Next

        Using frmGraph As New frmGraphLine()
            frmGraph.SetTitle(String.Format("{0}{1}Magasins: {2}{1}Plage de date: du {3} au {4}", GetTextReportHeader(), vbCrLf, gMagSelector.Title, ucDateSel.StartDateStr(), ucDateSel.EndDateStr()))
            frmGraph.SetData(dataDouble, dataInt)
            frmGraph.ShowDialog()
        End Using

    End Sub

    Private Sub btGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGraph.Click
        PrintGraph()
    End Sub

    Private Sub frmHistArt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F6 opens the graph only when the graph button is enabled, so it obeys the same gate as
        ' the button.
        If e.KeyCode = Keys.F6 AndAlso btGraph.Enabled Then
            PrintGraph()
        End If
    End Sub

    ''' <summary>
    ''' A new model makes the displayed results stale, so the graph and purge stay off until the
    ''' next search.
    ''' </summary>
    Private Sub modelFilter_ModelChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles modelFilter.ModelChanged
        EnableActionButtons(False)
    End Sub

    Private Sub chkToutesPeriodes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkToutesPeriodes.CheckedChanged
        ' "All periods" ignores the date range. Unchecking it disables purge, because purge needs
        ' the full history.
        If chkToutesPeriodes.Checked Then
            ucDateSel.Enabled = False
        Else
            ucDateSel.Enabled = True
            btPurge.Enabled = False
        End If
    End Sub

    Private Sub btPurge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPurge.Click
        PurgeMod()
    End Sub

    ''' <summary>
    ''' Every view is filtered on the current model. A date interval is added only when "all
    ''' periods" is unchecked. The deferred-sales view's interval is built with an extra True
    ''' argument.
    ''' </summary>
    Private Sub DSHistArt_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSHistMod.BeforeFill
        e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistAchatMod.TableViewName, "idMod=" & modelFilter.CurrentModel))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistInventMod.TableViewName, "idMod=" & modelFilter.CurrentModel))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistTicketMod.TableViewName, "idMod=" & modelFilter.CurrentModel))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistVenteMod.TableViewName, "idMod=" & modelFilter.CurrentModel))
        e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistVentesDiffMod.TableViewName, "idMod=" & modelFilter.CurrentModel))

        If Not chkToutesPeriodes.Checked Then
            e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistAchatMod.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistInventMod.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistTicketMod.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistVenteMod.TableViewName, ucDateSel.SearchInterval("[date]")))
            e.Filter.Add(New C1.Data.FilterCondition(DSHistMod, dvHistVentesDiffMod.TableViewName, ucDateSel.SearchInterval("[date]", True)))
        End If
    End Sub
End Class
