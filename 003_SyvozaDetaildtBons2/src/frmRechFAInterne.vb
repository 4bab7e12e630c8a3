' Searches internal invoices and credit notes and shows them in a grid, each from the point of
' view of the selected store. PreProcessSearch fixes the store selection. Fill then raises
' BeforeFill, which builds the filter. FillGrid loads the matching rows into the grid and also
' builds two signed totals, one for the amount before tax and one for the purchase price.
' ComputeTotal turns those totals into the balance, gain and margin labels, and PostPrintGrid
' copies the labels into the printed header. The totals are reset on each FillGrid, so
' ComputeTotal is only meaningful after a search has filled the grid.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slBons
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBaseGrid


Public Class frmRechFAInterne
    Inherits frmRechBon

    ''' <summary>
    ''' The values are grid column indexes and must stay in the same order as the entries of
    ''' myColList.
    ''' </summary>
    Enum colDef
        selection = 0
        numero
        id
        dateFact
        nomMag
        nomDest
        MntEntree
        MntSortie
        withEch
        idMag
        idDest
        type
        qte

        lastCol
    End Enum

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        'Type des factures recherchées
        typeBon = slBase.TypeBon.FactureAvoirInterne

        'Mode global de recherche et vue des données
        modeBon = slBase.ModeBon.Emetteur

        'On autorise l'édition des lignes sélectionnées
        fgAllowEdit = True

        'on définit si necessaire le numero de colonne utilisée pour afficher le résumé du solde
        totalLabelCol = colDef.dateFact

        'Columns to compute sums (PLUS and MOINS)
        soldeColPlus = colDef.MntEntree
        soldeColMoins = colDef.MntSortie

        'Définition des colonnes de la grille
        colList = myColList

        'Quelles fonction pour accéder à cette fenetre
        RequiredAccess = slBase.UserAccess.Read

    End Sub

#End Region

#Region "Ressources locales"

    'Definition des différentes colonnes de la grille
    Private myColList() As cGridColDesc = New cGridColDesc() { _
        New cGridColDesc("Sel", cGridColDesc.gridColType.ColBoolean, 4), _
        New cGridColDesc("Numéro", cGridColDesc.gridColType.ColString), _
        New cGridColDesc("idFact", cGridColDesc.gridColType.ColInvisible, 1), _
        New cGridColDesc("Date", cGridColDesc.gridColType.ColDate), _
        New cGridColDesc("Emetteur", cGridColDesc.gridColType.ColString), _
        New cGridColDesc("Destinataire", cGridColDesc.gridColType.ColString), _
        New cGridColDesc("Mt. Fact.", cGridColDesc.gridColType.ColCurrency, 2), _
        New cGridColDesc("Mt. Avoir", cGridColDesc.gridColType.ColCurrency, 2), _
        New cGridColDesc("Ech.", cGridColDesc.gridColType.ColBooleanReadOnly), _
        New cGridColDesc("idMag", cGridColDesc.gridColType.ColInvisible, 1), _
        New cGridColDesc("idDest", cGridColDesc.gridColType.ColInvisible, 1), _
        New cGridColDesc("type", cGridColDesc.gridColType.ColInvisible, 1), _
        New cGridColDesc("qte", cGridColDesc.gridColType.ColInvisible, 3)}

    ''' <summary>
    ''' Signed running totals from the last FillGrid: each invoice adds to them and each credit note
    ''' subtracts from them.
    ''' </summary>
    Private totalPAExp, totalMontantHT As Double
#End Region

#Region "Initialisation"

    Protected Overrides Sub InitializeDialog()

        'On cache les colonnes PA pour ceux qui n'ont pas l'accès
        If Not CanViewPA() Then
            ' Setting Checked to False raises chkDisplayCA_CheckedChanged if the value changes,
            ' which also hides pnlCA.
            chkDisplayCA.Visible = False
            chkDisplayCA.Checked = False
        End If

        ' The panel starts hidden even for users who may see purchase prices, until they tick
        ' chkDisplayCA.
        pnlCA.Visible = False

        elemSel.Title = "Emetteur"
        ' A single selection is needed because PreProcessSearch stores a mono selection and
        ' AllMagCheckChanged reads MonoSelectionId.
        elemSel.SingleSelection = True
        SetIcon(My.Resources.FactAvoirIntRech_16)

        'On applique les modifications graphiques du cadre de base
        MyBase.InitializeDialog()

    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        ' The delete button follows the same enabled state as the base action buttons.
        btDelete.Enabled = enabled
    End Sub
#End Region

