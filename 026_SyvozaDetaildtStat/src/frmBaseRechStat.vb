Imports Syvoza.slStVt

''' <summary>
''' Recherche statistique : magasins (elemSel), période (ucDateSel), filtre produit facultatif
''' (ucFilter) ; la grille est remplie par une requête sur les tables de statistiques.
''' </summary>
Public Class frmBaseRechStat
    Inherits frmBaseRech

    Protected Friend WithEvents ucDateSel As New ucDateRange With {.Name = "ucDateSel", .Location = New Point(300, 4)}
    Protected Friend ucFilter As ucProdFilter
    Protected typeStat As TypeStatEnum = TypeStatEnum.Ventes

    Public Sub New()
        ClientSize = New Size(700, 480)
        szDialog.Controls.Add(ucDateSel)
        gbResult.Location = New Point(8, 80)
        gbResult.Size = New Size(684, 336)
        hasTotalRow = True
        totalLabelCol = 1
    End Sub

    Public Overloads Function ShowDialog(ByVal type As TypeStatEnum) As DialogResult
        typeStat = type
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Pose le filtre produit sous les magasins ; la grille descend d'autant.</summary>
    Protected Sub AddProdFilter()
        ucFilter = New ucProdFilter(Nothing) With {.Name = "ucFilter", .Location = New Point(8, 34)}
        szDialog.Controls.Add(ucFilter)
        Dim top As Integer = ucFilter.Bottom + 4
        gbResult.SetBounds(8, top, gbResult.Width, gbResult.Bottom - top)
    End Sub

    Protected Overrides Sub InitializeDialog()
        elemSel.Selector = gMagSelector
        If ucFilter IsNot Nothing Then ucFilter.Init(False)
    End Sub

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(ucDateSel)
        If ucFilter IsNot Nothing AndAlso ucFilter.HasFilter Then filterTable = ucFilter.GetFilterHeader(cp)
    End Sub

    Private Sub ucDateSel_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ucDateSel.ValueChanged
        If Not initializingForm Then OnElemChanged()
    End Sub

    ''' <summary>La période cherchée est retenue pour les fenêtres suivantes, comme dans les autres recherches.</summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        ucDateSel.Store()
        Return MyBase.PreProcessSearch()
    End Function

    ''' <summary>Période choisie sur colDate et magasins sélectionnés sur colMag ; args reçoit les dates.</summary>
    Protected Function PeriodFilter(ByVal colDate As String, ByVal colMag As String, ByVal args As List(Of Object)) As String
        Return PeriodFilter(colDate, colMag, args, ucDateSel.StartDate.Date, ucDateSel.EndDate.Date)
    End Function

    Protected Function PeriodFilter(ByVal colDate As String, ByVal colMag As String, ByVal args As List(Of Object), ByVal du As Date, ByVal au As Date) As String
        Dim f As String = String.Format("{0} >= @p{1} AND {0} < @p{2}", colDate, args.Count, args.Count + 1)
        args.Add(du)
        args.Add(au.AddDays(1))
        Dim mags As String = If(gMagSelector Is Nothing, "", gMagSelector.BuildElemFilter(colMag))
        If mags <> "" Then f &= " AND " & mags
        Return f
    End Function

    ''' <summary>
    ''' Lignes d'achat (StatAchat) ou de vente (StatVente) de la période et des magasins, avec le
    ''' modèle, le fournisseur, la catégorie et le magasin, filtrées par le filtre produit. CAchats :
    ''' ventes des articles achetés dans l'année du début de période ; CVentes : ventes des articles
    ''' achetés avant cette année.
    ''' </summary>
    Protected Function StatSource(ByVal args As List(Of Object)) As String
        Dim s As String = "SELECT s.idMag, m.raison_sociale AS nomMag, s.idArt, s.date, s.quantite, s.prixAchat, s.prixVente, " &
            "a.idMod, a.nomMod, a.idFourn, a.fourn, a.idCat, a.cat, a.idSCat, a.SCat " &
            "FROM " & If(typeStat = TypeStatEnum.Achats, "StatAchat", "StatVente") & " s JOIN ArtInfo a ON a.idArt = s.idArt " &
            "LEFT JOIN FournMag m ON m.id = s.idMag WHERE " & PeriodFilter("s.date", "s.idMag", args)
        If typeStat = TypeStatEnum.CAchats OrElse typeStat = TypeStatEnum.CVentes Then
            s &= String.Format(" AND EXISTS (SELECT 1 FROM StatAchat sa WHERE sa.idArt = s.idArt AND sa.date {0} @p{1})",
                               If(typeStat = TypeStatEnum.CAchats, ">=", "<"), args.Count)
            args.Add(New Date(ucDateSel.StartDate.Year, 1, 1))
        End If
        s = "(" & s & ") x"
        If ucFilter IsNot Nothing AndAlso ucFilter.HasFilter Then s &= " WHERE " & ucFilter.Filter
        Return s
    End Function

    ''' <summary>Titre de la fenêtre selon le type de statistiques.</summary>
    Protected Function StatTitle(ByVal what As String) As String
        Select Case typeStat
            Case TypeStatEnum.Achats : Return what & " des achats"
            Case TypeStatEnum.CAchats : Return what & " des ventes d'articles achetés dans l'année"
            Case TypeStatEnum.CVentes : Return what & " des ventes d'articles achetés antérieurement"
            Case Else : Return what & " des ventes"
        End Select
    End Function

    ''' <summary>Une ligne de grille par ligne de la table, colonne pour colonne.</summary>
    Protected Function FillFromTable(ByVal t As DataTable) As Integer
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            For c As Integer = 0 To t.Columns.Count - 1
                Dim v As Object = dr(c)
                row(c) = If(IsDBNull(v), Nothing, If(TypeOf v Is Decimal, CDbl(v), v))
            Next
        Next
        Return t.Rows.Count
    End Function

    Protected Function FillFromQuery(ByVal sql As String, ByVal args As List(Of Object)) As Integer
        BeginDatabaseSearch()
        Try
            Return FillFromTable(LoadTable(sql, args.ToArray()))
        Finally
            EndDatabaseSearch()
        End Try
    End Function
End Class
