''' <summary>
''' Chiffres d'une session de caisse d'après ses tickets : les ventes (tickets sans les options 2, 4
''' et 8) et, « réels », leurs articles hors DIVERS (idArt 0) ; passages = tickets non annulés.
''' marge = prix de vente / prix d'achat des ventes (0 sans prix d'achat).
''' </summary>
Public Class cCaisseInfo
    Public marge As Double
    Public remise As Double
    Public nbrVentes As Integer
    Public nbrPieces As Integer
    Public PVReel As Double
    Public nbrVentesReel As Integer
    Public nbrPiecesReel As Integer
    Public nbrPassage As Integer

    Public Sub New(ByVal idCaisse As Integer)
        Dim t As DataTable = LoadTable(
            "SELECT COUNT(DISTINCT CASE WHEN t.optionTicket & 14 = 0 THEN t.id END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 THEN l.quantite ELSE 0 END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 THEN l.remise ELSE 0 END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 THEN l.quantite * l.prixVente - l.remise ELSE 0 END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 THEN l.quantite * l.prixAchat ELSE 0 END), " &
            "COUNT(DISTINCT CASE WHEN t.optionTicket & 14 = 0 AND l.idArt <> 0 THEN t.id END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 AND l.idArt <> 0 THEN l.quantite ELSE 0 END), " &
            "SUM(CASE WHEN t.optionTicket & 14 = 0 AND l.idArt <> 0 THEN l.quantite * l.prixVente - l.remise ELSE 0 END), " &
            "COUNT(DISTINCT t.id) " &
            "FROM Ticket t LEFT JOIN TicketLigne l ON l.idTicket = t.id WHERE t.idCaisse = @p0 AND t.optionTicket & 2 = 0", idCaisse)
        Dim r As DataRow = t.Rows(0)
        Dim v = Function(i As Integer) If(IsDBNull(r(i)), 0.0, CDbl(r(i)))
        nbrVentes = CInt(v(0))
        nbrPieces = CInt(v(1))
        remise = v(2)
        marge = If(v(4) = 0, 0, v(3) / v(4))
        nbrVentesReel = CInt(v(5))
        nbrPiecesReel = CInt(v(6))
        PVReel = v(7)
        nbrPassage = CInt(v(8))
    End Sub
End Class
