''' <summary>
''' Remises accordées sur la période, par magasin et par vendeur (StatVendeur) : chiffre d'affaires,
''' remises et part des remises dans le chiffre d'affaires avant remise.
''' </summary>
Public Class frmStatRemises
    Inherits frmBaseRechStat

    ''' <summary>
    ''' The values are grid column indexes, in colList and SELECT order.
    ''' </summary>
    Private Enum colDef
        idVendeur
        nomMag
        vendeur
        ca
        remise
        taux
    End Enum

    Public Sub New()
        Name = "frmStatRemises"
        Text = "Statistiques des remises"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Vendeur"),
            New cGridColDesc("CA", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("Remises", cGridColDesc.gridColType.Money, COL_TOTAL),
            New cGridColDesc("% remise", cGridColDesc.gridColType.Percent)}
    End Sub

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        ' Produces one row per store and seller pair, so a seller working in two stores appears
        ' twice. A null prenom gives the name followed by a space, and the LEFT JOINs keep rows
        ' with no Vendeur or FournMag match.
        Return FillFromQuery("SELECT s.idVendeur, m.raison_sociale, v.nom + ' ' + COALESCE(v.prenom, ''), SUM(s.totVente), SUM(s.remise) " &
                             "FROM StatVendeur s LEFT JOIN Vendeur v ON v.id = s.idVendeur LEFT JOIN FournMag m ON m.id = s.idMag " &
                             "WHERE " & PeriodFilter("s.date", "s.idMag", args) &
                             " GROUP BY s.idMag, m.raison_sociale, s.idVendeur, v.nom, v.prenom ORDER BY m.raison_sociale, v.nom", args)
    End Function

    Protected Overrides Sub PostFillGrid()
        For r As Integer = firstDataRow To lastDataRow
            SetTaux(r)
        Next
    End Sub

    ''' <summary>
    ''' % remise has no COL_TOTAL flag, so the total row's rate is recomputed from the summed CA and
    ''' remises.
    ''' </summary>
    Protected Overrides Sub ComputeTotal(ByVal clearGrid As Boolean)
        MyBase.ComputeTotal(clearGrid)
        If totalRow >= 0 Then SetTaux(totalRow)
    End Sub

    ''' <summary>
    ''' The rate is taken against the amount before discount, CA plus remises. For example, CA 900
    ''' and remises 100 give 100 / 1 000 = 0.1, not 100 / 900. A zero gross amount gives 0.
    ''' </summary>
    Private Sub SetTaux(ByVal r As Integer)
        Dim brut As Double = Dbl(fgResult(r, colDef.ca)) + Dbl(fgResult(r, colDef.remise))
        fgResult(r, colDef.taux) = If(brut = 0, 0.0, Dbl(fgResult(r, colDef.remise)) / brut)
    End Sub
End Class
