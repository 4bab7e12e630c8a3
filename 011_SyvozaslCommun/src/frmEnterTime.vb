' A dialog that asks for a time of day with an up-down picker showing hours and minutes.
' ShowDialog seeds the picker from a date or date text, falling back to the current time. Result
' returns the picker value. OK and Cancel close through their own DialogResult values, without
' validation.
Imports Syvoza.slBase

''' <summary>Saisie d'une heure (hh:mm).</summary>
Public Class frmEnterTime
    Inherits frmBaseDlg

    Protected Friend dtpTime As New DateTimePicker With {.Name = "dtpTime", .Format = DateTimePickerFormat.Custom, .CustomFormat = "HH:mm", .ShowUpDown = True, .Location = New Point(8, 8), .Size = New Size(156, 20)}
    Protected Friend btOK As New Button With {.Name = "btOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(8, 38)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(89, 38)}

    Public Sub New()
        Text = "Heure"
        ClientSize = New Size(172, 70)
        Controls.AddRange(New Control() {dtpTime, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    ''' <summary>value : heure proposée (date, ou texte "hh:mm") ; vide = maintenant.</summary>
    Public Overloads Function ShowDialog(ByVal value As Object) As DialogResult
        Dim d As Date = Now
        ' The Nothing and DBNull tests come first, so CStr only ever sees a real value. Empty or
        ' non-date input keeps Now.
        If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CStr(value) <> "" AndAlso IsDate(value) Then d = CDate(value)
        ' Only the time of day is kept, placed on today's date, so Result always carries today's
        ' date. Seconds from the seed are kept even though they are not shown.
        dtpTime.Value = Today.Add(d.TimeOfDay)
        Return MyBase.ShowDialog()
    End Function

    Public ReadOnly Property Result() As Date
        Get
            Return dtpTime.Value
        End Get
    End Property
End Class
