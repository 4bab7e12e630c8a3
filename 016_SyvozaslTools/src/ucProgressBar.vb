''' <summary>Barre de progression dessinée avec sa couleur et le pourcentage atteint au milieu.</summary>
Public Class ucProgressBar
    Inherits UserControl

    Private _minimum As Integer
    Private _maximum As Integer = 100
    Private _value As Integer
    Private _color As Color = Color.RoyalBlue

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BorderStyle = BorderStyle.FixedSingle
    End Sub

    Public Property Minimum() As Integer
        Get
            Return _minimum
        End Get
        Set(ByVal value As Integer)
            _minimum = value : Me.Value = _value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return _maximum
        End Get
        Set(ByVal value As Integer)
            _maximum = value : Me.Value = _value
        End Set
    End Property

    ''' <summary>Ramenée entre Minimum et Maximum (les appelants l'incrémentent sans contrôle).</summary>
    Public Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            _value = Math.Max(_minimum, Math.Min(_maximum, value))
            Invalidate()
        End Set
    End Property

    Public Property ProgressBarColor() As Color
        Get
            Return _color
        End Get
        Set(ByVal value As Color)
            _color = value : Invalidate()
        End Set
    End Property

    Public Property ProgressBarFont() As Font
        Get
            Return Font
        End Get
        Set(ByVal value As Font)
            Font = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim f As Double = If(_maximum > _minimum, (_value - _minimum) / (_maximum - _minimum), 0)
        Using b As New SolidBrush(_color)
            e.Graphics.FillRectangle(b, 0, 0, CInt(ClientSize.Width * f), ClientSize.Height)
        End Using
        TextRenderer.DrawText(e.Graphics, CInt(f * 100) & " %", Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub
End Class
