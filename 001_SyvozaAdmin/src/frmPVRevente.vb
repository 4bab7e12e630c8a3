''' <summary>
''' Saisie de la formule du prix de revente n : expression en PA (prix d'achat) et PV (prix de
''' vente), vérifiée par calcul avant d'être acceptée.
''' </summary>
Public Class frmPVRevente
    Inherits slBase.frmBaseDlg

    Friend tbFormule As New TextBox With {.Location = New Point(12, 56), .Size = New Size(360, 22)}
    Private lblInfo As New Label With {.Location = New Point(12, 8), .Size = New Size(360, 44), .Text = "Formule en fonction de PA (prix d'achat) et PV (prix de vente), par exemple PV * 0.9 ou PA * 2"}
    Private lblError As New Label With {.Location = New Point(12, 84), .Size = New Size(360, 20), .ForeColor = Color.Red, .Text = "Formule incorrecte", .Visible = False}
    Friend WithEvents btOK As New Button With {.Location = New Point(186, 110), .Size = New Size(90, 26), .Text = "OK"}
    Private btCancel As New Button With {.Location = New Point(282, 110), .Size = New Size(90, 26), .Text = "Annuler", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.AddRange(New Control() {lblInfo, tbFormule, lblError, btOK, btCancel})
        ClientSize = New Size(384, 148)
        AcceptButton = btOK : CancelButton = btCancel
    End Sub

    Public ReadOnly Property Formule() As String
        Get
            ' The text is trimmed, so surrounding spaces never reach the caller or the trial
            ' evaluation.
            Return tbFormule.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' num only sets the window title. f fills the box beforehand, and the caller reads Formule
    ''' after OK.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal num As Integer, ByVal f As String) As DialogResult
        Text = "Prix de revente " & num
        tbFormule.Text = f
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>Valeur de la formule pour un prix d'achat et un prix de vente donnés.</summary>
    Private Shared Function Evaluate(ByVal f As String, ByVal pa As Double, ByVal pv As Double) As Double
        ' Invariant culture writes numbers with a dot, which the DataTable expression syntax
        ' expects, for example 1.5 rather than 1,5.
        Dim inv = Globalization.CultureInfo.InvariantCulture
        ' \b stops PA from matching inside a longer word, and case is ignored, so pa also matches.
        ' With pa = 1, "PA * 2" becomes "1 * 2".
        Dim expr As String = System.Text.RegularExpressions.Regex.Replace(f, "\bPA\b", pa.ToString(inv), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        expr = System.Text.RegularExpressions.Regex.Replace(expr, "\bPV\b", pv.ToString(inv), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return Convert.ToDouble(New DataTable().Compute(expr, ""))
    End Function

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        Try
            ' A trial run with PA = PV = 1 rejects any formula that fails to parse or evaluate.
            ' The result itself is discarded.
            Evaluate(Formule, 1, 1)
        Catch ex As Exception
            lblError.Visible = True
            ' The dialog stays open so the formula can be corrected.
            Exit Sub
        End Try
        DialogResult = DialogResult.OK
    End Sub
End Class
