''' <summary>
''' Comparaison, par magasin sur la période, des objectifs saisis (Objectif) et du chiffre
''' d'affaires réalisé (StatMag) : écart et taux de réalisation.
''' </summary>
Public Class frmCompareObjCA
    Inherits frmBaseRechStat

    ''' <summary>
    ''' The values double as grid column indexes and follow the colList and SELECT order.
    ''' </summary>
    Private Enum colDef
        idMag
        nomMag
        objectif
        ca
        ecart
        taux
    End Enum

    Public Sub New()
        Name = "frmCompareObjCA"
        Text = "Comparaison objectifs / chiffre d'affaires"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Objectif", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("CA", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Écart", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Réalisé", cGridColDesc.gridColType.Percent)}
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim a1 As New List(Of Object)
        ' Both subqueries pass the same a1 list to PeriodFilter, and FillFromQuery then receives
        ' that list, so it holds the values of both filters. COALESCE turns a missing side into 0.
        ' The outer WHERE drops stores that have neither an objective nor sales.
        Dim sql As String = "SELECT m.id, m.raison_sociale, COALESCE(o.obj, 0), COALESCE(s.ca, 0), 0 FROM FournMag m " &
            "LEFT JOIN (SELECT idMag, SUM(montant) AS obj FROM Objectif WHERE " & PeriodFilter("date", "idMag", a1) & " GROUP BY idMag) o ON o.idMag = m.id " &
            "LEFT JOIN (SELECT idMag, SUM(totVente) AS ca FROM StatMag WHERE " & PeriodFilter("date", "idMag", a1) & " GROUP BY idMag) s ON s.idMag = m.id " &
            "WHERE (o.obj IS NOT NULL OR s.ca IS NOT NULL) ORDER BY m.raison_sociale"
        Return FillFromQuery(sql, a1)
    End Function

    Protected Overrides Sub PostFillGrid()
        For r As Integer = firstDataRow To lastDataRow
            ' Écart is CA minus objective. For example, an objective of 10 000 and a CA of 8 500
            ' give -1 500.
            fgResult(r, colDef.ecart) = Dbl(fgResult(r, colDef.ca)) - Dbl(fgResult(r, colDef.objectif))
            SetTaux(r)
        Next
    End Sub

    ''' <summary>
    ''' Réalisé has no COL_TOTAL flag, so after the base fills the total row the rate is recomputed
    ''' from the totals. For example, 18 000 over 20 000 gives 0.9.
    ''' </summary>
    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        If totalRow >= 0 Then SetTaux(totalRow)
    End Sub

    ''' <summary>
    ''' CObj makes the If expression Object, so Nothing stays an empty cell instead of becoming 0.0.
    ''' A store with sales but no objective therefore shows a blank rate.
    ''' </summary>
    Private Sub SetTaux(ByVal r As Integer)
        Dim o As Double = Dbl(fgResult(r, colDef.objectif))
        fgResult(r, colDef.taux) = If(o = 0, Nothing, CObj(Dbl(fgResult(r, colDef.ca)) / o))
    End Sub
End Class
