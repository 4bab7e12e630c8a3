' Enters daily turnover objectives for one store over a chosen period and saves them in one
' transaction. FillGrid records the store and the inclusive day range in idMagSaisi, duSaisi and
' auSaisi, then builds one editable row per day with the stored amount. SaveObjectifs reads those
' recorded values, not the current selectors, so it deletes and re-inserts exactly the period that
' was displayed. Each edit recomputes the total, the total row refuses edits, and the save button
' follows the enabled state of the base action buttons.
Imports Syvoza.slConnect

''' <summary>
''' Saisie des objectifs de chiffre d'affaires d'un magasin : un montant par jour de la période,
''' enregistré dans Objectif (les objectifs de la période sont remplacés).
''' </summary>
Public Class frmSaisieObj
    Inherits frmBaseRechStat

    ''' <summary>
    ''' Starts disabled and is switched on and off only through EnableActionButtons.
    ''' </summary>
    Protected Friend WithEvents btSave As New Button With {.Name = "btSave", .Text = "Enregistrer", .Location = New Point(314, 424), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Enabled = False}
    ''' <summary>
    ''' Set only by FillGrid. SaveObjectifs uses these values as the scope of its delete and
    ''' inserts.
    ''' </summary>
    Private idMagSaisi As Integer
    Private duSaisi, auSaisi As Date

    Private Enum colDef
        dateObj
        jour
        montant
    End Enum

    Public Sub New()
        Name = "frmSaisieObj"
        Text = "Saisie des objectifs"
        colList = New cGridColDesc() {
            New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Jour"),
            New cGridColDesc("Objectif", cGridColDesc.gridColType.Money, COL_TOTEDIT)}
        ' Editing is enabled and sorting is off, so rows stay in the date order in which FillGrid
        ' adds them.
        fgAllowEdit = True
        fgAllowSorting = AllowSortingEnum.None
        totalLabelCol = 1
        szDialog.Controls.Add(btSave)
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        ' Objectives belong to a single store, so the selector allows only one choice.
        elemSel.SingleSelection = True
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        elemSel.Title = "Magasin"
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btSave.Enabled = enabled
    End Sub

    ''' <summary>Un jour par ligne avec l'objectif enregistré du magasin choisi.</summary>
    Protected Overrides Function FillGrid() As Integer
        ' The selection is stored before gMagSelector.SelectedElemId is read on the next line.
        elemSel.StoreMonoSelection()
        idMagSaisi = gMagSelector.SelectedElemId
        duSaisi = ucDateSel.StartDate.Date : auSaisi = ucDateSel.EndDate.Date
        ' The upper bound is the day after auSaisi with a strict <, so any time on the last day is
        ' included. Amounts are summed per stored date.
        Dim t As DataTable = LoadTable("SELECT date, SUM(montant) FROM Objectif WHERE idMag = @p0 AND date >= @p1 AND date < @p2 GROUP BY date",
                                       idMagSaisi, duSaisi, auSaisi.AddDays(1))
        ' Adds one row per calendar day from duSaisi to auSaisi inclusive, so 1 to 31 March gives
        ' 31 rows. Each day scans the whole table comparing only the date part, and shows 0 when
        ' nothing is stored.
        Dim d As Date = duSaisi, n As Integer
        While d <= auSaisi
            Dim row As Row = fgResult.Rows.Add()
            row(colDef.dateObj) = d
            ' The dddd format gives the full weekday name in the current culture.
            row(colDef.jour) = d.ToString("dddd")
            Dim m As Double = 0
            For Each dr As DataRow In t.Rows
                If CDate(dr(0)).Date = d Then m += Dbl(dr(1))
            Next
            row(colDef.montant) = m
            d = d.AddDays(1) : n += 1
        End While
        Return n
    End Function

    ''' <summary>
    ''' Any cell outside the total row accepts edits, and cbState is not consulted.
    ''' </summary>
    Protected Overrides Function ValidateEdit(ByVal r As Integer, ByVal c As Integer, ByVal cbState As CheckEnum) As Boolean
        Return r <> totalRow
    End Function

    Private Sub fgResult_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles fgResult.AfterEdit
        ComputeTotal()
    End Sub

    ''' <summary>Remplace les objectifs du magasin sur la période affichée par ceux de la grille.</summary>
    Protected Sub SaveObjectifs()
        ' The delete and every insert share one transaction, and any exception rolls all of them
        ' back so the earlier objectives remain. The success message appears only after commit.
        gTxMgr.StartTransaction()
        Try
            ExecSimpleProc("Import_DeleteObjectifMonth", "idMag", idMagSaisi, "dateDebut", duSaisi, "dateFin", auSaisi)
            For r As Integer = firstDataRow To lastDataRow
                Dim m As Double = Dbl(fgResult(r, colDef.montant))
                ' Zero amounts are not inserted, so a day set to 0 has no Objectif row after the
                ' delete.
                If m <> 0 Then ExecSimpleProc("Import_AddObjectif", "idMag", idMagSaisi, "date", CDate(fgResult(r, colDef.dateObj)), "montant", m)
            Next
            gTxMgr.CommitTransaction()
        Catch ex As Exception
            gTxMgr.RollbackTransaction()
            SyvozaMessage.Show("Erreur d'enregistrement des objectifs :" & vbCrLf & ex.Message, "Objectifs")
            Return
        End Try
        SyvozaMessage.Show("Les objectifs ont été enregistrés.", "Objectifs")
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        SaveObjectifs()
    End Sub
End Class
