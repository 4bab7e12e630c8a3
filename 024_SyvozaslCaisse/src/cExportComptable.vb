' Writes the accounting entries of cash sessions to a semicolon-separated CSV file. The first
' Export call creates the file and keeps the writer open, so later Export calls on the same
' instance keep appending to it whatever label they pass; Dispose closes it. For each session it
' reads the totals row, writes debit lines for cash, cheques, deferred cheques and each card, then
' the turnover credit. WriteLine turns each key into an account number per shop through cOptCompta
' and drops lines whose amounts are both zero.
Imports System.Globalization
Imports System.IO

''' <summary>
''' Export comptable de sessions de caisse dans &lt;programme&gt;\Export\Compta_&lt;libellé&gt;.csv : par
''' caisse, une ligne au débit de chaque mode de règlement (comptes "esp", "ch", "di", nom de la
''' carte) et le chiffre d'affaires au crédit (compte "ca"), selon les comptes de cOptCompta.
''' </summary>
Public Class cExportComptable
    Implements IDisposable

    ''' <summary>
    ''' Stays Nothing until the first Export, which opens it; Dispose sets it back to Nothing.
    ''' </summary>
    Private sw As StreamWriter
    Private ReadOnly opt As New cOptCompta

    Public Shared Function ExportFile(ByVal label As String) As String
        Return Path.Combine(Application.StartupPath, "Export", "Compta_" & label & ".csv")
    End Function

    ''' <summary>Exporte les caisses idCaisses (ArrayList d'Integer) ; label nomme le fichier.</summary>
    Public Sub Export(ByVal idCaisses As ArrayList, ByVal label As String)
        If sw Is Nothing Then
            Directory.CreateDirectory(Path.GetDirectoryName(ExportFile(label)))
            sw = New StreamWriter(ExportFile(label), False, Text.Encoding.UTF8)
            sw.WriteLine("Date;Compte;Libellé;Débit;Crédit")
        End If
        ' Card totals recorded without a card name are booked on the first name in CardList, or on
        ' key "" when gGlobalOptions is not set.
        Dim firstCard As String = If(gGlobalOptions Is Nothing, "", gGlobalOptions.CardList.Split("|"c)(0))
        For Each idCaisse As Integer In idCaisses
            Dim t As DataTable = LoadTable("SELECT idMag, nomMag, date, especes, cheque, chequeDiff, total FROM CaisseTotaux WHERE idCaisse = @p0", idCaisse)
            ' A session with no totals row writes nothing and is skipped.
            If t.Rows.Count = 0 Then Continue For
            Dim c As DataRow = t.Rows(0)
            Dim idMag As Integer = CInt(c("idMag")), d As Date = CDate(c("date"))
            Dim libelle As String = String.Format("Caisse {0} du {1}", c("nomMag"), d.ToShortDateString)
            WriteLine(d, idMag, "esp", libelle, CDbl(c("especes")), 0)
            WriteLine(d, idMag, "ch", libelle, CDbl(c("cheque")), 0)
            WriteLine(d, idMag, "di", libelle, CDbl(c("chequeDiff")), 0)
            ' One row per card name, holding the summed card payments of the session's tickets
            ' that do not have option bit 2; a NULL card name is grouped with the empty name.
            For Each card As DataRow In LoadTable("SELECT COALESCE(r.carte, ''), SUM(r.montant) FROM TicketReglement r JOIN Ticket t ON t.id = r.idTicket " &
                                                  "WHERE t.idCaisse = @p0 AND t.optionTicket & 2 = 0 AND r.idTypeRegl = @p1 GROUP BY COALESCE(r.carte, '')",
                                                  idCaisse, CInt(TypeReglement.Carte)).Rows
                WriteLine(d, idMag, If(CStr(card(0)) = "", firstCard, CStr(card(0))), libelle, CDbl(card(1)), 0)
            Next
            WriteLine(d, idMag, "ca", libelle, 0, CDbl(c("total")))
        Next
    End Sub

    Private Sub WriteLine(ByVal d As Date, ByVal idMag As Integer, ByVal cle As String, ByVal libelle As String, ByVal debit As Double, ByVal credit As Double)
        ' Example: a session with no deferred cheques has chequeDiff 0, so no "di" line is
        ' written.
        If debit = 0 AndAlso credit = 0 Then Return
        ' Amounts use the invariant culture and always show two decimals with a dot, so 12.5
        ' becomes "12.50" whatever the machine's regional settings are.
        sw.WriteLine(String.Join(";", d.ToString("dd/MM/yyyy"), opt.GetNumCompte(idMag, cle), libelle,
                                 debit.ToString("0.00", CultureInfo.InvariantCulture), credit.ToString("0.00", CultureInfo.InvariantCulture)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If sw IsNot Nothing Then sw.Dispose()
        ' After this, a later Export creates the file again and overwrites it, because the writer
        ' is opened without append.
        sw = Nothing
    End Sub
End Class
