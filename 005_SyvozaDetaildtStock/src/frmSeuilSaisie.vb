' Lets the user view and edit three stock alert thresholds for each model and store, for the
' products picked with the product filter and the store selector. FillGrid loads the filtered
' dataset into the grid as one row per model/store. When several stores are selected, PostFillGrid
' switches to tree mode and copies the first child's model and store data onto each node. A
' threshold edit passes through fgResult_ValidateEdit and fgResult_AfterEdit to ProcessGridChange,
' which saves it with UpdateSeuil and reads the stored result back with UpdateSeuilResult. Group
' entry runs ProcessSeuilThread on a pool thread behind a modal progress window, then reruns the
' search.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slBaseGrid
Imports Syvoza.slConnect
Imports Syvoza.slStVt

Public Class frmSeuilSaisie
    Inherits frmBaseRech

    ''' <summary>
    ''' Column layout of fgResult; the order must match colDef, whose values are used as column
    ''' indexes everywhere, e.g. Seuil 1 is column 8.
    ''' </summary>
    Private myColList As cGridColDesc() = { _
        New cGridColDesc("Sel", cGridColDesc.gridColType.CheckBox, 4), _
        New cGridColDesc("idMod", cGridColDesc.gridColType.Integer, 1), _
        New cGridColDesc("Fournisseur", cGridColDesc.gridColType.String), _
        New cGridColDesc("Catégorie", cGridColDesc.gridColType.String), _
        New cGridColDesc("Sous Catégorie", cGridColDesc.gridColType.String), _
        New cGridColDesc("Modèle", cGridColDesc.gridColType.String), _
        New cGridColDesc("Magasin", cGridColDesc.gridColType.String), _
        New cGridColDesc("Stock", cGridColDesc.gridColType.Integer, 2), _
        New cGridColDesc("Seuil 1", cGridColDesc.gridColType.Integer, 6), _
        New cGridColDesc("Seuil 2", cGridColDesc.gridColType.Integer, 6), _
        New cGridColDesc("Seuil 3", cGridColDesc.gridColType.Integer, 6), _
        New cGridColDesc("P.A. Moyen", cGridColDesc.gridColType.Currency), _
        New cGridColDesc("idMag", cGridColDesc.gridColType.Integer, 1)}

    ''' <summary>
    ''' Column indexes in the same order as myColList. seuil1 to seuil3 must stay consecutive
    ''' because the threshold number is derived as col - seuil1 + 1. lastCol equals the column
    ''' count, 13.
    ''' </summary>
    Private Enum colDef
        sel
        idmod
        fourn
        cat
        scat
        model
        mag
        qtt
        seuil1
        seuil2
        seuil3
        pam
        idMag
        lastCol
    End Enum

    Dim idModPrint As Integer
    Dim printDetailOpt As New PrintSeuilOpt

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode Then

            ' on remplace le filtre de Produit par la version complete ou simplifiee
            szDialog.Controls.Remove(UcProdFilter1)
            ' Chooses the quick or the full product filter from the workstation setting; the new
            ' control is built from the old one and added to szDialog in its place.
            If slBase.defs.MyPoste.LoadSimpleProductFilter Then
                UcProdFilter1 = New ucProdFilterQuick(UcProdFilter1)
            Else
                UcProdFilter1 = New ucProdFilter(UcProdFilter1)
            End If
            szDialog.Controls.Add(UcProdFilter1)

        End If

        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        '-----------------------------------------
        ' parametres de la grille
        colList = myColList
        ' Grid settings read by the base form: editing for threshold entry, and grouping and tree
        ' zoom for the multi-store view.
        fgAllowEdit = True
        fgAllowGrouping = True
        fgAllowTreeZoom = True


        ' Affichage quand on est en treelist
        firstSortCol = colDef.fourn
        lastSortCol = colDef.model
        modelCol = colDef.idmod
        '------------------------------------------


    End Sub

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        SetIcon(My.Resources.StockSeuilSaisie_16)
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()

        UcProdFilter1.Init(False)

    End Sub

    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()

        ' The average purchase price column is visible only when the user may view purchase
        ' prices.
        fgResult.Cols(colDef.pam).Visible = slCommun.Utils.CanViewPA()
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Debug.WriteLine("begin: FillGrid " & System.DateTime.Now.ToLongTimeString)

        ' Fill raises DSRechSeuil_BeforeFill, which adds the product filter to the query.
        BeginDatabaseSearch()

        DSRechSeuilSaisie.Clear()
        DSRechSeuilSaisie.Fill()

        ' With no rows the search is closed and 0 returned before any grid row is added.
        If dvRechSeuilSaisie.Count = 0 Then
            EndDatabaseSearch()
            Return 0
        End If

        EndDatabaseSearch()

        '-----------------------------------------------------------------------------
        ' Affichage de la grille
        '------------------------------------------------------------------------------
        Dim row As C1.Data.C1DataRow
        Dim gridRow As C1.Win.C1FlexGrid.Row
        Dim i As Integer

        For i = 0 To dvRechSeuilSaisie.Count - 1
            ' i / Count is floating division, so row 50 of 200 reports 0.25.
            StepProgressBar(i / dvRechSeuilSaisie.Count)
            row = dvRechSeuilSaisie(i)
            gridRow = fgResult.Rows.Add

            gridRow.Item(colDef.idmod) = row("idMod")
            gridRow.Item(colDef.idMag) = row("idMag")
            gridRow.Item(colDef.fourn) = row("fourn")
            gridRow.Item(colDef.model) = row("nomMod")
            gridRow.Item(colDef.mag) = row("nomMag")
            gridRow.Item(colDef.cat) = row("cat")
            gridRow.Item(colDef.scat) = row("SCat")
            gridRow.Item(colDef.qtt) = row("Qtt")
            ' pa divided by the stock quantity: pa 300 with Qtt 4 gives 75. A zero stock shows 0
            ' instead.
            gridRow.Item(colDef.pam) = IIf(CInt(gridRow.Item(colDef.qtt)) <> 0, CDbl(row("pa")) / CInt(gridRow.Item(colDef.qtt)), 0)
            gridRow.Item(colDef.seuil1) = row("Alarme1")
            gridRow.Item(colDef.seuil2) = row("Alarme2")
            gridRow.Item(colDef.seuil3) = row("Alarme3")
        Next

        ' Rows are added in view order, then sorted by model name once all are in.
        fgResult.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, colDef.model)
        Debug.WriteLine("end:FillGrid " & System.DateTime.Now.ToLongTimeString)
        Return dvRechSeuilSaisie.Count
    End Function

    Protected Overrides Sub PostFillGrid()
        ' s'il y a un resultat et plusieurs magasins selectionnés
        If dataRows <> 0 AndAlso gMagSelector.SelectedElemCount > 1 Then

            ' ------------------------------------------------------
            ' on passe ici seulement avec plusieurs magasins
            '------------------------------------------------------
            fgResult.Redraw = False
            ' Tree nodes are drawn in the supplier column, and RefreshTotal computes the stock
            ' totals.
            fgResult.Tree.Column = colDef.fourn

            ' on calcule un stock total
            RefreshTotal("", 1)

            ' ici on doit remonter certaines colonnes au niveau du node
            isTreeMode = True
            Dim i As Integer
            ' Each node row takes its model and store data from the row just below it, its first
            ' child, so editing or checking a node acts on that model. Nodes get a usable checkbox
            ' while child rows are greyed, matching the check rule in fgResult_ValidateEdit.
            For i = firstDataRow To lastDataRow
                If fgResult.Rows(i).IsNode Then
                    fgResult.Item(i, colDef.idmod) = fgResult.Item(i + 1, colDef.idmod)

                    ' 4/12/2007
                    fgResult.Item(i, colDef.idMag) = fgResult.Item(i + 1, colDef.idMag)

                    fgResult.Item(i, colDef.fourn) = fgResult.Item(i + 1, colDef.fourn)
                    fgResult.Item(i, colDef.cat) = fgResult.Item(i + 1, colDef.cat)
                    fgResult.Item(i, colDef.scat) = fgResult.Item(i + 1, colDef.scat)
                    fgResult.Item(i, colDef.model) = fgResult.Item(i + 1, colDef.model)

                    ' 14/01/2007
                    fgResult.SetCellCheck(i, colDef.sel, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                Else
                    fgResult.SetCellCheck(i, colDef.sel, C1.Win.C1FlexGrid.CheckEnum.TSGrayed)
                End If
            Next
            fgResult.AutoSizeCols()
            fgResult.AutoSizeRows()
            ' Shows the outline at level 1.
            fgResult.Tree.Show(1)

            fgResult.Redraw = True
        Else
            ' Un seul magasin: on a deja tout calculé et reaffiche
            isTreeMode = False
        End If
    End Sub

#Region " Grid process "


    ''' <summary>
    ''' Applies an edited threshold cell. The threshold number comes from the column: Seuil 2 is
    ''' column 9, so 9 - 8 + 1 = 2. The value is saved first, then UpdateSeuilResult returns a value
    ''' in its output parameter, and that value replaces what was typed.
    ''' </summary>
    Private Sub ProcessGridChange(ByVal gridRow As C1.Win.C1FlexGrid.Row, ByVal col As Integer)

        Dim newVal As Integer = CInt(gridRow.Item(col))

        ' mise à jour d'un seuil
        Using param As New cProcExec("UpdateSeuil")
            With param
                .AddParam("idMod", CInt(gridRow.Item(colDef.idmod)))
                ' A node row sends no store id, so UpdateSeuil receives only the model; a leaf row
                ' targets one model/store pair.
                If Not gridRow.IsNode Then
                    .AddParam("idMag", CInt(gridRow.Item(colDef.idMag)))
                End If
                .AddParam("numSeuil", col - colDef.seuil1 + 1)
                .AddParam("value", newVal)
                .Exec()
            End With
        End Using

        ' on demande le calcul du resultat sur un modele/mag
        Using result As New cProcExec("UpdateSeuilResult")
            With result
                .AddParam("idMod", CInt(gridRow.Item(colDef.idmod)))
                ' On a node, idMag is the first child's store, copied there by PostFillGrid.
                .AddParam("idMag", CInt(gridRow.Item(colDef.idMag)))
                .AddParam("numSeuil", col - colDef.seuil1 + 1)
                .AddParam("value", 0, ParameterDirection.Output)
                .Exec()

                ' si c'est un node, on met a jour tout le node
                If gridRow.IsNode Then
                    Dim r As Integer = gridRow.Index + 1
                    While r < fgResult.Rows.Count AndAlso Not fgResult.Rows(r).IsNode
                        fgResult.Item(r, col) = .IntParamValue("value")
                        r += 1
                    End While
                Else
                    gridRow.Item(col) = .IntParamValue("value")
                End If

            End With
        End Using
        ' Totals are rebuilt the way they were first made: tree totals in multi-store mode, plain
        ' totals otherwise.
        If isTreeMode Then
            RefreshTotal("", 1)
        Else
            ComputeTotal()
        End If
    End Sub

    ''' <summary>
    ''' Group entry. frmModifSeuils collects the threshold number and value. ProcessSeuilThread then
    ''' applies them on a pool thread while the progress window is shown modally. frmModif stays in
    ''' the field until the window closes because the worker reads its properties. The search is
    ''' then rerun to show the new values.
    ''' </summary>
    Private Sub ModifSeuils()
        If dataRows = 0 Then Exit Sub

        frmModif = New frmModifSeuils
        If frmModif.ShowDialog(HasSelection(0), dataRows) = DialogResult.OK Then
            ' optimisation requetes/ affichage
            Using pw As New ProgressWindow()
                pw.DisplayIcon(ProgressWindow.progressIcon.Database)
                pw.Text = "Mise en place des seuils ..."
                Threading.ThreadPool.QueueUserWorkItem(AddressOf ProcessSeuilThread, pw)
                pw.ShowDialog()
            End Using
            ProcessStartSearch()
        End If
        frmModif.Dispose()
        frmModif = Nothing
    End Sub

    Private frmModif As frmModifSeuils
    ''' <summary>
    ''' Runs on a thread-pool thread with the progress window as its state. One UpdateSeuil call is
    ''' prepared and reused, and only idMod changes per row; no store id is sent. With several
    ''' stores only node rows are sent, one per model; with one store every data row is sent. With
    ''' ApplyToSelection only rows checked in column 0 are sent. And binds tighter than OrElse, so
    ''' the test reads as not ApplyToSelection, or checked.
    ''' </summary>
    Private Sub ProcessSeuilThread(ByVal status As Object)

        Dim pw As IProgressCallback = CType(status, IProgressCallback)
        Dim i As Integer

        Try
            ' eviter la saisie pour chaque magasin si on a plusieurs magasins 
            pw.Begin(1, fgResult.Rows.Count - 1)
            Using proc As New cProcExec("UpdateSeuil")
                With proc
                    .AddParam("idMod", 0)
                    .AddParam("numSeuil", frmModif.CodeSeuil)
                    .AddParam("value", frmModif.ValueSeuil)

                    For i = firstDataRow To lastDataRow
                        ' Abort is checked before each row. Leaving here still runs Finally, which
                        ' reports the partial run and ends the progress window.
                        If pw.IsAborting Then
                            Exit Sub
                        End If
                        pw.StepTo(i)
                        ' Sleep(0) gives up the rest of the time slice so other threads can run
                        ' between rows.
                        Threading.Thread.Sleep(0)

                        If fgResult.Rows(i).IsNode OrElse gMagSelector.SelectedElemCount = 1 Then

                            ' si toute la selection magasin, il faut le magasin
                            ' en cours courrament sélectionné ... apparition
                            If Not frmModif.ApplyToSelection OrElse _
                                frmModif.ApplyToSelection And fgResult.GetCellCheck(i, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                                pw.SetText("Calcul modèle: " & CStr(fgResult.Item(i, colDef.model)))
                                .ChangeParamValue("idMod", fgResult.Item(i, colDef.idmod))
                                .Exec()
                            End If
                        End If
                    Next
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' An aborted or interrupted thread ends the work without a message.
            Return
        Catch ex As System.Threading.ThreadInterruptedException
            Return
        Catch ex As Exception
            ' Other errors are reported only while frmModif is still set.
            If Not frmModif Is Nothing Then
                SyvozaMessage.Show("Erreur inattendue lors de la modification des seuils.", slBase.Utils.GetFullExceptionText(ex), _
                    "Modification des seuils")

            End If
            Return
        Finally
            If pw.IsAborting Then
                SyvozaMessage.Show("L'opération a été interrompue. Seule une partie des modèles a été traitée.", _
                    " Modification des seuils", slBase.SyvozaMessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
            ' Runs on every exit path, so the modal progress window in ModifSeuils is always
            ' ended.
            If pw IsNot Nothing Then pw.End()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the threshold consultation form for the row's model in modification mode, starting at
    ''' step 2. It passes whether every store is selected, and an OK result reruns the search.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using f As New frmSeuilConsult()
            f.Level = 1
            f.UseQteCom = False
            f.SetModelData(CInt(gridRow.Item(colDef.idmod)), 0, 0, 0, 0)
            f.StartDisplay = CTLDisplayMode.Step2
            f.ModeVisu = ModeVisualisation.Modification
            If f.ShowDialog(gMagSelector.AllElemSelected) = DialogResult.OK Then
                ProcessStartSearch()
            End If
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Header rows come from the product filter when one is set, otherwise from cp's default header
    ''' table.
    ''' </summary>
    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(Nothing)

        If UcProdFilter1.HasFilter Then
            filterTable = UcProdFilter1.GetFilterHeader(cp)
        Else
            filterTable = cp.PrepareHeaderTable
        End If

    End Sub


    ''' <summary>
    ''' Any product filter change disables the action buttons, since the grid still holds rows found
    ''' with the previous filter.
    ''' </summary>
    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcProdFilter1.FilterChanged
        EnableActionButtons(False)
    End Sub

    ''' <summary>
    ''' In multi-store mode, checking or unchecking a node copies its state to each child row down
    ''' to the next node. Any other edited column goes to ProcessGridChange, using the grid's
    ''' current row and column.
    ''' </summary>
    Private Sub fgResult_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.AfterEdit
        If e.Col = colDef.sel Then
            '------------------------------------------------
            'checked nodes and childs if multimag
            '------------------------------------------------
            If slCommun.defs.gMagSelector.SelectedElemCount <> 1 Then
                With Me.fgResult
                    If .Rows(e.Row).IsNode Then
                        Dim row As Integer
                        row = e.Row + 1
                        Do While row < .Rows.Count AndAlso Not (.Rows(row).IsNode)
                            .SetCellCheck(row, colDef.sel, .GetCellCheck(e.Row, colDef.sel))
                            row += 1
                        Loop
                    End If
                End With
            End If
        Else
            ProcessGridChange(fgResult.Rows(fgResult.Row), fgResult.Col)
        End If
    End Sub


    ''' <summary>
    ''' When several stores are selected, check edits are refused on child rows, so selection is
    ''' made only on nodes, which ProcessSeuilThread reads. For other columns, an edit whose text
    ''' equals the current cell text is cancelled as unchanged.
    ''' </summary>
    Private Sub fgResult_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgResult.ValidateEdit
        If e.Col = colDef.sel Then
            ' test pour modification CASES à cocher : check seult pour des feuilles en multi mag
            If slCommun.defs.gMagSelector.SelectedElemCount > 1 AndAlso Not fgResult.Rows(e.Row).IsNode Then
                e.Cancel = True
            End If
        Else
            'test déjà présent  si modif identique, (pas présente évènement), avec le changement de row[dataRow] et volontaire row.
            If CStr(fgResult.Item(e.Row, e.Col)) = fgResult.Editor.Text Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub

    Private Sub btSaisieGroupee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaisieGroupee.Click
        ModifSeuils()
    End Sub

    ''' <summary>
    ''' Adds the product filter expression to the dataset fill. An empty filter string has Length 0,
    ''' which reads as False, so no condition is added.
    ''' </summary>
    Private Sub DSRechSeuil_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechSeuilSaisie.BeforeFill
        Dim filter As String = UcProdFilter1.Filter
        If filter.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSRechSeuilSaisie, dvRechSeuilSaisie.TableViewName, filter))
        End If
    End Sub
End Class
