' Models a label template and the objects placed on it, then serializes, draws and price-codes it.
' Each cEtiqControl keeps its position and size in millimetres and font size in points. It also
' holds an editor control: a Label, or a Barcode whose symbology settings are copied when drawing
' and saved to XML. cEtiq holds the list of objects with the usage, page id and price coding;
' ToXml and LoadXml call WriteXml and FromXml on each object, so both sides must read and write
' the same attributes. Drawing converts millimetres to pixels with the target Graphics' DPI, and
' Page loads the shared gEtiqPageMgr on first use.
Imports System.Globalization
Imports System.Xml
Imports IDAutomation.Windows.Forms.LinearBarCode

''' <summary>
''' Objet posé sur une étiquette (position et taille en mm). WindowsControl est le contrôle qui le
''' montre dans l'éditeur : un Label pour un texte ou un champ, un Barcode pour un code à barres.
''' </summary>
Public Class cEtiqControl
    ''' <summary>
    ''' Chooses, in Create, which editor control is built, and decides whether Draw, WriteXml and
    ''' FromXml treat the object as a barcode.
    ''' </summary>
    Public ctrlType As ctrlTypeEnum
    ''' <summary>Texte fixe, ou nom du champ (ProductFields/FidelFields) d'un champ ou d'un code à barres.</summary>
    Public text As String = ""
    ''' <summary>
    ''' Offsets in millimetres from the label's top-left corner; Draw adds them to the label
    ''' position it is given.
    ''' </summary>
    Public x, y As Single
    ''' <summary>
    ''' Defaults for text objects; Create replaces them with 45 x 15 mm for barcodes.
    ''' </summary>
    Public width As Single = 30, height As Single = 6
    Public fontSize As Single = 10
    Public bold As Boolean
    ''' <summary>
    ''' For a CodeBarre object this must be a Barcode, since Draw, WriteXml and FromXml cast it with
    ''' CType.
    ''' </summary>
    Public WindowsControl As Control

    ''' <summary>
    ''' A barcode becomes a cEtiqBarCode, so FromXml can set CodeType. It gets a Code128 Barcode
    ''' with data "123456", which is used when Draw receives no value.
    ''' </summary>
    Public Shared Function Create(ByVal t As ctrlTypeEnum, ByVal txt As String) As cEtiqControl
        Dim c As cEtiqControl = If(t = ctrlTypeEnum.CodeBarre, New cEtiqBarCode, New cEtiqControl)
        c.ctrlType = t
        c.text = txt
        If t = ctrlTypeEnum.CodeBarre Then
            c.WindowsControl = New Barcode With {.SymbologyID = Barcode.Symbologies.Code128, .CheckCharacter = False, .DataToEncode = "123456"}
            c.width = 45 : c.height = 15
        Else
            c.WindowsControl = New Label With {.BackColor = Color.Transparent}
        End If
        Return c
    End Function

    ''' <summary>Police de taille fontSize points sur g, en pixels de g (libgdiplus ignore la résolution d'une image pour les points).</summary>
    Private Function FontFor(ByVal g As Graphics, ByVal size As Single, ByVal style As FontStyle) As Font
        ' Converts points to pixels at the Graphics' vertical DPI: 10 pt at 300 dpi is 10/72*300 ≈
        ' 41.7 px.
        Return New Font("Arial", size / 72 * g.DpiY, style, GraphicsUnit.Pixel)
    End Function

    ''' <summary>
    ''' Dessine l'objet en (left, top) mm, g étant en pixels (libgdiplus place mal le texte dans
    ''' d'autres unités) ; value est le texte du champ (Nothing pour un texte fixe).
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics, ByVal left As Single, ByVal top As Single, ByVal value As String)
        ' Pixels per millimetre. At 300 dpi, kx ≈ 11.81, so an object at x 3 mm on a label drawn
        ' at left 10 mm starts at 13*11.81 ≈ 153.5 px.
        Dim kx As Single = g.DpiX / 25.4F, ky As Single = g.DpiY / 25.4F
        Dim r As New RectangleF((left + x) * kx, (top + y) * ky, width * kx, height * ky)
        If ctrlType = ctrlTypeEnum.CodeBarre Then
            Dim src As Barcode = CType(WindowsControl, Barcode)
            ' A new Barcode is built on each call, copying the editor control's settings, so the
            ' editor control is never changed. Its pixel size assumes 300 dpi: 45 mm gives
            ' CInt(45/25.4*300) = 531 px. A Nothing value falls back to the editor's sample data.
            Using bc As New Barcode With {.SymbologyID = src.SymbologyID, .RotationAngle = src.RotationAngle, .ShowText = src.ShowText, .XDimensionCM = src.XDimensionCM,
                                          .BarHeightCM = src.BarHeightCM, .CheckCharacter = src.CheckCharacter, .DataToEncode = If(value, src.DataToEncode),
                                          .Size = New Size(CInt(width / 25.4 * 300), CInt(height / 25.4 * 300))}, bmp As New Bitmap(bc.Width, bc.Height)
                ' The bitmap's resolution matches the 300 dpi used for its size; it is then scaled
                ' into r at the target DPI.
                bmp.SetResolution(300, 300)
                ' Text under the bars is 8 pt at 300 dpi, that is 8/72*300 ≈ 33.3 px.
                bc.Font = New Font("Arial", 8 / 72.0F * 300, GraphicsUnit.Pixel)
                bc.DrawToBitmap(bmp, New Rectangle(Point.Empty, bc.Size))
                Dim old As Drawing2D.InterpolationMode = g.InterpolationMode
                ' Nearest-neighbour scaling keeps bar edges sharp. The previous mode is restored
                ' so later drawing on g is unchanged.
                g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                g.DrawImage(bmp, r)
                g.InterpolationMode = old
            End Using
        Else
            Using f As Font = FontFor(g, fontSize, If(bold, FontStyle.Bold, FontStyle.Regular))
                ' With value Nothing, the fixed text is drawn. DrawString wraps the text inside r.
                g.DrawString(If(value, text), f, Brushes.Black, r)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Writes one "ctrl" element. Numbers use the invariant culture so FromXml parses them the same
    ''' way on any machine; barcode attributes are written only for CodeBarre objects.
    ''' </summary>
    Friend Sub WriteXml(ByVal w As XmlWriter)
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        w.WriteStartElement("ctrl")
        w.WriteAttributeString("type", CInt(ctrlType).ToString)
        w.WriteAttributeString("text", text)
        ' All five values are Singles, so each one is written as, for example, "3.5" regardless of
        ' the culture.
        For Each kv In {("x", x), ("y", y), ("w", width), ("h", height), ("font", fontSize)}
            w.WriteAttributeString(kv.Item1, kv.Item2.ToString(inv))
        Next
        w.WriteAttributeString("bold", bold.ToString)
        If ctrlType = ctrlTypeEnum.CodeBarre Then
            Dim bc As Barcode = CType(WindowsControl, Barcode)
            w.WriteAttributeString("sym", CInt(bc.SymbologyID).ToString)
            w.WriteAttributeString("rot", CInt(bc.RotationAngle).ToString)
            w.WriteAttributeString("showText", bc.ShowText.ToString)
            w.WriteAttributeString("xdim", bc.XDimensionCM)
            w.WriteAttributeString("barHeight", bc.BarHeightCM)
        End If
        w.WriteEndElement()
    End Sub

    Friend Shared Function FromXml(ByVal e As XmlElement) As cEtiqControl
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        ' Create builds a new editor control with defaults, which the saved attributes then
        ' overwrite. Each attribute written by WriteXml is parsed here, so a missing or
        ' non-numeric one makes the load throw.
        Dim c As cEtiqControl = Create(CType(CInt(e.GetAttribute("type")), ctrlTypeEnum), e.GetAttribute("text"))
        c.x = Single.Parse(e.GetAttribute("x"), inv) : c.y = Single.Parse(e.GetAttribute("y"), inv)
        c.width = Single.Parse(e.GetAttribute("w"), inv) : c.height = Single.Parse(e.GetAttribute("h"), inv)
        c.fontSize = Single.Parse(e.GetAttribute("font"), inv) : c.bold = Boolean.Parse(e.GetAttribute("bold"))
        If c.ctrlType = ctrlTypeEnum.CodeBarre Then
            Dim bc As Barcode = CType(c.WindowsControl, Barcode)
            bc.SymbologyID = CType(CInt(e.GetAttribute("sym")), Barcode.Symbologies)
            ' barCodeTypeEnum uses the same numbers as Barcode.Symbologies (7 and 10), so the cast
            ' keeps the saved symbology.
            CType(c, cEtiqBarCode).CodeType = CType(bc.SymbologyID, barCodeTypeEnum)
            bc.RotationAngle = CType(CInt(e.GetAttribute("rot")), Barcode.RotationAngles)
            bc.ShowText = Boolean.Parse(e.GetAttribute("showText"))
            bc.XDimensionCM = e.GetAttribute("xdim") : bc.BarHeightCM = e.GetAttribute("barHeight")
        End If
        Return c
    End Function
