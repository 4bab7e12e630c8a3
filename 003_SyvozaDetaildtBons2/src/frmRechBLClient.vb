' Lists customer delivery and return slips in a search grid, filling the hooks of
' frmRechBonClient. The constructor tells the base class which columns hold the totals label, the
' plus and minus balance amounts and the invoiced flag. DSRechBLClient_BeforeFill narrows the
' query, and FillGrid then writes one grid row per record while summing totalPAExp. ComputeTotal
' divides by that sum, so it gives a correct total margin only after FillGrid has run. Zooming
' opens the slip detail form and reruns the search when it closes with OK.
Imports Syvoza.slCommun
Imports TypeBonLivraison = Syvoza.slBase.TypeBonLivraison

Public Class frmRechBLClient
    Inherits frmRechBonClient

#Region "Constructeur"
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ' These settings name the columns the base class uses for its totals and balance:
        ' delivered amounts on the plus side, returned amounts on the minus side.
        MyBase.typeBon = slBase.TypeBon.BLClient
        MyBase.fgAllowEdit = True
        MyBase.totalLabelCol = colDef.dateLivr
        MyBase.soldeColPlus = colDef.MntLivr
        MyBase.soldeColMoins = colDef.MntRetour
        MyBase.colIsFact = colDef.isFact
        MyBase.colList = myColList
    End Sub
#End Region

#Region "Propriétés"
    ''' <summary>
    ''' Members are used directly as grid column indexes, so their order must match myColList entry
    ''' for entry; lastCol equals the column count, 11.
    ''' </summary>
    Public Enum colDef
        selection
        numero
        id
        dateLivr
        nomClient
        qte
        MntLivr
        MntRetour
        marge
        isFact
        type
        lastCol
    End Enum
    Private myColList() As cGridColDesc = {New cGridColDesc("Sel", cGridColDesc.gridColType.gridCheckBox, 4), _
        New cGridColDesc("Numéro", cGridColDesc.gridColType.gridText), _
        New cGridColDesc("idBL", cGridColDesc.gridColType.gridHidden, 1), _
        New cGridColDesc("Date", cGridColDesc.gridColType.gridDate), _
        New cGridColDesc("Client", cGridColDesc.gridColType.gridText), _
        New cGridColDesc("Qte", cGridColDesc.gridColType.gridHidden, 2), _
        New cGridColDesc("Mt. B.L.", cGridColDesc.gridColType.gridNum_Money, 2), _
        New cGridColDesc("Mt. B.R.", cGridColDesc.gridColType.gridNum_Money, 2), _
            New cGridColDesc("Marge", cGridColDesc.gridColType.gridNum_Percent), _
    New cGridColDesc("Fact.", cGridColDesc.gridColType.gridBool), _
    New cGridColDesc("type", cGridColDesc.gridColType.gridHidden, 1)}
#End Region

