''' <summary>
''' Recherche de stock : magasins, filtre produit, puis une grille remplie par une requête sur les
''' magasins choisis (filterMag) et les critères du filtre.
''' </summary>
Public Class frmStockRech
    Inherits frmBaseRech

    Protected WithEvents UcProdFilter1 As slStVt.ucBaseProdFilter

    Public Sub New()
        If slBase.defs.MyPoste IsNot Nothing AndAlso slBase.defs.MyPoste.LoadSimpleProductFilter Then
            UcProdFilter1 = New slStVt.ucProdFilterQuick(Nothing)
        Else
            UcProdFilter1 = New slStVt.ucProdFilter(Nothing)
        End If
        UcProdFilter1.Location = New Point(330, 4)
        szDialog.Controls.Add(UcProdFilter1)
        ClientSize = New Size(720, 560)
        gbResult.Location = New Point(8, UcProdFilter1.Bottom + 4)
        gbResult.Size = New Size(704, 480 - UcProdFilter1.Bottom)
        hasTotalRow = True
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        UcProdFilter1.Init(False)
    End Sub

    ''' <summary>Condition des magasins choisis et du filtre produit, à ajouter après WHERE.</summary>
    Protected Function StockWhere(ByVal magCol As String) As String
        Dim f As String = magCol & " IN (SELECT id FROM filterMag WHERE uid = @uid)"
        If UcProdFilter1.HasFilter Then f &= " AND " & UcProdFilter1.Filter
        Return f
    End Function

    ''' <summary>Ajoute une ligne de grille par ligne lue, colonnes dans l'ordre de colList.</summary>
    Protected Function FillFromQuery(ByVal sql As String, ByVal ParamArray p() As Object) As Integer
        Dim n As Integer
        BeginDatabaseSearch()
        Using cmd As SqlCommand = NewCommand(sql, p)
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim row As Integer = fgResult.Rows.Add().Index
                    For c As Integer = 0 To r.FieldCount - 1
                        fgResult(row, c) = If(IsDBNull(r(c)), Nothing, r(c))
                    Next
                    n += 1
                End While
            End Using
        End Using
        EndDatabaseSearch()
        Return n
    End Function

    Protected Overrides Sub PrepareHeaders()
        SetDefaultHeaderTable(Nothing)
        If UcProdFilter1.HasFilter Then filterTable = UcProdFilter1.GetFilterHeader(cp)
    End Sub

    Private Sub UcProdFilter1_FilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UcProdFilter1.FilterChanged
        OnElemChanged()
    End Sub
End Class
