' Stand-in for ComponentOne C1.C1Preview's RenderTable: a table of text cells that grows as cells
' are addressed, with per-cell borders, drawn onto a printed page's Graphics by Draw.
Namespace C1.C1Preview
    Public Class RenderTable
        Friend ReadOnly Data As New List(Of List(Of TableCell))
        Public ReadOnly Property Cells As TableCells
        Public ReadOnly Property Rows As TableRows

        Public Sub New()
            Cells = New TableCells(Me) : Rows = New TableRows(Me)
        End Sub

        Friend ReadOnly Property ColCount As Integer
            Get
                Return If(Data.Count = 0, 0, Data.Max(Function(r) r.Count))
            End Get
        End Property

        ' Draws the table at (x, y) with equal columns over width; returns the height used.
        Public Function Draw(g As Graphics, font As Font, x As Single, y As Single, width As Single) As Single
            ' Each column gets width / n, where n is the longest row's cell count, and each row is
            ' as tall as its tallest wrapped text. ComponentOne's RenderTable has no such Draw; it
            ' is laid out by its preview document with its own column widths and row heights.
            Dim n As Integer = Math.Max(1, ColCount), w As Single = width / n, top As Single = y
            For Each row As List(Of TableCell) In Data
                Dim h As Single = font.GetHeight(g)
                For c As Integer = 0 To row.Count - 1
                    h = Math.Max(h, g.MeasureString(row(c).Text, font, CInt(w)).Height)
                Next
                For c As Integer = 0 To row.Count - 1
                    g.DrawString(row(c).Text, font, Brushes.Black, New RectangleF(x + c * w, y, w, h))
                    Dim ld As LineDef = row(c).Style.Borders.All
                    If ld IsNot Nothing Then
                        Using p As New Pen(ld.Color, ld.Width)
                            g.DrawRectangle(p, x + c * w, y, w, h)
                        End Using
                    End If
                Next
                y += h
            Next
            Return y - top
        End Function
    End Class

    Public Class TableCells
        Private ReadOnly m_table As RenderTable
        Friend Sub New(t As RenderTable)
            m_table = t
        End Sub
        Default Public ReadOnly Property Item(row As Integer, col As Integer) As TableCell
            Get
                While m_table.Data.Count <= row
                    m_table.Data.Add(New List(Of TableCell))
                End While
                Dim r As List(Of TableCell) = m_table.Data(row)
                While r.Count <= col
                    r.Add(New TableCell)
                End While
                Return r(col)
            End Get
        End Property
    End Class

    Public Class TableRows
        Private ReadOnly m_table As RenderTable
        Friend Sub New(t As RenderTable)
            m_table = t
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_table.Data.Count
            End Get
        End Property
        Public Sub Insert(index As Integer)
            m_table.Data.Insert(index, New List(Of TableCell))
        End Sub
    End Class

    Public Class TableCell
        Public Property Text As String = ""
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Style
        Public ReadOnly Property Borders As New Borders
    End Class

    Public Class Borders
        ' The line drawn around the cell, Nothing for none.
        Public Property All As LineDef
    End Class

    Public Class LineDef
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Width As Single
        Public Sub New(color As Color, width As Single)
            Me.Color = color : Me.Width = width
        End Sub
        Public Shared ReadOnly Property [Default] As New LineDef(Color.Black, 1)
    End Class
End Namespace
