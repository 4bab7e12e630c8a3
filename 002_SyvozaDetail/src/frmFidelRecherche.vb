' Searches loyalty-card holders by optional criteria and fills the result grid, print headers and
' a label print queue from the matches. Each criterion checkbox opens a dialog whose bounds are
' kept in private fields and whose text becomes the checkbox caption. FillGrid picks one of two
' data views, clears and refills DSFidelRech, and the BeforeFill handler turns the checked
' criteria into filter conditions on that view. The rows are then copied into grid columns indexed
' by colDef. Changing any criterion disables the action buttons.
Imports System.Globalization

Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Data

Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slCommun.ColumnDesc
Imports Syvoza.slFidele
Imports Syvoza.slFidele.utils

Public Class frmFidelRecherche
    Inherits slBaseGrid.frmBaseRech

    ''' <summary>
    ''' Grid column indexes. The order must match the entries of myColList one to one (14 columns,
    ''' numero through dateCrea), because FillGrid and PostFillGrid address cells and columns with
    ''' these values.
    ''' </summary>
    Enum colDef
        numero
        magasin
        nom
        adresse
        cp
        ville
        mobile
        email
        nbrPassages
        nbrArt
        montant
        dateAnniv
        dateDernierAchat
        dateCrea
        lastCol
    End Enum

    ''' <summary>
    ''' Date bounds start at today and persist between dialog openings, so reopening a dialog shows
    ''' the last accepted range.
    ''' </summary>
    Private dateCreaDu As Date = Now
    Private dateCreaAu As Date = Now
    Private dateDernierDu As Date = Now
    Private dateDernierAu As Date = Now
    ''' <summary>
    ''' Birthday bounds encoded as month * 100 + day, with no year. EnterDateAnniv sets them, and
    ''' BeforeFill compares them with moisNaiss. 0 means not yet entered.
    ''' </summary>
    Private anniversaireDu As Integer = 0
    Private anniversaireAu As Integer = 0
    Private dateAnniversaireDu As Date = Now
    Private dateAnniversaireAu As Date = Now
    ''' <summary>
    ''' Department bounds from the interval dialog. They are only accepted after CheckDep passes,
    ''' then passed to dbo.CPIsInRange.
    ''' </summary>
    Private departementDu As Integer = 0
    Private departementAu As Integer = 0
    ''' <summary>
    ''' Amount bounds. BeforeFill compares them with montantPer or montantTot, depending on the
    ''' period filter.
    ''' </summary>
    Private caMin As Double = 0
    Private caMax As Double = 0
    ''' <summary>
    ''' Visit count bounds, compared with nbrPassPer or nbrPassTot in the same way as the amount
    ''' bounds.
    ''' </summary>
    Private passageMin As Integer = 0
    Private passageMax As Integer = 0

    ''' <summary>
    ''' Column descriptions in colDef order; the constructor hands them to the base class through
    ''' colList. The Montant entry is the only one with a third argument (2).
    ''' </summary>
    Private myColList As slCommun.cGridColDesc() = New slCommun.cGridColDesc( _
        ) {New cGridColDesc(My.Resources.ButtonNum, cGridColDesc.gridColType.intType), _
           New cGridColDesc(My.Resources.ButtonMag, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonNom, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonAdresse, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonCP, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonVille, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonMobile, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonEmail, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonPassages, cGridColDesc.gridColType.intType), _
           New cGridColDesc(My.Resources.ButtonArticles, cGridColDesc.gridColType.intType), _
           New cGridColDesc(My.Resources.ButtonMontant, cGridColDesc.gridColType.doubleType, 2), _
           New cGridColDesc(My.Resources.ButtonAnniversaire, cGridColDesc.gridColType.stringType), _
           New cGridColDesc(My.Resources.ButtonDernierAchat, cGridColDesc.gridColType.dateType), _
           New cGridColDesc(My.Resources.ButtonCreation, cGridColDesc.gridColType.dateType)}
    ''' <summary>
    ''' View chosen by FillGrid for the current search. BeforeFill reads its TableViewName and
    ''' PostFillGrid reads its Count, so it must be set before the fill runs.
    ''' </summary>
    Private currentDV As C1DataView


    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        colList = myColList
    End Sub

    Private Sub frmFidelRecherche_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ValueMember and DisplayMember are set before DataSource. A SelectedValue of 0 is treated
        ' as no title filter by BeforeFill and PrepareHeaders.
        cbIntitule.ValueMember = "ID"
        cbIntitule.DisplayMember = "Value"
        cbIntitule.DataSource = listIntitules

        ' Seeds the pending label count from the stored procedure CountFidelPrint for the
        ' EtiqFidel option. PreparePrint later only adds to this value locally.
        lblPrintCount.Value = SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.EtiqFidel, "cnt", 0)

        SetIcon(My.Resources.FidelRechEtend_16)
    End Sub

    ''' <summary>
    ''' Keeps the label button in step with the base class action buttons.
    ''' </summary>
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        btPrintEtiq.Enabled = enabled

        MyBase.EnableActionButtons(enabled)
    End Sub

    ''' <summary>
    ''' Seeds the dialog with the last range. On OK it stores both dates and rewrites the checkbox
    ''' caption, which PrepareHeaders reuses. On cancel it leaves the fields untouched and returns
    ''' False, so the handler unchecks the box.
    ''' </summary>
    Private Function EnterDateCrea() As Boolean
        Using frm As New frmEnterDates()
            frm.StartDate = dateCreaDu
            frm.EndDate = dateCreaAu

            If (frm.ShowDialog() = DialogResult.OK) Then
                dateCreaDu = frm.StartDate
                dateCreaAu = frm.EndDate
                chkDateCrea.Text = String.Format(My.Resources.TxtFormatDateDeCreationDu0Au1, frm.StartDateStr, frm.EndDateStr)
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Same pattern as EnterDateCrea, for the last purchase date range.
    ''' </summary>
    Private Function EnterDateDerniereVisite() As Boolean
        Using frm As New frmEnterDates()
            frm.StartDate = dateDernierDu
            frm.EndDate = dateDernierAu

            If (frm.ShowDialog() = DialogResult.OK) Then
                dateDernierDu = frm.StartDate
                dateDernierAu = frm.EndDate
                chkDernVisite.Text = String.Format(My.Resources.TxtFormatDerniereVisiteDu0Au1, frm.StartDateStr, frm.EndDateStr)
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Day/month variant of the date dialog; only the month and day of the chosen dates are used
    ''' for the filter.
    ''' </summary>
    Private Function EnterDateAnniv() As Boolean
        Using frm As New frmEnterDates()
            frm.SetDaySelector()
            frm.StartDate = dateAnniversaireDu
            frm.EndDate = dateAnniversaireAu

            If (frm.ShowDialog() = DialogResult.OK) Then
                dateAnniversaireDu = frm.StartDate
                dateAnniversaireAu = frm.EndDate
                ' Example: 20 December gives 1220 and 10 January gives 110. This matches the
                ' moisNaiss encoding that FillGrid decodes with Mod 100 and \ 100.
                anniversaireDu = dateAnniversaireDu.Month * 100 + dateAnniversaireDu.Day
                anniversaireAu = dateAnniversaireAu.Month * 100 + dateAnniversaireAu.Day
                chkAnniv.Text = String.Format(My.Resources.TxtFormatAnniversaireDu0Au1, frm.StartDate.ToString("dd/MM"), frm.EndDate.ToString("dd/MM"))
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' The dialog limits input to integers from 1 to 99999. Both bounds must then pass CheckDep;
    ''' otherwise an error is shown and False is returned with the stored bounds unchanged.
    ''' </summary>
    Private Function EnterDepartement() As Boolean
        Using frm As New frmEnterInterval()
            frm.SetFormat(FormatTypeEnum.Numeric0, 1, 99999)
            frm.De = departementDu
            frm.A = departementAu

            If (frm.ShowDialog() = DialogResult.OK) Then
                ' A failure of either bound rejects the whole entry. Example: 75 and 75001 pass,
                ' 123 fails on its three digits.
                If (Not CheckDep(frm.De) Or Not CheckDep(frm.A)) Then
                    Syvoza.slBase.SyvozaMessage.Show(My.Resources.ErrorErreurDeSaisieLeDepartementDoitContenir12Ou5Chiffres, My.Resources.TxtDepartement)
                    Return False
                End If

                departementDu = frm.De
                departementAu = frm.A
                chkDepartement.Text = String.Format(My.Resources.TxtFormatDepartementEntre0Et1, departementDu, departementAu)
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Accepts only 1, 2 or 5 characters, read as a department or a full postal code. An empty
    ''' string has length 0 and fails.
    ''' </summary>
    Private Function CheckDep(ByVal depStr As String) As Boolean
        If (depStr.Length <> 1 AndAlso depStr.Length <> 2 AndAlso depStr.Length <> 5) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Currency-formatted interval with no range limit. The bounds are stored as entered and shown
    ''' in the caption.
    ''' </summary>
    Private Function EnterCA() As Boolean
        Using frm As New frmEnterInterval()
            frm.SetFormat(FormatTypeEnum.Currency)
            frm.De = caMin
            frm.A = caMax

            If (frm.ShowDialog() = DialogResult.OK) Then
                caMin = frm.De
                caMax = frm.A
                chkCA.Text = String.Format(My.Resources.TxtFormatCAEntre0Et1, caMin, caMax)
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Integer interval for the number of visits, stored and captioned like the amount bounds.
    ''' </summary>
    Private Function EnterPassages() As Boolean
        Using frm As New frmEnterInterval()
            frm.SetFormat(FormatTypeEnum.Numeric0)
            frm.De = passageMin
            frm.A = passageMax

            If (frm.ShowDialog() = DialogResult.OK) Then
                passageMin = frm.De
                passageMax = frm.A
                chkPassages.Text = String.Format(My.Resources.TxtFormatPassagesEntre0Et1, passageMin, passageMax)
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Returns the number of matching rows. The period view is used only when an amount or visit
    ''' criterion is checked together with the period filter. Any other combination, including the
    ''' period filter alone, uses the totals view.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim curNum As Integer
        Dim gridRow As C1.Win.C1FlexGrid.Row
        Dim row As C1DataRow

        If (chkCA.Checked OrElse chkPassages.Checked) Then
            If (chkFilterPeriode.Checked) Then
                ' Called only on the period path, before the view is filled.
                ucDateAchats.Store()
                currentDV = dvFidelRechPeriode
            Else
                currentDV = dvFidelRech
            End If
        Else
            currentDV = dvFidelRech
        End If

        ' Begin and End bracket only the database fill; both the empty and the non-empty path call
        ' EndDatabaseSearch.
        Me.BeginDatabaseSearch()

        Dim sqlArray() As String = _
        {currentDV.TableViewName}
        'On rempli la table Fidelite
        DSFidelRech.Clear()
        DSFidelRech.Fill(sqlArray)


        ' An empty result returns 0 before any grid row is added.
        If (currentDV.Count = 0) Then
            Me.EndDatabaseSearch()
            Return 0
        End If

        Me.EndDatabaseSearch()

        For curNum = 0 To currentDV.Count - 1
            ' Integer / Integer yields a Double in VB, so row 50 of 200 reports 0.25.
            Me.StepProgressBar(curNum / currentDV.Count)

            row = currentDV(curNum)

            gridRow = fgResult.Rows.Add()
            gridRow(colDef.numero) = row.Item("id")
            ' Display name is the title label, surname and first name, joined by single spaces.
            gridRow(colDef.nom) = slFidele.utils.GetIntitule(row.Item("intitule")) & " " & _
                                        row.Item("nom") & " " & _
                                        row.Item("prenom")
            gridRow(colDef.magasin) = row.Item("nomMag")
            gridRow(colDef.adresse) = row.Item("adr")
            gridRow(colDef.cp) = row.Item("cp")
            gridRow(colDef.ville) = row.Item("ville")
            gridRow(colDef.email) = row.Item("email")
            gridRow(colDef.mobile) = row.Item("mobile")

            ' The Per columns are only in the period view, so they are read when FillGrid filled it
            ' above, and the Tot columns of the totals view otherwise.
            If (currentDV Is dvFidelRechPeriode) Then
                gridRow(colDef.nbrPassages) = row.Item("nbrPassPer")
                gridRow(colDef.nbrArt) = row.Item("nbrArtPer")
                gridRow(colDef.montant) = row.Item("montantPer")
            Else
                gridRow(colDef.nbrPassages) = row.Item("nbrPassTot")
                gridRow(colDef.nbrArt) = row.Item("nbrArtTot")
                gridRow(colDef.montant) = row.Item("montantTot")
            End If

            ' Birthday is filled only when that criterion is checked, matching the column
            ' visibility set in PostFillGrid.
            If (chkAnniv.Checked) Then
                If (row.Item("moisNaiss") Is DBNull.Value) Then
                    gridRow(colDef.dateAnniv) = ""
                Else
                    Dim dateNaiss As Integer = CInt(row.Item("moisNaiss"))
                    ' Example: 1220 gives day 20 and month 12, so "20/12". With a birth year of
                    ' 1985 it becomes "20/12/1985" and is converted by CDate. Without a year the
                    ' text is kept as is.
                    Dim dateNaissStr As String = (dateNaiss Mod 100) & "/" & (dateNaiss \ 100)
                    If (row.Item("anneeNaiss") IsNot DBNull.Value) Then
                        dateNaissStr &= "/" & row.Item("anneeNaiss")
                        gridRow(colDef.dateAnniv) = CDate(dateNaissStr)
                    Else
                        gridRow(colDef.dateAnniv) = dateNaissStr
                    End If
                End If
            End If

            ' Last purchase and creation dates are copied only when their criterion is checked,
            ' since their columns are hidden otherwise.
            If (chkDernVisite.Checked) Then
                gridRow(colDef.dateDernierAchat) = row.Item("dernierAchat")
            End If

            If (chkDateCrea.Checked) Then
                gridRow(colDef.dateCrea) = row.Item("dateCreation")
            End If
        Next

        Return currentDV.Count
    End Function

    ''' <summary>
    ''' Shows the optional date columns per criterion. The count label is set only for a non-zero
    ''' result and is otherwise left as it was.
    ''' </summary>
    Protected Overrides Sub PostFillGrid()
        fgResult.Cols(colDef.dateAnniv).Visible = chkAnniv.Checked
        fgResult.Cols(colDef.dateDernierAchat).Visible = chkDernVisite.Checked
        fgResult.Cols(colDef.dateCrea).Visible = chkDateCrea.Checked

        If (currentDV.Count <> 0) Then
            lblNoResult.Visible = True
            lblNoResult.Text = String.Format(My.Resources.TxtFormatCartes, currentDV.Count)
        End If

        MyBase.PostFillGrid()
    End Sub

    ''' <summary>
    ''' Opens the card detail form for the row's card number and does nothing if PrepareData fails.
    ''' OK and Retry both rerun the search to show possible changes; Cancel keeps the grid.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using frm As New frmFidelInfo()
            If (Not frm.PrepareData(gridRow(colDef.numero), New ucFidelAucun(), Nothing, New ArrayList(), New ArrayList())) Then
                Exit Sub
            End If

            Select Case frm.ShowDialog()
                Case DialogResult.OK
                    ProcessStartSearch()
                Case DialogResult.Retry
                    ProcessStartSearch()
                Case DialogResult.Cancel
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' The first header line is the store selector title. Each checked criterion adds one line from
    ''' its checkbox caption. Email, mobile and title choices are merged into one final line, which
    ''' is added only if not empty.
    ''' </summary>
    Protected Overrides Sub PrepareHeaders()
        Dim lineNum As Integer = 0
        Dim addText As String = ""

        headerTable = cp.PrepareHeaderTable()

        cp.AddTableText(headerTable, lineNum, 0, gMagSelector.Title, cGridPrinter.PrintStyleEnum.Title, True)

        If (chkDateCrea.Checked) Then
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = chkDateCrea.Text
        End If
        If (chkAnniv.Checked) Then
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = chkAnniv.Text
        End If
        If (chkDepartement.Checked) Then
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = chkDepartement.Text
        End If
        If (chkDernVisite.Checked) Then
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = chkDernVisite.Text
        End If
        If (chkCA.Checked) Then
            addText = chkCA.Text
            ' The caption holds only the bounds, so the purchase period dates are appended when
            ' the period filter is on.
            If (chkFilterPeriode.Checked) Then
                addText &= String.Format(My.Resources.TxtFormatEntreLe0EtLe1, ucDateAchats.StartDateStr(), ucDateAchats.EndDateStr())
            End If
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = addText
        End If
        If (chkPassages.Checked) Then
            addText = chkPassages.Text
            If (chkFilterPeriode.Checked) Then
                addText &= String.Format(My.Resources.TxtFormatEntreLe0EtLe1, ucDateAchats.StartDateStr(), ucDateAchats.EndDateStr())
            End If
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = addText
        End If
        addText = ""
        ' Index 1 means "with" and index 2 "without", as in BeforeFill; index 0 adds nothing.
        Select Case cbEmail.SelectedIndex
            Case 1
                addText &= My.Resources.TxtAyantUnEmail
            Case 2
                addText &= My.Resources.TxtSansEmail
        End Select
        Select Case cbMobile.SelectedIndex
            Case 1
                addText &= My.Resources.TxtAvecUnNumeroDeMobile
            Case 2
                addText &= My.Resources.TxtSansNumeroDeMobile
        End Select
        If (CInt(cbIntitule.SelectedValue) <> 0) Then
            addText &= My.Resources.TxtIntitule & cbIntitule.Text
        End If
        If (addText.Length <> 0) Then
            lineNum += 1
            headerTable.Cells(lineNum, 0).Text = addText
        End If
    End Sub

#Region "Etiquettes"
    ''' <summary>
    ''' Queues every displayed result row, firstDataRow through lastDataRow, for loyalty-card label
    ''' printing. It then reports how many rows were added. The pending count label is raised by
    ''' dataRows without querying the database again.
    ''' </summary>
    Private Sub PreparePrint()
        Dim curRow As Integer

        If (dataRows <> 0) Then

            ' The card number is what gets queued.
            For curRow = firstDataRow To lastDataRow
                AddFidelPrint(fgResult(curRow, colDef.numero), EtiqPrintOpt.EtiqFidel)
            Next

            slBase.SyvozaMessage.Show(String.Format(My.Resources.TxtFormatCartesDeFidelitesOntEteAjouteesALaListeDImpressionDe, dataRows), My.Resources.TitleCartesDeFidelite, _
                    SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)

            lblPrintCount.Value = CInt(lblPrintCount.Value) + dataRows
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The purchase period control is editable only while the period filter is checked.
    ''' </summary>
    Private Sub chkFilterPeriode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterPeriode.CheckedChanged
        EnableActionButtons(False)

        ucDateAchats.Enabled = chkFilterPeriode.Checked
    End Sub

    ''' <summary>
    ''' Checking opens the dialog; on cancel the box is unchecked, which raises this handler again
    ''' with Checked False, so the dialog is not reopened. The other criterion handlers follow the
    ''' same pattern.
    ''' </summary>
    Private Sub chkDateCrea_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDateCrea.CheckedChanged
        EnableActionButtons(False)

        If (chkDateCrea.Checked AndAlso Not EnterDateCrea()) Then
            chkDateCrea.Checked = False
        End If
    End Sub

    Private Sub chkDernVisite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDernVisite.CheckedChanged
        EnableActionButtons(False)

        If (chkDernVisite.Checked AndAlso Not EnterDateDerniereVisite()) Then
            chkDernVisite.Checked = False
        End If
    End Sub

    Private Sub chkAnniv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnniv.CheckedChanged
        EnableActionButtons(False)

        If (chkAnniv.Checked AndAlso Not EnterDateAnniv()) Then
            chkAnniv.Checked = False
        End If
    End Sub

    Private Sub chkDepartement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDepartement.CheckedChanged
        EnableActionButtons(False)

        If (chkDepartement.Checked AndAlso Not EnterDepartement()) Then
            chkDepartement.Checked = False
        End If
    End Sub

    Private Sub chkCA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCA.CheckedChanged
        EnableActionButtons(False)

        If (chkCA.Checked AndAlso Not EnterCA()) Then
            chkCA.Checked = False
        End If
    End Sub

    Private Sub chkPassages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPassages.CheckedChanged
        EnableActionButtons(False)

        If (chkPassages.Checked AndAlso Not EnterPassages()) Then
            chkPassages.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Combo changes only disable the actions; their values are read when the next fill runs.
    ''' </summary>
    Private Sub cbEmail_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEmail.SelectedIndexChanged
        EnableActionButtons(False)
    End Sub

    Private Sub cbMobile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMobile.SelectedIndexChanged
        EnableActionButtons(False)
    End Sub

    Private Sub cbIntitule_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIntitule.SelectedIndexChanged
        EnableActionButtons(False)
    End Sub

    Private Sub btPrintEtiq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintEtiq.Click
        PreparePrint()
    End Sub

    ''' <summary>
    ''' F7 runs the same action as the label button, and only while that button is enabled.
    ''' </summary>
    Private Sub frmFidelRecherche_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F7
                If (btPrintEtiq.Enabled) Then
                    PreparePrint()
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs inside DSFidelRech.Fill and adds one condition per bound to the view named by
    ''' currentDV. Unchecked criteria and combo index 0 add nothing.
    ''' </summary>
    Private Sub DSFidelRech_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSFidelRech.BeforeFill
        If (chkDateCrea.Checked) Then
            ' SQL style 103 reads dd/mm/yyyy, so this relies on the short date string having that
            ' order. The upper bound adds one day with "<", so an end of 31/03 keeps all of that
            ' day by testing "< 01/04".
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "dateCreation >= CONVERT(DATETIME, '" & dateCreaDu.ToShortDateString & "', 103)"))
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "dateCreation < CONVERT(DATETIME, '" & dateCreaAu.AddDays(1).ToShortDateString & "', 103)"))
        End If
        If (chkAnniv.Checked) Then
            ' A range across the year end, e.g. 20/12 to 10/01, keeps both ends of the year.
            Dim joint As String = If(anniversaireDu <= anniversaireAu, " AND ", " OR ")
            ' Example: 15/03 to 20/04 gives "moisNaiss >= 315 AND moisNaiss <= 420", while 20/12
            ' to 10/01 gives ">= 1220 OR <= 110".
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "moisNaiss >= " & anniversaireDu & joint & "moisNaiss <= " & anniversaireAu))
        End If
        If (chkDepartement.Checked) Then
            ' Bounds are inserted as integers into the call to the database function
            ' dbo.CPIsInRange on cp.
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, String.Format("dbo.CPIsInRange(cp, {0}, {1})=1", departementDu, departementAu)))
        End If
        If (chkDernVisite.Checked) Then
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "dernierAchat >= CONVERT(DATETIME, '" & dateDernierDu.ToShortDateString & "', 103)"))
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "dernierAchat < CONVERT(DATETIME, '" & dateDernierAu.AddDays(1).ToShortDateString & "', 103)"))
        End If

        ' Uses the period columns exactly when FillGrid chose the period view. The invariant
        ' culture keeps "." as the decimal separator, e.g. 1234.5.
        If (chkCA.Checked) Then
            If (chkFilterPeriode.Checked) Then
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "montantPer >= CONVERT(DECIMAL(19,2), " & caMin.ToString(CultureInfo.InvariantCulture) & ")"))
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "montantPer <= CONVERT(DECIMAL(19,2), " & caMax.ToString(CultureInfo.InvariantCulture) & ")"))
            Else
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "montantTot >= CONVERT(DECIMAL(19,2), " & caMin.ToString(CultureInfo.InvariantCulture) & ")"))
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "montantTot <= CONVERT(DECIMAL(19,2), " & caMax.ToString(CultureInfo.InvariantCulture) & ")"))
            End If
        End If
        ' Visit bounds follow the same period or total column choice as the amount bounds.
        If (chkPassages.Checked) Then
            If (chkFilterPeriode.Checked) Then
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "nbrPassPer >= " & passageMin))
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "nbrPassPer <= " & passageMax))
            Else
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "nbrPassTot >= " & passageMin))
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "nbrPassTot <= " & passageMax))
            End If
        End If

        ' Index 1 keeps non-empty emails and index 2 keeps empty ones; the mobile combo works the
        ' same way.
        Select Case cbEmail.SelectedIndex
            Case 1
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "email <> ''"))
            Case 2
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "email = ''"))
        End Select
        Select Case cbMobile.SelectedIndex
            Case 1
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "mobile <> ''"))
            Case 2
                e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "mobile = ''"))
        End Select
        ' A title value of 0 keeps all titles; any other value must equal the intitule column.
        If (CInt(cbIntitule.SelectedValue) <> 0) Then
            e.Filter.Add(New C1.Data.FilterCondition(DSFidelRech, currentDV.TableViewName, "intitule = " & CInt(cbIntitule.SelectedValue)))
        End If
    End Sub

End Class
