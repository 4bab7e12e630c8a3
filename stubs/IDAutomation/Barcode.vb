' Stand-in for IDAutomation's linear barcode control (IDAutomation.Windows.Forms.LinearBarCode.Barcode):
' the bars come from ZXing.Net and are painted with the bar width and height asked, in cm.
Imports System.Globalization
Imports ZXing
Namespace IDAutomation.Windows.Forms.LinearBarCode
    Public Class Barcode
        Inherits Control

        Public Enum Symbologies
            EAN13 = 7
            Code128 = 10
        End Enum
        ' Quarter turns, clockwise.
        Public Enum RotationAngles
            Zero_Degrees
            Ninety_Degrees
            OneEighty_Degrees
            TwoSeventy_Degrees
        End Enum

        Private m_data As String = "0", m_check As Boolean = True, m_text As Boolean = True
        Private m_sym As Symbologies = Symbologies.Code128, m_rot As RotationAngles
        Private m_height As String = "1.000", m_xdim As String = "0.0300"

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Private Sub SetValue(Of T)(ByRef field As T, value As T)
            field = value
            Invalidate()
        End Sub

        Public Property DataToEncode As String
            Get
                Return m_data
            End Get
            Set(value As String)
                SetValue(m_data, value)
            End Set
        End Property
        ' For EAN-13: the check digit is computed from the first 12 digits.
        Public Property CheckCharacter As Boolean
            Get
                Return m_check
            End Get
            Set(value As Boolean)
                SetValue(m_check, value)
            End Set
        End Property
        Public Property ShowText As Boolean
            Get
                Return m_text
            End Get
            Set(value As Boolean)
                SetValue(m_text, value)
            End Set
        End Property
        Public Property SymbologyID As Symbologies
            Get
                Return m_sym
            End Get
            Set(value As Symbologies)
                SetValue(m_sym, value)
            End Set
        End Property
        Public Property RotationAngle As RotationAngles
            Get
                Return m_rot
            End Get
            Set(value As RotationAngles)
                SetValue(m_rot, value)
            End Set
        End Property
        Public Property BarHeightCM As String
            Get
                Return m_height
            End Get
            Set(value As String)
                SetValue(m_height, value)
            End Set
        End Property
        Public Property XDimensionCM As String
            Get
                Return m_xdim
            End Get
            Set(value As String)
                SetValue(m_xdim, value)
            End Set
        End Property

        Public Function symbologyNamefromID(id As Symbologies) As String
            Return If(id = Symbologies.EAN13, "EAN-13", "Code 128")
        End Function

        Private Function Pixels(cm As String, dpi As Single) As Single
            Return CSng(Double.Parse(cm, CultureInfo.InvariantCulture) / 2.54 * dpi)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics, data As String = If(m_data, "")
            Dim fmt As BarcodeFormat = If(m_sym = Symbologies.EAN13, BarcodeFormat.EAN_13, BarcodeFormat.CODE_128)
            If m_sym = Symbologies.EAN13 AndAlso m_check AndAlso data.Length = 13 Then data = data.Substring(0, 12)
            Dim bars As Common.BitMatrix
            Try
                bars = New MultiFormatWriter().encode(data, fmt, 0, 0)
            Catch ex As ArgumentException
                g.DrawString(ex.Message, Font, Brushes.Red, ClientRectangle)
                Return
            End Try
            If m_sym = Symbologies.EAN13 AndAlso data.Length = 12 Then
                Dim sum As Integer = 0
                For i As Integer = 0 To 11
                    sum += (AscW(data(i)) - 48) * If(i Mod 2 = 0, 1, 3)
                Next
                data &= CStr((10 - sum Mod 10) Mod 10)
            End If
            Dim w As Single = Math.Max(1.0F, CSng(Math.Round(Pixels(m_xdim, g.DpiX)))), h As Single = Pixels(m_height, g.DpiY)
            Dim textH As Single = If(m_text, Font.GetHeight(g), 0)
            Dim size As New SizeF(bars.Width * w, h + textH)
            Select Case m_rot
                Case RotationAngles.Ninety_Degrees : g.TranslateTransform(size.Height, 0)
                Case RotationAngles.OneEighty_Degrees : g.TranslateTransform(size.Width, size.Height)
                Case RotationAngles.TwoSeventy_Degrees : g.TranslateTransform(0, size.Width)
            End Select
            g.RotateTransform(CInt(m_rot) * 90)
            Using b As New SolidBrush(ForeColor)
                For x As Integer = 0 To bars.Width - 1
                    If bars(x, 0) Then g.FillRectangle(b, x * w, 0, w, h)
                Next
                If m_text Then
                    Using sf As New StringFormat With {.Alignment = StringAlignment.Center}
                        g.DrawString(data, Font, b, New RectangleF(0, h, size.Width, textH), sf)
                    End Using
                End If
            End Using
        End Sub
    End Class
End Namespace
