''' <summary>
''' Avantages d'une carte quand aucune formule de fidélité ne s'applique (hors caisse) :
''' seuls les cumuls de la carte sont affichés.
''' </summary>
Public Class ucFidelAucun
    Inherits UserControl

    Friend lblTotaux As New Label With {.Location = New Point(0, 0), .Size = New Size(380, 40)}

    Public Sub New()
        Controls.Add(lblTotaux)
        Size = New Size(380, 40)
    End Sub

    Public Sub ShowTotaux(ByVal nbrPass As Integer, ByVal nbrArt As Integer, ByVal montant As Decimal)
        lblTotaux.Text = String.Format("Aucune formule de fidélité." & vbCrLf & "{0} passages, {1} articles, {2:C2} d'achats.", nbrPass, nbrArt, montant)
    End Sub
End Class
