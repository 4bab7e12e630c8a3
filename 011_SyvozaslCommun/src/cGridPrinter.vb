' Builds a printout as a queue of drawing closures and replays them when PrintDocument raises
' PrintPage. Each closure draws at a running y position and returns False when it does not fit,
' which ends the page; the same closure is then retried on the next page with its saved state
' integer. The fields current, state and pageNum carry progress between PrintPage calls and are
' reset in BeginPrint, so a preview and a print both start at the first block. Bottom blocks are
' drawn once, after the last normal block. The footer text and page number go into a strip
' reserved at the bottom of each page.
Imports System.Drawing.Printing
Imports C1.C1Preview
Imports C1.Win.C1FlexGrid

''' <summary>
''' Document imprimé composé bloc par bloc (titres, textes, tableaux, graphiques, grilles), mis en
''' pages puis imprimé ou affiché en aperçu par LaunchPrintDoc.
''' </summary>
Public Class cGridPrinter
    Implements IDisposable

    Public Enum PrintStyleEnum
        Normal
        Title
        DocTitle
        DocFooter
    End Enum

    Public Enum PrintGridPosition
        Bottom
        NewPage
    End Enum

    Public Shared DefaultFontName As String = "Arial"
    Public Shared DefaultFontSize As Single = 9
    Public Property DefaultLineSpacing As String = "1mm"
    Public Landscape As Boolean

    ' Un bloc dessine ce qui tient entre y et le bas de la page ; False tant qu'il lui reste à imprimer.
    Private Delegate Function Block(ByVal g As Graphics, ByVal r As Rectangle, ByRef y As Integer, ByRef state As Integer) As Boolean
    ''' <summary>
    ''' Each block takes the body rectangle and advances y (ByRef) past what it drew. Its state
    ''' (ByRef) is its own resume position across pages, and returning False postpones the block to
    ''' the next page.
    ''' </summary>
    Private ReadOnly blocks As New List(Of Block)
    Private ReadOnly bottomBlocks As New List(Of Block)
    Private footer As String
    ''' <summary>
    ''' current is the index of the next block to draw, and state is that block's resume position.
    ''' Both survive from one PrintPage call to the next.
    ''' </summary>
    Private current As Integer, state As Integer, pageNum As Integer

    Private Shared Function StyleFont(ByVal s As PrintStyleEnum, ByVal bold As Boolean) As Font
        Select Case s
            Case PrintStyleEnum.DocTitle : Return New Font(DefaultFontName, DefaultFontSize + 6, FontStyle.Bold)
            Case PrintStyleEnum.Title : Return New Font(DefaultFontName, DefaultFontSize + 2, FontStyle.Bold)
            Case Else : Return New Font(DefaultFontName, DefaultFontSize, If(bold, FontStyle.Bold, FontStyle.Regular))
        End Select
    End Function

    Private Function Spacing() As Integer
        ' Val reads only the leading number, so "1mm" gives 1 and any unit suffix is ignored. The
        ' result is converted from millimetres to hundredths of an inch: "1mm" becomes 100/25.4 =
        ' 3.94, rounded to 4.
        Return CInt(Val(DefaultLineSpacing) * 100 / 25.4)
    End Function

    Private Shared Function TextBlock(ByVal text As String, ByVal f As Font, ByVal center As Boolean) As Block
        Return Function(g As Graphics, r As Rectangle, ByRef y As Integer, ByRef st As Integer) As Boolean
                   ' The height is measured with wrapping at the body width, so a long text spans
                   ' several lines.
                   Dim h As Integer = CInt(Math.Ceiling(g.MeasureString(text, f, r.Width).Height))
                   ' If the text does not fit and something is already on the page, it waits for
                   ' the next page. At the top of a page it is drawn anyway, so an over-tall text
                   ' cannot produce endless empty pages.
                   If y + h > r.Bottom AndAlso y > r.Top Then Return False
                   Using sf As New StringFormat With {.Alignment = If(center, StringAlignment.Center, StringAlignment.Near)}
                       g.DrawString(text, f, Brushes.Black, New RectangleF(r.X, y, r.Width, h), sf)
                   End Using
                   y += h
                   Return True
               End Function
    End Function

    Public Sub AddTitle(ByVal title As String)
        blocks.Add(TextBlock(title, StyleFont(PrintStyleEnum.DocTitle, True), True))
    End Sub

    Public Sub AddText(ByVal text As String, ByVal style As PrintStyleEnum, Optional ByVal bold As Boolean = False)
        ' A footer does not become a block. It replaces the page footer, and the last call wins.
        If style = PrintStyleEnum.DocFooter Then
            footer = text
        Else
            ' Only DocTitle text is centred.
            blocks.Add(TextBlock(text, StyleFont(style, bold), style = PrintStyleEnum.DocTitle))
        End If
    End Sub

    ''' <summary>Texte RTF, imprimé avec son texte brut.</summary>
    Public Sub AddRtf(ByVal rtf As String)
        ' The RichTextBox converts the RTF to its plain text, so all formatting is lost.
        Using rtb As New RichTextBox
            rtb.Rtf = rtf
            AddText(rtb.Text, PrintStyleEnum.Normal)
        End Using
    End Sub

    Public Sub NewLine(Optional ByVal n As Integer = 1)
        ' The added height is n times the normal font height. There is no page check, so y may go
        ' past the bottom, and the next block then moves to a new page.
        Dim f As Font = StyleFont(PrintStyleEnum.Normal, False)
        blocks.Add(Function(g As Graphics, r As Rectangle, ByRef y As Integer, ByRef st As Integer) As Boolean
                       y += n * f.Height
                       Return True
                   End Function)
    End Sub

    ''' <summary>Image d'un contrôle (le graphique), à la largeur de la page.</summary>
    Public Sub AddChart(ByVal chart As Control)
        ' The minimum of 1 pixel avoids building a zero-size Bitmap for a control with no width or
        ' height. The image is captured now, so later changes to the chart are not printed.
        Dim bmp As New Bitmap(Math.Max(1, chart.Width), Math.Max(1, chart.Height))
        chart.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        blocks.Add(Function(g As Graphics, r As Rectangle, ByRef y As Integer, ByRef st As Integer) As Boolean
                       ' The image is scaled down to the page width and never enlarged. For
                       ' example, a 1200×600 bitmap on a 650-wide body gets h = 325 and is drawn
                       ' 650 wide.
                       Dim h As Integer = CInt(bmp.Height * Math.Min(1.0, r.Width / bmp.Width))
                       If y + h > r.Bottom AndAlso y > r.Top Then Return False
                       g.DrawImage(bmp, r.X, y, CInt(bmp.Width * h / bmp.Height), h)
                       y += h + Spacing()
                       Return True
                   End Function)
    End Sub

    ''' <summary>La grille, répartie sur autant de pages qu'il faut (lignes fixes répétées).</summary>
    Public Sub AddGrid(ByVal grid As C1FlexGrid, Optional ByVal pos As PrintGridPosition = PrintGridPosition.Bottom)
        Dim copy As New C1FlexGridPrintable(grid)
        Dim first As Boolean = True
        blocks.Add(Function(g As Graphics, r As Rectangle, ByRef y As Integer, ByRef st As Integer) As Boolean
                       ' With NewPage, the first call on a page that already has content returns
                       ' False and clears the flag. This forces the grid to start on a fresh page.
                       If pos = PrintGridPosition.NewPage AndAlso first AndAlso y > r.Top Then first = False : Return False
                       ' Less than 50 units left is treated as no room, so the grid moves to the
                       ' next page.
                       If r.Bottom - y < 50 AndAlso y > r.Top Then Return False
                       ' st is the grid's own progress marker. The grid continues from it and
                       ' reports whether rows remain.
                       Dim more As Boolean = copy.PrintPage(g, New Rectangle(r.X, y, r.Width, r.Bottom - y), st, True)
                       ' The grid always claims the rest of the page, so no other block shares the
                       ' page after it.
                       y = r.Bottom
                       If more Then Return False
                       st = 0
                       Return True
                   End Function)
    End Sub

    Private Function TableBlock(ByVal t As RenderTable) As Block
        Return Function(g As Graphics, r As Rectangle, ByRef y As Integer, ByRef st As Integer) As Boolean
                   Dim f As Font = StyleFont(PrintStyleEnum.Normal, False)
                   ' Tables are never postponed: the whole table is drawn at the current y,
                   ' whatever room remains, followed by the line spacing.
                   y += CInt(t.Draw(g, f, r.X, y, r.Width)) + Spacing()
                   Return True
               End Function
    End Function

    Public Sub AddElement(ByVal t As RenderTable)
        blocks.Add(TableBlock(t))
    End Sub

    ''' <summary>Tableau imprimé en bas de la dernière page.</summary>
    Public Sub AddElementToBottom(ByVal t As RenderTable)
        ' Kept apart from blocks. PrintPage draws these only after every normal block has
        ' finished.
        bottomBlocks.Add(TableBlock(t))
    End Sub

    Public Function PrepareHeaderTable() As RenderTable
        Return New RenderTable
    End Function

    ''' <summary>Tableau de nCols colonnes dont la première ligne porte le titre.</summary>
    Public Function PrepareTableCols(ByVal title As String, ByVal nCols As Integer) As RenderTable
        Dim t As New RenderTable
        t.Cells(0, 0).Text = title
        ' Writing to the last cell of row 0 extends the table to nCols columns.
        If nCols > 1 Then t.Cells(0, nCols - 1).Text = ""
        Return t
    End Function

    ''' <summary>Ajoute une ligne au tableau avec un texte par colonne.</summary>
    Public Sub AddTableColText(ByVal t As RenderTable, ByVal ParamArray texts() As String)
        ' The current row count is the index of the next row, so each call appends one row.
        Dim row As Integer = t.Rows.Count
        For c As Integer = 0 To texts.Length - 1
            t.Cells(row, c).Text = texts(c)
        Next
    End Sub

    Public Sub AddTableText(ByVal t As RenderTable, ByVal row As Integer, ByVal col As Integer, ByVal text As String, ByVal style As PrintStyleEnum, ByVal bold As Boolean)
        t.Cells(row, col).Text = text
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        pageNum += 1
        Dim r As Rectangle = e.MarginBounds
        Dim f As Font = StyleFont(PrintStyleEnum.Normal, False)
        ' Two lines of the normal font are kept free at the bottom of the margins for the footer.
        Dim body As New Rectangle(r.X, r.Y, r.Width, r.Height - f.Height * 2)
        Dim y As Integer = body.Y
        While current < blocks.Count
            ' When a block returns False, current and state are left as they are, so the next page
            ' resumes inside that block.
            If Not blocks(current)(e.Graphics, body, y, state) Then Exit While
            current += 1 : state = 0
        End While
        ' Another page is requested while any normal block remains.
        e.HasMorePages = current < blocks.Count
        If Not e.HasMorePages Then
            ' All bottom blocks share one local state. They are drawn under the last content on
            ' the final page, without a fit check.
            Dim st As Integer
            For Each b As Block In bottomBlocks
                b(e.Graphics, body, y, st)
            Next
        End If
        ' Drawn in the reserved strip on every page. When no footer was set, only the page number
        ' shows.
        e.Graphics.DrawString(String.Format("{0}    Page {1}", footer, pageNum), f, Brushes.Black, r.X, r.Bottom - f.Height)
    End Sub

    ''' <summary>Imprime le document (copies exemplaires) ou l'affiche en aperçu.</summary>
    Public Sub LaunchPrintDoc(ByVal title As String, ByVal preview As Boolean, ByVal copies As Integer)
        ' A preview needs no installed printer; only real printing is blocked.
        If Not preview AndAlso Not HasPrinterInstalled() Then
            slBase.SyvozaMessage.Show("Aucune imprimante n'est installée.", "Impression")
            Return
        End If
        Using doc As New PrintDocument
            doc.DocumentName = title
            doc.DefaultPageSettings.Landscape = Landscape
            ' At least one copy is always printed.
            doc.PrinterSettings.Copies = CShort(Math.Max(1, copies))
            AddHandler doc.BeginPrint, Sub()
                                           ' BeginPrint starts each print job, so progress is
                                           ' reset here rather than when blocks are added.
                                           current = 0 : state = 0 : pageNum = 0
                                       End Sub
            AddHandler doc.PrintPage, AddressOf PrintPage
            If preview Then
                Using dlg As New PrintPreviewDialog With {.Document = doc, .Text = title}
                    dlg.ShowDialog()
                End Using
            Else
                doc.Print()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Only empties the two block lists. Printing afterwards gives a single page with just the
    ''' footer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        blocks.Clear()
        bottomBlocks.Clear()
    End Sub
End Class
