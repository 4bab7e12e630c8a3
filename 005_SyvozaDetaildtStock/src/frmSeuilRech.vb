' Lists articles whose stock at each selected store has fallen below the alarm threshold of a
' level the user picks before the form opens. One dataset is filled twice: first with
' below-threshold stock rows, then, if requested, with quantities still on order. The field
' currentDV tells the shared BeforeFill handler which view is loading. Each grid row gets a gap of
' stock plus ordered minus threshold, shown in red when negative. When several stores are
' selected, rows are grouped under one tree node per article. Selected rows can be exported to a
' temp file that feeds a store-to-store transfer voucher or a supplier order.
Imports Syvoza
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slStVt
Imports Syvoza.slBons
Imports C1.Win.C1FlexGrid

Public Class frmSeuilRech
    Inherits slBaseGrid.frmBaseRech

    ''' <summary>
    ''' The member order must match myColList, because each value is used directly as a grid column
    ''' index. lastCol is the column count and the bound of the row colouring range.
    ''' </summary>
    Private Enum colDef
        sel
        idArt
        fourn
        cat
        scat
        model
        couleur
        taille
        longueur
        mag
        qtt
        qttCom
        alarm
        ecart
        pam
        idMag
        lastCol
    End Enum

    Private myColList() As cGridColDesc = {New cGridColDesc("Sel", cGridColDesc.gridColType.cBool, 4), _
        New cGridColDesc("Code", cGridColDesc.gridColType.cInt), _
        New cGridColDesc("Fournisseur", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Catégorie", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Sous Catégorie", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Modèle", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Couleur", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Taille", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Longueur", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Magasin", cGridColDesc.gridColType.cString), _
        New cGridColDesc("Stock", cGridColDesc.gridColType.cNumEdit, 2), _
        New cGridColDesc("Comm.", cGridColDesc.gridColType.cNumEdit, 3), _
        New cGridColDesc("Seuil", cGridColDesc.gridColType.cNumEdit, 2), _
        New cGridColDesc("Ecart", cGridColDesc.gridColType.cNumEdit, 2), _
        New cGridColDesc("P.A. Moyen", cGridColDesc.gridColType.cCurEdit), _
        New cGridColDesc("idMag", cGridColDesc.gridColType.cNumEdit, 1) _
        }

    ''' <summary>
    ''' Name of the threshold column for the chosen level ("alarm1" to "alarm3"). It is used both in
    ''' the fill filter expression and to read the threshold from each data row.
    ''' </summary>
    Private levelCol As String
    Private currentlevel As Integer
    ''' <summary>
    ''' Maps an "idArt_idMag" key to the quantity still on order for that article at that store. It
    ''' is filled only when pending orders are included.
    ''' </summary>
    Private lstCommande As New SortedDictionary(Of String, Integer)

    ''' <summary>
    ''' The view being filled right now, so that DSRechSeuil_BeforeFill can tell the main stock fill
    ''' from the pending order fill.
    ''' </summary>
    Private currentDV As C1.Data.C1DataView

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not DesignMode Then
            ' Swaps the designer's filter control for the quick or the full filter, built from the
            ' existing instance, and puts it back in the sizer.
            szDialog.Controls.Remove(UcProdFilter1)
            If MyPoste.LoadSimpleProductFilter Then
                UcProdFilter1 = New ucProdFilterQuick(UcProdFilter1)
            Else
                UcProdFilter1 = New ucProdFilter(UcProdFilter1)
            End If
            szDialog.Controls.Add(UcProdFilter1)
        End If
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        colList = myColList
        ' Editing is allowed for the selection checkboxes. User sorting is off because the rows
        ' are ordered by code when grouping and transfers run. The two fixed rows hold the merged
        ' group captions and the column captions.
        fgAllowEdit = True
        fgAllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        fgAllowGrouping = True
        fgAllowTreeZoom = True
        fixedRows = 2
    End Sub

    ''' <summary>
    ''' Asks for the threshold level before showing the form. If that dialog is cancelled, Cancel is
    ''' returned and the search form never opens. A level outside 1 to 3 leaves levelCol unchanged.
    ''' </summary>
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        Using dlg As New frmSeuilSelectLevel()
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                currentlevel = dlg.Level
                Select Case dlg.Level
                    Case 1
                        levelCol = "alarm1"
                    Case 2
                        levelCol = "alarm2"
                    Case 3
                        levelCol = "alarm3"
                End Select
            Else
                Return Windows.Forms.DialogResult.Cancel
            End If
        End Using
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        SetIcon(My.Resources.StockSeuil_16)
        UcProdFilter1.Init(False)
        ' Transfers need a sender store and a different receiving store, so the button is hidden
        ' when only one store exists.
        If gMagSelector.ElemCount = 1 Then
            btRetrocession.Visible = False
        End If
    End Sub

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        ' Entête
        Dim headerRow As Row = fgResult.Rows(0)
        headerRow.AllowMerging = True
        headerRow.TextAlign = TextAlignEnum.CenterCenter
        headerRow.Style.Font = New Font(headerRow.Style.Font, FontStyle.Bold)
        ' Row 0 merges one caption over the description columns (code to length) and another over
        ' the four stock columns (stock to gap).
        Dim cr As CellRange = fgResult.GetCellRange(0, colDef.idArt, 0, colDef.longueur)
        cr.Data = "Désignation"
        cr = fgResult.GetCellRange(0, colDef.qtt, 0, colDef.ecart)
        cr.Data = "Stocks"
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        ' A supplier order needs the supplier id from the product filter, so this button stays
        ' disabled without a supplier filter.
        btCommandeFournisseur.Enabled = enabled AndAlso UcProdFilter1.HasFournFilter
        btRetrocession.Enabled = enabled
    End Sub

    Protected Overrides Function FillGrid() As Integer
        fgResult.Cols(colDef.qttCom).Visible = chkStockCom.Checked

        currentDV = dvRechSeuil2
        BeginDatabaseSearch()
        DSRechSeuil2.Clear()
        ' The BeforeFill handler adds the product filter and the below-threshold condition to this
        ' fill.
        DSRechSeuil2.Fill(New String() {dvRechSeuil2.TableViewName})
        If dvRechSeuil2.Count = 0 Then
            Return 0
        Else
            Dim totalCount As Integer = dvRechSeuil2.Count
            EndDatabaseSearch()
            Dim gridRow As Row
            Dim sRow As String
            ' All rows are copied into the grid before GetStockComInfo clears and refills the same
            ' dataset. Ordered quantity starts at 0 and is replaced later from lstCommande.
            For i As Integer = 0 To dvRechSeuil2.Count - 1
                StepProgressBar(i / dvRechSeuil2.Count)
                Dim dr As C1.Data.C1DataRow = dvRechSeuil2.Item(i)
                gridRow = fgResult.Rows.Add
                gridRow.Item(colDef.idArt) = dr("idArt")
                gridRow.Item(colDef.idMag) = dr("idMag")
                gridRow.Item(colDef.fourn) = dr("fourn")
                gridRow.Item(colDef.model) = dr("nomMod")
                gridRow.Item(colDef.mag) = dr("nomMag")
                gridRow.Item(colDef.cat) = dr("cat")
                gridRow.Item(colDef.scat) = dr("SCat")
                gridRow.Item(colDef.couleur) = dr("couleur")
                gridRow.Item(colDef.taille) = dr("taille")
                gridRow.Item(colDef.longueur) = dr("longueur")
                gridRow.Item(colDef.qtt) = dr("Qtt")
                gridRow.Item(colDef.qttCom) = 0
                gridRow.Item(colDef.pam) = dr("pam")
                gridRow.Item(colDef.alarm) = dr(levelCol)
            Next
            ' Cleared before the optional reload, so ordered quantities from an earlier search
            ' never carry over when the box is unchecked.
            lstCommande.Clear()
            If chkStockCom.Checked Then
                GetStockComInfo()
            End If
            For i As Integer = fixedRows To fgResult.Rows.Count - 1
                gridRow = fgResult.Rows(i)
                sRow = String.Format("{0}_{1}", gridRow.Item(colDef.idArt), gridRow.Item(colDef.idMag))
                If lstCommande.ContainsKey(sRow) Then
                    gridRow.Item(colDef.qttCom) = lstCommande(sRow)
                End If
                ' Gap is stock plus ordered minus threshold. Example: stock 3, ordered 2,
                ' threshold 10 gives -5, and the row shows in red.
                gridRow.Item(colDef.ecart) = CInt(gridRow.Item(colDef.qtt)) + CInt(gridRow.Item(colDef.qttCom)) - CInt(gridRow.Item(colDef.alarm))
                SetSeuilCols(gridRow)
            Next
            Return totalCount
        End If
    End Function

    Private Sub GetStockComInfo()
        ucDateSel.Store()
        ' Switching currentDV makes BeforeFill apply only the product filter, not the
        ' below-threshold condition.
        currentDV = dvRechSeuilCom2
        BeginDatabaseSearch()
        DSRechSeuil2.Clear()
        DSRechSeuil2.Fill(New String() {dvRechSeuilCom2.TableViewName})
        If dvRechSeuilCom2.Count = 0 Then
            Exit Sub
        Else
            EndDatabaseSearch()
            lstCommande.Clear()
            Dim i As Integer
            Dim s As String
            For i = 0 To dvRechSeuilCom2.Count - 1
                s = String.Format("{0}_{1}", dvRechSeuilCom2.Item(i).Item("idArt"), dvRechSeuilCom2.Item(i).Item("idMag"))
                ' Add throws on a duplicate key, so the view must give one row per article and
                ' store.
                lstCommande.Add(s, CInt(dvRechSeuilCom2.Item(i).Item("qteRest")))
            Next
        End If
    End Sub

    Private Sub SetSeuilCols(ByVal gridRow As Row)
        ' The range covers every column from the checkbox to idMag, so the whole row takes the
        ' colour.
        Dim cr As CellRange = fgResult.GetCellRange(gridRow.Index, colDef.sel, gridRow.Index, colDef.lastCol - 1)
        Dim sStyle As CellStyle = cr.StyleNew
        If CInt(gridRow.Item(colDef.ecart)) < 0 Then
            cr.StyleDisplay.ForeColor = Color.Red
        Else
            cr.StyleDisplay.ForeColor = Color.Black
        End If
    End Sub


    Private Sub GroupArticles()
        ' Grouping is only done when there are rows and more than one store is selected. With a
        ' single store, each article appears once.
        If dataRows = 0 OrElse gMagSelector.SelectedElemCount <= 1 Then Exit Sub
        Dim i As Integer
        fgResult.Redraw = False
        ' Sorting by code first keeps each article's store rows contiguous, so RefreshTotal can
        ' build one node per article.
        fgResult.Sort(SortFlags.Ascending, colDef.idArt)
        fgResult.Tree.Column = colDef.idArt
        RefreshTotal("", 1)
        isTreeMode = True
        For i = firstDataRow To lastDataRow
            If fgResult.Rows(i).IsNode Then
                ' A node row has no description of its own, so it copies one from the next row,
                ' which is its first child.
                fgResult(i, colDef.idArt) = fgResult(i + 1, colDef.idArt)
                fgResult(i, colDef.fourn) = fgResult(i + 1, colDef.fourn)
                fgResult(i, colDef.cat) = fgResult(i + 1, colDef.cat)
                fgResult(i, colDef.scat) = fgResult(i + 1, colDef.scat)
                fgResult(i, colDef.model) = fgResult(i + 1, colDef.model)
                fgResult(i, colDef.couleur) = fgResult(i + 1, colDef.couleur)
                fgResult(i, colDef.taille) = fgResult(i + 1, colDef.taille)
                fgResult(i, colDef.longueur) = fgResult(i + 1, colDef.longueur)
                ' Only node rows get a live checkbox. Child rows are greyed and follow their node
                ' through ValidateEdit.
                fgResult.SetCellCheck(i, colDef.sel, CheckEnum.Unchecked)
            Else
                fgResult.SetCellCheck(i, colDef.sel, CheckEnum.TSGrayed)
            End If
        Next
        fgResult.AutoSizeCols()
        fgResult.AutoSizeRows()
        fgResult.Tree.Show(1)
        fgResult.Redraw = True
    End Sub

    Protected Overrides Sub PostFillGrid()
        GroupArticles()
    End Sub
    ''' <summary>
    ''' Checking a node pushes the same state to each following child row until the next node or the
    ''' last data row. The edit itself is always accepted.
    ''' </summary>
    Protected Overrides Function ValidateEdit(ByVal r As Integer, ByVal c As Integer, ByVal cbState As C1.Win.C1FlexGrid.CheckEnum) As Boolean
        If fgResult.Rows(r).IsNode Then
            r += 1
            Do While r <= lastDataRow AndAlso Not fgResult.Rows(r).IsNode
                fgResult.SetCellCheck(r, colDef.sel, cbState)
                r += 1
            Loop
        End If
        Return True
    End Function
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        ' The stored procedure resolves the article id into its model, colour, size and length
        ' ids, which the detail dialog needs together with the current level and ordered quantity
        ' setting.
        Using p As New cProcExec("GetModFromArtVisible")
            p.AddParam("idArt", CLng(gridRow.Item(colDef.idArt)))
            p.AddParam("idMod", 0, ParameterDirection.Output)
            p.AddParam("idCoul", 0, ParameterDirection.Output)
            p.AddParam("idTail", 0, ParameterDirection.Output)
            p.AddParam("idLong", 0, ParameterDirection.Output)
            p.Exec()
            Using dlg As New frmSeuilConsult
                dlg.Level = currentlevel
                dlg.UseQteCom = chkStockCom.Checked
                dlg.ModeVisu = ModeVisualisation.zoom
                dlg.SetModelData(p.IntParamValue("idMod"), CLng(gridRow.Item(colDef.idArt)), p.IntParamValue("idCoul"), p.IntParamValue("idTail"), p.IntParamValue("idLong"))
                dlg.ShowDialog(True)
            End Using
        End Using
    End Sub

    Private Sub CreateRetro(ByVal typeDeBon As TypeBon)
        ' The sender store must not be one of the selected receivers, so selecting every store
        ' leaves no possible sender.
        If gMagSelector.AllElemSelected Then
            SyvozaMessage.Show("Tous les magasins sont sélectionnés. Le magasin expéditeur de la rétrocession ne doit pas être dans la liste", "Rétrocession de stocks")
            Exit Sub
        End If
        Dim idMagDest As Integer = gMagSelector.SelectedElemId
        Dim bonCrees As Boolean = False
        ' The store selection is saved here and restored on every exit path below, including
        ' cancellation of the sender choice.
        gMagSelector.SaveMagSelection()
        Dim i As Integer
        If gMagSelector.SelectedElemCount <> 1 Then
            Dim str As String = Nothing
            Dim idExp As Integer
            Dim mg As C1.Data.C1DataView = gMagSelector.SelectedElemList
            Dim lstMg As New List(Of Integer)
            For i = 0 To mg.Count - 1
                lstMg.Add(CInt(mg.Item(i)("id")))
            Next
            ' Repeats until the user picks a sender that is not among the selected receivers, or
            ' cancels.
            Do While True
                If Not gMagSelector.SelectOneElem(str, idExp, "Magasin expéditeur") Then
                    gMagSelector.RestoreMagSelection()
                    Exit Sub
                End If
                If Not lstMg.Contains(idExp) Then Exit Do
                SyvozaMessage.Show("L'expéditeur ne peut être un des magasins destinataires sélectionnés dans la liste", "Rétrocession de stocks")
            Loop
            Using dlgMod As New frmReassortRetro
                If dlgMod.ShowDialog() = DialogResult.OK Then
                    ClearTotalRows()
                    ' Sorting by store name makes each receiving store's rows contiguous. A block
                    ' ends at row i when the next row has a different idMag.
                    fgResult.Sort(SortFlags.Ascending, colDef.mag)
                    Dim FirstSelected As Integer = firstDataRow
                    Dim currentIdMag As Integer = CInt(fgResult.Item(firstDataRow, colDef.idMag))
                    For i = firstDataRow To lastDataRow
                        ' Example: with stores A, A, B in rows 2 to 4, rows 2 to 3 produce one
                        ' voucher for A and row 4 produces one for B.
                        If i = lastDataRow OrElse currentIdMag <> CInt(fgResult.Item(i + 1, colDef.idMag)) Then
                            Dim tempFile As String = My.Computer.FileSystem.GetTempFileName()
                            ' A block with no exported lines returns 0, which counts as False
                            ' here, so no voucher dialog opens for it.
                            If MyExportToPHL(FirstSelected, i, tempFile) Then
                                Using dlg As New frmSaisieCB
                                    dlg.IdDest = currentIdMag
                                    dlg.IdMag = idExp
                                    dlg.CodeFileName = tempFile
                                    dlg.InitialTypeRetro = dlgMod.ModeRetro
                                    If dlgMod.ModeRetro = TypeRetro.Remise Then
                                        dlg.MargeRetro = dlgMod.Marge
                                    End If
                                    If dlg.ShowDialog(typeDeBon) = Windows.Forms.DialogResult.OK Then
                                        bonCrees = True
                                    End If
                                End Using
                            End If
                            ' The temp file is deleted after each block, whether or not a voucher
                            ' was created.
                            My.Computer.FileSystem.DeleteFile(tempFile)
                            If i <> lastDataRow Then
                                currentIdMag = CInt(fgResult.Item(i + 1, colDef.idMag))
                                FirstSelected = i + 1
                            End If
                        End If
                    Next
                    ComputeTotal()
                    gMagSelector.RestoreMagSelection()
                    ' The sort and totals above undo the tree, so it is rebuilt after restoring
                    ' the store selection.
                    GroupArticles()
                Else
                    gMagSelector.RestoreMagSelection()
                End If
            End Using
        Else
            Dim tempFile As String = My.Computer.FileSystem.GetTempFileName
            ' With one store selected, all data rows go into a single voucher whose receiver is
            ' that store.
            If MyExportToPHL(firstDataRow, lastDataRow, tempFile) Then
                Using dlgMod As New frmReassortRetro
                    If dlgMod.ShowDialog() = DialogResult.OK Then
                        Using dlg As New frmSaisieCB
                            dlg.IdDest = idMagDest
                            dlg.CodeFileName = tempFile
                            dlg.InitialTypeRetro = dlgMod.ModeRetro
                            If dlgMod.ModeRetro = TypeRetro.Remise Then dlg.MargeRetro = dlgMod.Marge
                            If dlg.ShowDialog(typeDeBon) = Windows.Forms.DialogResult.OK Then
                                bonCrees = True
                            End If
                        End Using
                    End If
                End Using
            End If
            My.Computer.FileSystem.DeleteFile(tempFile)
            gMagSelector.RestoreMagSelection()
        End If
        ' Once a voucher exists, both action buttons stay disabled until they are enabled again.
        If bonCrees Then
            btRetrocession.Enabled = False
            btCommandeFournisseur.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per exported row and returns the line count, or 0 if the file cannot be
    ''' written. The quantity written is minus the gap, so a gap of -5 exports 5 units.
    ''' </summary>
    Private Function MyExportToPHL(ByVal firstRow As Integer, ByVal lastRow As Integer, ByVal tmpFile As String) As Integer
        Dim i, retValue As Integer
        Dim chk As Integer
        Dim s As String
        ' chk is the checkbox column (0) when only some rows are checked. Otherwise it is -1, and
        ' every row in the range is exported, whether none or all are checked.
        If Me.HasSelection(0) AndAlso Me.CountSelection(0) <> dataRows Then chk = 0 Else chk = -1
        Using formatInv As New cFormatInventaire
            ' The workstation's inventory format is used when set, and the global format
            ' otherwise.
            If MyPoste.FormatInventaire = "" Then
                formatInv.Initialize(gGlobalOptions.FormatInventaire)
            Else
                formatInv.Initialize(MyPoste.FormatInventaire)
            End If
            Try
                Using sw As New System.IO.StreamWriter(tmpFile, False)
                    For i = firstRow To lastRow
                        If chk = -1 OrElse CBool(fgResult.Item(i, chk)) Then
                            s = formatInv.FormatLine(CLng(fgResult.Item(i, colDef.idArt)), 0 - CInt(fgResult.Item(i, colDef.ecart)))
                            sw.WriteLine(s)
                            retValue += 1
                        End If
                    Next
                End Using
                Return retValue
            Catch ex As Exception
                SyvozaMessage.Show("Erreur d'écriture du fichier. Vérifiez que le fichier n'est pas ouvert dans une autre application.", ex.Message, "Exportation", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End Try
        End Using
    End Function

    Private Sub CreateBC()
        ' A supplier order targets one store, so several or no selected stores are refused.
        If gMagSelector.SelectedElemCount <> 1 Then
            SyvozaMessage.Show("La création de bons de commande fournisseurs ne peut se faire que lorsqu'un seul magasin est sélectionné", "Vérification des seuils")
            Exit Sub
        End If
        Dim tempFile As String = My.Computer.FileSystem.GetTempFileName
        ' If nothing was written there is nothing to order, so the empty temp file is removed and
        ' no dialog opens.
        If MyExportToPHL(firstDataRow, lastDataRow, tempFile) = 0 Then
            My.Computer.FileSystem.DeleteFile(tempFile)
            Exit Sub
        End If
        Using dlg As New frmSaisieCB()
            ' The supplier id from the product filter is the receiver. The button is only enabled
            ' when that filter is set.
            dlg.IdDest = UcProdFilter1.idFourn
            dlg.IdMag = gMagSelector.SelectedElemId
            dlg.CodeFileName = tempFile
            If dlg.ShowDialog(TypeBon.CF) = Windows.Forms.DialogResult.OK Then
                btRetrocession.Enabled = False
                btCommandeFournisseur.Enabled = False
            End If
        End Using
        My.Computer.FileSystem.DeleteFile(tempFile)
    End Sub
    Protected Overrides Function GetTextReportHeader() As String
        Return "Impression des seuils - niveau " & currentlevel
    End Function

    Protected Overrides Sub PrepareHeaders()
        ' The filter description is added to the printed header only when a product filter is
        ' active.
        SetDefaultHeaderTable(Nothing)
        If UcProdFilter1.HasFilter Then
            filterTable = UcProdFilter1.GetFilterHeader(cp)
        End If
    End Sub

    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcProdFilter1.FilterChanged
        ' Any change to the criteria disables the action buttons, because the grid no longer
        ' matches the criteria.
        EnableActionButtons(False)
    End Sub

    Private Sub chkStockCom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStockCom.CheckedChanged
        ' The date selector only matters when pending orders are included.
        If chkStockCom.Checked Then
            ucDateSel.Enabled = True
        Else
            ucDateSel.Enabled = False
        End If
        EnableActionButtons(False)
    End Sub

    Private Sub chkSeuilNul_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSeuilNul.CheckedChanged
        EnableActionButtons(False)
    End Sub

    Private Sub DSRechSeuil_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechSeuil2.BeforeFill
        Dim fArtFourn As String = UcProdFilter1.Filter
        ' The filter's length is used as a Boolean here, so an empty filter adds no condition.
        If fArtFourn.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRechSeuil2, currentDV.TableViewName, fArtFourn))
        End If
        If currentDV Is dvRechSeuil2 Then
            If chkSeuilNul.Checked Then
                ' Example for level 2: with the box unchecked, the condition is "(qtt - alarm2 <
                ' 0) AND (alarm2 <> 0)", which leaves out articles whose threshold is zero.
                e.Filter.Add(New C1.Data.FilterCondition(DSRechSeuil2, dvRechSeuil2.TableViewName, String.Format("(qtt - {0} < 0)", levelCol)))
            Else
                e.Filter.Add(New C1.Data.FilterCondition(DSRechSeuil2, dvRechSeuil2.TableViewName, String.Format("(qtt - {0} < 0) AND ({0} <> 0)", levelCol)))
            End If
        End If
    End Sub

    Private Sub btCommandeFournisseur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCommandeFournisseur.Click
        CreateBC()
    End Sub

    Private Sub btRetrocession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRetrocession.Click
        ' A transfer voucher is created with the cRet voucher type.
        CreateRetro(TypeBon.cRet)
    End Sub
End Class
