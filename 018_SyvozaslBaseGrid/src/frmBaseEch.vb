Imports C1.Win.C1Input
Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Échéancier : pour chaque magasin sélectionné trois lignes (échues, à échoir, total) et douze
''' colonnes de mois à partir du mois de référence dtpRef (la ligne 0 porte la date du mois).
''' Colonnes : 0 magasin, 1 libellé, 2 id du magasin, 3 type de ligne, 4 à 15 les mois.
''' </summary>
Public Class frmBaseEch
    Inherits frmBaseGrid

    Protected Friend WithEvents elemSel As New ucBaseElemSel With {.Name = "elemSel", .Location = New Point(8, 8)}
    Protected Friend WithEvents Label1 As New Label With {.Name = "Label1", .Text = "Mois de référence", .Location = New Point(300, 12), .AutoSize = True}
    Protected Friend WithEvents dtpRef As New C1DateEdit With {.Name = "dtpRef", .Location = New Point(410, 8), .Size = New Size(100, 20)}
    Protected Friend WithEvents btSearch As New Button With {.Name = "btSearch", .Text = "Rechercher", .Location = New Point(395, 384), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected Friend WithEvents lblNoResult As New Label With {.Name = "lblNoResult", .Text = "Aucun résultat", .ForeColor = Color.Red, .Location = New Point(8, 388), .AutoSize = True, .Visible = False, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}

    Protected Const FirstMonthCol As Integer = 4
    Protected Const NbMonths As Integer = 12
    ''' <summary>Nombre de magasins affichés (trois lignes chacun).</summary>
    Protected magCount As Integer
    ''' <summary>Trois lignes par décade du mois (1-10, 11-20, 21-fin ; colonne 3 : 1 à 3) au lieu d'échues / à échoir / total.</summary>
    Protected periodLines As Boolean
    Private ReadOnly magRows As New Dictionary(Of Integer, Integer)

    Public Sub New()
        szDialog.Controls.AddRange(New Control() {elemSel, Label1, dtpRef, btSearch, lblNoResult})
        AcceptButton = btSearch
        dtpRef.Value = Today
        hasTotalRow = False
    End Sub

    Public Overloads Function ShowDialog() As DialogResult
        Return MyBase.ShowDialog()
    End Function

    Private Function RefMonth() As Date
        Dim d As Date = CDate(dtpRef.Value)
        Return New Date(d.Year, d.Month, 1)
    End Function

    ''' <summary>Prépare les colonnes des mois et les trois lignes (vides) de chaque magasin sélectionné.</summary>
    Protected Sub SetGridDisplay()
        fgResult.Rows.Count = fixedRows
        fgResult.Cols.Count = FirstMonthCol + NbMonths
        fgResult.Cols(0).Caption = "Magasin"
        fgResult.Cols(1).Caption = "Échéances"
        fgResult.Cols(2).Visible = False
        fgResult.Cols(3).Visible = False
        For m As Integer = 0 To NbMonths - 1
            Dim c As Integer = FirstMonthCol + m
            fgResult(0, c) = RefMonth.AddMonths(m)
            fgResult.Cols(c).DataType = GetType(Double)
            fgResult.Cols(c).Format = "C"
            fgResult.Cols(c).Caption = RefMonth.AddMonths(m).ToString("MMM yyyy")
        Next
        magRows.Clear()
        Dim mags As C1.Data.C1DataView = gMagSelector.SelectedElemList()
        magCount = mags.Count
        For i As Integer = 0 To magCount - 1
            magRows(CInt(mags(i)("id"))) = fixedRows + i * 3
            Dim labels() As String = If(periodLines, {"Du 1 au 10", "Du 11 au 20", "Du 21 à la fin"}, {"Échues", "À échoir", "Total"})
            For k As Integer = 0 To 2
                Dim r As C1.Win.C1FlexGrid.Row = fgResult.Rows.Add()
                r(0) = mags(i)("raison_sociale")
                r(1) = labels(k)
                r(2) = mags(i)("id")
                r(3) = If(periodLines, k + 1, k)
            Next
        Next
    End Sub

    ''' <summary>Ligne du magasin idMag pour l'échéance d (échue avant aujourd'hui, sinon à échoir).</summary>
    Protected Function GetGridLine(ByVal d As Date, ByVal idMag As Object) As Integer
        Dim r As Integer
        If Not magRows.TryGetValue(CInt(idMag), r) Then Return -1
        Return r + If(periodLines, Math.Min((d.Day - 1) \ 10, 2), If(d < Today, 0, 1))
    End Function

    ''' <summary>Colonne du mois de d.</summary>
    Protected Function GetGridCol(ByVal d As Date) As Integer
        Return FirstMonthCol + (d.Year - RefMonth.Year) * 12 + d.Month - RefMonth.Month
    End Function

    ''' <summary>La troisième ligne de chaque magasin reçoit la somme des deux autres.</summary>
    Protected Overrides Sub PostFillGrid()
        If periodLines Then Return
        For Each r As Integer In magRows.Values
            For c As Integer = FirstMonthCol To FirstMonthCol + NbMonths - 1
                fgResult(r + 2, c) = CDbl(If(fgResult(r, c), 0.0)) + CDbl(If(fgResult(r + 1, c), 0.0))
            Next
        Next
    End Sub

    Protected Overrides Sub ShowResultCount(ByVal rows As Integer)
        MyBase.ShowResultCount(rows)
        lblNoResult.Visible = (rows = 0)
    End Sub

    Private Sub btSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSearch.Click
        ProcessStartSearch()
    End Sub
End Class
