' Edits the cash-register loyalty formula through three numeric boxes: the purchase amount per
' point, the point threshold and the voucher value. Initialize reads these from a
' "tranche|seuil|valeur" string and GetFormule writes them back in the same form. Both use the
' invariant culture, so the stored text always has a dot as decimal separator, whatever the
' machine's settings. For example, "10.5|100|5" shows 10.50, 100 and 5.00.
Imports System.Globalization

''' <summary>
''' Formule de fidélité des caisses : un point par tranche d'achat, un bon d'achat d'une valeur
''' donnée au seuil de points. Gardée dans les options globales sous la forme
''' "tranche|seuil|valeur" (nombres invariants).
''' </summary>
Public Class ucFormuleFidel
    Inherits UserControl

    ''' <summary>
    ''' Defaults of 10 per point, 100 points and a 10 voucher stay in place whenever Initialize
    ''' finds nothing usable to load.
    ''' </summary>
    Friend tbTranche As New NumericUpDown With {.Location = New Point(220, 0), .Size = New Size(90, 22), .DecimalPlaces = 2, .Maximum = 100000, .Value = 10}
    Friend tbSeuil As New NumericUpDown With {.Location = New Point(220, 28), .Size = New Size(90, 22), .Maximum = 100000, .Value = 100}
    Friend tbValeur As New NumericUpDown With {.Location = New Point(220, 56), .Size = New Size(90, 22), .DecimalPlaces = 2, .Maximum = 100000, .Value = 10}

    Public Sub New()
        Controls.Add(New Label With {.Text = "1 point par tranche d'achat de (€)", .Location = New Point(0, 3), .Size = New Size(216, 20)})
        Controls.Add(New Label With {.Text = "Seuil de points pour un bon", .Location = New Point(0, 31), .Size = New Size(216, 20)})
        Controls.Add(New Label With {.Text = "Valeur du bon d'achat (€)", .Location = New Point(0, 59), .Size = New Size(216, 20)})
        Controls.AddRange(New Control() {tbTranche, tbSeuil, tbValeur})
        Size = New Size(320, 82)
    End Sub

    Public Sub Initialize(ByVal formule As String)
        ' A Nothing formula is turned into "", which splits into a single part, so the boxes keep
        ' their defaults.
        Dim p() As String = If(formule, "").Split("|"c)
        Dim d As Decimal
        ' Only a string of exactly three parts is read. Each part is parsed on its own, so one bad
        ' number leaves only its own box unchanged.
        If p.Length = 3 Then
            ' Math.Min caps a stored value at the box maximum of 100000, so a larger number shows
            ' as 100000 instead of being rejected by the control.
            If Decimal.TryParse(p(0), NumberStyles.Number, CultureInfo.InvariantCulture, d) Then tbTranche.Value = Math.Min(d, tbTranche.Maximum)
            If Decimal.TryParse(p(1), NumberStyles.Number, CultureInfo.InvariantCulture, d) Then tbSeuil.Value = Math.Min(d, tbSeuil.Maximum)
            If Decimal.TryParse(p(2), NumberStyles.Number, CultureInfo.InvariantCulture, d) Then tbValeur.Value = Math.Min(d, tbValeur.Maximum)
        End If
    End Sub

    Public Function GetFormule() As String
        ' ToString with the invariant culture gives, for example, "10.5|100|5", which Initialize
        ' parses back with the same culture.
        Return String.Join("|", tbTranche.Value.ToString(CultureInfo.InvariantCulture), tbSeuil.Value.ToString(CultureInfo.InvariantCulture), tbValeur.Value.ToString(CultureInfo.InvariantCulture))
    End Function
End Class
