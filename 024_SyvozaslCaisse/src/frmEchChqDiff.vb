''' <summary>Échéancier des chèques différés des caisses : montants par magasin et par mois d'échéance.</summary>
Public Class frmEchChqDiff
    Inherits frmBaseEch

    Public Sub New()
        Name = "frmEchChqDiff"
        Text = "Échéancier des chèques différés"
    End Sub

    Protected Overrides Sub InitializeDialog()
        elemSel.Selector = gMagSelector
    End Sub

    Protected Overrides Function FillGrid() As Integer
        SetGridDisplay()
        BeginDatabaseSearch()
        ' Snaps to the first day of the reference month. For example, a reference of 17/03 with
        ' NbMonths = 6 reads due dates from 01/03 up to, but not including, 01/09.
        Dim d0 As Date = CDate(dtpRef.Value)
        d0 = New Date(d0.Year, d0.Month, 1)
        Dim mags As String = gMagSelector.BuildElemFilter("idMag")
        Dim t As DataTable = LoadTable("SELECT idMag, dateEch, montant FROM ChequeDiff WHERE dateEch >= @p0 AND dateEch < @p1" &
                                       If(mags = "", "", " AND " & mags), d0, d0.AddMonths(NbMonths))
        EndDatabaseSearch()
        For Each dr As DataRow In t.Rows
            Dim d As Date = CDate(dr("dateEch"))
            ' A shop with no line in the grid returns a negative index, and its cheques are
            ' skipped.
            Dim l As Integer = GetGridLine(d, dr("idMag"))
            If l < 0 Then Continue For
            Dim c As Integer = GetGridCol(d)
            ' Amounts with the same shop and month are summed into one cell. An empty cell counts
            ' as 0.
            fgResult(l, c) = CDbl(If(fgResult(l, c), 0.0)) + CDbl(dr("montant"))
        Next
        Return magCount * 3
    End Function
End Class
