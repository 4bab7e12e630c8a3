' Lists client invoices and credit notes from two data views, the regular and the "libre" ones, in
' one grid hosted by a base search form. FillGrid reloads the dataset, and the BeforeFill handler
' narrows it by the client selector. FilldvGrid then adds the rows and builds the running HT and
' totalPAExpediteur sums. ComputeTotal and PostPrintGrid read those sums. ZoomGrid opens the
' matching detail dialog and searches again when it returns OK.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun


Public Class frmRechFAClient

    ''' <summary>
    ''' Each value is a grid column index, so the order must match myColList entry for entry;
    ''' lastCol equals the 14 described columns.
    ''' </summary>
    Enum colDef
        selection = 0
        numero = 1
        id = 2
        dateFact = 3
        nomClient = 4
        MntFact = 5
        MntAvoir = 6
        marge = 7
        withEch = 8
        etat = 9
        libre = 10
        idClient = 11
        type = 12
        qte = 13
        lastCol = 14
    End Enum

    Dim myColList() As cGridColDesc = {New cGridColDesc("Sel", cGridColDesc.gridColType.checkBox, 4), _
                                        New cGridColDesc("Numéro", cGridColDesc.gridColType.text), _
                                        New cGridColDesc("idFact", cGridColDesc.gridColType.numeric, 1), _
                                        New cGridColDesc("Date", cGridColDesc.gridColType.dateDMY), _
                                        New cGridColDesc("Client", cGridColDesc.gridColType.text), _
                                        New cGridColDesc("Mt. Fact.", cGridColDesc.gridColType.Money, 2), _
                                        New cGridColDesc("Mt. Avoir", cGridColDesc.gridColType.Money, 2), _
                                        New cGridColDesc("Marge", cGridColDesc.gridColType.CoefVar), _
                                        New cGridColDesc("Ech.", cGridColDesc.gridColType.checkBoxReadOnly), _
                                        New cGridColDesc("Etat", cGridColDesc.gridColType.text), _
                                        New cGridColDesc("Libre", cGridColDesc.gridColType.checkBoxReadOnly), _
                                        New cGridColDesc("idClient", cGridColDesc.gridColType.numeric, 1), _
                                        New cGridColDesc("type", cGridColDesc.gridColType.numeric, 1), _
                                        New cGridColDesc("Qte", cGridColDesc.gridColType.numeric, 3) _
                                        }

    ''' <summary>
    ''' These running sums are reset in FillGrid and filled in FilldvGrid. Invoices add to them and
    ''' credit notes subtract from them.
    ''' </summary>
    Dim totalPAExp As Double
    Dim totalMontantHT As Double

    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        typeBon = slBase.TypeBon.TounFactureClient
        fgAllowEdit = True
        ' Invoice amounts count as positive and credit note amounts as negative toward the balance
        ' the base form computes. Totals are labelled in the date column.
        soldeColPlus = colDef.MntFact
        soldeColMoins = colDef.MntAvoir
        totalLabelCol = colDef.dateFact
        colList = myColList
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        ' The delete button follows the same enabled state as the base action buttons.
        btDelete.Enabled = enabled

    End Sub

    Public Overloads Function ShowDialog() As DialogResult
        SetIcon(My.Resources.Fact_Rech_16)
        Return MyBase.ShowDialog
    End Function

    Protected Overrides Sub InitializeDialog()

        'hide if no rights
        If Not CanViewPA() Then
            chkDisplayCA.Visible = False
            chkDisplayCA.Checked = False
        End If

        ' The totals panel starts hidden and is shown only through chkDisplayCA_CheckedChanged.
        pnlCA.Visible = False

        MyBase.InitializeDialog()

    End Sub


    Protected Overrides Function FillGrid() As Integer

        ' The sums are cleared first so that a repeated search does not add onto the previous
        ' results.
        totalPAExp = 0
        totalMontantHT = 0

        Me.BeginDatabaseSearch()

        'remplissage dataset
        DSRechFactureClient.Clear()
        DSRechFactureClient.Fill()

        ' EndDatabaseSearch runs on both the empty path and the normal path, so the search state
        ' is always closed.
        If (dvFactureClient.Count + dvFactureClientLibre.Count = 0) Then
            Me.EndDatabaseSearch()
            Return 0
        End If

        Me.EndDatabaseSearch()

        'remplissage grid avec coeur normal
        FilldvGrid(Me.dvFactureClient)

        'remplissage grid avec coeur libre
        FilldvGrid(Me.dvFactureClientLibre)

        fgResult.Sort(SortFlags.Ascending, colDef.dateFact, colDef.numero)

        Return dvFactureClient.Count + dvFactureClientLibre.Count
    End Function

    Private Sub FilldvGrid(ByVal dv As C1.Data.C1DataView)
        Dim grdRow As Row

        For iCount As Integer = 0 To dv.Count - 1
            ' The "/" operator gives a Double, so the fraction runs from 0 up to (Count-1)/Count.
            StepProgressBar(iCount / dv.Count)

            With dv.Item(iCount)
                grdRow = fgResult.Rows.Add

                grdRow.Item(colDef.selection) = False
                grdRow.Item(colDef.id) = .Item("id")
                grdRow.Item(colDef.numero) = .Item("numero")
                grdRow.Item(colDef.dateFact) = .Item("dateFact")
                grdRow.Item(colDef.nomClient) = .Item("nomDest")
                grdRow.Item(colDef.type) = .Item("type")

                ' Only one of MntFact and MntAvoir is set per row. WriteDeleteLog relies on this.
                ' Example: an invoice with HT 100 and totalPAExpediteur 60, plus a credit note
                ' with HT 30 and 20, gives totalMontantHT 70 and totalPAExp 40.
                If CType(.Item("type"), Integer) = slBase.TypeFact.TounFacture Then
                    grdRow.Item(colDef.MntFact) = .Item("montant")
                    totalPAExp += CType(.Item("totalPAExpediteur"), Double)
                    totalMontantHT += CType(.Item("montantHT"), Double)
                Else
                    grdRow.Item(colDef.MntAvoir) = .Item("montant")
                    totalPAExp -= CType(.Item("totalPAExpediteur"), Double)
                    totalMontantHT -= CType(.Item("montantHT"), Double)
                End If

                grdRow.Item(colDef.idClient) = .Item("idDest")
                grdRow.Item(colDef.qte) = .Item("quantite")

                grdRow.Item(colDef.withEch) = .Item("ech")


                ' A qtt of -1 marks a row as not libre, whichever view it came from. ZoomGrid
                ' chooses the detail form from this flag.
                If CType(.Item("qtt"), Integer) = -1 Then
                    grdRow.Item(colDef.libre) = False
                Else
                    grdRow.Item(colDef.libre) = True
                End If

                ' Other states leave the Etat cell empty.
                Select Case CType(.Item("etat"), slBase.EtatBon)
                    Case slBase.EtatBon.EnCours
                        grdRow.Item(colDef.etat) = "N"
                    Case slBase.EtatBon.Regle
                        grdRow.Item(colDef.etat) = "R"
                    Case slBase.EtatBon.ReglePartiellement
                        grdRow.Item(colDef.etat) = "P"
                End Select

            End With
        Next
    End Sub

    Protected Overrides Sub ComputeTotal()
        MyBase.ComputeTotal()
        lblSoldeHT.Text = String.Format("Solde H.T.: {0:C} ", (totalMontantHT))
        ' With the example sums, the gain is 70 - 40 = 30. The margin is 70 / 40 = 1.75 after
        ' CV.CMoney, and 0 when totalPAExp is zero.
        lblGain.Text = String.Format("Gain: {0:C} ", (totalMontantHT - totalPAExp))
        lblMarge.Text = "Marge: " & CDbl(IIf(totalPAExp = 0, 0, CV.CMoney(totalMontantHT / totalPAExp)))
    End Sub

    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)


        ' The libre flag decides which detail form opens. In both cases the grid is searched again
        ' only on OK.
        If CType(gridRow.Item(colDef.libre), Boolean) Then

            Using durDetailFA As New frmDetailFALibre
                If durDetailFA.ShowDialog(CInt(gridRow.Item(colDef.id)), slBaseGrid.defs.AutoPrintMode.None) = Windows.Forms.DialogResult.OK Then
                    ProcessStartSearch()
                End If
            End Using

        Else


            Using durDetailFA As New frmDetailFA
                If durDetailFA.ShowDialog(CInt(gridRow.Item(colDef.id)), slBaseGrid.defs.AutoPrintMode.None) = Windows.Forms.DialogResult.OK Then
                    ProcessStartSearch()
                End If
            End Using
        End If
    End Sub

    Protected Overrides Sub WriteDeleteLog(ByVal row As Integer)

        Dim grdRow As Row
        Dim amount As Double

        grdRow = CType(Me.fgResult.Rows(row), Row)
        ' The amount column left empty by FilldvGrid is Nothing, so a credit note row falls back
        ' to MntAvoir.
        If grdRow.Item(colDef.MntFact) Is Nothing Then
            amount = CDbl(grdRow.Item(colDef.MntAvoir))
        Else
            amount = CDbl(grdRow.Item(colDef.MntFact))
        End If

        ' The deletion is logged as a Sortie operation. The message holds the type text, the
        ' number, the short date and the client, and the log also gets the row amount, quantity
        ' and id.
        Utils.LogOperation(gGlobalOptions.IdDepot, String.Format("Effacement {0} N°{1} du {2:dd/MM/yy} ({3})", CV.TypeBonText(CType(grdRow.Item(colDef.type), slBase.TypeFact)), grdRow.Item(colDef.numero), grdRow.Item(colDef.dateFact), (grdRow.Item(colDef.nomClient))), amount, CType(grdRow.Item(colDef.qte), Integer), slBase.TypeOperation.Sortie, CInt((grdRow.Item(colDef.id))), False, False)

    End Sub

    Protected Overrides Function GetTextReportHeader() As String
        Return "Liste des factures et avoirs clients"
    End Function

    Protected Overrides Sub PostPrintGrid()
        If chkDisplayCA.Checked Then
            ' The header table is built only when the totals panel is enabled. It reuses the label
            ' texts so the printout matches the screen, and takes the quantity from the grid's
            ' total row.
            infoTable = cp.PrepareHeaderTable

            infoTable.Cells(0, 0).Text = "Quantité: " & CInt(fgResult(totalRow, colDef.qte))
            infoTable.Cells(1, 0).Text = lblSoldeHT.Text
            infoTable.Cells(0, 1).Text = lblMarge.Text
            infoTable.Cells(1, 1).Text = lblGain.Text
        End If

        MyBase.PostPrintGrid()
    End Sub

    Private Sub chkDisplayCA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayCA.CheckedChanged
        pnlCA.Visible = chkDisplayCA.Checked
    End Sub

    Private Sub DSRechFactureClient_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechFactureClient.BeforeFill
        Dim elemFilter As String

        ' A non-empty filter is applied to both table views, so regular and libre results are
        ' narrowed by the same client selection.
        elemFilter = defs.gClientSelector.BuildElemFilter("idDest")

        If elemFilter.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(DSRechFactureClient, dvFactureClient.TableViewName, elemFilter))
            e.Filter.Add(New C1.Data.FilterCondition(DSRechFactureClient, dvFactureClientLibre.TableViewName, elemFilter))
        End If

    End Sub


End Class
