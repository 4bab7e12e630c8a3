' Stand-in for ComponentOne C1.Win.C1Chart: a chart of two groups of series sharing the X labels
' (group 0 as bars on the Y axis, group 1 as lines on the Y2 axis), with axis titles and a legend,
' drawn by ZedGraph, with labels attached to data points or to client coordinates.
Imports System.ComponentModel
Imports ZedGraph
Namespace C1.Win.C1Chart
    Public Enum AttachMethodEnum
        Coordinate
        DataIndex
    End Enum
    Public Enum LabelCompassEnum
        NorthEast
        NorthWest
    End Enum
    Public Enum AlignHorzEnum
        Near
    End Enum
    Public Enum BorderStyleEnum
        None
        Dot
    End Enum
    Public Enum ChartRegionEnum
        ChartArea
        DataArea
    End Enum
    Public Enum CoordinateFocusEnum
        YCoord
    End Enum
    Public Enum LinePatternEnum
        Solid
        None
    End Enum

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_pane As New GraphPane()
        Private m_init As Boolean
        ''' <summary>
        ''' PropBag is kept but never read here, whereas C1Chart restores its saved layout and
        ''' settings from this string.
        ''' </summary>
        Public Property PropBag As String
        Public ReadOnly Property ChartGroups As New ChartGroups(Me)
        Public ReadOnly Property ChartArea As New Area
        Public ReadOnly Property ChartLabels As New ChartLabels
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Legend As New Title With {.Visible = False}

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            m_pane.Border.IsVisible = False
            m_pane.Legend.IsVisible = False
            m_pane.XAxis.Type = AxisType.Text
            m_pane.Y2Axis.IsVisible = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_init = False
            Invalidate()
        End Sub

        ' Rebuilds the pane from the groups' data and lays it out for g.
        Private Sub Layout(g As Graphics)
            m_pane.Rect = New RectangleF(0, 0, Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
            m_pane.Fill = New Fill(If(BackColor = Color.Transparent, Color.White, BackColor))
            m_pane.Title.Text = Header.Text : m_pane.Title.IsVisible = Header.Visible
            m_pane.CurveList.Clear()
            m_pane.XAxis.Scale.TextLabels = ChartGroups(0).ChartData.SeriesList(0).X.Values.Select(Function(v) Convert.ToString(v)).ToArray()
            m_pane.Legend.IsVisible = Legend.Visible
            m_pane.XAxis.Title.Text = ChartArea.AxisX.Text : m_pane.YAxis.Title.Text = ChartArea.AxisY.Text : m_pane.Y2Axis.Title.Text = ChartArea.AxisY2.Text
            Dim colors As Color() = {Color.SteelBlue, Color.DarkOrange}
            For i As Integer = 0 To ChartGroups(0).ChartData.SeriesList.Count - 1
                m_pane.AddBar(ChartGroups(0).ChartData.SeriesList(i).Label, ChartGroups(0).Points(i), colors(i Mod 2)).Bar.Fill = New Fill(colors(i Mod 2))
            Next
            For i As Integer = 0 To ChartGroups(1).ChartData.SeriesList.Count - 1
                Dim s As ChartDataSeries = ChartGroups(1).ChartData.SeriesList(i)
                Dim line As LineItem = m_pane.AddCurve(s.Label, ChartGroups(1).Points(i), Color.DarkRed, SymbolType.Circle)
                line.IsY2Axis = True : line.Line.IsVisible = s.LineStyle.Pattern <> LinePatternEnum.None
            Next
            m_pane.Y2Axis.Scale.MinAuto = ChartArea.AxisY2.AutoMin
            If Not ChartArea.AxisY2.AutoMin Then m_pane.Y2Axis.Scale.Min = ChartArea.AxisY2.Min
            m_pane.AxisChange(g)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_init Then Return
            Layout(e.Graphics)
            m_pane.Draw(e.Graphics)
            For Each l As Label In ChartLabels.LabelsCollection
                If l.Visible AndAlso Not String.IsNullOrEmpty(l.Text) Then DrawLabel(e.Graphics, l)
            Next
        End Sub

        Private Sub DrawLabel(g As Graphics, l As Label)
            Dim d As AttachMethodData = l.AttachMethodData, p As PointF
            If l.AttachMethod = AttachMethodEnum.DataIndex Then
                Dim y As Double() = ChartGroups(d.GroupIndex).Points().Select(Function(pt) pt.Y).ToArray()
                If d.PointIndex >= y.Length Then Return
                p = m_pane.GeneralTransform(d.PointIndex + 1, y(d.PointIndex), If(d.GroupIndex = 1, CoordType.AxisXY2Scale, CoordType.AxisXYScale))
            Else
                p = New PointF(CSng(d.X), CSng(d.Y))
            End If
            Dim sz As SizeF = g.MeasureString(l.Text, l.Style.Font)
            Dim r As New RectangleF(If(l.Compass = LabelCompassEnum.NorthEast, p.X + l.Offset, p.X - l.Offset - sz.Width), p.Y - l.Offset - sz.Height, sz.Width, sz.Height)
            r.X = Math.Max(0, Math.Min(r.X, ClientSize.Width - sz.Width)) : r.Y = Math.Max(0, Math.Min(r.Y, ClientSize.Height - sz.Height))
            If l.Style.BackColor <> Color.Transparent Then
                Using b As New SolidBrush(l.Style.BackColor)
                    g.FillRectangle(b, r)
                End Using
            End If
            If l.Style.Border.BorderStyle <> BorderStyleEnum.None Then
                ' Every border style other than None is drawn as a dotted rectangle in this stub,
                ' unlike C1Chart, which draws the style that was chosen.
                Using pen As New Pen(l.Style.Border.Color, l.Style.Border.Thickness) With {.DashStyle = Drawing2D.DashStyle.Dot}
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                End Using
            End If
            g.DrawString(l.Text, l.Style.Font, Brushes.Black, r)
        End Sub

        ''' <summary>
        ''' This stub tells only two regions apart and lays the pane out again on each call, while
        ''' C1Chart also reports the header, legend and other parts of the control.
        ''' </summary>
        Public Function ChartRegionFromCoord(x As Integer, y As Integer) As ChartRegionEnum
            Using g As Graphics = CreateGraphics()
                Layout(g)
            End Using
            Return If(m_pane.Chart.Rect.Contains(x, y), ChartRegionEnum.DataArea, ChartRegionEnum.ChartArea)
        End Function

        ' The X scale value under client coordinate x (points are at 1, 2, …).
        Friend Function XValueAt(x As Integer, y As Integer) As Double
            Dim xv, yv As Double
            m_pane.ReverseTransform(New PointF(x, y), xv, yv)
            Return xv
        End Function
    End Class

    Public Class ChartGroups
        Private ReadOnly m_groups As New List(Of ChartGroup)
        Friend Sub New(chart As C1Chart)
            m_groups.Add(New ChartGroup(chart, 0)) : m_groups.Add(New ChartGroup(chart, 1))
        End Sub
        Default Public ReadOnly Property Item(i As Integer) As ChartGroup
            Get
                Return m_groups(i)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Private ReadOnly m_chart As C1Chart, m_index As Integer
        Public ReadOnly Property ChartData As ChartData
        Friend Sub New(chart As C1Chart, index As Integer)
            m_chart = chart : m_index = index : ChartData = New ChartData(chart)
        End Sub

        Friend Function Points(Optional series As Integer = 0) As PointPairList
            Dim s As ChartDataSeries = ChartData.SeriesList(series), l As New PointPairList
            For i As Integer = 0 To s.Y.Values.Length - 1
                l.Add(i + 1, Convert.ToDouble(s.Y.Values(i)))
            Next
            Return l
        End Function

        ' The point of this group's series nearest to (x, y) along X; False when none is there.
        Public Function CoordToDataIndex(x As Integer, y As Integer, focus As CoordinateFocusEnum, ByRef group As Integer, ByRef series As Integer, ByRef point As Integer) As Boolean
            Dim n As Integer = ChartData.SeriesList(0).Y.Values.Length
            Dim xv As Double = m_chart.XValueAt(x, y)
            Dim i As Integer = If(Double.IsNaN(xv) OrElse xv < 0 OrElse xv > n + 1, -1, CInt(Math.Round(xv)) - 1)
            If i < 0 OrElse i >= n Then
                group = -1 : series = -1 : point = -1
                Return False
            End If
            group = m_index : series = 0 : point = i
            Return True
        End Function
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection
        Friend Sub New(chart As C1Chart)
            SeriesList = New ChartDataSeriesCollection(chart)
        End Sub
    End Class

    Public Class ChartDataSeriesCollection
        Inherits List(Of ChartDataSeries)
        Private ReadOnly m_chart As C1Chart
        Friend Sub New(chart As C1Chart)
            m_chart = chart
            AddNewSeries()
        End Sub
        Public Function AddNewSeries() As ChartDataSeries
            Add(New ChartDataSeries(m_chart))
            Return Me(Count - 1)
        End Function
    End Class

    Public Class ChartDataSeries
        Public Property Label As String = ""
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Friend Sub New(chart As C1Chart)
            X = New ChartDataArray(chart) : Y = New ChartDataArray(chart)
        End Sub
    End Class

    Public Class ChartDataArray
        Friend Values As Object() = {}
        Private ReadOnly m_chart As C1Chart
        Friend Sub New(chart As C1Chart)
            m_chart = chart
        End Sub
        ' Copies any array (String(), Double(), Integer()…); the chart is drawn again (with what else
        ' was set before the next paint, such as the header).
        Public Sub CopyDataIn(data As Object)
            Values = CType(data, Array).Cast(Of Object)().ToArray()
            m_chart.Invalidate()
        End Sub
    End Class

    Public Class LineStyle
        Public Property Pattern As LinePatternEnum
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
    End Class

    Public Class Axis
        Public Property Text As String = ""
        Public Property AutoMin As Boolean = True
        Public Property Min As Double
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection
    End Class

    Public Class LabelsCollection
        Inherits List(Of Label)
        Public Function AddNewLabel() As Label
            Dim l As New Label
            Add(l)
            Return l
        End Function
    End Class

    Public Class Label
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData
        Public Property Compass As LabelCompassEnum
        Public Property Offset As Integer
        Public Property Text As String = ""
        ''' <summary>
        ''' TooltipText and Name are only stored, so no tooltip appears, unlike C1Chart, which shows
        ''' a label's tooltip text when the pointer rests on it.
        ''' </summary>
        Public Property TooltipText As String = ""
        Public Property Name As String = ""
        Public Property Visible As Boolean
        Public ReadOnly Property Style As New Style
    End Class

    Public Class AttachMethodData
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
        Public Property X As Double
        Public Property Y As Double
    End Class

    Public Class Style
        Public Property Font As Font = SystemFonts.DefaultFont
        Public Property BackColor As Color = Color.Transparent
        Public Property HorizontalAlignment As AlignHorzEnum
        Public ReadOnly Property Border As New Border
    End Class

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
    End Class
End Namespace
