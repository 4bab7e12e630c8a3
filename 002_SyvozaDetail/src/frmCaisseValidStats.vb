' Lists cash-register sessions as a two-level tree and lets the user build statistics and export
' accounting data from them. FillGrid reads one row per register from GetCaissePrepStat and groups
' consecutive rows sharing a date under a day node whose flags summarise its children. ValidStats
' and ExportComptable then walk the leaf rows, using the hidden idCaisse column to call the
' database. ZoomGrid opens a register for editing and then refreshes that row and its day node.
' The validate button re-runs the search afterwards so the grid shows the new state.
Imports System.Windows.Forms
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports System.Data.SqlClient
Imports Syvoza.slStVt
Imports System.Runtime.InteropServices.Marshal


Public Class frmCaisseValidStats
    Inherits slBaseGrid.frmBaseRech
    ''' <summary>
    ''' Column indexes into the grid; the order must match myColList entry for entry, and lastcol
    ''' equals the number of columns.
    ''' </summary>
    Private Enum coldef
        dateCaisse
        nomMag
        pasCloture
        dejaValide
        contientDivers
        idCaisse
        idMag
        lastcol
    End Enum
    ''' <summary>
    ''' idCaisse and idMag are hidden columns that carry the keys each leaf row needs for
    ''' validation, export and zoom.
    ''' </summary>
    Private myColList() As cGridColDesc = New cGridColDesc() _
    {New cGridColDesc(My.Resources.ButtonDate, cGridColDesc.gridColType.Tree), _
     New cGridColDesc(My.Resources.ButtonMagasin, cGridColDesc.gridColType.String), _
     New cGridColDesc(My.Resources.ButtonNonCloturee, cGridColDesc.gridColType.CheckBox), _
     New cGridColDesc(My.Resources.ButtonDejaValidee, cGridColDesc.gridColType.CheckBox), _
     New cGridColDesc(My.Resources.ButtonContientDivers, cGridColDesc.gridColType.CheckBox), _
     New cGridColDesc("idCaisse", cGridColDesc.gridColType.hidden, 1), _
     New cGridColDesc("idMag", cGridColDesc.gridColType.hidden, 1)}

    ''' <summary>
    ''' Style applied to day rows to set them apart from register rows.
    ''' </summary>
    Private styleJour As C1.Win.C1FlexGrid.CellStyle

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ' Add any initialization after the InitializeComponent() call.
        fgAllowEdit = False
        fgAllowTreeZoom = True
        hasTotalRow = False
        ' The grid is read-only and tree-zoomable, and has no totals row.
        colList = myColList
        Me.RequiredAccess = slBase.UserAccess.Administration
        styleJour = Me.fgResult.Styles.Item("GrandTotal")
        Me.SetIcon(My.Resources.CaisseMulti_16)
    End Sub

    ''' <summary>
    ''' Keeps the two action buttons enabled and disabled together with the base form's own buttons.
    ''' </summary>
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        Me.btValidStats.Enabled = enabled
        Me.btExportComptable.Enabled = enabled
    End Sub
    Protected Overrides Function FillGrid() As Integer
        Dim allclosed As Boolean
        Dim allWithDivers As Boolean
        Dim allAlreadyValid As Boolean
        Dim r As C1.Win.C1FlexGrid.Row
        Dim prevDate As String = ""
        Dim dataReader As SqlDataReader
        Dim nbrCaisse As Integer = 0
        Dim jourLines As Integer
        ' Inserts rows from index 1 upward: a day node at level 0 whenever the short date changes,
        ' then each register at level 1 beneath it. Grouping assumes the procedure returns rows
        ' ordered by date; a date seen again later would start a second day node. The returned
        ' count includes day rows as well as register rows.
        ucDateSel.Store()

        Using proc As New cProcExec("GetCaissePrepStat")
            dataReader = proc.ExecReader
            While dataReader.Read
                ' Reader columns: 0 register id, 1 shop id, 2 shop name, 3 date, 4 closed, 5 stats
                ' already built, 6 contains miscellaneous items.
                If prevDate <> dataReader.GetDateTime(3).ToShortDateString Then
                    ' Before opening a new day, writes the finished summary into the previous
                    ' day's row; skipped for the first record, when prevDate is still empty.
                    If prevDate.Length Then
                        fgResult.Item(jourLines, coldef.dateCaisse) = prevDate
                        fgResult.Item(jourLines, coldef.pasCloture) = Not (allclosed)
                        fgResult.Item(jourLines, coldef.contientDivers) = allWithDivers
                        fgResult.Item(jourLines, coldef.dejaValide) = allAlreadyValid
                    End If
                    nbrCaisse += 1
                    prevDate = dataReader.GetDateTime(3).ToShortDateString
                    fgResult.Rows.InsertNode(nbrCaisse, 0)
                    fgResult.Rows(nbrCaisse).Style = styleJour
                    jourLines = nbrCaisse
                    ' Day flags start True and are ANDed with each register, so a day shows a flag
                    ' only if every one of its registers has it.
                    allAlreadyValid = True
                    allWithDivers = True
                    allclosed = True

                End If
                nbrCaisse += 1
                fgResult.Rows.InsertNode(nbrCaisse, 1)
                r = fgResult.Rows(nbrCaisse)
                r(coldef.idCaisse) = dataReader.GetInt32(0)
                r(coldef.idMag) = dataReader.GetInt32(1)
                r(coldef.nomMag) = dataReader.GetString(2)
                r(coldef.dateCaisse) = prevDate
                ' The grid stores "not closed", so the closed bit is inverted here; the day
                ' summary keeps the positive value and inverts it only when written out.
                r(coldef.pasCloture) = Not (dataReader.GetBoolean(4))
                r(coldef.dejaValide) = dataReader.GetBoolean(5)
                r(coldef.contientDivers) = dataReader.GetBoolean(6)
                ' on traite uniquement au niveau jour pour savoir 
                allclosed = allclosed And dataReader.GetBoolean(4)
                allAlreadyValid = allAlreadyValid And dataReader.GetBoolean(5)
                allWithDivers = allWithDivers And dataReader.GetBoolean(6)
            End While
            ' The last day is never followed by a date change, so its summary is written after the
            ' loop; an empty result leaves prevDate empty and skips this.
            If prevDate.Length Then
                fgResult.Item(jourLines, coldef.dateCaisse) = prevDate
                fgResult.Item(jourLines, coldef.pasCloture) = Not (allclosed)
                fgResult.Item(jourLines, coldef.contientDivers) = allWithDivers
                fgResult.Item(jourLines, coldef.dejaValide) = allAlreadyValid
            End If
            dataReader.Close()
        End Using
        Return nbrCaisse
    End Function

    ''' <summary>
    ''' Expands to level 1 so column widths take register rows into account, then collapses back to
    ''' show only days.
    ''' </summary>
    Protected Overrides Function PostProcessSearch() As Boolean
        fgResult.Tree.Show(1)
        fgResult.AutoSizeCols()
        fgResult.Tree.Show(0)
        Return True
    End Function

    Private Function ValidStats() As Boolean
        Dim assistText As String
        Dim i As Integer
        Dim dataRow As C1.Win.C1FlexGrid.Row
        Dim errors As Integer
        Dim valids As Integer = 0
        errors = 0
        assistText = ""
        Using wStatus As New frmStatus
            wStatus.Show(My.Resources.TxtValidationDesStatistiquesEnCours)
            ' Only leaf rows that are closed and not yet validated are processed; day rows always
            ' have children and are skipped.
            For i = 1 To fgResult.Rows.Count - 1
                ' Lets the status window repaint between registers.
                Application.DoEvents()
                dataRow = fgResult.Rows(i)
                If dataRow.Node.Children = 0 AndAlso Not CBool(dataRow(coldef.dejaValide)) And Not CBool(dataRow(coldef.pasCloture)) Then
                    Dim ok As Boolean
                    ' ValidStatsJour returns True or throws, so any exception counts the register
                    ' as failed, adds its shop and date to the report, and lets the loop continue.
                    Try
                        ok = ValidStatsJour(CInt(dataRow(coldef.idCaisse)))
                    Catch ex As Exception
                        ok = False
                    End Try
                    If Not ok Then
                        errors += 1
                        assistText &= CStr(dataRow(coldef.nomMag)) & ", " & CStr(dataRow(coldef.dateCaisse)) & vbCrLf
                    Else
                        valids += 1
                    End If

                End If
            Next
            wStatus.Hide()
        End Using
        ' Shows either the valid and failed counts with the failed list, or only the valid count;
        ' the return value tells whether every register succeeded.
        If errors Then
            SyvozaMessage.Show(String.Format(My.Resources.TxtFormatCaissesOntEteValidees02CaissesNOntPasEteValidees03, vbCrLf, valids, errors, assistText), _
                                My.Resources.TitleValidationDesStatistiques)
            Return (False)
        Else
            SyvozaMessage.Show(String.Format(My.Resources.TxtFormatCaissesOntEteValidees, valids), _
                    My.Resources.TitleValidationDesStatistiques)
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Rebuilds every statistics table for one register in a single transaction: deleting first
    ''' means a rerun replaces earlier figures instead of adding to them. Any failure rolls back all
    ''' steps and rethrows wrapped in a SyvozaException.
    ''' </summary>
    Private Function ValidStatsJour(ByVal idCaisse As Integer) As Boolean
        Dim caisseinfo As slCaisse.cCaisseInfo
        ' Register info is loaded before the transaction starts and supplies margin, discount,
        ' counts and real totals.
        caisseinfo = New slCaisse.cCaisseInfo(idCaisse)
        Try
            slConnect.defs.gTxMgr.StartTransaction()
            ExecSimpleProc("DeleteStatCaisse", "idCaisse", idCaisse)
            ExecSimpleProc("AddStatVenteFromCaisse", "idCaisse", idCaisse)
            Dim esp As Double
            Dim chq As Double
            Dim cb As Double
            Dim totVente As Double
            Dim dep As Double
            ' Reads cash, cheque and card payments plus expenses as output parameters; the sales
            ' total is the sum of the three payment methods, expenses excluded.
            Using proc As cProcExec = New cProcExec("GetCaisseTotReglDep")
                proc.AddParam("idCaisse", idCaisse)
                proc.AddParam("esp", 0D, Data.ParameterDirection.Output)
                proc.AddParam("chq", 0D, Data.ParameterDirection.Output)
                proc.AddParam("cb", 0D, Data.ParameterDirection.Output)
                proc.AddParam("depenses", 0D, Data.ParameterDirection.Output)
                proc.Exec()
                esp = proc.DblParamValue("esp")
                chq = proc.DblParamValue("chq")
                cb = proc.DblParamValue("cb")
                dep = proc.DblParamValue("depenses")
                totVente = esp + chq + cb
            End Using
            Using proc As cProcExec = New cProcExec("AddStatMagFromCaisse")
                proc.AddParam("idCaisse", idCaisse)
                proc.AddParam("totVente", totVente)
                ' Purchase total is sales divided by margin, with 0 when margin is 0; for example
                ' 300 in sales at a margin of 1.5 gives 200.
                proc.AddParam("totAchat", CDbl(IIf(caisseinfo.marge = 0, 0, totVente / caisseinfo.marge)))
                proc.AddParam("totremise", caisseinfo.remise)
                proc.AddParam("especes", esp)
                proc.AddParam("cheque", chq)
                proc.AddParam("carte", cb)
                proc.AddParam("depense", dep)
                proc.AddParam("nbrVente", caisseinfo.nbrVentes)
                proc.AddParam("nbrArticle", caisseinfo.nbrPieces)
                proc.AddParam("reelTotVente", caisseinfo.PVReel)
                proc.AddParam("reelNbrVente", caisseinfo.nbrVentesReel)
                proc.AddParam("reelNbrArticle", caisseinfo.nbrPiecesReel)
                ' Sales divided by 1.196 and rounded to two decimals; for example 119.60 gives
                ' 100.00.
                proc.AddParam("totVenteHT", Math.Round(totVente / 1.196, 2))
                proc.AddParam("nbrPassage", caisseinfo.nbrPassage)
                proc.Exec()
            End Using
            ' Seller statistics are the last step inside the transaction; the commit runs only
            ' after all four procedures succeed.
            ExecSimpleProc("AddStatVendeurFromCaisse", "idCaisse", idCaisse)
            slConnect.defs.gTxMgr.CommitTransaction()
        Catch e As Exception
            slConnect.defs.gTxMgr.RollbackTransaction()
            Throw New slBase.Utils.SyvozaException(My.Resources.ErrorUneErreurSEstProduiteDurantLaValidationDesStatistiques, e)
        End Try
        Return (True)
    End Function

    ''' <summary>
    ''' Collects the ids of every closed leaf row, validated or not, and exports them in one call;
    ''' nothing is exported when no register is closed.
    ''' </summary>
    Private Sub ExportComptable()
        Dim r As C1.Win.C1FlexGrid.Row
        Dim i As Integer
        Dim v As ArrayList = New ArrayList
        Using wStatus As New frmStatus
            wStatus.Show(My.Resources.TxtExportComptableDesCaissesClotureesEnCours)
            For i = 1 To fgResult.Rows.Count - 1
                r = fgResult.Rows(i)
                If r.Node.Children = 0 AndAlso Not CBool(r(coldef.pasCloture)) Then
                    v.Add(CInt(r(coldef.idCaisse)))
                End If
            Next
            If v.Count Then
                Using comptable As New Syvoza.slCaisse.cExportComptable()
                    ' Export label is the selected start and end dates, each as two-digit year,
                    ' month and day, joined by an underscore.
                    comptable.Export(v, ucDateSel.StartDate().ToString("yyMMdd") & "_" & ucDateSel.EndDate().ToString("yyMMdd"))
                End Using
            End If
            wStatus.Hide()
        End Using
    End Sub
    ''' <summary>
    ''' Only register rows open an editor; double-clicking a day row does nothing. The shop
    ''' selection is saved before the dialog and restored afterwards.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        If gridRow.Node.Children = 0 Then
            slCommun.defs.gMagSelector.SaveMagSelection()
            Using caisse As slCaisse.frmCaisseEdit = New slCaisse.frmCaisseEdit
                caisse.ShowDialog(CInt(gridRow(coldef.idMag)), CStr(gridRow(coldef.dateCaisse)))
            End Using
            ' The edit may have closed the register or changed its contents, so its three flags
            ' are reloaded from the database instead of being kept from the search.
            Using stats As cProcExec = New cProcExec("GetCaissePrepStatInfo")
                stats.AddParam("idCaisse", CInt(gridRow(coldef.idCaisse)))
                stats.AddParam("closed", 0, Data.ParameterDirection.Output)
                stats.AddParam("hasStats", 0, Data.ParameterDirection.Output)
                stats.AddParam("hasDivers", 0, Data.ParameterDirection.Output)
                stats.Exec()
                gridRow(coldef.pasCloture) = Not stats.BoolParamValue("closed")
                gridRow(coldef.contientDivers) = stats.BoolParamValue("hasDivers")
                gridRow(coldef.dejaValide) = stats.BoolParamValue("hasStats")
            End Using
            Dim parentNode As C1.Win.C1FlexGrid.Node
            Dim node As C1.Win.C1FlexGrid.Node
            Dim valid As Boolean
            Dim allWithDivers As Boolean
            Dim allValides As Boolean
            ' Recomputes the parent day's flags over all its siblings using the same all-children
            ' rule as FillGrid.
            parentNode = gridRow.Node.GetNode(C1.Win.C1FlexGrid.NodeTypeEnum.Parent)
            node = parentNode.GetNode(C1.Win.C1FlexGrid.NodeTypeEnum.FirstChild)
            allValides = True
            allWithDivers = True
            valid = True
            While Not node Is Nothing
                valid = valid And Not CBool(node.Row(coldef.pasCloture))
                allValides = allValides And CBool(node.Row(coldef.dejaValide))
                allWithDivers = allWithDivers And CBool(node.Row(coldef.contientDivers))
                node = node.GetNode(C1.Win.C1FlexGrid.NodeTypeEnum.NextSibling)
            End While
            parentNode.Row(coldef.pasCloture) = Not valid
            parentNode.Row(coldef.contientDivers) = allWithDivers
            parentNode.Row(coldef.dejaValide) = allValides
            slCommun.defs.gMagSelector.RestoreMagSelection()
        End If
    End Sub
    Private Sub btValidStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btValidStats.Click
        ' The result is ignored; a new search is started so the grid reloads after validation,
        ' whether it succeeded or failed.
        ValidStats()
        Me.ProcessStartSearch()
    End Sub

    ''' <summary>
    ''' Export does not change what the grid shows, so no new search is started.
    ''' </summary>
    Private Sub btExportComptable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExportComptable.Click
        ExportComptable()
    End Sub

End Class