#Region "Recherches"

    Protected Overrides Function PreProcessSearch() As Boolean
        ' Selecting every store makes BuildElemFilter in BeforeFill cover all of them.
        If chkAllMag.Checked Then
            gMagSelector.SelectAllElem()
        Else
            elemSel.StoreMonoSelection()
        End If
        Return MyBase.PreProcessSearch()

    End Function

    Protected Overrides Function FillGrid() As Integer
        Dim cptRow As Integer
        Dim nextRow As C1.Win.C1FlexGrid.Row
        Dim currentRow As C1.Data.C1DataRow

        ' Both totals are reset here so that a repeated search does not add to the previous
        ' results.
        totalPAExp = 0
        totalMontantHT = 0

        'On cache la grille et demarre le thermometre
        BeginDatabaseSearch()

        'Nettoie le dataset
        DSRechFactureInterne.Clear()

        'Demande d'execution la Dl
        DSRechFactureInterne.Fill()

        'Termine le thermometre
        EndDatabaseSearch()

        'Test si on a un resultat
        If dvFactureInterne.Count = 0 Then Return 0

        'On boucle pour remplir la grille
        For cptRow = 0 To dvFactureInterne.Count - 1 Step 1

            'On incrémente le thermometre
            StepProgressBar(CDbl(cptRow) / dvFactureInterne.Count)

            currentRow = dvFactureInterne(cptRow)

            'Ligne ajoutée
            nextRow = fgResult.Rows.Add()

            nextRow.Item(colDef.selection) = False
            nextRow.Item(colDef.id) = currentRow("id")
            nextRow.Item(colDef.numero) = currentRow("numero")
            nextRow.Item(colDef.dateFact) = currentRow("dateFact")
            nextRow.Item(colDef.type) = currentRow("type")


            ' An invoice is shown as sent from idMag to idDest, with its amount in MntEntree, and
            ' it adds to the totals. A credit note swaps the two stores, puts its amount in
            ' MntSortie and subtracts from the totals. For example, an invoice with montantHT 100
            ' and a credit note with montantHT 30 leave totalMontantHT at 70.
            If CType(currentRow("type"), Integer) = slBase.TypeFact.FactureInterne Then
                nextRow.Item(colDef.nomDest) = currentRow("nomDest")
                nextRow.Item(colDef.nomMag) = currentRow("nomMag")
                nextRow.Item(colDef.idMag) = currentRow("idMag")
                nextRow.Item(colDef.idDest) = currentRow("idDest")
                nextRow.Item(colDef.MntEntree) = currentRow("montant")

                ' When the sender's purchase-price total is null, the total of the last purchase
                ' prices is used instead.
                If currentRow("totalPAExpediteur") Is DBNull.Value Then
                    totalPAExp += CDbl(currentRow("totalDernierPA"))
                Else
                    totalPAExp += CDbl(currentRow("totalPAExpediteur"))
                End If
                totalMontantHT += CDbl(currentRow("montantHT"))
            Else
                nextRow.Item(colDef.nomDest) = currentRow("nomMag")
                nextRow.Item(colDef.nomMag) = currentRow("nomDest")
                nextRow.Item(colDef.idMag) = currentRow("idDest")
                nextRow.Item(colDef.idDest) = currentRow("idMag")
                nextRow.Item(colDef.MntSortie) = currentRow("montant")

                ' Same purchase-price fallback as for invoices, but subtracted.
                If currentRow("totalPAExpediteur") Is DBNull.Value Then
                    totalPAExp -= CDbl(currentRow("totalDernierPA"))
                Else
                    totalPAExp -= CDbl(currentRow("totalPAExpediteur"))
                End If
                totalMontantHT -= CDbl(currentRow("montantHT"))
            End If
            nextRow.Item(colDef.qte) = currentRow("quantite")
            nextRow.Item(colDef.withEch) = currentRow("ech")
        Next cptRow

        Return dvFactureInterne.Count
    End Function

    Protected Overrides Sub ComputeTotal()
        MyBase.ComputeTotal()

        lblSoldeHT.Text = String.Format("Solde H.T.: {0:C} ", totalMontantHT)
        ' The gain is the balance before tax minus the purchase-price total; for example, 150 and
        ' 100 give 50.
        lblGain.Text = String.Format("Gain: {0:C} ", totalMontantHT - totalPAExp)
        ' The margin is the ratio of the balance to the purchase-price total, so 150 over 100
        ' gives 1.5. It is shown as 0 when the purchase-price total is zero.
        lblMarge.Text = "Marge: " & CDbl(IIf(totalPAExp = 0, 0, CV.CMoney(totalMontantHT / totalPAExp)))

    End Sub

    ''' <summary>
    ''' Ticking "all stores" forces rbFournMag, locks the store choices and sets idMag to -1.
    ''' Unticking restores idMag from the current single selection.
    ''' </summary>
    Private Sub AllMagCheckChanged()
        If chkAllMag.Checked Then
            rbFournMag.Checked = True
            rbAllFournMag.Enabled = False
            elemSel.Enabled = False
            idMag = -1
        Else
            rbAllFournMag.Enabled = True
            elemSel.Enabled = True
            idMag = elemSel.MonoSelectionId
        End If
    End Sub

