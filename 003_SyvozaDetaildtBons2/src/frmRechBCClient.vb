' Search dialog for client purchase orders, built on the shared order-search form. The constructor
' gives the base form the column layout in myColList, and the base form drives the other members
' through its overrides. FillGrid picks one of four data views from two checkboxes, fills
' DSRechBCClient (the BeforeFill handler adds the client filter on that view's table) and copies
' each row into fgResult. In entry mode, zooming a row runs the CopyBCToBL procedure to create a
' delivery note and opens it. Otherwise, zooming opens the order for editing and then searches
' again.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slConnect


Public Class frmRechBCClient
    Inherits Syvoza.Detail.dtBons2.frmRechBonClient

    ''' <summary>
    ''' Each value is the grid column index of the matching myColList entry, and lastCol equals the
    ''' entry count (11). Adding or moving a column means changing both lists in the same order.
    ''' </summary>
    Enum colDef
        selection
        numero
        id
        nomClient
        dateCom
        qteCom
        totCom
        qteRest
        totRest
        marge
        dateLivr
        lastCol
    End Enum

    ''' <summary>
    ''' The two Qte./Montant pairs are ordered and remaining values in that order, told apart by the
    ''' group headers that PrepareGrid sets.
    ''' </summary>
    Private myColList() As cGridColDesc = { _
         New cGridColDesc("Sel", cGridColDesc.gridColType.check, 4), _
         New cGridColDesc("Numéro"), _
         New cGridColDesc("idBC", cGridColDesc.gridColType.number, 1), _
         New cGridColDesc("Client"), _
         New cGridColDesc("Date com.", cGridColDesc.gridColType.date), _
         New cGridColDesc("Qte.", cGridColDesc.gridColType.number, 2), _
         New cGridColDesc("Montant", cGridColDesc.gridColType.money, 2), _
         New cGridColDesc("Qte.", cGridColDesc.gridColType.number, 2), _
         New cGridColDesc("Montant", cGridColDesc.gridColType.money, 2), _
         New cGridColDesc("Marge", cGridColDesc.gridColType.percent), _
         New cGridColDesc("Date livr.", cGridColDesc.gridColType.date)}

    ''' <summary>
    ''' Set by FillGrid before the fill, because the BeforeFill handler reads its TableViewName.
    ''' </summary>
    Private currentDV As C1.Data.C1DataView
    ''' <summary>
    ''' Sum of tot_PAExp over the rows of the last FillGrid, reset to zero at each fill.
    ''' </summary>
    Protected totalPAExp As Double

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        Me.typeBon = Syvoza.slBase.TypeBon.bcClient
        totalLabelCol = 1
        ' Two fixed rows leave row 0 free for the merged Commandé/Restant group headers written in
        ' PrepareGrid.
        fixedRows = 2
        fgAllowEdit = True
        colList = myColList

    End Sub

    ''' <summary>
    ''' Entry mode needs write access and hides the update button, so the F6 shortcut is also off.
    ''' chkLivr is hidden, but FillGrid still reads its checked state.
    ''' </summary>
    Public Overrides Sub SetModeSaisie()
        MyBase.SetModeSaisie()
        btUpdate.Visible = False
        chkLivr.Visible = False
        RequiredAccess = UserAccess.write
    End Sub

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult

        SetIcon(My.Resources.BC_Rech_16)
        ' Users without CanViewPA rights do not see the pnlCA panel.
        If Not (slCommun.Utils.CanViewPA) Then
            Me.pnlCA.Visible = False
        End If
        Return MyBase.ShowDialog()

    End Function

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btUpdate.Enabled = enabled
    End Sub

    Protected Overrides Sub LoadDialog()
        MyBase.LoadDialog()

        ' In entry mode delivered orders are forced out of the search, and hiding the box also
        ' stops its option from being saved or loaded.
        If Me.modeSaisie Then
            Me.Text = "Saisie de B.L. Client - Sélection du bon de commande"
            Me.chkIncludeDelivered.Visible = False
            Me.chkIncludeDelivered.Checked = False
        End If

    End Sub

    Protected Overrides Sub PrepareGrid()

        MyBase.PrepareGrid()

        If modeSaisie Then
            Me.fgResult.Cols(colDef.selection).Visible = False
            Me.fgResult.Cols(colDef.dateLivr).Visible = False
        End If

        ' Row 0 gets the same text across each quantity/amount pair, so merging shows one centred
        ' bold header per pair.
        If slCommun.Utils.CanViewPA Then
            With Me.fgResult.Rows(0)
                .AllowMerging = True
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Style.Font = New System.Drawing.Font(.Style.Font, FontStyle.Bold)
            End With
            Dim cr As C1.Win.C1FlexGrid.CellRange
            cr = fgResult.GetCellRange(0, colDef.qteCom, 0, colDef.totCom)
            cr.Data = "Commandé"
            cr = fgResult.GetCellRange(0, colDef.qteRest, 0, colDef.totRest)
            cr.Data = "Restant"
        Else
            ' Without CanViewPA, the margin and amount columns are hidden and the remaining
            ' quantity columns carry the group names as captions.
            Me.fgResult.Cols(colDef.marge).Visible = False
            Me.fgResult.Cols(colDef.totCom).Visible = False
            Me.fgResult.Cols(colDef.totRest).Visible = False

            Me.fgResult.Cols(colDef.qteCom).Caption = "Commandé"
            Me.fgResult.Cols(colDef.qteRest).Caption = "Restant"

        End If

    End Sub


    Protected Overrides Function FillGrid() As Integer

        ' chkLivr chooses between the line-level views (dvComL...) and the order-level views, and
        ' chkIncludeDelivered chooses between all orders and the livrable ones. With both boxes
        ' unchecked the view is dvComLivrableClient.
        If chkLivr.Checked Then
            If Me.chkIncludeDelivered.Checked Then
                Me.currentDV = dvComLClient
            Else
                Me.currentDV = dvComLLivrableClient
            End If
        Else
            If Me.chkIncludeDelivered.Checked Then
                Me.currentDV = dvComClient
            Else
                Me.currentDV = dvComLivrableClient
            End If
        End If

        Me.totalPAExp = 0
        Dim i As Integer, dataRow As C1.Data.C1DataRow
        Dim gridRow As C1.Win.C1FlexGrid.Row, pa As Double

        BeginDatabaseSearch()
        ' Only the chosen view's table is filled. Clear drops the previous results first.
        Dim rl() As String = {Me.currentDV.TableViewName}
        DSRechBCClient.Clear()
        DSRechBCClient.Fill(rl)

        ' An empty result returns 0 and adds no rows. Both paths call EndDatabaseSearch before the
        ' grid loop.
        If Me.currentDV.Count = 0 Then
            EndDatabaseSearch()
            Return Me.currentDV.Count
        End If
        EndDatabaseSearch()

        For i = 0 To Me.currentDV.Count - 1
            ' VB "/" divides as floating point, so with 4 rows the progress goes 0, 0.25, 0.5,
            ' 0.75.
            StepProgressBar(i / Me.currentDV.Count)
            dataRow = Me.currentDV(i)
            With Me.fgResult
                gridRow = .Rows.Add

                gridRow(colDef.selection) = False
                gridRow(colDef.id) = dataRow("id")
                gridRow(colDef.numero) = dataRow("numero")
                gridRow(colDef.dateLivr) = dataRow("dateLiv")
                gridRow(colDef.dateCom) = dataRow("dateCom")
                gridRow(colDef.totCom) = dataRow("Tot_com")
                gridRow(colDef.totRest) = dataRow("Tot_rest")
                gridRow(colDef.qteCom) = dataRow("qteCom")
                gridRow(colDef.qteRest) = dataRow("qteRest")
                gridRow(colDef.nomClient) = dataRow("nomClient")

                ' Margin is Tot_com divided by tot_PAExp, and 0 when tot_PAExp is 0, which avoids
                ' dividing by zero. For example, Tot_com 150 and tot_PAExp 100 give 1.5.
                pa = CDbl(dataRow("tot_PAExp"))
                Me.totalPAExp += pa
                gridRow(colDef.marge) = CV.CMoney(IIf(pa = 0, 0, CV.CMoney(CDbl(dataRow("Tot_com")) / pa)))
            End With
        Next

        Return Me.currentDV.Count

    End Function

    ''' <summary>
    ''' Ticks the selection box on each data row whose remaining amount is zero. Boxes already
    ''' ticked are never cleared.
    ''' </summary>
    Private Sub ProcessUpdate()

        Dim row As Integer

        With Me.fgResult
            For row = firstDataRow To lastDataRow
                If CDbl(.Item(row, colDef.totRest)) = 0 Then
                    .Item(row, colDef.selection) = True
                End If
            Next
        End With
    End Sub

    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)

        ' Creates the delivery note on the server, then opens it. The status form is hidden before
        ' the detail dialog appears, and OK there closes this search.
        If modeSaisie Then
            Dim idBL As Integer
            Using fs As New frmStatus
                fs.Show("Création du bon de livraison client en cours ...")
                Using p As New cProcExec("CopyBCToBL")

                    p.AddParam("idBC", CInt(gridRow(colDef.id)))
                    ' Stock is checked unless negative quantities are allowed and the workstation
                    ' also has AdminGlobal rights.
                    p.AddParam("CheckStock", Not (gGlobalOptions.AutoriserQttNegSurBLC And gAdminOptMgr.HasRight(PosteAccess.AdminGlobal)))
                    p.AddParam("idBL", 0, ParameterDirection.Output)
                    p.Exec()
                    idBL = p.IntParamValue("idBL")

                End Using
                fs.Hide()
            End Using
            Using frmD As New frmDetailBLClient()
                ' The order date from the grid row is passed on to the new delivery note form.
                frmD.DateCom = CStr(gridRow(colDef.dateCom))
                If frmD.ShowDialog(idBL) = DialogResult.OK Then
                    Me.Close()
                End If
            End Using
        Else
            ' In consultation mode OK in the order detail re-runs the search, so edited or deleted
            ' orders show up.
            Using frmD As New frmDetailBCClient
                If frmD.ShowDialog(CInt(gridRow(colDef.id))) = DialogResult.OK Then
                    Me.ProcessStartSearch()
                End If
            End Using
        End If

    End Sub

    Protected Overrides Sub WriteDeleteLog(ByVal row As Integer)
        With Me.fgResult.Rows(row)
            ' Logs the order type text, number, date as dd/MM/yy and client, along with the
            ' ordered amount, quantity and order id of the deleted row.
            slCommun.Utils.LogOperation(gGlobalOptions.IdDepot, _
                     String.Format("Effacement {0} N°{1} du {2:dd/MM/yy} ({3})", CV.TypeBonText(TypeBon.bcClient), .Item(colDef.numero), .Item(colDef.dateCom), .Item(colDef.nomClient)), _
                     CDbl(.Item(colDef.totCom)), _
                     CInt(.Item(colDef.qteCom)), _
                     TypeOperation.suppression, _
                     CInt(.Item(colDef.id)))
        End With
    End Sub


    Protected Overrides Function GetTextReportHeader() As String

        If Me.chkLivr.Checked Then
            Return "Liste des bons de commande client livrables"
        Else
            Return "Liste des bons de commande client"
        End If

    End Function

    Private Sub btUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btUpdate.Click

        ProcessUpdate()
    End Sub

    Private Sub frmRechBC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F6 runs the same update as the button, but only while the button is visible, which is
        ' not the case in entry mode.
        If (e.KeyCode = Keys.F6 And Me.btUpdate.Visible) Then
            ProcessUpdate()
        End If
    End Sub

    Private Sub DSRechBCClient_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechBCClient.BeforeFill
        ' The client selector's condition on idClient is added to the fill only when it yields
        ' non-empty text. Otherwise every client's orders are loaded.
        Dim c As String = gClientSelector.BuildElemFilter("idClient")
        If c.Length <> 0 Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBCClient, Me.currentDV.TableViewName, c))
        End If

    End Sub

    Protected Overrides Sub SaveDialogOptions()
        MyBase.SaveDialogOptions()
        ' Saved only when the box is visible, so the value forced in entry mode never overwrites
        ' the user's stored choice.
        If Me.chkIncludeDelivered.Visible Then
            gDialogOptMgr.SetOption(Me, Me.chkIncludeDelivered)
        End If
    End Sub

    Protected Overrides Sub LoadDialogOptions()
        MyBase.LoadDialogOptions()
        If Me.chkIncludeDelivered.Visible Then
            ' False is the default when no option has been stored yet.
            gDialogOptMgr.GetOption(Me, Me.chkIncludeDelivered, False)
        End If
    End Sub
End Class
