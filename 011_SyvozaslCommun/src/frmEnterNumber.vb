' A dialog that asks for one number as text, between bounds given to ShowDialog. ShowDialog sets
' the title, decides from the format whether decimals are allowed, and seeds the text box with
' Result clamped into the bounds. The OK button calls CheckValue, which parses and range-checks
' the text. It shows any error beside the box and writes Result only on success, so a cancelled
' dialog leaves Result unchanged.
Imports C1.Win.C1Input
Imports Syvoza.slBase

''' <summary>
''' Saisie d'un nombre borné (min, max) ; entier sauf au format GeneralNumber ou Currency.
''' </summary>
Public Class frmEnterNumber
    Inherits frmBaseDlg

    Protected Friend lblText As New Label With {.Location = New Point(8, 8), .Size = New Size(276, 34)}
    Protected Friend tbNumber As New TextBox With {.Location = New Point(8, 46), .Size = New Size(276, 20), .TextAlign = HorizontalAlignment.Right}
    Protected Friend WithEvents btOK As New Button With {.Text = "OK", .Location = New Point(128, 76)}
    Protected Friend btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(209, 76)}
    Private err As New ErrorProvider
    Private minValue As Double = Double.MinValue, maxValue As Double = Double.MaxValue
    ''' <summary>
    ''' Set by ShowDialog: true only for the GeneralNumber and Currency formats.
    ''' </summary>
    Private allowDecimal As Boolean

    ''' <summary>Nombre saisi (et valeur proposée à l'ouverture).</summary>
    Public Property Result As Double

    Public Sub New()
        ClientSize = New Size(292, 108)
        Controls.AddRange(New Control() {lblText, tbNumber, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Overloads Function ShowDialog(ByVal title As String, ByVal format As FormatTypeEnum, Optional ByVal min As Double = Double.MinValue, Optional ByVal max As Double = Double.MaxValue) As DialogResult
        Text = title
        lblText.Text = title
        allowDecimal = (format = FormatTypeEnum.GeneralNumber OrElse format = FormatTypeEnum.Currency)
        minValue = min
        maxValue = max
        ' The proposed value is clamped into the bounds. For example, Result 0 with min 1 and max
        ' 5 shows "1".
        tbNumber.Text = CStr(Math.Min(Math.Max(Result, min), max))
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Le texte saisi s'il est un nombre valide dans les bornes, sinon l'erreur est affichée.</summary>
    Public Function CheckValue() As Boolean
        Dim v As Double
        ' Dots become commas before parsing with the fr-FR culture, so "2.5" and "2,5" both parse
        ' to 2.5. When decimals are not allowed, any value with a fractional part, such as 2.5, is
        ' rejected as non-integer.
        If Not Double.TryParse(tbNumber.Text.Replace("."c, ","c), Globalization.NumberStyles.Number, New Globalization.CultureInfo("fr-FR"), v) _
            OrElse (Not allowDecimal AndAlso v <> Math.Truncate(v)) Then
            err.SetError(tbNumber, If(allowDecimal, "Nombre invalide", "Nombre entier attendu"))
            Return False
        End If
        If v < minValue OrElse v > maxValue Then
            err.SetError(tbNumber, String.Format("Valeur entre {0} et {1}", minValue, maxValue))
            Return False
        End If
        ' An empty message removes the error icon left by an earlier failed check.
        err.SetError(tbNumber, "")
        Result = v
        Return True
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        ' On failure the dialog stays open, with the error shown beside the text box.
        If CheckValue() Then DialogResult = DialogResult.OK
    End Sub
End Class
