' Lists supplier invoices and credit notes in a search grid built on frmRechBon, and opens one for
' detail on zoom. It runs in two modes, kept apart by idMagEch. The plain ShowDialog leaves every
' filter to the user. The overload fixes one store and a ten-day due-date window, and it disables
' the store, supplier and date pickers. Each mode sets its own dvFact view name before the dialog
' opens. FillGrid fills DSRechFA with that name, DSRechFA_BeforeFill narrows the query, and the
' rows are copied into fgResult, whose columns follow colDef.
Imports System.Data.SqlClient
Imports Syvoza.slBase
Imports Syvoza.slBons
Imports Syvoza.slConnect
Imports Syvoza.slBaseGrid
Imports System.Drawing.Printing
Imports Syvoza.slBons.frmDetailFA
Imports Syvoza.slCommun
Imports C1.Win.C1FlexGrid
Imports C1.C1Report
Imports C1.Data
Public Class frmRechFA
    Inherits frmRechBon

    ''' <summary>
    ''' Each member's value is the index of the matching entry in myColList, so both lists must keep
    ''' the same order; lastCol equals the column count, 12.
    ''' </summary>
    Enum colDef
        selection
        numero
        id
        dateFact
        nomFourn
        totalFact
        totalAvoir
        withEch
        isAty
        isInt
        idFourn
        type
        lastCol
    End Enum

    ' Define column properties
    Private myColList() As cGridColDesc = {New cGridColDesc("Sel", cGridColDesc.gridColType.colCheck, 4), _
                                           New cGridColDesc("Numéro", cGridColDesc.gridColType.colString), _
                                           New cGridColDesc("idFA", cGridColDesc.gridColType.colId, 1), _
                                           New cGridColDesc("Date", cGridColDesc.gridColType.colDate), _
                                           New cGridColDesc("Fournisseur", cGridColDesc.gridColType.colString), _
                                           New cGridColDesc("Montant Fact.", cGridColDesc.gridColType.colCurrency, _
                                           2), _
                                           New cGridColDesc("Montant Avoir", cGridColDesc.gridColType.colCurrency, _
                                           2), _
                                           New cGridColDesc("Ech.", cGridColDesc.gridColType.colBoolean), _
                                           New cGridColDesc("Atyp.", cGridColDesc.gridColType.colBoolean), _
                                           New cGridColDesc("Interne", cGridColDesc.gridColType.colBoolean), _
                                           New cGridColDesc("idFourn", cGridColDesc.gridColType.colId, 1), _
                                           New cGridColDesc("type", cGridColDesc.gridColType.colId, 1)}

    ''' <summary>
    ''' -1 means plain search mode. Any other value is the store fixed by the due-date overload, and
    ''' PostInitializeDialog, FillGrid and GetTextReportHeader all test for it.
    ''' </summary>
    Private idMagEch As Integer = -1
    Public Overloads Function ShowDialog() As Windows.Forms.DialogResult
        Me.SetIcon(My.Resources.Fact_Rech_16)
        dvFact.TableViewName = "RechFacture"
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' periode picks a third of the month holding dateEch: 1 is days 1 to 10, 2 is days 11 to 20,
    ''' and 3 runs from day 21 to the month's last day. For a February in a leap year, periode 3
    ''' gives 21/2 to 29/2. Any other value leaves the date selector as it was.
    ''' </summary>
    Public Overloads Function ShowDialog(idMag As Integer, dateEch As DateTime, periode As Integer) As Windows.Forms.DialogResult
        Me.SetIcon(My.Resources.Fact_Rech_16)
        dvFact.TableViewName = "RechFactureEch"
        idMagEch = idMag

        AutoSearch = True
        elemSel.Enabled = False
        rbFournMag.Enabled = False
        btDelete.Visible = False
        ucDateSel.Enabled = False

        btSearch.Visible = False
        btSearch.Enabled = False
        Select Case periode
            Case 1
                ' The strings are built day first, then month, then year, before CDate parses
                ' them.
                ucDateSel.StartDate(CDate(String.Format("01/{0}/{1}", dateEch.Month, dateEch.Year)))
                ucDateSel.EndDate(CDate(String.Format("10/{0}/{1}", dateEch.Month, dateEch.Year)))
            Case 2
                ucDateSel.StartDate(CDate(String.Format("11/{0}/{1}", dateEch.Month, dateEch.Year)))
                ucDateSel.EndDate(CDate(String.Format("20/{0}/{1}", dateEch.Month, dateEch.Year)))
            Case 3
                ucDateSel.StartDate(CDate(String.Format("21/{0}/{1}", dateEch.Month, dateEch.Year)))
                ucDateSel.EndDate(CDate(String.Format("{0}/{1}/{2}", Date.DaysInMonth(dateEch.Year, dateEch.Month), dateEch.Month, dateEch.Year)))
        End Select

        ' The title shows the window just set, and GetTextReportHeader reuses it.
        Me.Text = String.Format("Liste des factures/avoirs qui ont une échéance entre le {0} et le {1}", _
                                ucDateSel.StartDateStr, ucDateSel.EndDateStr)

        Return MyBase.ShowDialog()
    End Function

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' The supplier caption stands above its Tous / list choice.
        gbFilter.Controls.Add(Label1)

        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        typeBon = TypeBon.tbFact
        modeBon = ModeBon.mbRech

        fgAllowEdit = True
        ' Invoice amounts and credit-note amounts sit in separate columns, given to the base as
        ' the plus and minus balance columns; the total's label goes in the date column.
        soldeColPlus = colDef.totalFact
        soldeColMoins = colDef.totalAvoir
        totalLabelCol = colDef.dateFact
        colList = myColList

        RequiredAccess = UserAccess.uaSommaire
    End Sub

    ''' <summary>
    ''' Applies the store chosen by the overload once the base has set up its selectors.
    ''' </summary>
    Protected Overrides Sub PostInitializeDialog()
        If idMagEch <> -1 Then
            elemSel.MonoSelectionId = idMagEch
        End If
    End Sub
    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btDelete.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Saves the store selection before the base checks run.
    ''' </summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        elemSel.StoreMonoSelection()
        Return MyBase.PreProcessSearch()
    End Function

    ''' <summary>
    ''' Returns the number of rows added, or 0 when the view is empty; in that case the search is
    ''' ended early and the column visibility is left unchanged.
    ''' </summary>
    Protected Overrides Function FillGrid() As Integer
        Dim vCurrent As C1DataRow
        Dim filtre(0) As String
        filtre(0) = dvFact.TableViewName

        BeginDatabaseSearch()

        DSRechFA.Clear()
        DSRechFA.Fill(filtre)
        If dvFact.Count = 0 Then
            EndDatabaseSearch()
            Return 0
        End If

        EndDatabaseSearch()
        ' In due-date mode every row already has a due date, so the Ech. column is hidden and the
        ' Interne column is shown instead.
        If idMagEch <> -1 Then
            fgResult.Cols(colDef.withEch).Visible = False
            fgResult.Cols(colDef.isInt).Visible = True
        Else
            fgResult.Cols(colDef.isInt).Visible = False
        End If

        For i As Integer = 0 To dvFact.Count - 1
            ' The progress fraction is taken before each row. With 4 rows it steps through 0,
            ' 0.25, 0.5 and 0.75.
            StepProgressBar(i / dvFact.Count)
            vCurrent = dvFact.Item(i)
            Dim gRow As Row = fgResult.Rows.Add()
            gRow.Item(colDef.selection) = False
            gRow.Item(colDef.id) = vCurrent.Item("id")
            gRow.Item(colDef.numero) = vCurrent.Item("numero")
            gRow.Item(colDef.dateFact) = vCurrent.Item("dateFacture")

            gRow.Item(colDef.nomFourn) = vCurrent.Item("nomFourn")
            gRow.Item(colDef.type) = vCurrent.Item("type")
            ' A row is marked atypical whenever totAtypique is not zero.
            gRow.Item(colDef.isAty) = IIf(CDbl(vCurrent.Item("totAtypique")) = 0, False, True)
            ' montant fills only one of the two amount columns, chosen by type; WriteDeleteLog
            ' relies on the other staying empty.
            Select Case CInt(gRow.Item(colDef.type))
                Case TypeFact.tfFact
                    gRow.Item(colDef.totalFact) = vCurrent.Item("montant")
                    gRow.Item(colDef.isInt) = False
                Case TypeFact.tfAvoir
                    gRow.Item(colDef.totalAvoir) = vCurrent.Item("montant")
                    gRow.Item(colDef.isInt) = False
            End Select
            gRow.Item(colDef.withEch) = vCurrent.Item("echeance")
            gRow.Item(colDef.idFourn) = vCurrent.Item("idFourn")
        Next
        Return dvFact.Count
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
        Using f As New frmDetailFA
            If f.ShowDialog(
                CInt(gridRow.Item(colDef.id)),
                AutoPrintMode.apNone
                ) = Windows.Forms.DialogResult.OK Then
                ProcessStartSearch()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Takes the credit-note amount when that cell holds a value, otherwise the invoice amount, and
    ''' logs the removal against the store selected in gMagSelector.
    ''' </summary>
    Protected Overrides Sub WriteDeleteLog(ByVal row As Integer)
        With fgResult.Rows.Item(row)
            Dim montant As Double
            If .Item(colDef.totalAvoir) Is Nothing Then
                montant = CDbl(.Item(colDef.totalFact))
            Else
                montant = CDbl(.Item(colDef.totalAvoir))
            End If
            Dim idMag = gMagSelector.SelectedElemId
            LogOperation(idMag,
                         String.Format("Effacement {0} N°{1} du {2:dd/MM/yy} ({3})", TypeBonText(CType(CInt(.Item(colDef.type)), TypeFact)), .Item(colDef.numero), .Item(colDef.dateFact), .Item(colDef.nomFourn)),
                         montant,
                         0, TypeOperation.opEnlèvement, CInt(.Item(colDef.id)),
                         False, False
                         )
        End With
    End Sub

    ''' <summary>
    ''' In due-date mode the window title already states the date range, so it becomes the report
    ''' header.
    ''' </summary>
    Protected Overrides Function GetTextReportHeader() As String
        If idMagEch <> -1 Then
            Return Me.Text
        Else
            Return "Liste des factures et avoirs"
        End If
    End Function

    ''' <summary>
    ''' Adds a supplier filter only when idDest is not -1. The format code {0:d} writes each
    ''' TypeFact value as its integer, so only invoices and credit notes are returned.
    ''' </summary>
    Private Sub DSRechFA_BeforeFill(ByVal sender As System.Object, ByVal e As C1.Data.FillEventArgs) Handles DSRechFA.BeforeFill
        If idDest <> -1 Then
            e.Filter.Add(New FilterCondition(DSRechFA, dvFact.TableViewName, "[idFourn]=" & (idDest)))
        End If
        e.Filter.Add(New FilterCondition(DSRechFA, dvFact.TableViewName, String.Format("type={0:d} or type={1:d}", TypeFact.tfAvoir, TypeFact.tfFact)))
    End Sub
End Class
