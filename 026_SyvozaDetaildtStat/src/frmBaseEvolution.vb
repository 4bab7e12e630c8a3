''' <summary>
''' Évolution mois par mois d'une statistique des magasins (StatMag) sur la période, comparée à la
''' même période de l'année précédente ; le bouton Graphe trace les deux courbes (frmGraph).
''' </summary>
Public Class frmBaseEvolution
    Inherits frmBaseRechStat

    ''' <summary>
    ''' Stays disabled until EnableActionButtons turns the action buttons on.
    ''' </summary>
    Protected Friend WithEvents btGraph As New Button With {.Name = "btGraph", .Text = "Graphe", .Location = New Point(8, 424), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left, .Enabled = False}
    ''' <summary>Sommes lues dans StatMag pour chaque mois ; la première est la valeur suivie.</summary>
    Protected sumExprs() As String
    ''' <summary>
    ''' Format string handed to frmGraph for both curves.
    ''' </summary>
    Protected graphFormat As String = "C"

    Public Sub New()
        szDialog.Controls.Add(btGraph)
        ' The no-result label moves right of the graph button.
        lblNoResult.Left = btGraph.Right + 8
        ' Rows stay in month order, which the graph follows.
        fgAllowSorting = AllowSortingEnum.None
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enabled As Boolean)
        MyBase.EnableActionButtons(enabled)
        btGraph.Enabled = enabled
    End Sub

    ''' <summary>Sommes de sumExprs par mois de du à au (une ligne par mois commencé).</summary>
    Private Function SumsByMonth(ByVal du As Date, ByVal au As Date) As List(Of Double())
        ' One query grouped by date, with PeriodFilter adding the start date, the end date plus
        ' one day and the store filter. Months then run from the first of du's month through au:
        ' 15/03 to 10/05 gives March, April and May, the first and last only partly inside the
        ' filter. A month without rows gives zeros.
        Dim args As New List(Of Object)
        Dim t As DataTable = LoadTable("SELECT date, " & String.Join(", ", sumExprs.Select(Function(e) "SUM(" & e & ")")) &
                                       " FROM StatMag WHERE " & PeriodFilter("date", "idMag", args, du, au) & " GROUP BY date", args.ToArray())
        Dim l As New List(Of Double())
        Dim d As Date = New Date(du.Year, du.Month, 1)
        While d <= au
            Dim v(sumExprs.Length - 1) As Double
            For Each dr As DataRow In t.Rows
                If CDate(dr(0)) >= d AndAlso CDate(dr(0)) < d.AddMonths(1) Then
                    For i As Integer = 0 To v.Length - 1
                        v(i) += Dbl(dr(i + 1))
                    Next
                End If
            Next
            l.Add(v)
            d = d.AddMonths(1)
        End While
        Return l
    End Function

    Protected Overrides Function FillGrid() As Integer
        BeginDatabaseSearch()
        Dim du As Date = ucDateSel.StartDate.Date, au As Date = ucDateSel.EndDate.Date
        ' The previous year uses the same days one year earlier, so cur and prev normally hold the
        ' same number of months and are read with the same index.
        Dim cur As List(Of Double()) = SumsByMonth(du, au), prev As List(Of Double()) = SumsByMonth(du.AddYears(-1), au.AddYears(-1))
        Dim d As Date = New Date(du.Year, du.Month, 1)
        For i As Integer = 0 To cur.Count - 1
            Dim row As Row = fgResult.Rows.Add()
            ' Column 0 keeps the month's first date, column 1 its MM/yyyy label.
            row(0) = d.AddMonths(i)
            row(1) = MonthKey(d.AddMonths(i))
            FillRow(row, cur(i), prev(i))
        Next
        EndDatabaseSearch()
        Return cur.Count
    End Function

    ''' <summary>Colonnes 2 et suivantes : la valeur, celle de l'année précédente et l'évolution.</summary>
    Protected Overridable Sub FillRow(ByVal row As Row, ByVal cur() As Double, ByVal prev() As Double)
        row(2) = cur(0) : row(3) = prev(0)
        ' Evolution as a ratio: 120 against 100 gives 0.2; left empty when last year's value is 0.
        row(4) = If(prev(0) = 0, Nothing, CObj((cur(0) - prev(0)) / prev(0)))
    End Sub

    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        If totalRow < 0 Then Return
        ' The total row's evolution is recomputed from the totals of columns 2 and 3, as summing
        ' the monthly ratios would not give it.
        Dim c As Double = Dbl(fgResult(totalRow, 2)), p As Double = Dbl(fgResult(totalRow, 3))
        fgResult(totalRow, 4) = If(p = 0, Nothing, CObj((c - p) / p))
    End Sub

    Private Sub btGraph_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGraph.Click
        Dim x As New List(Of String), y1 As New List(Of Double), y2 As New List(Of Double)
        ' Month labels give the x values, columns 2 and 3 the two series, and their captions the
        ' legend.
        For r As Integer = firstDataRow To lastDataRow
            x.Add(CStr(fgResult(r, 1))) : y1.Add(Dbl(fgResult(r, 2))) : y2.Add(Dbl(fgResult(r, 3)))
        Next
        Using f As New frmGraph
            f.Text = Text
            f.SetTitle(Text)
            f.SetData(x.ToArray(), y1.ToArray(), graphFormat, 0)
            f.SetData(x.ToArray(), y2.ToArray(), graphFormat, 1)
            f.SetLegendText(fgResult.Cols(2).Caption, fgResult.Cols(3).Caption)
            f.ShowLegend()
            f.ShowDialog(Me)
        End Using
    End Sub
End Class
