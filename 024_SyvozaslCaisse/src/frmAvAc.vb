''' <summary>Avoirs (AvAc.idArt -1) ou acomptes (idArt 0) faits en caisse, par magasin et période.</summary>
Public Class frmAvAc
    Inherits frmBaseRechCaisse

    Private acompte As Boolean

    Public Sub New()
        Name = "frmAvAc"
        colList = New cGridColDesc() {
            New cGridColDesc("id", cGridColDesc.gridColType.Hidden),
            New cGridColDesc("Magasin"),
            New cGridColDesc("Date", cGridColDesc.gridColType.Date),
            New cGridColDesc("Client"),
            New cGridColDesc("Montant", cGridColDesc.gridColType.Money, COL_TOTAL)}
    End Sub

    ''' <summary>acompte : les acomptes, sinon les avoirs.</summary>
    Public Overloads Function ShowDialog(ByVal acompte As Boolean) As DialogResult
        ' Must be set before the base ShowDialog, because FillGrid reads it to choose between
        ' acomptes (idArt 0) and avoirs (idArt -1).
        Me.acompte = acompte
        Text = If(acompte, "Acomptes des caisses", "Avoirs des caisses")
        Return MyBase.ShowDialog()
    End Function

    Protected Overrides Function FillGrid() As Integer
        Dim args As New List(Of Object)
        Dim f As String = PeriodFilter("a.dateAvAc", "a.idMag", args)
        ' The idArt value is added after the parameters from PeriodFilter, so its name comes from
        ' args.Count - 1. For example, with three period parameters (@p0 to @p2) it becomes @p3.
        args.Add(If(acompte, 0, -1))
        Return FillFromQuery("SELECT a.id, m.raison_sociale, a.dateAvAc, a.client, a.montant FROM AvAc a LEFT JOIN FournMag m ON m.id = a.idMag " &
                             "WHERE " & f & " AND a.idArt = @p" & (args.Count - 1) & " ORDER BY a.dateAvAc, m.raison_sociale", args)
    End Function
End Class
