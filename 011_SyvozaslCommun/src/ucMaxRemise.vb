' Edits a discount cap as a check box and a percentage box. Initialize parses the stored text and
' sets both controls, Formule writes the value back as text, and the check box enables or disables
' the numeric field.
Imports System.Globalization

''' <summary>Remise maximale autorisée en caisse : Formule est le pourcentage, "" sans limite.</summary>
Public Class ucMaxRemise
    Inherits UserControl

    Protected Friend WithEvents chkMax As New CheckBox With {.Name = "chkMax", .Text = "Limiter la remise à", .Location = New Point(0, 2), .Size = New Size(130, 20)}
    Protected Friend nudMax As New NumericUpDown With {.Name = "nudMax", .Location = New Point(132, 2), .Size = New Size(60, 20), .DecimalPlaces = 1, .Maximum = 100, .Enabled = False}

    Public Sub New()
        Size = New Size(216, 26)
        Controls.AddRange(New Control() {chkMax, nudMax, New Label With {.Text = "%", .Location = New Point(196, 5), .AutoSize = True}})
    End Sub

    Public Sub Initialize(ByVal formule As String)
        Dim v As Decimal
        ' Any text that does not parse as an invariant-culture number, including "", leaves the
        ' limit off; "12.5" checks it with 12.5.
        chkMax.Checked = Decimal.TryParse(formule, NumberStyles.Number, CultureInfo.InvariantCulture, v)
        ' The parsed value is capped at 100 to stay within nudMax.Maximum, so "150" shows 100.
        nudMax.Value = If(chkMax.Checked, Math.Min(v, 100D), 0D)
    End Sub

    Public ReadOnly Property Formule() As String
        Get
            ' The invariant culture gives the same decimal point as Initialize reads, whatever the
            ' machine's locale.
            Return If(chkMax.Checked, nudMax.Value.ToString(CultureInfo.InvariantCulture), "")
        End Get
    End Property

    Private Sub chkMax_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMax.CheckedChanged
        nudMax.Enabled = chkMax.Checked
    End Sub
End Class
