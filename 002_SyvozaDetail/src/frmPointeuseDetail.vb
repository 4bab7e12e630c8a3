' Shows one vendor's time-clock punches as a grid of start/end pairs and lets the user correct or
' add times, saving each change through stored procedures. ShowDialog stores the punch view, and
' FillGrid reads it in order. FillGrid pairs each start with the end that follows it, colours
' unmatched ends red, and sums same-day worked minutes into DureeTotalMin. ZoomGrid edits a start
' or end cell, keeps that running total in step and sets hasChanges, which the FormClosed handler
' turns into the dialog result.
Imports Syvoza.slCaisse
Imports Syvoza.slConnect
Imports Syvoza.slBaseGrid

Public Class frmPointeuseDetail
    Inherits frmBaseGrid
    ''' <summary>
    ''' Grid column indices. The order must match myColList, and lastCol is one past the comment
    ''' column, so lastCol - 1 ends the styled range.
    ''' </summary>
    Private Enum colDef
        evtDate
        evtHeureDebut
        evtHeureFin
        duree
        commentaire
        lastCol
    End Enum
    ''' <summary>
    ''' Punch records supplied through ShowDialog, read for evtType, evtDate and evt. FillGrid pairs
    ''' them in the order the view holds them, so it must be set before the grid is filled.
    ''' </summary>
    Private dvPointage As C1.Data.C1DataView
    ''' <summary>
    ''' Set after any saved edit. FormClosed reads it to choose the dialog result.
    ''' </summary>
    Private hasChanges As Boolean
    ''' <summary>
    ''' Worked minutes from same-day start/end pairs only. FillGrid builds it and ZoomGrid adjusts
    ''' it.
    ''' </summary>
    Private DureeTotalMin As Integer
    Private myColList() As slCommun.cGridColDesc = { _
            New slCommun.cGridColDesc(My.Resources.ButtonDate, slCommun.cGridColDesc.gridColType.coDate), _
            New slCommun.cGridColDesc(My.Resources.ButtonDebut, slCommun.cGridColDesc.gridColType.coString), _
            New slCommun.cGridColDesc(My.Resources.ButtonFin, slCommun.cGridColDesc.gridColType.coString), _
            New slCommun.cGridColDesc(My.Resources.ButtonDuree, slCommun.cGridColDesc.gridColType.coString), _
            New slCommun.cGridColDesc(My.Resources.ButtonCommentaire, slCommun.cGridColDesc.gridColType.coString)}

    ''' <summary>
    ''' Hides the base ShowDialog so the punch view is set first. FormClosed replaces the result
    ''' with Retry or Cancel.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal dvPointage As C1.Data.C1DataView) As Windows.Forms.DialogResult
        Me.dvPointage = dvPointage
        SetIcon(My.Resources.Green_16)
        Return MyBase.ShowDialog
    End Function

    Public Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        colList = myColList
        ' The total is shown in lblDureeTotale instead of a grid total row.
        hasTotalRow = False
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim curDate As Date
        Dim row As C1.Win.C1FlexGrid.Row = Nothing
        Dim dr As C1.Data.C1DataRow
        Dim i As Integer
        Dim lastDateTime As Date
        Dim evtType As cVendeurMgr.typePointage
        ' Starting at PauseDebut means no start is open yet. An end seen before any start takes
        ' the PauseDebut branch below and gets its own red row.
        Dim lastType As cVendeurMgr.typePointage = cVendeurMgr.typePointage.PauseDebut

        For i = 0 To dvPointage.Count - 1
            ' Passes the fraction done, e.g. 0.5 at the 5th of 10 records.
            StepProgressBar(i / dvPointage.Count)

            dr = dvPointage.Item(i)
            evtType = dr("evtType")
            curDate = dr("evtDate")

            Select Case evtType
                Case cVendeurMgr.typePointage.Debut
                    'Add Ligne Date, Debut
                    row = fgResult.Rows.Add
                    row(colDef.evtDate) = curDate
                    row(colDef.evtHeureDebut) = curDate.ToShortTimeString
                    row(colDef.commentaire) = dr("evt")
                    lastDateTime = curDate
                    lastType = cVendeurMgr.typePointage.Debut

                Case cVendeurMgr.typePointage.Fin
                    Select Case lastType
                        Case cVendeurMgr.typePointage.Debut
                            ' An end on a different day from its start shows its full date and
                            ' gets no duration, so it adds nothing to the total. For example,
                            ' start 22:00 on day 1 and end 06:00 on day 2.
                            If curDate.ToShortDateString <> lastDateTime.ToShortDateString Then
                                ' ON RAJOUTE LA FIN A LA LIGNE DU DEBUT
                                row(colDef.evtHeureFin) = curDate.ToString("dd/MM/yy HH:mm")
                            Else
                                row(colDef.evtHeureFin) = curDate.ToShortTimeString
                                ' Example: start 08:15, end 12:45 gives 4 h 30 min and adds 270 to
                                ' the total.
                                row(colDef.duree) = String.Format(My.Resources.TxtFormatH1Min, _
                                    curDate.Subtract(lastDateTime).Hours, _
                                    curDate.Subtract(lastDateTime).Minutes)
                                DureeTotalMin += CInt(curDate.Subtract(lastDateTime).TotalMinutes)
                            End If
                            lastDateTime = curDate
                            lastType = cVendeurMgr.typePointage.Fin
                            ' A matched end skips the red styling below.
                            Continue For
                        ' A second end in a row has no start to close, so it gets its own line.
                        ' lastType stays Fin, so any further ends do the same.
                        Case cVendeurMgr.typePointage.Fin
                            ' ON AJOUTE UNE LIGNE AVEC EN DATE ET EN FIN LE FIN
                            row = fgResult.Rows.Add
                            row(colDef.evtDate) = curDate
                            row(colDef.evtHeureFin) = curDate.ToShortTimeString
                            row(colDef.commentaire) = dr("evt")
                        Case cVendeurMgr.typePointage.PauseDebut
                            row = fgResult.Rows.Add
                            row(colDef.evtDate) = curDate
                            row(colDef.evtHeureFin) = curDate.ToShortTimeString
                            row(colDef.commentaire) = dr("evt")
                            ' Only the first unmatched end passes through here. Any later ones
                            ' take the Fin branch.
                            lastType = cVendeurMgr.typePointage.Fin
                    End Select

                    ' Only unmatched ends reach this point, and their whole row through the
                    ' comment column turns red.
                    With fgResult.GetCellRange(row.Index, colDef.evtDate, row.Index, colDef.lastCol - 1)
                        With .StyleNew
                        End With
                        With .StyleDisplay
                            .ForeColor = Color.Red
                        End With
                    End With

                ' A pause is shown as a read-only row with equal start and end. It uses its own
                ' variable r, so row still points at the open start. A following end then
                ' completes that start, since lastType is left unchanged.
                Case cVendeurMgr.typePointage.PauseDebut
                    Dim r As C1.Win.C1FlexGrid.Row = fgResult.Rows.Add
                    r.AllowEditing = False
                    r(colDef.evtDate) = curDate
                    r(colDef.evtHeureDebut) = curDate.ToShortTimeString
                    r(colDef.evtHeureFin) = curDate.ToShortTimeString
                    r(colDef.commentaire) = dr("evt")
            End Select
        Next

        ' Hours come from truncated TotalHours, not the Hours part, so totals past a day don't
        ' wrap. Example: 1505 min shows 25 h 5 min.
        lblDureeTotale.Text = String.Format(My.Resources.TxtFormatH1Min, _
           CInt(Int(TimeSpan.FromMinutes(DureeTotalMin).TotalHours)), _
           TimeSpan.FromMinutes(DureeTotalMin).Minutes)

        ' Returns the number of punch records, not the number of grid rows.
        Return dvPointage.Count
    End Function

    ''' <summary>
    ''' Only start or end cells on editable rows are handled, so pause rows cannot be changed.
    ''' </summary>
    Protected Overrides Sub ZoomGrid(gridRow As C1.Win.C1FlexGrid.Row)
        Select Case fgResult.Col
            Case colDef.evtHeureDebut, colDef.evtHeureFin
                If gridRow.AllowEditing Then
                    Using frmEnterTime As New slCommun.frmEnterTime
                        If frmEnterTime.ShowDialog(gridRow(fgResult.Col)) = Windows.Forms.DialogResult.OK Then
                            ' The row's date supplies the day. frmEnterTime supplies only the hour
                            ' and minute.
                            Dim heureDebut As Date = gridRow(colDef.evtDate)
                            Dim heureFin As Date
                            Dim autreJour As Boolean
                            ' An empty cell means no punch exists yet, so one is inserted.
                            ' Example: an empty end on a row dated D, entered as 17:30, saves an
                            ' end punch at D 17:30.
                            If gridRow(fgResult.Col) Is Nothing Then
                                Using cmdAdd As New cProcExec("AddPointage")
                                    cmdAdd.AddParam("idVendeur", IdVendeur)
                                    ' Any editable column other than the start saves as an end punch.
                                    cmdAdd.AddParam("evtType", IIf(fgResult.Col = colDef.evtHeureDebut, cVendeurMgr.typePointage.Debut, cVendeurMgr.typePointage.Fin))
                                    cmdAdd.AddParam("evtDate", New Date(heureDebut.Year, heureDebut.Month, heureDebut.Day, frmEnterTime.Result.Hour, frmEnterTime.Result.Minute, 0))
                                    cmdAdd.AddParam("evtMag", IdMag)
                                    cmdAdd.AddParam("evt", "Ajoutée au central", 255, ParameterDirection.Input)
                                    cmdAdd.Exec()
                                End Using
                            Else
                                ' heureFin holds the cell's old time, whether the column is start
                                ' or end. ChangePointage uses it to find the record to move.
                                ' An end on a later day shows its full date and keeps its own day.
                                autreJour = FinAutreJour(gridRow(fgResult.Col), heureFin)
                                If autreJour Then
                                    heureDebut = heureFin
                                Else
                                    ' The cell holds a short time string, and only its hour and
                                    ' minute are used below.
                                    heureFin = gridRow(fgResult.Col)
                                End If

                                Using cmdChange As New cProcExec("ChangePointage")
                                    cmdChange.AddParam("idVendeur", IdVendeur)
                                    cmdChange.AddParam("evtType", IIf(fgResult.Col = colDef.evtHeureDebut, cVendeurMgr.typePointage.Debut, cVendeurMgr.typePointage.Fin))
                                    cmdChange.AddParam("evtDate", New Date(heureDebut.Year, heureDebut.Month, heureDebut.Day, heureFin.Hour, heureFin.Minute, 0))
                                    cmdChange.AddParam("newEvtDate", New Date(heureDebut.Year, heureDebut.Month, heureDebut.Day, frmEnterTime.Result.Hour, frmEnterTime.Result.Minute, 0))
                                    cmdChange.AddParam("evtMag", IdMag)
                                    cmdChange.AddParam("evt", "Modifié au central", 255, ParameterDirection.Input)
                                    cmdChange.Exec()
                                End Using
                            End If
                            ' The old duration is removed before the cell changes and the new one
                            ' is added after, so the running total stays consistent.
                            If Not gridRow(colDef.duree) Is Nothing Then
                                ' The old duration is worked out from the cells before either is
                                ' overwritten.
                                DureeTotalMin -= CInt(CType(gridRow(colDef.evtHeureFin), Date).Subtract(gridRow(colDef.evtHeureDebut)).TotalMinutes)
                            End If
                            If autreJour Then
                                gridRow(fgResult.Col) = New Date(heureDebut.Year, heureDebut.Month, heureDebut.Day, frmEnterTime.Result.Hour, frmEnterTime.Result.Minute, 0).ToString("dd/MM/yy HH:mm")
                            Else
                                gridRow(fgResult.Col) = frmEnterTime.Result.ToShortTimeString
                            End If
                            ' A duration is recomputed only when both times are present and the
                            ' end is not in the full-date format used for a later day.
                            If Not gridRow(colDef.evtHeureDebut) Is Nothing AndAlso Not gridRow(colDef.evtHeureFin) Is Nothing AndAlso Not FinAutreJour(gridRow(colDef.evtHeureFin), heureFin) Then
                                gridRow(colDef.duree) = String.Format(My.Resources.TxtFormatH1Min, CType(gridRow(colDef.evtHeureFin), Date).Subtract(gridRow(colDef.evtHeureDebut)).Hours, CType(gridRow(colDef.evtHeureFin), Date).Subtract(gridRow(colDef.evtHeureDebut)).Minutes)
                                DureeTotalMin += CInt(CType(gridRow(colDef.evtHeureFin), Date).Subtract(gridRow(colDef.evtHeureDebut)).TotalMinutes)
                                lblDureeTotale.Text = String.Format(My.Resources.TxtFormatH1Min, _
                                    CInt(Int(TimeSpan.FromMinutes(DureeTotalMin).TotalHours)), _
                                    TimeSpan.FromMinutes(DureeTotalMin).Minutes)
                            End If
                            ' Marks the data as changed even when no duration was recomputed.
                            hasChanges = True
                        End If
                    End Using
                End If
        End Select
    End Sub

    ''' <summary>
    ''' True only when the cell holds text in the exact dd/MM/yy HH:mm format that FillGrid writes
    ''' for ends on another day. jour then receives the parsed date and time.
    ''' </summary>
    Private Function FinAutreJour(ByVal valeur As Object, ByRef jour As Date) As Boolean
        Return valeur IsNot Nothing AndAlso Date.TryParseExact(valeur.ToString, "dd/MM/yy HH:mm", Nothing, System.Globalization.DateTimeStyles.None, jour)
    End Function

	Protected Overrides Function GetTextReportHeader() As String
		Return My.Resources.TitleDetailDesPointages
	End Function

	''' <summary>
	''' Builds the four-line header of the printed report: store, vendor, date range and total
	''' duration, taken from the form's labels.
	''' </summary>
	Protected Overrides Sub PrepareHeaders()
		headerTable = cp.PrepareHeaderTable
		headerTable.Cells(0, 0).Text = My.Resources.TxtMagasin & lblMag.Text
		headerTable.Cells(1, 0).Text = My.Resources.TxtVendeur & lblVendeur.Text
		headerTable.Cells(2, 0).Text = My.Resources.TxtPlageDeDate & lblPeriode.Text
		headerTable.Cells(3, 0).Text = My.Resources.TxtTotalDesHoraires & lblDureeTotale.Text
	End Sub

	''' <summary>
	''' Retry tells the caller that at least one punch was saved. Cancel means nothing changed.
	''' </summary>
	Private Sub frmPointeuseDetail_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		If hasChanges Then
			DialogResult = DialogResult.Retry
		Else
			DialogResult = DialogResult.Cancel
		End If
	End Sub

	''' <summary>
	''' Reads and writes the label directly, so PrepareHeaders prints whatever the caller set.
	''' </summary>
	Public Property Mag() As String
		Get
			Return lblMag.Text
		End Get
		Set(value As String)
			lblMag.Text = value
		End Set
	End Property

	Private _idMag As Integer
	''' <summary>
	''' Sent as evtMag to both AddPointage and ChangePointage.
	''' </summary>
	Public Property IdMag() As Integer
		Get
			Return _idMag
		End Get
		Set(ByVal value As Integer)
			_idMag = value
		End Set
	End Property

	''' <summary>
	''' Backed by lblVendeur, which PrepareHeaders prints.
	''' </summary>
	Public Property Vendeur() As String
		Get
			Return lblVendeur.Text
		End Get
		Set(value As String)
			lblVendeur.Text = value
		End Set
	End Property

	Private _idVendeur As Integer
	''' <summary>
	''' Sent as idVendeur to both stored procedures.
	''' </summary>
	Public Property IdVendeur() As Integer
		Get
			Return _idVendeur
		End Get
		Set(ByVal value As Integer)
			_idVendeur = value
		End Set
	End Property

	''' <summary>
	''' Backed by lblPeriode, which PrepareHeaders prints as the date range.
	''' </summary>
	Public Property Periode() As String
		Get
			Return lblPeriode.Text
		End Get
		Set(value As String)
			lblPeriode.Text = value
		End Set
	End Property
End Class
