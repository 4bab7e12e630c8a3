''' <summary>Recherche des fenêtres de caisse : magasins, période, grille remplie par une requête.</summary>
Public Class frmBaseRechCaisse
    Inherits frmBaseRech

    Protected Friend WithEvents ucDateSel As New ucDateRange With {.Name = "ucDateSel", .Location = New Point(300, 4)}

    Public Sub New()
        szDialog.Controls.Add(ucDateSel)
        gbResult.Location = New Point(8, 80)
        gbResult.Size = New Size(624, 296)
        hasTotalRow = True
        totalLabelCol = 1
    End Sub

    Protected Overrides Sub InitializeDialog()
        elemSel.Selector = gMagSelector
    End Sub

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(ucDateSel)
    End Sub

    ''' <summary>La période cherchée est retenue pour les fenêtres suivantes, comme dans les autres recherches.</summary>
    Protected Overrides Function PreProcessSearch() As Boolean
        ucDateSel.Store()
        Return MyBase.PreProcessSearch()
    End Function

    ''' <summary>Période choisie sur colDate et magasins sélectionnés sur colMag ; args reçoit les dates.</summary>
    Protected Function PeriodFilter(ByVal colDate As String, ByVal colMag As String, ByVal args As List(Of Object)) As String
        Dim f As String = String.Format("{0} >= @p{1} AND {0} < @p{2}", colDate, args.Count, args.Count + 1)
        args.Add(ucDateSel.StartDate.Date)
        args.Add(ucDateSel.EndDate.Date.AddDays(1))
        Dim mags As String = If(gMagSelector Is Nothing, "", gMagSelector.BuildElemFilter(colMag))
        If mags <> "" Then f &= " AND " & mags
        Return f
    End Function

    ''' <summary>Une ligne de grille par ligne de la requête, colonne pour colonne ; rend leur nombre.</summary>
    Protected Function FillFromQuery(ByVal sql As String, ByVal args As List(Of Object)) As Integer
        BeginDatabaseSearch()
        Dim t As DataTable = LoadTable(sql, args.ToArray())
        For Each dr As DataRow In t.Rows
            Dim row As Row = fgResult.Rows.Add()
            For c As Integer = 0 To t.Columns.Count - 1
                Dim v As Object = dr(c)
                row(c) = If(IsDBNull(v), Nothing, If(TypeOf v Is Decimal, CDbl(v), v))
            Next
        Next
        EndDatabaseSearch()
        Return t.Rows.Count
    End Function
End Class