#Region "Variables"
    ''' <summary>
    ''' Signed sum of totalPAExpediteur: deliveries add and returns subtract. It is reset at each
    ''' FillGrid.
    ''' </summary>
    Protected totalPAExp As Double      'Total PA des expditeurs
    ''' <summary>
    ''' Tout adds no type filter and keeps both amount columns visible.
    ''' </summary>
    Protected typeBL As TypeBonLivraison = TypeBonLivraison.Tout
#End Region

#Region "Fenêtre"
    Public Overloads Function ShowDialog() As DialogResult
        Me.SetIcon(My.Resources.BL_Rech_16)
        ' Users who may not view purchase prices lose the whole totals panel.
        If Not Utils.CanViewPA() Then
            pnlCA.Visible = False
        End If
        Return MyBase.ShowDialog()
    End Function
#End Region

#Region "Grille"
    Protected Overrides Sub PrepareGrid()
        MyBase.PrepareGrid()
        If Not Utils.CanViewPA Then
            Me.fgResult.Cols(colDef.marge).Visible = False
        End If
        ' When the search is limited to one kind of slip, the other amount column would stay
        ' empty, so it is hidden.
        Select Case typeBL
            Case TypeBonLivraison.Livraison, TypeBonLivraison.BLClient
                fgResult.Cols(colDef.MntRetour).Visible = False
            Case TypeBonLivraison.Retour, TypeBonLivraison.blClientARetourner
                fgResult.Cols(colDef.MntLivr).Visible = False
        End Select
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim dvRow As C1.Data.C1DataRow
        Dim gridRow As C1.Win.C1FlexGrid.Row
        Dim curRowNum As Integer
        Dim totPa As Double
        totalPAExp = 0
        BeginDatabaseSearch()

        DSRechBLClient.Clear()
        DSRechBLClient.Fill()

        EndDatabaseSearch()
        ' An empty result returns before the invoiced column's visibility is updated.
        If dvLivrClient.Count = 0 Then Return 0
        Me.fgResult.Cols(colDef.isFact).Visible = chkAvecFact.Checked
        For curRowNum = 0 To dvLivrClient.Count - 1
            ' Integer division in VB yields a Double here, so row 5 of 20 reports 0.25.
            StepProgressBar(curRowNum / dvLivrClient.Count)
            dvRow = dvLivrClient.Item(curRowNum)
            gridRow = Me.fgResult.Rows.Add
            gridRow(colDef.selection) = False
            gridRow(colDef.id) = dvRow("id")
            gridRow(colDef.numero) = dvRow("numero")
            gridRow(colDef.dateLivr) = dvRow("dateLivr")
            gridRow(colDef.nomClient) = dvRow("nomClient")
            gridRow(colDef.type) = dvRow("type")
            totPa = CDbl(dvRow("totalPAExpediteur"))
            ' Margin is totalPA divided by totalPAExpediteur, and 0 when the divisor is zero, so
            ' 120 over 100 gives 1.2.
            gridRow(colDef.marge) = CV.CMoney(IIf(totPa = 0, 0, CV.CMoney(CDbl(dvRow("totalPA")) / totPa)))
            Dim typeLivr As TypeBonLivraison = CType(dvRow("type"), TypeBonLivraison)
            Select Case typeLivr
                ' Returns fill only MntRetour and store a negative quantity, leaving MntLivr
                ' empty, which WriteDeleteLog relies on. An unknown type throws and stops the
                ' fill.
                Case TypeBonLivraison.Retour, TypeBonLivraison.blClientARetourner
                    gridRow(colDef.MntRetour) = dvRow("totalPA")
                    gridRow(colDef.qte) = -CInt(dvRow("qte"))
                    totalPAExp -= totPa
                Case TypeBonLivraison.Livraison, TypeBonLivraison.BLClient
                    gridRow(colDef.MntLivr) = dvRow("totalPA")
                    gridRow(colDef.qte) = dvRow("qte")
                    totalPAExp += totPa
                Case Else
                    Throw New slBase.Utils.SyvozaException(String.Format("Type de bon {0} ({1}) invalide", typeLivr, CInt(typeLivr)))
            End Select
            ' A slip counts as invoiced when it has an idFact.
            If dvRow("idFact") IsNot DBNull.Value Then gridRow(colDef.isFact) = True Else gridRow(colDef.isFact) = False
        Next
        Return dvLivrClient.Count
    End Function

    Protected Overrides Sub ComputeTotal()
        MyBase.ComputeTotal()
        ' With a balance of 300 and totalPAExp of 250, the total margin is 1.2 and the gain shown
        ' is 50.
        Me.fgResult(totalRow, colDef.marge) = CDbl(IIf(totalPAExp = 0, 0, CV.CMoney(CDbl(lblSolde.Value) / totalPAExp)))
        If Utils.CanViewPA Then
            lblGain.Text = String.Format("Gain: {0:C} ", CDbl(lblSolde.Value) - totalPAExp)
        End If
    End Sub

    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using f As New frmDetailBLClient
            ' Invoiced slips open read-only.
            If CBool(gridRow(colDef.isFact)) Then f.SetReadOnlyMode()
            ' On OK the search reruns so that the grid reflects any edits.
            If f.ShowDialog(CInt(gridRow(colDef.id)), slBaseGrid.defs.AutoPrintMode.None) = DialogResult.OK Then
                ProcessStartSearch()
            End If
        End Using
    End Sub

    Protected Overrides Sub WriteDeleteLog(ByVal row As Integer)
        Dim gridRow As C1.Win.C1FlexGrid.Row = Me.fgResult.Rows(row)
        Dim mnt As Double
        ' Only one amount column is set per row, so an empty MntLivr marks a return.
        If gridRow(colDef.MntLivr) Is Nothing Then mnt = CDbl(gridRow(colDef.MntRetour)) Else mnt = CDbl(gridRow(colDef.MntLivr))

        ' The log line combines the slip type text, number, short date and client, along with the
        ' amount, quantity and id.
        Utils.LogOperation(gGlobalOptions.IdDepot, String.Format("Effacement {0} N°{1} du {2:dd/MM/yy} ({3})", _
                                                                CV.TypeBonText(CType(gridRow(colDef.type), TypeBonLivraison)), gridRow(colDef.numero), gridRow(colDef.dateLivr), _
                                                            gridRow(colDef.nomClient)), _
                           mnt, CInt(gridRow(colDef.qte)), slBase.TypeOperation.Erasement, CType(gridRow(colDef.id), Integer), False, False)
    End Sub
#End Region

#Region "Print"
    Protected Overrides Function GetTextReportHeader() As String
        Return "Liste des bons clients"
    End Function

    Protected Overrides Sub PostPrintGrid()
        If Utils.CanViewPA() Then
            ' The gain is added to the printed header only for users allowed to see purchase
            ' prices.
            infoTable = cp.PrepareHeaderTable
            infoTable.Cells(0, 0).Text = Me.lblGain.Text
        End If
        MyBase.PostPrintGrid()
    End Sub
#End Region

#Region "Evènements"
    Private Sub DSRechBLClient_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechBLClient.BeforeFill
        ' Invoiced slips are excluded unless chkAvecFact is checked, and a type filter is added
        ' only when typeBL is not Tout.
        If Not chkAvecFact.Checked Then e.Filter.Add(New C1.Data.FilterCondition(DSRechBLClient, Me.dvLivrClient.TableViewName, "idFact IS NULL"))
        If typeBL <> TypeBonLivraison.Tout Then e.Filter.Add(New C1.Data.FilterCondition(DSRechBLClient, Me.dvLivrClient.TableViewName, "type=" & CInt(typeBL)))

        Dim filter As String = gClientSelector.BuildElemFilter("idClient")
        ' An empty client filter string means no client restriction.
        If filter.Length <> 0 Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRechBLClient, Me.dvLivrClient.TableViewName, filter))
        End If
    End Sub
#End Region
End Class
