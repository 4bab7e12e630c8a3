' Preview window that renders every page of a cEtiqPrint once, in its constructor, and steps
' through the bitmaps. The same instance prints on demand through PrintDoc, which redraws from the
' first page whatever page is shown. The bitmaps belong to the form and are freed in Dispose.
Imports Syvoza.slBase

''' <summary>Aperçu des pages d'étiquettes (dessinées à 150 dpi), page par page, avec impression.</summary>
Public Class frmEtiqPreview
    Inherits frmBaseDlg

    Protected Friend pnlPage As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
    ''' <summary>
    ''' AutoSize gives the box the bitmap's pixel size, and the AutoScroll panel scrolls over it.
    ''' </summary>
    Protected Friend pbPage As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Location = New Point(8, 8)}
    Protected Friend tsTools As New ToolStrip
    Protected Friend WithEvents btPrint As New ToolStripButton("Imprimer")
    Protected Friend WithEvents btPrev As New ToolStripButton("<")
    Protected Friend WithEvents btNext As New ToolStripButton(">")
    Protected Friend lblPage As New ToolStripLabel
    Protected Friend WithEvents btClose As New ToolStripButton("Fermer")
    Friend ReadOnly Pages As List(Of Bitmap)
    Private ReadOnly m_print As cEtiqPrint
    Private m_page As Integer

    Friend Sub New(ByVal p As cEtiqPrint, ByVal title As String)
        m_print = p
        Pages = p.RenderPages()
        Text = "Aperçu : " & title
        tsTools.Items.AddRange(New ToolStripItem() {btPrint, New ToolStripSeparator, btPrev, lblPage, btNext, New ToolStripSeparator, btClose})
        pnlPage.Controls.Add(pbPage)
        Controls.AddRange(New Control() {pnlPage, tsTools})
        ClientSize = New Size(900, 700)
        StartPosition = FormStartPosition.CenterParent
        ShowPage(0)
    End Sub

    Private Sub ShowPage(ByVal n As Integer)
        ' Clamped to the rendered pages. With 3 pages, > on page 3 stays on page 3, and < on page
        ' 1 stays on page 1.
        m_page = Math.Max(0, Math.Min(Pages.Count - 1, n))
        pbPage.Image = Pages(m_page)
        lblPage.Text = String.Format("Page {0} / {1}", m_page + 1, Pages.Count)
    End Sub

    Private Sub btPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrev.Click
        ShowPage(m_page - 1)
    End Sub

    Private Sub btNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btNext.Click
        ShowPage(m_page + 1)
    End Sub

    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrint.Click
        Try
            m_print.PrintDoc()
        Catch ex As Drawing.Printing.InvalidPrinterException
            SyvozaMessage.Show(ex.Message, "Impression des étiquettes", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        Close()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The bitmaps are freed only on an explicit dispose, as the dispose pattern requires for
        ' managed objects.
        If disposing Then Pages.ForEach(Sub(b) b.Dispose())
        MyBase.Dispose(disposing)
    End Sub
End Class