#End Region

#Region "Detail"

    'Zoom
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using dlg As New frmDetailFA()
            ' The search is run again only when the detail dialog returns OK, so that any change
            ' to the document appears in the grid.
            If dlg.ShowDialog(CInt(gridRow.Item(colDef.id)), slBaseGrid.defs.AutoPrintMode.none) = DialogResult.OK Then
                ProcessStartSearch()
            End If
        End Using
    End Sub

#End Region

#Region "Effacement"

    'On trace l'effacement de la facture
    Protected Overrides Sub WriteDeleteLog(ByVal row As Integer)
        Dim nextRow As C1.Win.C1FlexGrid.Row
        Dim montant As Double

        nextRow = fgResult.Rows(row)

        'Récupération du montant
        If nextRow.Item(colDef.MntEntree) Is Nothing Then
            montant = CDbl(nextRow.Item(colDef.MntSortie))
        Else
            montant = CDbl(nextRow.Item(colDef.MntEntree))
        End If

        ' After the swap in FillGrid, the idMag column holds the store the row is shown for, and
        ' that store is the one the log entry is written against.
        Dim id As Integer = CInt(nextRow.Item(colDef.idMag))

        LogOperation(id, String.Format("Effacement {0} N°{1} du {2:dd/MM/yy} ({3})", CV.TypeBonText(CType(CInt(nextRow.Item(colDef.type)), slBase.TypeFact)), nextRow.Item(colDef.numero), nextRow.Item(colDef.dateFact), nextRow.Item(colDef.nomDest)), montant, 0, slBase.TypeOperation.FactureAvoirInterneDelete, CInt(nextRow.Item(colDef.id)), False, False)

    End Sub

#End Region

#Region "Reports"

    Protected Overrides Function GetTextReportHeader() As String

        ' The title depends on the all-stores box, in the same way as the filters and columns that
        ' box drives.
        If chkAllMag.Checked Then
            Return "Liste des factures et avoirs internes reçus"
        Else
            Return "Liste des factures et avoirs internes créés"
        End If

    End Function

    Protected Overrides Sub PostPrintGrid()

        ' The summary table is printed only when the totals panel is shown. The quantity is read
        ' from the grid's total row.
        If chkDisplayCA.Checked Then
            infoTable = cp.PrepareHeaderTable()
            infoTable.Cells(0, 0).Text = "Quantité: " & CInt(fgResult.Item(totalRow, colDef.qte))
            infoTable.Cells(1, 0).Text = lblSoldeHT.Text
            infoTable.Cells(0, 1).Text = lblMarge.Text
            infoTable.Cells(1, 1).Text = lblGain.Text
        End If

        MyBase.PostPrintGrid()
    End Sub

#End Region

#Region "Widgets"

    Private Sub chkAllMag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllMag.CheckedChanged
        AllMagCheckChanged()
    End Sub

    Private Sub chkDisplayCA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisplayCA.CheckedChanged
        pnlCA.Visible = chkDisplayCA.Checked
    End Sub
#End Region

    'Filtrage initial
    Private Sub DSRechFactureInterne_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechFactureInterne.BeforeFill
        ' The filter is built in two mirrored halves. Invoices must have idMag among the selected
        ' stores and idDest equal to the chosen destination. Credit notes must have idDest among
        ' the selected stores and idMag equal to that destination. With idDest 7, the result reads
        ' "(invoice type AND stores on idMag AND idDest=7) OR (credit note type AND stores on
        ' idDest AND idMag=7)".
        Dim filter As String
        Dim magFilter As String = gMagSelector.BuildElemFilter("idMag")

        'Factures émises par les magasins sélectionnés
        filter = "(type=" & CInt(slBase.TypeFact.FactureInterne)
        ' An empty store filter leaves that half with no store restriction.
        If magFilter.Length <> 0 Then
            filter = filter & " AND " & magFilter
        End If
        ' An idDest of -1 adds no destination condition.
        If idDest <> -1 Then
            filter = filter & " AND idDest=" & idDest
        End If
        filter &= ")"

        'Avoirs reçus par les magasins sélectionnés
        magFilter = gMagSelector.BuildElemFilter("idDest")
        filter = filter & " OR (type=" & CInt(slBase.TypeFact.AvoirInterne)
        If magFilter.Length <> 0 Then
            filter = filter & " AND " & magFilter
        End If
        If idDest <> -1 Then
            filter = filter & " AND idMag=" & idDest
        End If
        filter &= ")"

        e.Filter.Add(New C1.Data.FilterCondition(DSRechFactureInterne, dvFactureInterne.TableViewName, filter))
    End Sub

End Class
