Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Fenêtre de recherche : sélection des éléments (magasins…), bouton Rechercher, message quand
''' rien n'est trouvé, puis la grille de frmBaseGrid.
''' </summary>
Public Class frmBaseRech
    Inherits frmBaseGrid

    Protected Friend WithEvents elemSel As New ucBaseElemSel With {.Name = "elemSel", .Location = New Point(8, 8)}
    Protected Friend WithEvents btSearch As New Button With {.Name = "btSearch", .Text = "Rechercher", .Location = New Point(395, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents lblNoResult As New Label With {.Name = "lblNoResult", .Text = "Aucun résultat", .ForeColor = Color.Red, .Location = New Point(8, 388), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Private m_ElemSelectorType As FilterTableType = FilterTableType.Detail

    ''' <summary>La recherche peut être mémorisée avec les options de la fenêtre.</summary>
    Protected canSaveRequest As Boolean = True

    Public Sub New()
        szDialog.Controls.AddRange(New Control() {elemSel, btSearch, lblNoResult})
        AcceptButton = btSearch
    End Sub

    ''' <summary>Éléments proposés par elemSel : magasins, magasins et clients, ou le dépôt seul.</summary>
    Public Property ElemSelectorType() As FilterTableType
        Get
            Return m_ElemSelectorType
        End Get
        Set(ByVal value As FilterTableType)
            m_ElemSelectorType = value
        End Set
    End Property

    Public Overloads Function ShowDialog() As DialogResult
        Return MyBase.ShowDialog()
    End Function

    Private Sub frmBaseRech_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode Then Return
        Select Case m_ElemSelectorType
            Case FilterTableType.DestProd
                elemSel.Title = "Destinataires"
                elemSel.Selector = gCliMagSelector
            Case FilterTableType.DepotsOnly
                elemSel.Title = "Dépôt"
                elemSel.SingleSelection = True
                elemSel.Enabled = False
                ' The depot is selected while the form is open; the user's selection comes back on closing.
                Dim sel As cMagSel = gMagSelector
                If sel IsNot Nothing Then
                    sel.SaveMagSelection()
                    sel.MonoSelection = gGlobalOptions.IdDepot
                    AddHandler FormClosed, Sub() sel.RestoreMagSelection()
                End If
        End Select
        If elemSel.Selector IsNot Nothing Then elemSel.InitSelectionMode()
        ' Caché une fois la fenêtre à sa taille : sous Mono un contrôle caché ne suit pas ses ancres (la ligne des boutons).
        lblNoResult.Visible = False
        EnableActionButtons(False)
    End Sub

    Protected Overrides Sub ShowResultCount(ByVal rows As Integer)
        MyBase.ShowResultCount(rows)
        ' Un autre texte que « Aucun résultat » posé par PostFillGrid (le nombre de cartes…) reste affiché.
        If rows = 0 Then
            lblNoResult.Text = "Aucun résultat"
            lblNoResult.Visible = True
        ElseIf lblNoResult.Text = "Aucun résultat" Then
            lblNoResult.Visible = False
        End If
    End Sub

    ''' <summary>La sélection a changé : les résultats affichés ne correspondent plus, ni leur nombre.</summary>
    Protected Overridable Sub OnElemChanged()
        CleanGrid()
        lblNoResult.Visible = False
        statusText.Text = ""
        EnableActionButtons(False)
    End Sub

    Private Sub elemSel_ElemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles elemSel.ElemChanged
        OnElemChanged()
    End Sub

    Private Sub btSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSearch.Click
        ProcessStartSearch()
    End Sub
End Class
