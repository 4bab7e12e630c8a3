' Lets a manager preview and then permanently purge dated records for a set of stores. FillGrid
' adds one row per store chosen in the shared store selector, then runs each checked purge
' procedure in count-only mode, filling that category's column with the number of matching
' records. ProcessDelete asks for confirmation, then reruns the same procedures with the delete
' flag set. Each store's count is logged before its cell is overwritten. The grid rows, the
' checkboxes and the date selector are shared by both passes, so the logged counts are whatever
' the preceding pass left in the grid.
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports C1.Win.C1FlexGrid

Public Class frmDelete
    Inherits slBaseGrid.frmBaseRech

    ''' <summary>
    ''' Each value is a grid column index, and ItemsSearchDelete casts it to Integer to address
    ''' cells, so this order must match myColList. lastCol has no descriptor.
    ''' </summary>
    Private Enum coldef
        idMag
        mag
        nbrCaisses
        nbrVtAnnul
        nbrBC
        nbrBL
        nbrBI
        nbrBLCli
        nbrFact
        nbrFactInt
        nbrFactCli
        statA
        statV
        statMag
        statVend
        depenses
        fidel
        log
        lastCol
    End Enum

    ''' <summary>
    ''' Column descriptors, one per coldef value up to log and in the same order, given to the base
    ''' grid in the constructor. Adding a column means editing both lists at the same position.
    ''' </summary>
    Private myColList() As cGridColDesc = _
     {New cGridColDesc("idMag", cGridColDesc.gridColType.Int, 1), _
      New cGridColDesc(My.Resources.ButtonMagasin, cGridColDesc.gridColType.Str), _
      New cGridColDesc(My.Resources.ButtonCaisses, cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Vt. annul.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("B.C.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("B.L.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("B.I.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("B.L. Client", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Fact.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Fact. Int.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Fact. Client", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Achats", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Ventes", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("C.A.", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Vendeurs", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Dépenses", cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc(My.Resources.ButtonFidelite, cGridColDesc.gridColType.Int, 3), _
      New cGridColDesc("Traces", cGridColDesc.gridColType.Int, 3)}

    ''' <summary>
    ''' Stores selected when the grid was last filled; FillGrid reads id and raison_sociale from
    ''' each entry.
    ''' </summary>
    Private dvMag As C1.Data.C1DataView

    Public Sub New()
        InitializeComponent()
        colList = myColList
    End Sub

    ''' <summary>
    ''' Shadows the base ShowDialog so that manager access is required before the form is shown. The
    ''' two client-side checkboxes are hidden when the global options disallow PR.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        RequiredLevel = AccessLevel.Manager
        Me.RevertToOldLevel = True
        SetIcon(My.Resources.purge_16)
        ' Ré(agrandir la fen(tre
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        If Not gGlobalOptions.CanUsePR Then
            chkFactClient.Visible = False
            chkBLCli.Visible = False
        End If

        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Keeps the delete button in step with the base form's action buttons.
    ''' </summary>
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btDelete.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Rows are added in dvMag order with only the id and name set. ComputeSearchDelete(False) then
    ''' fills the counts for each checked category without deleting anything. Three selected stores
    ''' give three rows and a return of 3.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer

        dvMag = CType(gMagSelector, cBaseElemSel).SelectedElemList()
        BeginDatabaseSearch()
        Dim cnt As Integer
        Dim row As Row
        Dim mag As Integer
        For cnt = 0 To dvMag.Count - 1
            row = fgResult.Rows.Add()
            mag = CInt(dvMag.Item(cnt).Item("id"))

            row.Item(coldef.idMag) = mag
            row.Item(coldef.mag) = dvMag.Item(cnt).Item("raison_sociale")
        Next
        ComputeSearchDelete(False)

        EndDatabaseSearch()

        Return dvMag.Count
    End Function

    ''' <summary>
    ''' Nothing is deleted unless the warning is answered Yes. With more than three grid rows, a
    ''' second prompt reports Rows.Count - 2 stores (five rows give 3), and No aborts. Total rows
    ''' are cleared before the deleting pass, which walks the rows from index 1.
    ''' </summary>
    Private Sub ProcessDelete()
        Dim res As DialogResult

        res = SyvozaMessage.Show(My.Resources.TxtATTENTIONVousAllezEffacerDesElementsDeLaBaseDeDonnees, _
                                 My.Resources.TxtIlNYAuraAucunMoyenDeRecupererCesElementsUlterieurement, _
                                 My.Resources.TxtConfirmezVousLEffacement, My.Resources.TitleAttention, _
                                 SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If res = Windows.Forms.DialogResult.Yes Then
            If fgResult.Rows.Count > 3 Then
                res = SyvozaMessage.Show(String.Format(My.Resources.TxtFormatMagasinsSontSelectionnes, fgResult.Rows.Count - 2), _
                                         My.Resources.TxtConfirmezVousLEffacement, My.Resources.TitleAttention, _
                                         SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If res = Windows.Forms.DialogResult.No Then Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ClearTotalRows()
            ComputeSearchDelete(True)
            ProcessStartSearch()
            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Runs the categories in a fixed order with the same doIt flag. Only the trace-log purge
    ''' passes includeTime as True when building its end date string.
    ''' </summary>
    Private Sub ComputeSearchDelete(ByVal doIt As Boolean)
        ItemsSearchDelete(doIt, chkCaisse, "PurgeCaisses", coldef.nbrCaisses, False)
        ItemsSearchDelete(doIt, chkBC, "PurgeBC", coldef.nbrBC, False)
        ItemsSearchDelete(doIt, chkBL, "PurgeBL", coldef.nbrBL, False)
        ItemsSearchDelete(doIt, chkBI, "PurgeBLI", coldef.nbrBI, False)
        ItemsSearchDelete(doIt, chkBLCli, "PurgeBLClient", coldef.nbrBLCli, False)
        ItemsSearchDelete(doIt, chkFact, "PurgeFact", coldef.nbrFact, False)
        ItemsSearchDelete(doIt, chkFactInt, "PurgeFactInt", coldef.nbrFactInt, False)
        ItemsSearchDelete(doIt, chkFactClient, "PurgeFactClient", coldef.nbrFactCli, False)
        ItemsSearchDelete(doIt, chkVentesAnnulees, "PurgeVentesAnnul", coldef.nbrVtAnnul, False)
        ItemsSearchDelete(doIt, chkStatsAchats, "PurgeStatsAchats", coldef.statA, False)
        ItemsSearchDelete(doIt, chkStatsVentes, "PurgeStatsVentes", coldef.statV, False)
        ItemsSearchDelete(doIt, chkStatsMag, "PurgeStatsMags", coldef.statMag, False)
        ItemsSearchDelete(doIt, chkStatsVend, "PurgeStatsVendeurs", coldef.statVend, False)
        ItemsSearchDelete(doIt, chkDepenses, "PurgeDepenses", coldef.depenses, False)
        ItemsSearchDelete(doIt, chkFidel, "PurgeFidel", coldef.fidel, False)
        ItemsSearchDelete(doIt, chkLog, "PurgeLogs", coldef.log, True)
    End Sub


    ''' <summary>
    ''' For a checked box, the column is shown and procName runs once per grid row with that row's
    ''' idMag, the date range and the doIt flag. The output parameter cnt then replaces the cell. An
    ''' unchecked box only hides the column and leaves its cells as they were.
    ''' </summary>
    Private Sub ItemsSearchDelete(ByVal doIt As Boolean, _
                                  ByVal chk As CheckBox, _
                                  ByVal procName As String, _
                                  ByVal col As coldef, _
                                  ByVal includeTime As Boolean)
        If chk.Checked Then
            fgResult.Cols(CInt(col)).Visible = True
            Using proc As New cProcExec(procName, True)
                ' This timeout is set once before the loop, so it applies to the call for every
                ' store.
                proc.CommandTimeout = 600
                With proc
                    .AddParam("doIt", doIt)
                    .AddParam("from", UcDateSel.StartDateStr, 10, ParameterDirection.Input)
                    .AddParam("to", UcDateSel.EndDateStr(includeTime), 10, ParameterDirection.Input)
                    .AddParam("idMag", 0)
                    .AddParam("cnt", 0, ParameterDirection.Output)

                    Dim cnt As Integer

                    For cnt = 1 To fgResult.Rows.Count - 1
                        proc.ChangeParamValue("idMag", fgResult.Item(cnt, coldef.idMag))
                        .Exec()
                        ' During a real delete, the log records the count left in the cell by the
                        ' previous pass, so it must run before the cell is overwritten below. Rows
                        ' whose previous count is 0 are not logged, and neither is the
                        ' cancelled-sales column. A preview of 12 invoices logs 12, and the cell
                        ' then takes the new output.
                        If doIt AndAlso CInt(fgResult.Item(cnt, CInt(col))) <> 0 AndAlso col <> coldef.nbrVtAnnul Then
                            slCommun.Utils.LogOperation(CInt(fgResult.Item(cnt, coldef.idMag)), String.Format("{0} ({1} -> {2})", procName, UcDateSel.StartDateStr, UcDateSel.EndDateStr), _
                                               0, CInt(fgResult.Item(cnt, col)), TypeOperation.Suppression_données, 0, False, False)
                        End If
                        'Si c'est MySQL, le resultat ne peut pas ?tre combiné ! =>
                        fgResult.Item(cnt, CInt(col)) = .IntParamValue("cnt")
                    Next
                End With
            End Using
        Else
            fgResult.Cols(CInt(col)).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' All confirmation and purge work happens in ProcessDelete.
    ''' </summary>
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        ProcessDelete()
    End Sub
End Class
