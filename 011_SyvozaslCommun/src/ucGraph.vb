Imports C1.Win.C1Chart

''' <summary>
''' Graphique de séries en barres (groupe 0, axe Y) et en courbe (groupe 1, axe Y2) avec titre,
''' axes, légende, libellés d'info-bulle et valeurs cachées par point, sur un C1Chart.
''' </summary>
Public Class ucGraph
    Inherits ucBasePanelControl

    Private WithEvents chart As New C1Chart With {.Dock = DockStyle.Fill}
    Private ReadOnly tip As New ToolTip
    Private tooltipLabels As String()
    Private ReadOnly hidden As New List(Of KeyValuePair(Of String, String()))
    Private legend As String()
    Private ReadOnly xs(1) As Array, ys(1) As Array
    Private ypFormat As String = ""
    Private legendDot As String()

    Public Sub New()
        Controls.Add(chart)
    End Sub

    Private Sub SetSerie(ByVal xp As Array, ByVal yp As Array, ByVal group As Integer, Optional ByVal serieNumber As Integer = 0)
        If serieNumber = 0 Then xs(group) = xp : ys(group) = yp
        Dim list As ChartDataSeriesCollection = chart.ChartGroups(group).ChartData.SeriesList
        While list.Count <= serieNumber
            list.AddNewSeries()
        End While
        With list(serieNumber)
            .X.CopyDataIn(xp)
            .Y.CopyDataIn(yp)
        End With
    End Sub

    Public Sub SetData(ByVal xp As Integer(), ByVal yp As Integer(), ByVal serieNumber As Integer)
        SetSerie(xp, yp, serieNumber)
    End Sub
    Public Sub SetData(ByVal xp As String(), ByVal yp As Double(), ByVal serieNumber As Integer)
        SetSerie(xp, yp, serieNumber)
    End Sub
    Public Sub SetData(ByVal xp As String(), ByVal yp As Integer(), ByVal serieNumber As Integer)
        SetSerie(xp, yp, serieNumber)
    End Sub
    ''' <summary>Série serieNumber des barres, toutes sur l'axe Y ; ypFormat : format .NET des valeurs dans les info-bulles ("c", "g"…).</summary>
    Public Sub SetData(ByVal xp As String(), ByVal yp As Double(), ByVal ypFormat As String, ByVal serieNumber As Integer)
        Me.ypFormat = ypFormat
        SetSerie(xp, yp, 0, serieNumber)
    End Sub

    ''' <summary>Valeurs de la colonne col de dv en série serieNumber du groupe group (0 : barres) ; labelCol donne les libellés de l'axe X.</summary>
    Public Sub BindSeries(ByVal dv As DataView, ByVal col As String, ByVal serieNumber As Integer, Optional ByVal labelCol As String = Nothing, Optional ByVal group As Integer = 0)
        Dim rows = dv.Cast(Of DataRowView)()
        Dim y As Double() = rows.Select(Function(r) If(IsDBNull(r(col)), 0.0, CDbl(r(col)))).ToArray()
        Dim x As Array = If(labelCol IsNot Nothing, rows.Select(Function(r) CStr(r(labelCol))).ToArray(), If(xs(0), Enumerable.Range(1, y.Length).Select(Function(i) CStr(i)).ToArray()))
        SetSerie(x, y, group, serieNumber)
    End Sub

    ''' <summary>Série en points sur son propre axe (l'axe Y2, second groupe du graphique).</summary>
    Public Sub BindSeriesDot(ByVal dv As DataView, ByVal col As String, ByVal serieNumber As Integer)
        BindSeries(dv, col, serieNumber, Nothing, 1)
        chart.ChartGroups(1).ChartData.SeriesList(serieNumber).LineStyle.Pattern = LinePatternEnum.None
    End Sub

    Public Sub SetAxisYFormat(ByVal format As String)
        ypFormat = format
    End Sub

    Public Sub SetAxeDotText(ByVal text As String)
        chart.ChartArea.AxisY2.Text = text
    End Sub

    Public Sub SetLegendDotText(ByVal legendText As String())
        legendDot = legendText
    End Sub

    ''' <summary>Le graphique prend le fond du contrôle, sans fond propre derrière son titre.</summary>
    Public Sub NoHeaderBackground()
        chart.BackColor = BackColor
    End Sub

    ''' <summary>Abscisse et valeur (formatée) du point index de la série serieNumber.</summary>
    Public Function GetPoint(ByVal serieNumber As Integer, ByVal index As Integer) As String
        Return String.Format("{0} : {1}", xs(serieNumber).GetValue(index), String.Format("{0:" & ypFormat & "}", ys(serieNumber).GetValue(index)))
    End Function

    Public Function PointCount(ByVal serieNumber As Integer) As Integer
        Return If(ys(serieNumber) Is Nothing, 0, ys(serieNumber).Length)
    End Function

    Public Sub SetTooltipLabel(ByVal xpText As String())
        tooltipLabels = xpText
    End Sub

    Public Sub AddHiddenData(ByVal title As String, ByVal y1p As String())
        hidden.Add(New KeyValuePair(Of String, String())(title, y1p))
    End Sub
    Public Sub AddHiddenData(ByVal title1 As String, ByVal y1p As String(), ByVal title2 As String, ByVal y2p As String())
        AddHiddenData(title1, y1p)
        AddHiddenData(title2, y2p)
    End Sub
    Public Sub AddHiddenData(ByVal title1 As String, ByVal y1p As String(), ByVal title2 As String, ByVal y2p As String(), ByVal title3 As String, ByVal y3p As String())
        AddHiddenData(title1, y1p, title2, y2p)
        AddHiddenData(title3, y3p)
    End Sub

    ''' <summary>Texte de l'info-bulle du point index : libellé, valeur et valeurs cachées.</summary>
    Public Function PointTooltip(ByVal index As Integer) As String
        Dim sb As New System.Text.StringBuilder
        If tooltipLabels IsNot Nothing AndAlso index < tooltipLabels.Length Then sb.AppendLine(tooltipLabels(index))
        sb.Append(GetPoint(0, index))
        For Each h In hidden
            If index < h.Value.Length Then sb.AppendLine().AppendFormat("{0} : {1}", h.Key, h.Value(index))
        Next
        Return sb.ToString()
    End Function

    Private Sub chart_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles chart.MouseMove
        Dim g, s, p As Integer
        If chart.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.YCoord, g, s, p) Then
            tip.SetToolTip(chart, PointTooltip(p))
        Else
            tip.SetToolTip(chart, "")
        End If
    End Sub

    Public Sub SetTitle(ByVal text As String)
        chart.Header.Text = text
    End Sub
    Public Function GetTitle() As String
        Return chart.Header.Text
    End Function

    Public Sub SetAxesText(ByVal xtext As String, ByVal ytext As String)
        chart.ChartArea.AxisX.Text = xtext
        chart.ChartArea.AxisY.Text = ytext
    End Sub

    ''' <summary>Libellés de l'axe X verticaux (le C1Chart de remplacement les laisse horizontaux).</summary>
    Public Property AxisXRotated As Boolean

    Public Sub RotateAxisX()
        AxisXRotated = True
    End Sub

    ''' <summary>Les libellés de SetLegendText puis de SetLegendDotText vont aux séries dans l'ordre : barres, puis courbes.</summary>
    Public Sub ShowLegend()
        Dim labels As String() = If(legend, {}).Concat(If(legendDot, {})).ToArray()
        Dim series As ChartDataSeries() = chart.ChartGroups(0).ChartData.SeriesList.Concat(chart.ChartGroups(1).ChartData.SeriesList).ToArray()
        For i As Integer = 0 To Math.Min(labels.Length, series.Length) - 1
            series(i).Label = labels(i)
        Next
        chart.Legend.Visible = True
    End Sub
    Public Sub HideLegend()
        chart.Legend.Visible = False
    End Sub
    Public Sub SetLegendText(ByVal ParamArray legendText As String())
        legend = legendText
    End Sub

    Public Function GetChart() As C1Chart
        Return chart
    End Function
End Class