End Class

''' <summary>
''' The only kind of object with its own class: Create makes one for each barcode, and it adds only
''' the code type.
''' </summary>
Public Class cEtiqBarCode
    Inherits cEtiqControl
    ''' <summary>
    ''' The default matches the Code128 symbology that Create gives a new barcode.
    ''' </summary>
    Public CodeType As barCodeTypeEnum = barCodeTypeEnum.Code128
End Class

''' <summary>Modèle d'étiquette : nom, usage, format de page, codage du prix et objets posés.</summary>
Public Class cEtiq
    ''' <summary>
    ''' These names are keys of the values dictionary passed to Draw, and the text of the Champ or
    ''' CodeBarre objects that show them.
    ''' </summary>
    Public Const FieldCodeArticle As String = "Code article", FieldCodePrix As String = "Code prix", FieldNumCarte As String = "Numéro de carte"
    Public Shared ReadOnly ProductFields() As String = {"Modèle", "Couleur", "Taille", "Fournisseur", "Prix de vente", "Prix soldé", FieldCodePrix, FieldCodeArticle}
    Public Shared ReadOnly FidelFields() As String = {"Nom", "Prénom", "Ville", FieldNumCarte}

    ''' <summary>
    ''' Set by cEtiqManager from the Etiquette identity; 0 until the template is inserted.
    ''' </summary>
    Public id As Integer
    Public name As String
    Public utilisation As typeEtiqEnum
    Public idPage As Integer
    Public codeType As codeTypeEnum
    ''' <summary>
    ''' The letter key used by CodePrice for CODE_CLE. ChangeCode keeps it from being Nothing.
    ''' </summary>
    Public code As String = ""
    ''' <summary>
    ''' Draw paints objects in list order, so later objects are drawn over earlier ones.
    ''' </summary>
    Public ReadOnly Controls As New List(Of cEtiqControl)

    ''' <summary>
    ''' Nothing is stored as "", so CodePrice's length test and ToXml's attribute write always have
    ''' a string.
    ''' </summary>
    Public Sub ChangeCode(ByVal t As codeTypeEnum, ByVal newCode As String)
        codeType = t
        code = If(newCode, "")
    End Sub

    ''' <summary>
    ''' Only the Fidel usage gets the card fields; any other usage, including All and PowerS, gets
    ''' the product fields.
    ''' </summary>
    Public ReadOnly Property Fields As String()
        Get
            Return If(utilisation = typeEtiqEnum.Fidel, FidelFields, ProductFields)
        End Get
    End Property

    ''' <summary>Écrit le modèle et son format de page dans un fichier .etiq (XML).</summary>
    Public Sub Export(ByVal file As String)
        ' The file includes the page element so that ImportEtiq can reuse or recreate the page
        ' format. The database copy is written without it.
        IO.File.WriteAllText(file, ToXml(True), Text.Encoding.UTF8)
    End Sub

    Friend Function ToXml(ByVal withPage As Boolean) As String
        Dim sb As New Text.StringBuilder
        ' The XML declaration is omitted because a writer over a StringBuilder would declare
        ' utf-16, which would not match the UTF-8 file or the stored text.
        Using w As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            w.WriteStartElement("etiq")
            w.WriteAttributeString("utilisation", CInt(utilisation).ToString)
            w.WriteAttributeString("codeType", CInt(codeType).ToString)
            w.WriteAttributeString("code", code)
            If withPage Then
                Dim p As cEtiqPage = Page
                Dim inv As CultureInfo = CultureInfo.InvariantCulture
                w.WriteStartElement("page")
                w.WriteAttributeString("nom", p.pageName)
                ' CDec gives every tuple a Decimal value, so one loop writes all eight page
                ' attributes in the invariant culture.
                For Each kv In {("w", p.etiqWidth), ("h", p.etiqHeight), ("sw", p.etiqSpaceWidth), ("sh", p.etiqSpaceHeight), ("t", p.topSpace), ("l", p.leftSpace), ("c", CDec(p.nbEtiqCol)), ("r", CDec(p.nbEtiqRow))}
                    w.WriteAttributeString(kv.Item1, kv.Item2.ToString(inv))
                Next
                ' Written as "True" or "False", which PageId reads back with Boolean.Parse.
                w.WriteAttributeString("sep", p.printSeparatePages.ToString)
                w.WriteEndElement()
            End If
            For Each c As cEtiqControl In Controls
                c.WriteXml(w)
            Next
            w.WriteEndElement()
        End Using
        Return sb.ToString
    End Function

    ''' <summary>Lit les objets (et les attributs de l'étiquette) ; rend l'élément page du fichier, ou Nothing.</summary>
    Friend Function LoadXml(ByVal xml As String) As XmlElement
        ' The list is emptied first. For empty or Nothing xml the template is left with no
        ' objects, and its usage and code are left as they were.
        Controls.Clear()
        If String.IsNullOrEmpty(xml) Then Return Nothing
        Dim d As New XmlDocument
        d.LoadXml(xml)
        ' Root attributes set usage and price coding; LoadEtiq overwrites them afterwards with the
        ' Etiquette columns.
        utilisation = CType(CInt(d.DocumentElement.GetAttribute("utilisation")), typeEtiqEnum)
        codeType = CType(CInt(d.DocumentElement.GetAttribute("codeType")), codeTypeEnum)
        code = d.DocumentElement.GetAttribute("code")
        ' Only direct "ctrl" children are read, in document order, so the drawing order is kept.
        For Each e As XmlElement In d.DocumentElement.SelectNodes("ctrl")
            Controls.Add(cEtiqControl.FromXml(e))
        Next
        ' Exported files carry a page element; XML from the database has none, so this returns
        ' Nothing.
        Return CType(d.DocumentElement.SelectSingleNode("page"), XmlElement)
    End Function

    ''' <summary>
    ''' The first use on either side creates and loads the page manager shared with cEtiqManager.
    ''' </summary>
    Public ReadOnly Property Page As cEtiqPage
        Get
            If gEtiqPageMgr Is Nothing Then
                gEtiqPageMgr = New cEtiqPageManager
                gEtiqPageMgr.Load()
            End If
            Return gEtiqPageMgr.GetPage(idPage)
        End Get
    End Property

    ''' <summary>Dessine l'étiquette en (left, top) mm, g étant en pixels ; values donne le texte de chaque champ.</summary>
    Public Sub Draw(ByVal g As Graphics, ByVal left As Single, ByVal top As Single, ByVal values As IDictionary(Of String, String))
        For Each c As cEtiqControl In Controls
            Dim v As String = Nothing
            ' A fixed text gets Nothing and draws its own text. A field or barcode whose name is
            ' missing from values gets "", so a barcode then encodes "" rather than its sample
            ' data.
            If c.ctrlType <> ctrlTypeEnum.Texte AndAlso Not values.TryGetValue(c.text, v) Then v = ""
            c.Draw(g, left, top, v)
        Next
    End Sub

    ''' <summary>Prix minimum (prix d'achat au taux de marque minimum) codé avec la clé : le chiffre n devient la lettre n de la clé.</summary>
    Public Function CodePrice(ByVal pa As Decimal, ByVal tauxMarqueMin As Double, ByVal codeArticle As String) As String
        ' CODE_BARRE returns the article code unchanged. NONE, and any value not handled here,
        ' returns "".
        Select Case codeType
            Case codeTypeEnum.CODE_BARRE
                Return codeArticle
            Case codeTypeEnum.CODE_CLE
                ' The purchase price is grossed up by the minimum margin rate only when that rate
                ' is strictly between 0 and 100: pa 30 at 40 gives 30/0.6 = 50.
                Dim prix As Decimal = If(tauxMarqueMin > 0 AndAlso tauxMarqueMin < 100, pa / CDec(1 - tauxMarqueMin / 100), pa)
                ' The price is turned into cents with no decimals: 50 becomes "5000". Math.Round
                ' on a Decimal rounds halves to even.
                Dim digits As String = Math.Round(prix * 100).ToString("0", CultureInfo.InvariantCulture)
                ' A key shorter than 10 letters cannot cover every digit, so the digits are
                ' returned uncoded.
                If code.Length < 10 Then Return digits
                ' Each digit character minus 48 gives 0 to 9 and picks that letter of the key:
                ' with key "ABCDEFGHIJ", "5000" becomes "FAAA".
                Return New String(digits.Select(Function(ch) code(AscW(ch) - 48)).ToArray())
        End Select
        Return ""
    End Function
End Class
