' Builds four cascading combo filters for supplier, category, subcategory and model, and turns the
' choices into a condition on idFourn, idCat, idSCat and idMod. Init loads the supplier and
' category lists, then fills subcategories from the category and models from all three other
' choices. Each later change repeats that cascade and raises FilterChanged. The filling flag
' suppresses the selection events that refilling triggers. Until Init has run, idFourn reports the
' value that was set or copied from the template.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>
''' Filtre produit : fournisseur, catégorie, sous-catégorie et modèle. Filter rend la condition SQL
''' sur les colonnes idFourn, idCat, idSCat et idMod des vues de recherche.
''' </summary>
Public Class ucBaseProdFilter
    Inherits UserControl

    Protected WithEvents cbFourn As New ComboBox, cbCat As New ComboBox, cbSCat As New ComboBox, cbMod As New ComboBox
    Protected lblFourn As New Label With {.Text = "Fournisseur"}, lblCat As New Label With {.Text = "Catégorie"},
        lblSCat As New Label With {.Text = "Sous-catégorie"}, lblMod As New Label With {.Text = "Modèle"}
    Public Property AllowBarCode As Boolean
    Public Property AllowZeroBarCode As Boolean
    ''' <summary>
    ''' _idFourn is the supplier wanted before the lists exist. The filling flag is True while a
    ''' combo is being refilled.
    ''' </summary>
    Private _idFourn As Integer = -1, filling As Boolean

    Public Event FilterChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        Dim y As Integer = 4
        For Each p In {New Object() {lblFourn, cbFourn}, New Object() {lblCat, cbCat}, New Object() {lblSCat, cbSCat}, New Object() {lblMod, cbMod}}
            Dim l As Label = p(0), cb As ComboBox = p(1)
            l.Location = New Point(4, y + 3) : l.AutoSize = True
            cb.Location = New Point(100, y) : cb.Width = 160 : cb.DropDownStyle = ComboBoxStyle.DropDownList
            Controls.Add(l) : Controls.Add(cb)
            y += 26
        Next
        Size = New Size(270, y + 4)
    End Sub

    ''' <summary>Copie la position et les réglages du filtre posé par le concepteur.</summary>
    Protected Sub New(ByVal template As ucBaseProdFilter)
        ' Me.New lays out the controls first. The template then overrides position, size and
        ' settings, including the pending supplier.
        Me.New()
        If template Is Nothing Then Return
        Name = template.Name : Location = template.Location : Size = template.Size
        Anchor = template.Anchor : Dock = template.Dock : TabIndex = template.TabIndex
        AllowBarCode = template.AllowBarCode : AllowZeroBarCode = template.AllowZeroBarCode : _idFourn = template._idFourn
    End Sub

    Public Property idFourn As Integer
        Get
            ' Before Init the combo is empty, so the stored _idFourn is returned.
            Return SelId(cbFourn, _idFourn)
        End Get
        Set(ByVal value As Integer)
            _idFourn = value
            SelectId(cbFourn, value)
        End Set
    End Property

    Private Shared Function SelId(ByVal cb As ComboBox, ByVal def As Integer) As Integer
        Dim it As cListItem = TryCast(cb.SelectedItem, cListItem)
        ' An empty combo returns the default. Otherwise "(tous)" (id -1) or no selection gives -1.
        If cb.Items.Count = 0 Then Return def
        Return If(it Is Nothing OrElse it.ID < 0, -1, it.ID)
    End Function

    Private Shared Sub SelectId(ByVal cb As ComboBox, ByVal id As Integer)
        For i As Integer = 0 To cb.Items.Count - 1
            ' Selects the first item with that id. An id not in the list leaves the selection
            ' unchanged.
            If CType(cb.Items(i), cListItem).ID = id Then cb.SelectedIndex = i : Return
        Next
    End Sub

    Public ReadOnly Property HasFournFilter As Boolean
        Get
            Return idFourn >= 0
        End Get
    End Property

    Public ReadOnly Property HasFilter As Boolean
        Get
            ' True as soon as any criterion is set, because Filter is empty only when all four are
            ' at "(tous)".
            Return Filter.Length > 0
        End Get
    End Property

    Public ReadOnly Property Filter As String
        Get
            ' Example: supplier 12, category "(tous)", subcategory 5 give "idFourn = 12 AND idSCat
            ' = 5". With nothing chosen the result is an empty string.
            Dim s As New List(Of String)
            If idFourn >= 0 Then s.Add("idFourn = " & idFourn)
            If SelId(cbCat, -1) >= 0 Then s.Add("idCat = " & SelId(cbCat, -1))
            If SelId(cbSCat, -1) >= 0 Then s.Add("idSCat = " & SelId(cbSCat, -1))
            If SelId(cbMod, -1) >= 0 Then s.Add("idMod = " & SelId(cbMod, -1))
            Return String.Join(" AND ", s)
        End Get
    End Property

    ''' <summary>Tableau des critères choisis, pour l'en-tête d'une impression.</summary>
    Public Function GetFilterHeader(ByVal cp As cGridPrinter) As C1.C1Preview.RenderTable
        Dim t As C1.C1Preview.RenderTable = cp.PrepareHeaderTable()
        ' Only the chosen criteria get a row, packed from row 0 with their label text and
        ' displayed name.
        Dim r As Integer = 0
        For Each p In {New Object() {lblFourn, cbFourn}, New Object() {lblCat, cbCat}, New Object() {lblSCat, cbSCat}, New Object() {lblMod, cbMod}}
            Dim cb As ComboBox = p(1)
            If SelId(cb, -1) >= 0 Then
                t.Cells(r, 0).Text = CType(p(0), Label).Text & " :"
                t.Cells(r, 1).Text = cb.Text
                r += 1
            End If
        Next
        Return t
    End Function

    ''' <summary>Charge les listes ; keepSelection garde les choix en cours.</summary>
    Public Sub Init(ByVal keepSelection As Boolean)
        ' With keepSelection the current supplier is kept. Otherwise the one set or copied earlier
        ' is used. The category always returns to "(tous)".
        Dim f As Integer = If(keepSelection, idFourn, _idFourn)
        ' Refilling raises SelectedIndexChanged. The flag stops the cascade until both lists are
        ' ready, and then the dependent lists are filled once explicitly.
        filling = True
        Fill(cbFourn, "SELECT id, raison_sociale FROM FournMag WHERE type = 1 ORDER BY raison_sociale", Nothing)
        Fill(cbCat, "SELECT id, nom FROM Categorie ORDER BY nom", Nothing)
        SelectId(cbFourn, f)
        filling = False
        FillSCat() : FillMod()
    End Sub

    Private Sub Fill(ByVal cb As ComboBox, ByVal sql As String, ByVal params As Dictionary(Of String, Object))
        cb.Items.Clear()
        ' Every list starts with "(tous)" (id -1), which is selected after loading and means no
        ' condition.
        cb.Items.Add(New cListItem("(tous)", -1))
        Using cmd As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            If params IsNot Nothing Then
                For Each kv In params
                    cmd.Parameters.AddWithValue(kv.Key, kv.Value)
                Next
            End If
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    cb.Items.Add(New cListItem(CStr(r(1)), CInt(r(0))))
                End While
            End Using
        End Using
        cb.SelectedIndex = 0
    End Sub

    Private Sub FillSCat()
        filling = True
        ' A parameter below 0 disables its condition. Category "(tous)" therefore lists every
        ' subcategory, while category 3 lists only those with idCat = 3.
        Fill(cbSCat, "SELECT id, nom FROM SousCategorie WHERE idCat = @c OR @c < 0 ORDER BY nom", New Dictionary(Of String, Object) From {{"@c", SelId(cbCat, -1)}})
        filling = False
    End Sub

    Private Sub FillMod()
        filling = True
        ' Each -1 parameter lifts its condition, so models are narrowed only by the criteria that
        ' are actually chosen.
        Fill(cbMod, "SELECT id, nom FROM (SELECT idMod AS id, nomMod AS nom, idFourn, idCat, idSCat FROM ModInfo) m WHERE (idFourn = @f OR @f < 0) AND (idCat = @c OR @c < 0) AND (idSCat = @s OR @s < 0) ORDER BY nom",
             New Dictionary(Of String, Object) From {{"@f", idFourn}, {"@c", SelId(cbCat, -1)}, {"@s", SelId(cbSCat, -1)}})
        filling = False
    End Sub

    Private Sub cb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbFourn.SelectedIndexChanged, cbCat.SelectedIndexChanged, cbSCat.SelectedIndexChanged, cbMod.SelectedIndexChanged
        If filling Then Return
        ' A category change refills the subcategories and then the models. A supplier or
        ' subcategory change refills the models only. A model change refills nothing. Every change
        ' raises FilterChanged.
        If sender Is cbCat Then FillSCat()
        If sender IsNot cbMod Then FillMod()
        RaiseEvent FilterChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Enregistre les listes du filtre sous Data\ pour un poste déconnecté.</summary>
    Public Sub SaveXML()
        Using ds As New DataSet("ProdFilter")
            For Each t In {"FournMag", "Categorie", "SousCategorie", "Model"}
                ' Appelé sur le fil de la synchronisation : sa propre connexion, la connexion commune reste à l'interface.
                Using da As New SqlDataAdapter("SELECT * FROM " & t, gDBConfigMgr.cxString)
                    da.Fill(ds, t)
                End Using
            Next
            ' WriteSchema stores the column types with the data. The Data folder under the
            ' start-up path must already exist.
            ds.WriteXml(IO.Path.Combine(Application.StartupPath, "Data", "ProdFilter.xml"), XmlWriteMode.WriteSchema)
        End Using
    End Sub
End Class

''' <summary>Filtre produit complet : tous les critères.</summary>
Public Class ucProdFilter
    Inherits ucBaseProdFilter
    Public Sub New(ByVal template As ucBaseProdFilter)
        MyBase.New(template)
    End Sub
End Class

''' <summary>Filtre produit simplifié : fournisseur et modèle seulement.</summary>
Public Class ucProdFilterQuick
    Inherits ucBaseProdFilter
    Public Sub New(ByVal template As ucBaseProdFilter)
        MyBase.New(template)
        ' The hidden category and subcategory combos stay on "(tous)" after Init, so Filter and
        ' FillMod treat them as unset.
        For Each c As Control In New Control() {lblCat, cbCat, lblSCat, cbSCat}
            c.Visible = False
        Next
        ' The model row moves up into the category row, and the height shrinks to end just below
        ' it.
        lblMod.Top = lblCat.Top : cbMod.Top = cbCat.Top
        Height = cbMod.Bottom + 4
    End Sub
End Class
