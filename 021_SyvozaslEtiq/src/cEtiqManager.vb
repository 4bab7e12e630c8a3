' Manages the label templates stored in the Etiquette table for one usage, or every usage with
' All. etiqListArray holds their names and ids and is rebuilt after each insert and delete. The
' current template is set by LoadEtiq or by Insert, which CreateEtiq, CopyEtiq, ImportEtiq and
' DefaultEtiq all go through. DeleteEtiq clears it, and SaveEtiq and DeleteEtiq act on it, so one
' of those must run first. Templates are stored as cEtiq.ToXml(False); page formats go through the
' shared gEtiqPageMgr. CreateDefault adds the standard pages and templates when they are missing.
Imports System.Globalization
Imports System.Xml

''' <summary>
''' Modèles d'étiquettes de la table Etiquette, d'un usage (ou de tous : All). Le modèle chargé,
''' créé, copié ou importé en dernier est le modèle courant que SaveEtiq et DeleteEtiq traitent.
''' </summary>
Public Class cEtiqManager
    Implements IDisposable

    Private ReadOnly m_type As typeEtiqEnum
    ''' <summary>
    ''' The template that SaveEtiq and DeleteEtiq act on.
    ''' </summary>
    Private m_current As cEtiq
    ''' <summary>Les modèles (cListItem : nom, id), pour frmList.</summary>
    Public ReadOnly etiqListArray As New ArrayList

    Public Sub New(ByVal t As typeEtiqEnum)
        m_type = t
        RefreshList()
    End Sub

    Private Sub RefreshList()
        etiqListArray.Clear()
        ' Templates are listed by name, so etiqListArray follows alphabetical order.
        For Each r As DataRow In Db.Table("SELECT id, nom FROM Etiquette WHERE @t = 0 OR utilisation = @t ORDER BY nom", "@t", CInt(m_type)).Rows
            etiqListArray.Add(New Syvoza.slBase.cListItem(CStr(r("nom")), CInt(r("id"))))
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown id and leaves the current template unchanged.
    ''' </summary>
    Public Function LoadEtiq(ByVal id As Integer) As cEtiq
        Dim t As DataTable = Db.Table("SELECT * FROM Etiquette WHERE id = @id", "@id", id)
        If t.Rows.Count = 0 Then Return Nothing
        Dim r As DataRow = t.Rows(0)
        m_current = New cEtiq With {.id = id, .name = CStr(r("nom")), .idPage = CInt(r("idPage"))}
        ' The XML is loaded before the columns are applied, so usage and price coding come from
        ' the table rather than from the XML.
        m_current.LoadXml(If(IsDBNull(r("data")), "", CStr(r("data"))))
        m_current.utilisation = CType(CInt(r("utilisation")), typeEtiqEnum)
        m_current.ChangeCode(CType(CInt(r("codeType")), codeTypeEnum), If(IsDBNull(r("code")), "", CStr(r("code"))))
        Return m_current
    End Function

    Public Function EtiqNameExists(ByVal name As String) As Boolean
        ' Counts exact name matches across all usages, not only m_type.
        Return CInt(Db.Scalar("SELECT COUNT(*) FROM Etiquette WHERE nom = @nom", "@nom", name)) > 0
    End Function

    Private Function Insert(ByVal e As cEtiq) As Integer
        ' The INSERT and SCOPE_IDENTITY run in one batch, so the id returned is the row just
        ' added. The objects are stored without the page element.
        e.id = CInt(Db.Scalar("INSERT INTO Etiquette (nom, utilisation, idPage, codeType, code, data) VALUES (@nom, @u, @p, @ct, @code, @data); SELECT CAST(SCOPE_IDENTITY() AS int)",
                              "@nom", e.name, "@u", CInt(e.utilisation), "@p", e.idPage, "@ct", CInt(e.codeType), "@code", e.code, "@data", e.ToXml(False)))
        RefreshList()
        ' Each inserted template becomes the current one.
        m_current = e
        Return e.id
    End Function

    ''' <summary>
    ''' layout is the page id stored as idPage.
    ''' </summary>
    Public Function CreateEtiq(ByVal name As String, ByVal layout As Integer, ByVal ct As codeTypeEnum, ByVal code As String, ByVal t As typeEtiqEnum) As cEtiq
        Dim e As New cEtiq With {.name = name, .idPage = layout, .utilisation = t}
        e.ChangeCode(ct, code)
        Insert(e)
        Return e
    End Function

    ''' <summary>Copie le modèle enregistré src sous le nom dst ; rend l'id de la copie.</summary>
    Public Function CopyEtiq(ByVal src As String, ByVal dst As String) As Integer
        ' Loads src, which briefly becomes current, then inserts it as a new row named dst. The
        ' copy then becomes current, and the src row is not changed.
        Dim e As cEtiq = LoadEtiq(CInt(Db.Scalar("SELECT id FROM Etiquette WHERE nom = @nom", "@nom", src)))
        e.name = dst
        Return Insert(e)
    End Function

    Public Sub DeleteEtiq()
        ' Does nothing without a current template. After a delete, SaveEtiq needs another template
        ' loaded or created first.
        If m_current Is Nothing Then Return
        Db.Exec("DELETE FROM Etiquette WHERE id = @id", "@id", m_current.id)
        m_current = Nothing
        RefreshList()
    End Sub

    ''' <summary>Enregistre le modèle courant ; rend son nom.</summary>
    Public Function SaveEtiq() As String
        ' Usage is not updated, so a template keeps the usage it was inserted with.
        Db.Exec("UPDATE Etiquette SET nom = @nom, idPage = @p, codeType = @ct, code = @code, data = @data WHERE id = @id",
                "@nom", m_current.name, "@p", m_current.idPage, "@ct", CInt(m_current.codeType), "@code", m_current.code, "@data", m_current.ToXml(False), "@id", m_current.id)
        Return m_current.name
    End Function

    ''' <summary>Crée le modèle name d'après un fichier .etiq, avec son format de page (repris s'il existe déjà sous ce nom).</summary>
    Public Function ImportEtiq(ByVal name As String, ByVal file As String) As cEtiq
        ' The name comes from the argument, while usage and price coding come from the file's root
        ' element.
        Dim e As New cEtiq With {.name = name}
        ' The file must contain a page element, as written by Export; PageId reads its attributes.
        Dim p As XmlElement = e.LoadXml(IO.File.ReadAllText(file))
        e.idPage = PageId(p)
        Insert(e)
        Return e
    End Function

    Private Function PageId(ByVal p As XmlElement) As Integer
        If gEtiqPageMgr Is Nothing Then
            gEtiqPageMgr = New cEtiqPageManager
            gEtiqPageMgr.Load()
        End If
        ' Page formats are matched by name only, so an existing format with the file's page name
        ' is reused even if its sizes differ.
        Dim found As cEtiqPage = gEtiqPageMgr.Pages.FirstOrDefault(Function(x) x.pageName = p.GetAttribute("nom"))
        ' A non-zero id means a page with this name already exists, and it is reused.
        If found.id <> 0 Then Return found.id
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        ' A new page is built from the file's attributes with no printer set. Save returns its id.
        Return gEtiqPageMgr.Save(New cEtiqPage With {.pageName = p.GetAttribute("nom"), .etiqWidth = Decimal.Parse(p.GetAttribute("w"), inv), .etiqHeight = Decimal.Parse(p.GetAttribute("h"), inv),
            .etiqSpaceWidth = Decimal.Parse(p.GetAttribute("sw"), inv), .etiqSpaceHeight = Decimal.Parse(p.GetAttribute("sh"), inv), .topSpace = Decimal.Parse(p.GetAttribute("t"), inv),
            .leftSpace = Decimal.Parse(p.GetAttribute("l"), inv), .nbEtiqCol = Short.Parse(p.GetAttribute("c"), inv), .nbEtiqRow = Short.Parse(p.GetAttribute("r"), inv),
            .printerName = "", .printSeparatePages = Boolean.Parse(p.GetAttribute("sep"))})
    End Function

    ''' <summary>
    ''' Crée ce qui manque des formats par défaut : la planche A4 de 3 x 8 étiquettes 70 x 37 mm, le
    ''' rouleau carte 85 x 54 mm, un modèle produit et un modèle carte de fidélité, choisis par défaut
    ''' quand leur usage n'en a pas.
    ''' </summary>
    Public Sub CreateDefault()
        ' The A4 sheet is 3 columns x 70 mm = 210 mm wide and 8 rows x 37 mm + 0.5 mm top = 296.5
        ' mm high, within 297 mm.
        Dim a4 As Integer = DefaultPage("Planche A4 3 x 8", 70, 37, 70, 37, 0.5D, 0, 3, 8, False)
        ' One 85 x 54 mm card per page, printed on separate pages.
        Dim carte As Integer = DefaultPage("Carte 85 x 54", 85, 54, 85, 54, 0, 0, 1, 1, True)
        ' Each tuple is: kind, text or field name, x, y, width and height in mm, font size in
        ' points, and bold.
        DefaultEtiq("Etiquette produit", typeEtiqEnum.Ticket, a4,
                    {(ctrlTypeEnum.Champ, "Modèle", 3.0F, 2.0F, 64.0F, 6.0F, 11.0F, True), (ctrlTypeEnum.Champ, "Couleur", 3.0F, 8.0F, 30.0F, 5.0F, 8.0F, False),
                     (ctrlTypeEnum.Champ, "Taille", 35.0F, 8.0F, 30.0F, 5.0F, 8.0F, False), (ctrlTypeEnum.Champ, "Prix de vente", 40.0F, 14.0F, 28.0F, 7.0F, 14.0F, True),
                     (ctrlTypeEnum.Champ, cEtiq.FieldCodePrix, 3.0F, 14.0F, 30.0F, 5.0F, 8.0F, False), (ctrlTypeEnum.CodeBarre, cEtiq.FieldCodeArticle, 3.0F, 21.0F, 64.0F, 15.0F, 8.0F, False)})
        DefaultEtiq("Carte de fidélité", typeEtiqEnum.Fidel, carte,
                    {(ctrlTypeEnum.Texte, "Carte de fidélité", 5.0F, 4.0F, 75.0F, 8.0F, 14.0F, True), (ctrlTypeEnum.Champ, "Nom", 5.0F, 16.0F, 40.0F, 6.0F, 10.0F, False),
                     (ctrlTypeEnum.Champ, "Prénom", 45.0F, 16.0F, 35.0F, 6.0F, 10.0F, False), (ctrlTypeEnum.CodeBarre, cEtiq.FieldNumCarte, 5.0F, 28.0F, 60.0F, 20.0F, 8.0F, False)})
    End Sub

    Private Function DefaultPage(ByVal nom As String, ByVal w As Decimal, ByVal h As Decimal, ByVal sw As Decimal, ByVal sh As Decimal, ByVal t As Decimal, ByVal l As Decimal,
                                 ByVal c As Short, ByVal r As Short, ByVal sep As Boolean) As Integer
        If gEtiqPageMgr Is Nothing Then gEtiqPageMgr = New cEtiqPageManager
        ' Load runs on every call, not only when the manager is created, before the name is looked
        ' up.
        gEtiqPageMgr.Load()
        Dim p As cEtiqPage = gEtiqPageMgr.Pages.FirstOrDefault(Function(x) x.pageName = nom)
        If p.id <> 0 Then Return p.id
        Return gEtiqPageMgr.Save(New cEtiqPage With {.pageName = nom, .etiqWidth = w, .etiqHeight = h, .etiqSpaceWidth = sw, .etiqSpaceHeight = sh, .topSpace = t, .leftSpace = l,
                                                     .nbEtiqCol = c, .nbEtiqRow = r, .printerName = "", .printSeparatePages = sep})
    End Function

    ''' <summary>
    ''' Skipped entirely when a template with this name already exists, in any usage. New default
    ''' templates use barcode price coding.
    ''' </summary>
    Private Sub DefaultEtiq(ByVal nom As String, ByVal t As typeEtiqEnum, ByVal page As Integer, ByVal ctrls() As (k As ctrlTypeEnum, txt As String, x As Single, y As Single, w As Single, h As Single, f As Single, b As Boolean))
        If EtiqNameExists(nom) Then Return
        Dim e As New cEtiq With {.name = nom, .utilisation = t, .idPage = page, .codeType = codeTypeEnum.CODE_BARRE}
        For Each d In ctrls
            Dim c As cEtiqControl = cEtiqControl.Create(d.k, d.txt)
            c.x = d.x : c.y = d.y : c.width = d.w : c.height = d.h : c.fontSize = d.f : c.bold = d.b
            e.Controls.Add(c)
        Next
        Insert(e)
        ' The new template becomes the default only when its usage has none. SetDefaultEtiq clears
        ' the flag on every other template of that usage.
        If Not Utils.HasDefaultEtiq(t) Then Utils.SetDefaultEtiq(t, e.id)
    End Sub

    ''' <summary>
    ''' Only clears in-memory state; the manager holds no database resources of its own.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        etiqListArray.Clear()
        m_current = Nothing
    End Sub
End Class
