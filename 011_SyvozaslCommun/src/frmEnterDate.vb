' Shows a single date editor. The caller passes the starting date to ShowDialog and reads Result
' after OK.
Imports C1.Win.C1Input
Imports Syvoza.slBase

''' <summary>Saisie d'une date.</summary>
Public Class frmEnterDate
    Inherits frmBaseDlg

    Protected Friend dtpDate As New C1DateEdit With {.Name = "dtpDate", .Location = New Point(8, 8), .Size = New Size(156, 20)}
    Protected Friend btOK As New Button With {.Name = "btOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(8, 38)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(89, 38)}

    Public Sub New()
        Text = "Date"
        ClientSize = New Size(172, 70)
        Controls.AddRange(New Control() {dtpDate, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    Public Overloads Function ShowDialog(ByVal d As Date) As DialogResult
        ' Pre-fills the editor so the user starts from the caller's date.
        dtpDate.Value = d
        Return MyBase.ShowDialog()
    End Function

    Public ReadOnly Property Result() As Date
        Get
            ' Any time part is dropped, so the result is always midnight of the chosen day.
            Return CDate(dtpDate.Value).Date
        End Get
    End Property
End Class
