' Stand-in for ComponentOne C1.Win.C1Sizer: a Panel that keeps its children on a proportional grid when it is resized.
Imports System.ComponentModel
Imports System.Globalization
Namespace C1.Win.C1Sizer
    Public Enum AutoSizeEnum
        None = 0
        Grid = 1
        WidthOnly = 2
        WidthHeight = 3
        [Auto] = Grid
    End Enum

    Public Class C1Sizer
        Inherits Panel
        Implements ISupportInitialize
        Private _mode As AutoSizeEnum, _init As Boolean, _design As Size, _arranging As Boolean
        Private ReadOnly _rects As New Dictionary(Of Control, Rectangle)
        ''' <summary>
        ''' SplitterWidth is kept but never read: this stub neither draws splitter bars nor lets the
        ''' user drag them, unlike C1Sizer, whose splitters resize the grid bands.
        ''' </summary>
        Public Property SplitterWidth As Integer = 4
        ' Rows, a tab, then columns; each band "percent:fixed:splitter;". Fixed bands keep their size.
        Public Property GridDefinition As String

        Public Shadows Property AutoSizeMode As AutoSizeEnum
            Get
                Return _mode
            End Get
            Set(value As AutoSizeEnum)
                _mode = value : Capture()
            End Set
        End Property

        Private Sub Capture()
            _rects.Clear()
            _design = ClientSize
            If _init OrElse _mode = AutoSizeEnum.None Then Return
            For Each c As Control In Controls
                If c.Dock = DockStyle.None Then _rects(c) = c.Bounds
            Next
        End Sub

        ' Maps a design coordinate to the current size, band by band.
        Private Function Map(v As Integer, axis As Integer, designLen As Integer, newLen As Integer) As Integer
            If designLen <= 0 Then Return v
            Dim bands As New List(Of Tuple(Of Double, Boolean))
            Dim parts = If(GridDefinition, "").Split(ControlChars.Tab)
            If parts.Length > axis Then
                For Each b In parts(axis).Split(";"c)
                    Dim f = b.Split(":"c), pct As Double
                    If f.Length >= 2 AndAlso Double.TryParse(f(0), NumberStyles.Float, CultureInfo.InvariantCulture, pct) Then
                        bands.Add(Tuple.Create(pct * designLen / 100, String.Equals(f(1), "True", StringComparison.OrdinalIgnoreCase)))
                    End If
                Next
            End If
            Dim used = bands.Sum(Function(b) b.Item1)
            If used < designLen Then bands.Add(Tuple.Create(designLen - used, False))
            Dim fixedLen = bands.Where(Function(b) b.Item2).Sum(Function(b) b.Item1)
            Dim k = If(designLen - fixedLen > 0, Math.Max(0, newLen - fixedLen) / (designLen - fixedLen), 1.0)
            Dim d0 As Double = 0, n0 As Double = 0
            For Each b In bands
                Dim nl = If(b.Item2, b.Item1, b.Item1 * k)
                If v <= d0 + b.Item1 OrElse b Is bands.Last() Then Return CInt(n0 + If(b.Item1 > 0, (v - d0) * nl / b.Item1, 0))
                d0 += b.Item1 : n0 += nl
            Next
            Return v
        End Function

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _arranging OrElse _rects.Count = 0 Then Return
            _arranging = True
            Dim sz = ClientSize
            For Each p In _rects
                If p.Key.IsDisposed OrElse p.Key.Parent IsNot Me Then Continue For
                Dim r = p.Value
                Dim x1 = Map(r.Left, 1, _design.Width, sz.Width), x2 = Map(r.Right, 1, _design.Width, sz.Width)
                Dim y1 = r.Top, y2 = r.Bottom
                If _mode <> AutoSizeEnum.WidthOnly Then y1 = Map(r.Top, 0, _design.Height, sz.Height) : y2 = Map(r.Bottom, 0, _design.Height, sz.Height)
                p.Key.SetBounds(x1, y1, Math.Max(1, x2 - x1), Math.Max(1, y2 - y1))
            Next
            _arranging = False
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _rects.Count > 0 Then Capture()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            ' Docked, the sizer would take its size only at its parent's next layout, while its children
            ' were placed for that size: it takes it now, and the anchored children their distances to it.
            If Dock = DockStyle.Fill AndAlso Parent IsNot Nothing Then
                SuspendLayout()
                Dim area = Parent.DisplayRectangle.Size
                For Each c As Control In Parent.Controls
                    If c.Dock = DockStyle.Top OrElse c.Dock = DockStyle.Bottom Then area.Height -= c.Height
                    If c.Dock = DockStyle.Left OrElse c.Dock = DockStyle.Right Then area.Width -= c.Width
                Next
                Size = area
                For Each c As Control In Controls
                    Dim a = c.Anchor
                    If c.Dock = DockStyle.None AndAlso a <> (AnchorStyles.Top Or AnchorStyles.Left) Then c.Anchor = AnchorStyles.Top Or AnchorStyles.Left : c.Anchor = a
                    ' Sized while their layout was held, they lay out their own docked children now.
                    c.PerformLayout()
                Next
                ResumeLayout(False)
            End If
            Capture()
        End Sub
    End Class
End Namespace
