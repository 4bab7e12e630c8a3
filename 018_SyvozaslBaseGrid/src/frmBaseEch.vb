Imports C1.Win.C1Input
Imports Syvoza.slBase
Imports Syvoza.slCommun

''' <summary>
''' Échéancier : pour chaque magasin sélectionné trois lignes (échues, à échoir, total) et douze
''' colonnes de mois à partir du mois de référence dtpRef (la ligne 0 porte la date du mois).
''' Colonnes : 0 magasin, 1 libellé, 2 id du magasin, 3 type de ligne, 4 à 15 les mois.
''' Le choix des magasins, Rechercher et « Aucun résultat » sont ceux de frmBaseRech.
''' </summary>
Public Class frmBaseEch
    Inherits frmBaseRech

    Protected Friend WithEvents Label1 As New Label With {.Name = "Label1", .Text = "Mois de référence", .Location = New Point(300, 12), .AutoSize = True}
    Protected Friend WithEvents dtpRef As New C1DateEdit With {.Name = "dtpRef", .Location = New Point(410, 8), .Size = New Size(100, 20)}

    Protected Const FirstMonthCol As Integer = 4
    Protected Const NbMonths As Integer = 12
    ''' <summary>Nombre de magasins affichés (trois lignes chacun).</summary>
    Protected magCount As Integer
    ''' <summary>Trois lignes par décade du mois (1-10, 11-20, 21-fin ; colonne 3 : 1 à 3) au lieu d'échues / à échoir / total.</summary>
    Protected periodLines As Boolean
    Private ReadOnly magRows As New Dictionary(Of Integer, Integer)

    Public Sub New()
        szDialog.Controls.AddRange(New Control() {Label1, dtpRef})
        dtpRef.Value = Today
        hasTotalRow = False
    End Sub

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
End Class
