''' <summary>
''' Choix des éléments d'une recherche (magasins, clients…) : un libellé, la sélection en cours et
''' un bouton qui ouvre le dialogue de choix du sélecteur (un seul élément si SingleSelection).
''' </summary>
Public Class ucBaseElemSel
    Inherits UserControl

    Protected Friend lblTitle As New Label With {.Name = "lblTitle", .Text = "Magasins", .Location = New Point(0, 4), .Size = New Size(84, 16)}
    Protected Friend lblSel As New Label With {.Name = "lblSel", .Location = New Point(86, 4), .Size = New Size(124, 16), .AutoEllipsis = True, .ForeColor = Color.Blue, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected Friend WithEvents btSelect As New Button With {.Name = "btSelect", .Text = "...", .Location = New Point(212, 0), .Size = New Size(28, 22), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Private m_selector As cBaseElemSel
    ' Élément affiché par une sélection simple ; le sélecteur a pu tout sélectionner depuis (« Tous les magasins »).
    Private shownId As Integer

    Public Event ElemChanged As EventHandler

    Public Sub New()
        Size = New Size(240, 24)
        Controls.AddRange(New Control() {lblTitle, lblSel, btSelect})
    End Sub

    ''' <summary>Sélecteur dont la sélection est affichée et modifiée (gMagSelector par défaut).</summary>
    Public Property Selector() As cBaseElemSel
        Get
            Return If(m_selector, gMagSelector)
        End Get
        Set(ByVal value As cBaseElemSel)
            m_selector = value
            RefreshSelection()
        End Set
    End Property

    Public Property SingleSelection As Boolean

    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    Public Property LabelVisibility() As Boolean
        Get
            Return lblTitle.Visible
        End Get
        Set(ByVal value As Boolean)
            lblTitle.Visible = value
        End Set
    End Property

    Public Property MonoSelectionId() As Integer
        Get
            Return If(SingleSelection AndAlso shownId <> 0, shownId, Selector.SelectedElemId)
        End Get
        Set(ByVal value As Integer)
            ' Valeur du concepteur, posée avant que la fenêtre ne donne au contrôle son sélecteur : rien à choisir.
            If m_selector Is Nothing AndAlso Parent Is Nothing Then Return
            Selector.MonoSelection = value
            RefreshSelection()
        End Set
    End Property

    Public ReadOnly Property MonoSelectionName() As String
        Get
            Return Selector.ElemName(MonoSelectionId)
        End Get
    End Property

    ''' <summary>En sélection simple, garde un seul élément (le premier sélectionné) ; la sélection d'avant revient à la fermeture de la fenêtre.</summary>
    Public Sub InitSelectionMode()
        If SingleSelection AndAlso Selector.SelectedElemCount <> 1 AndAlso Selector.ElemCount > 0 Then
            Dim sel As cBaseElemSel = Selector, f As Form = FindForm()
            If f IsNot Nothing Then sel.SaveMagSelection() : AddHandler f.FormClosed, Sub() sel.RestoreMagSelection()
            Selector.MonoSelection = If(Selector.SelectedElemCount > 0, Selector.SelectedElemId, CInt(Selector.ElemList()(0)("id")))
        End If
        RefreshSelection()
    End Sub

    ''' <summary>Réécrit la sélection simple affichée là où les vues la lisent ; une sélection multiple reste telle quelle.</summary>
    Public Sub StoreMonoSelection()
        If SingleSelection Then Selector.MonoSelection = MonoSelectionId
    End Sub

    Public Sub RefreshSelection()
        If Selector Is Nothing Then Return
        lblSel.Text = Selector.Title
        shownId = Selector.SelectedElemId
    End Sub

    Private Sub btSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSelect.Click
        Dim ok As Boolean
        If SingleSelection Then
            Dim name As String = "", id As Integer
            ok = Selector.SelectOneElem(name, id, Title)
        Else
            ok = Selector.SelectMultiElem(Title)
        End If
        If ok Then
            RefreshSelection()
            RaiseEvent ElemChanged(Me, EventArgs.Empty)
        End If
    End Sub
End Class
