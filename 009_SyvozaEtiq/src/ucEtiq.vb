' Control that draws one label model to scale and lets the user edit its objects. LoadEtiq sizes
' the white surface from the page and attaches one Windows control per object. The mouse handlers
' select, move and resize those controls in pixels. Only MouseUp converts the bounds back to
' millimetres on the object and raises Modified. SelectionChanged and Modified are how the hosting
' editor learns about the selection and about edits.
Imports IDAutomation.Windows.Forms.LinearBarCode
Imports Syvoza.slEtiq

''' <summary>
''' Surface d'édition d'une étiquette, à l'échelle (PixelsPerMm) : un clic choisit un objet, le
''' glisser le déplace, Maj+glisser le redimensionne.
''' </summary>
Public Class ucEtiq
    Inherits UserControl

    ''' <summary>
    ''' Every millimetre of the label is 4 pixels, so a 70 mm wide label is 280 pixels.
    ''' </summary>
    Public Const PixelsPerMm As Single = 4
    Public Event SelectionChanged(ByVal ctrl As cEtiqControl)
    Public Event Modified()

    Protected Friend WithEvents pnlSurface As New Panel With {.BackColor = Color.White, .Location = New Point(12, 12), .BorderStyle = BorderStyle.FixedSingle}
    Private m_etiq As cEtiq
    Private m_current As cEtiqControl
    Private m_drag As Point

    Public Sub New()
        AutoScroll = True
        BackColor = Color.Gray
        Controls.Add(pnlSurface)
    End Sub

    Public ReadOnly Property CurrentControl As cEtiqControl
        Get
            Return m_current
        End Get
    End Property

    Public Sub LoadEtiq(ByVal e As cEtiq)
        m_etiq = e
        Dim p As cEtiqPage = e.Page
        ' The extra 2 pixels leave room for the single-pixel border.
        pnlSurface.Size = New Size(CInt(p.etiqWidth * PixelsPerMm) + 2, CInt(p.etiqHeight * PixelsPerMm) + 2)
        pnlSurface.Controls.Clear()
        For Each c As cEtiqControl In e.Controls
            Attach(c)
        Next
    End Sub

    Public Function AddControl(ByVal t As ctrlTypeEnum, ByVal txt As String) As cEtiqControl
        Dim c As cEtiqControl = cEtiqControl.Create(t, txt)
        ' Each new object starts 6 mm lower than the previous one, clamped so it stays on the
        ' label. With 3 objects the y is 20; with 6 objects on a 37 mm label, an object 10 mm high
        ' gets min(38, 27) = 27.
        c.x = 2 : c.y = Math.Max(0, Math.Min(2 + 6 * m_etiq.Controls.Count, CSng(m_etiq.Page.etiqHeight) - c.height))
        m_etiq.Controls.Add(c)
        Attach(c)
        SelectControl(c)
        RaiseEvent Modified()
        Return c
    End Function

    Private Sub Attach(ByVal c As cEtiqControl)
        Dim wc As Control = c.WindowsControl
        AddHandler wc.MouseDown, AddressOf Ctrl_MouseDown
        AddHandler wc.MouseMove, AddressOf Ctrl_MouseMove
        AddHandler wc.MouseUp, AddressOf Ctrl_MouseUp
        pnlSurface.Controls.Add(wc)
        RefreshControl(c)
    End Sub

    ''' <summary>Replace et remet en forme le contrôle d'un objet d'après ses valeurs.</summary>
    Public Sub RefreshControl(ByVal c As cEtiqControl)
        Dim wc As Control = c.WindowsControl
        wc.Bounds = New Rectangle(CInt(c.x * PixelsPerMm), CInt(c.y * PixelsPerMm), CInt(c.width * PixelsPerMm), CInt(c.height * PixelsPerMm))
        If c.ctrlType <> ctrlTypeEnum.CodeBarre Then
            wc.Text = If(c.ctrlType = ctrlTypeEnum.Texte, c.text, "[" & c.text & "]")
            ' The size is fontSize × 4 × 25.4 / 96 points, so on a 96 dpi screen the text is as
            ' high as it prints at this scale. Size 12 gives 12.7 points. Barcodes keep their own
            ' rendering.
            wc.Font = New Font("Arial", c.fontSize * PixelsPerMm * 25.4F / 96, If(c.bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
        End If
        wc.Invalidate()
        pnlSurface.Invalidate()
    End Sub

    Private Function FindCtrl(ByVal wc As Object) As cEtiqControl
        ' Found by reference to its Windows control; Nothing when the sender belongs to no object.
        Return m_etiq.Controls.FirstOrDefault(Function(c) c.WindowsControl Is wc)
    End Function

    Public Sub SelectControl(ByVal c As cEtiqControl)
        m_current = c
        pnlSurface.Invalidate()
        RaiseEvent SelectionChanged(c)
    End Sub

    Public Sub DeleteCurrentControl()
        If m_current Is Nothing Then Return
        pnlSurface.Controls.Remove(m_current.WindowsControl)
        m_etiq.Controls.Remove(m_current)
        SelectControl(Nothing)
        RaiseEvent Modified()
    End Sub

    Public Sub PrintPreview()
        cEtiqPrint.PreviewModel(m_etiq)
    End Sub

    Private Sub Ctrl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        SelectControl(FindCtrl(sender))
        ' The grab point is kept in the object's own coordinates, so MouseMove can move by the
        ' difference from it.
        m_drag = e.Location
    End Sub

    Private Sub Ctrl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim wc As Control = CType(sender, Control)
        If (ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' With Shift held, the bottom-right corner follows the cursor, with at least 8 pixels
            ' each way. The object's values stay unchanged until MouseUp.
            wc.Size = New Size(Math.Max(8, e.X), Math.Max(8, e.Y))
        Else
            ' For example, grabbed at (10, 5) and now at (14, 5), the control moves 4 pixels to
            ' the right.
            wc.Location = New Point(wc.Left + e.X - m_drag.X, wc.Top + e.Y - m_drag.Y)
        End If
        pnlSurface.Invalidate()
    End Sub

    Private Sub Ctrl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim c As cEtiqControl = FindCtrl(sender), wc As Control = CType(sender, Control)
        If c Is Nothing Then Return
        ' Pixels divide back into millimetres; a control 280 pixels wide is 70 mm.
        Dim b As New RectangleF(wc.Left / PixelsPerMm, wc.Top / PixelsPerMm, wc.Width / PixelsPerMm, wc.Height / PixelsPerMm)
        ' Modified is raised only when the position or size really changed, so a plain click does
        ' not mark the model as changed.
        If b <> New RectangleF(c.x, c.y, c.width, c.height) Then
            c.x = b.X : c.y = b.Y : c.width = b.Width : c.height = b.Height
            RaiseEvent Modified()
        End If
    End Sub

    Private Sub pnlSurface_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlSurface.Paint
        If m_current Is Nothing Then Return
        Dim r As Rectangle = m_current.WindowsControl.Bounds
        ' The dashed selection frame is drawn 2 pixels outside the control so it stays visible.
        r.Inflate(2, 2)
        Using p As New Pen(Color.RoyalBlue) With {.DashStyle = Drawing2D.DashStyle.Dash}
            e.Graphics.DrawRectangle(p, r)
        End Using
    End Sub

    Private Sub pnlSurface_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlSurface.MouseDown
        SelectControl(Nothing)
    End Sub
End Class
