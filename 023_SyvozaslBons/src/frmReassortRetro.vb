''' <summary>Choix du prix des bons de réassort : prix de l'expéditeur, avec une marge, ou PAM du destinataire.</summary>
Public Class frmReassortRetro
    Inherits frmBaseDlg

    ''' <summary>
    ''' rbPrixExp starts checked, so ModeRetro returns PrixExpediteur until another option is
    ''' picked. The three radio buttons share the form as their container, so checking one unchecks
    ''' the other two.
    ''' </summary>
    Protected Friend WithEvents rbPrixExp As New RadioButton With {.Name = "rbPrixExp", .Text = "Prix d'achat de l'expéditeur", .Location = New Point(12, 12), .AutoSize = True, .Checked = True}
    Protected Friend WithEvents rbMarge As New RadioButton With {.Name = "rbMarge", .Text = "Avec une marge de (%)", .Location = New Point(12, 38), .AutoSize = True}
    ''' <summary>
    ''' The margin field accepts 0 to 1000 with two decimals. It stays disabled until rbMarge is
    ''' checked. Marge returns its value even when another mode is chosen, so callers should read
    ''' Marge only when ModeRetro is AvecMarge.
    ''' </summary>
    Protected Friend WithEvents tbMarge As New NumericUpDown With {.Name = "tbMarge", .Location = New Point(200, 36), .Width = 70, .DecimalPlaces = 2, .Maximum = 1000, .Enabled = False}
    Protected Friend WithEvents rbPAMDest As New RadioButton With {.Name = "rbPAMDest", .Text = "Sans changer le PAM du destinataire", .Location = New Point(12, 64), .AutoSize = True}
    ''' <summary>
    ''' Both buttons carry a DialogResult, so either one closes the dialog without a click handler.
    ''' After OK, the caller reads ModeRetro and Marge.
    ''' </summary>
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "OK", .Location = New Point(114, 100), .Size = New Size(75, 23), .DialogResult = DialogResult.OK}
    Protected Friend WithEvents btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .Location = New Point(195, 100), .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Name = "frmReassortRetro"
        Controls.AddRange(New Control() {rbPrixExp, rbMarge, tbMarge, rbPAMDest, btOK, btCancel})
        ClientSize = New Size(284, 134)
        Text = "Prix du réassort"
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    Public ReadOnly Property ModeRetro As TypeRetro
        Get
            ' rbMarge is tested before rbPAMDest. If neither is checked, the property falls back
            ' to the expéditeur price.
            If rbMarge.Checked Then Return TypeRetro.AvecMarge
            If rbPAMDest.Checked Then Return TypeRetro.SansChangerPAMDestinataire
            Return TypeRetro.PrixExpediteur
        End Get
    End Property

    Public ReadOnly Property Marge As Double
        Get
            ' NumericUpDown.Value is a Decimal; it is converted to a percentage as a Double, e.g.
            ' 12.50 gives 12.5.
            Return CDbl(tbMarge.Value)
        End Get
    End Property

    Private Sub rbMarge_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbMarge.CheckedChanged
        ' CheckedChanged fires on both checking and unchecking, so moving to another option
        ' disables the margin field again.
        tbMarge.Enabled = rbMarge.Checked
    End Sub
End Class
