' Prints or previews the queued labels with the default model of the chosen use, laid out on that
' model's page format. StartPrint picks the model and builds one string dictionary per printed
' label, from the product queue or the loyalty card queue, then hands them to a private instance.
' PreviewModel does the same with one page of sample values. The instance goes either to
' frmEtiqPreview, which calls RenderPages for bitmaps, or to PrintDoc, which prints through a
' PrintDocument. Both paths share DrawPage, which maps a page number to a slice of the label list
' and reports whether labels remain.
Imports System.Drawing.Printing
Imports System.Globalization
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConfigMgr

''' <summary>
''' Impression (ou aperçu) d'une liste d'impression avec le modèle par défaut de son usage, disposée
''' selon le format de page du modèle : planche de lignes x colonnes, ou une étiquette par page.
''' </summary>
Public Class cEtiqPrint
    ''' <summary>Clé de l'ordre de tri de la liste des étiquettes produit (frmOptEtiqSort).</summary>
    Public Const SortKey As String = "EtiqSortOrder"
    ''' <summary>
    ''' Indexed by the integer stored under SortKey. The order matches the choices of
    ''' frmOptEtiqSort, from entry order (q.id) to article code.
    ''' </summary>
    Public Shared ReadOnly SortOrders() As String = {"q.id", "m.nom, c.nom, t.nom", "f.raison_sociale, m.nom, c.nom, t.nom", "q.idArt"}

    Private ReadOnly m_etiq As cEtiq
    ''' <summary>
    ''' One entry per printed label. The same dictionary object may appear several times in a row
    ''' when the quantity is above one.
    ''' </summary>
    Private ReadOnly m_labels As List(Of Dictionary(Of String, String))

    Private Sub New(ByVal e As cEtiq, ByVal labels As List(Of Dictionary(Of String, String)))
        m_etiq = e
        m_labels = labels
    End Sub

    ''' <summary>
    ''' Imprime la liste opt (aperçu si preview). useMagSelection limite la liste des étiquettes
    ''' produit aux magasins choisis dans gMagSelector.
    ''' </summary>
    Public Shared Sub StartPrint(ByVal opt As EtiqPrintOpt, ByVal preview As Boolean, ByVal useMagSelection As Boolean)
        ' Only Product selects product labels; every other option prints loyalty cards.
        Dim t As typeEtiqEnum = If(opt = EtiqPrintOpt.Product, typeEtiqEnum.Product, typeEtiqEnum.Fidel)
        Dim id As Integer = Utils.DefaultEtiqId(t)
        If id = 0 Then
            SyvozaMessage.Show("Aucun modèle d'étiquette par défaut n'est choisi.", "Impression des étiquettes", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim e As cEtiq
        Using mgr As New cEtiqManager(t)
            e = mgr.LoadEtiq(id)
        End Using
        ' The option itself only filters loyalty cards. Product labels depend instead on the
        ' model, for the price code, and on useMagSelection.
        Dim labels As List(Of Dictionary(Of String, String)) = If(t = typeEtiqEnum.Fidel, FidelLabels(opt), ProductLabels(e, useMagSelection))
        If labels.Count = 0 Then
            SyvozaMessage.Show("La liste d'impression est vide.", "Impression des étiquettes", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Call New cEtiqPrint(e, labels).Print(preview)
    End Sub

    ''' <summary>Aperçu d'une page du modèle, ses champs montrant leur nom.</summary>
    Public Shared Sub PreviewModel(ByVal e As cEtiq)
        Dim p As cEtiqPage = e.Page
        Dim sample As New Dictionary(Of String, String)
        For Each f As String In e.Fields
            sample(f) = f
        Next
        sample(cEtiq.FieldCodeArticle) = "2000000000015"
        sample(cEtiq.FieldNumCarte) = "000001"
        ' Fills exactly one page: one label when each label has its own page, otherwise columns x
        ' rows. For example, 3 x 8 gives 24 copies of the same sample.
        Dim n As Integer = If(p.printSeparatePages, 1, Math.Max(1, p.nbEtiqCol * p.nbEtiqRow))
        Call New cEtiqPrint(e, Enumerable.Repeat(sample, n).ToList()).Print(True)
    End Sub

    Private Shared Function ProductLabels(ByVal e As cEtiq, ByVal useMagSelection As Boolean) As List(Of Dictionary(Of String, String))
        Dim where As String = ""
        ' The store filter is applied only when it is asked for, a selector exists and the
        ' selector yields a non-empty condition; otherwise every queued line is read.
        If useMagSelection AndAlso gMagSelector IsNot Nothing AndAlso gMagSelector.BuildElemFilter("q.idMag") <> "" Then where = " WHERE " & gMagSelector.BuildElemFilter("q.idMag")
        Dim order As Integer = 0
        Dim o As Object = ConfigurationManager.Read(SortKey)
        If o IsNot Nothing Then order = CInt(o)
        ' A missing or out-of-range stored index falls back to entry order; for example, a stored
        ' 7 uses q.id.
        If order < 0 OrElse order >= SortOrders.Length Then order = 0
        ' Without global options, the minimum margin rate passed to CodePrice is 0.
        Dim taux As Double = If(gGlobalOptions Is Nothing, 0, gGlobalOptions.TauxMarqueMin)
        Dim res As New List(Of Dictionary(Of String, String))
        For Each r As DataRow In Db.Table("SELECT q.idArt, q.quantite, q.pa, q.pv, q.pvs, m.nom AS modele, c.nom AS couleur, t.nom AS taille, f.raison_sociale AS fourn " &
                                          "FROM EtiqPrintQueue q INNER JOIN Article a ON a.id = q.idArt INNER JOIN Model m ON m.id = a.idMod LEFT JOIN Couleur c ON c.id = a.idCoul " &
                                          "LEFT JOIN Taille t ON t.id = a.idTail LEFT JOIN FournMag f ON f.id = m.idFourn" & where & " ORDER BY " & SortOrders(order)).Rows
            ' The article id padded to 13 digits serves as the article code; for example, 42 gives
            ' 0000000000042. The same code also feeds CodePrice.
            Dim codeArt As String = CLng(r("idArt")).ToString("0000000000000")
            Dim d As New Dictionary(Of String, String) From {
                {"Modèle", Str(r("modele"))}, {"Couleur", Str(r("couleur"))}, {"Taille", Str(r("taille"))}, {"Fournisseur", Str(r("fourn"))},
                {"Prix de vente", Price(r("pv"))}, {"Prix soldé", Price(r("pvs"))}, {cEtiq.FieldCodeArticle, codeArt},
                {cEtiq.FieldCodePrix, e.CodePrice(If(IsDBNull(r("pa")), 0D, CDec(r("pa"))), taux, codeArt)}}
            ' A quantity of 0 or below still prints one label. A quantity of 3 adds the same
            ' dictionary three times.
            For i As Integer = 1 To Math.Max(1, CInt(r("quantite")))
                res.Add(d)
            Next
        Next
        Return res
    End Function

    Private Shared Function FidelLabels(ByVal opt As EtiqPrintOpt) As List(Of Dictionary(Of String, String))
        Dim res As New List(Of Dictionary(Of String, String))
        For Each r As DataRow In Db.Table("SELECT c.id, c.nom, c.prenom, c.ville FROM FidelPrintQueue q INNER JOIN CarteFidel c ON c.id = q.idFidel WHERE q.opt = @opt ORDER BY q.id", "@opt", CInt(opt)).Rows
            ' The card number is padded to six digits; for example, id 7 gives 000007.
            res.Add(New Dictionary(Of String, String) From {{"Nom", Str(r("nom"))}, {"Prénom", Str(r("prenom"))}, {"Ville", Str(r("ville"))}, {cEtiq.FieldNumCarte, CInt(r("id")).ToString("000000")}})
        Next
        Return res
    End Function

    Private Shared Function Str(ByVal o As Object) As String
        Return If(IsDBNull(o), "", CStr(o))
    End Function

    Private Shared Function Price(ByVal o As Object) As String
        ' Null or zero prices print as empty text. 12.5 gives "12,50 €", with the French decimal
        ' comma whatever the machine culture.
        Return If(IsDBNull(o) OrElse CDec(o) = 0, "", CDec(o).ToString("0.00 €", CultureInfo.GetCultureInfo("fr-FR")))
    End Function

    Private ReadOnly Property PerPage As Integer
        Get
            Dim p As cEtiqPage = m_etiq.Page
            Return If(p.printSeparatePages, 1, Math.Max(1, p.nbEtiqCol * p.nbEtiqRow))
        End Get
    End Property

    ''' <summary>Taille de la page en mm : l'étiquette seule (pages séparées) ou une feuille A4.</summary>
    Private ReadOnly Property PageSizeMm As SizeF
        Get
            Dim p As cEtiqPage = m_etiq.Page
            ' Boards print on an A4 sheet of 210 x 297 mm. When each label has its own page, the
            ' sheet is the label itself.
            Return If(p.printSeparatePages, New SizeF(CSng(p.etiqWidth), CSng(p.etiqHeight)), New SizeF(210, 297))
        End Get
    End Property

    ''' <summary>Dessine les étiquettes de la page n ; rend vrai s'il reste des étiquettes après.</summary>
    Private Function DrawPage(ByVal g As Graphics, ByVal n As Integer) As Boolean
        Dim p As cEtiqPage = m_etiq.Page
        g.PageUnit = GraphicsUnit.Pixel
        ' When each label has its own page, the label sits alone at the page origin, so only one
        ' column is used.
        Dim cols As Integer = If(p.printSeparatePages, 1, Math.Max(1, CInt(p.nbEtiqCol)))
        For i As Integer = 0 To PerPage - 1
            ' Global label index: with 24 labels per page, page 1 starts at label 24. The loop
            ' stops early on a last page that is only partly filled.
            Dim k As Integer = n * PerPage + i
            If k >= m_labels.Count Then Exit For
            ' The cell position comes from the page's millimetre values. For example, with
            ' leftSpace 5, a pitch of 70 and 3 columns, i = 4 is column 1, so x = 75. With
            ' topSpace 10 and a pitch of 37 it is row 1, so y = 47.
            Dim x As Single = If(p.printSeparatePages, 0, CSng(p.leftSpace + (i Mod cols) * p.etiqSpaceWidth))
            Dim y As Single = If(p.printSeparatePages, 0, CSng(p.topSpace + (i \ cols) * p.etiqSpaceHeight))
            m_etiq.Draw(g, x, y, m_labels(k))
        Next
        ' With 30 labels and 24 per page, page 0 returns True (24 < 30) and page 1 returns False
        ' (48 < 30 fails).
        Return (n + 1) * PerPage < m_labels.Count
    End Function

    ''' <summary>Les pages dessinées à 150 dpi, pour l'aperçu.</summary>
    Friend Function RenderPages() As List(Of Bitmap)
        Dim res As New List(Of Bitmap), sz As SizeF = PageSizeMm, n As Integer = 0
        Do
            ' Converts millimetres to pixels at 150 dpi; A4 gives 1240 x 1754.
            Dim b As New Bitmap(CInt(sz.Width / 25.4 * 150), CInt(sz.Height / 25.4 * 150))
            b.SetResolution(150, 150)
            res.Add(b)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                ' The bitmap is added before drawing, so the list ends with the last drawn page.
                ' Exit Do still disposes the Graphics through Using.
                If Not DrawPage(g, n) Then Exit Do
            End Using
            n += 1
        Loop
        Return res
    End Function

    ''' <summary>Impression sur l'imprimante du format (ou celle par défaut).</summary>
    Friend Sub PrintDoc()
        ' n counts printed pages for the PrintPage handler and starts at 0 on each call, so
        ' printing from the preview always begins at the first page.
        Dim p As cEtiqPage = m_etiq.Page, sz As SizeF = PageSizeMm, n As Integer = 0
        Using doc As New PrintDocument
            doc.DocumentName = m_etiq.name
            ' Without a chosen printer name, the PrintDocument keeps the default printer.
            If p.usePrinter AndAlso p.printerName <> "" Then doc.PrinterSettings.PrinterName = p.printerName
            ' PaperSize takes hundredths of an inch; A4 gives 827 x 1169.
            doc.DefaultPageSettings.PaperSize = New PaperSize(If(p.printSeparatePages, p.pageName, "A4"), CInt(sz.Width / 25.4 * 100), CInt(sz.Height / 25.4 * 100))
            doc.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
            ' With zero margins and OriginAtMargins, the drawing origin is the paper's top-left
            ' corner, which matches the bitmaps made by RenderPages.
            doc.OriginAtMargins = True
            AddHandler doc.PrintPage, Sub(s, e)
                                          e.HasMorePages = DrawPage(e.Graphics, n)
                                          n += 1
                                      End Sub
            doc.Print()
        End Using
    End Sub

    Private Sub Print(ByVal preview As Boolean)
        If preview Then
            Using f As New frmEtiqPreview(Me, m_etiq.name)
                f.ShowDialog()
            End Using
        Else
            Try
                PrintDoc()
            Catch ex As InvalidPrinterException
                SyvozaMessage.Show(ex.Message, "Impression des étiquettes", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class
