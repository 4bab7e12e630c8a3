' A dialog for entering a numeric range, "De" to "A", in two numeric fields. SetFormat gives both
' fields the same display format and records the allowed bounds, which otherwise stay at the full
' Double range. The De and A properties read and write the fields. The OK handler validates the
' pair and only then closes with OK; the cancel button closes directly through its own
' DialogResult.
Imports C1.Win.C1Input
Imports Syvoza.slBase

''' <summary>Saisie d'un intervalle de nombres (de … à …), bornés par SetFormat.</summary>
Public Class frmEnterInterval
    Inherits frmBaseDlg

    Protected Friend tbDe As New C1NumericEdit With {.Name = "tbDe", .Location = New Point(40, 8), .Size = New Size(120, 20)}
    Protected Friend tbA As New C1NumericEdit With {.Name = "tbA", .Location = New Point(40, 36), .Size = New Size(120, 20)}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "OK", .Location = New Point(8, 66)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(89, 66)}
    ''' <summary>
    ''' With these defaults, and without a call to SetFormat, only the order check in btOK_Click can
    ''' reject input.
    ''' </summary>
    Private minValue As Double = Double.MinValue, maxValue As Double = Double.MaxValue

    Public Sub New()
        Text = "Intervalle"
        ClientSize = New Size(172, 98)
        Controls.AddRange(New Control() {New Label With {.Text = "De", .Location = New Point(8, 11), .AutoSize = True}, tbDe,
                                         New Label With {.Text = "A", .Location = New Point(8, 39), .AutoSize = True}, tbA, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    Public Sub SetFormat(ByVal format As FormatTypeEnum, Optional ByVal min As Double = Double.MinValue, Optional ByVal max As Double = Double.MaxValue)
        tbDe.FormatType = format
        tbA.FormatType = format
        minValue = min
        maxValue = max
    End Sub

    Public Property De() As Double
        Get
            ' Because an emptied field reads as 0, it passes validation whenever 0 satisfies the
            ' bounds and the order.
            Return CDbl(If(IsDBNull(tbDe.Value), 0, tbDe.Value)) ' un champ vidé (DBNull) vaut 0
        End Get
        Set(ByVal value As Double)
            tbDe.Value = value
        End Set
    End Property

    Public Property A() As Double
        Get
            Return CDbl(If(IsDBNull(tbA.Value), 0, tbA.Value))
        End Get
        Set(ByVal value As Double)
            tbA.Value = value
        End Set
    End Property

    ''' <summary>Les deux bornes dans l'intervalle permis et dans l'ordre.</summary>
    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' Only De is compared with the minimum and only A with the maximum. Together with De <= A
        ' this gives min <= De <= A <= max. For example, with bounds 0 and 10, De 5 and A 3 are
        ' rejected because 5 > 3.
        If De < minValue OrElse A > maxValue OrElse De > A Then
            SyvozaMessage.Show(String.Format("Les valeurs doivent être croissantes et comprises entre {0} et {1}.", minValue, maxValue), "Erreur de saisie")
            ' Returning without setting DialogResult keeps the dialog open for correction.
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
