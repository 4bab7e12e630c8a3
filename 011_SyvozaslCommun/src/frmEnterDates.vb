' A dialog wrapped around a ucDateRange. Every property and SetDaySelector only forward to it, so
' the limits and text formats of the range come from ucDateRange.
Imports Syvoza.slBase

''' <summary>Saisie d'une période (du … au …) avec les raccourcis de ucDateRange.</summary>
Public Class frmEnterDates
    Inherits frmBaseDlg

    Protected Friend ucDates As New ucDateRange With {.Name = "ucDates", .Location = New Point(8, 8)}
    Protected Friend btOK As New Button With {.Name = "btOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(8, 88)}
    Protected Friend btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(89, 88)}

    Public Sub New()
        Text = "Période"
        ClientSize = New Size(180, 120)
        ucDates.TitleText = "Période"
        Controls.AddRange(New Control() {ucDates, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    Public Property StartDate() As Date
        Get
            Return ucDates.StartDate
        End Get
        Set(ByVal value As Date)
            ' The setter passes the value on to ucDates by calling StartDate with an argument; the
            ' getter reads it back.
            ucDates.StartDate(value)
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return ucDates.EndDate
        End Get
        Set(ByVal value As Date)
            ucDates.EndDate(value)
        End Set
    End Property

    ''' <summary>
    ''' The text form comes straight from ucDates, with whatever formatting it applies.
    ''' </summary>
    Public ReadOnly Property StartDateStr() As String
        Get
            Return ucDates.StartDateStr
        End Get
    End Property

    Public ReadOnly Property EndDateStr() As String
        Get
            Return ucDates.EndDateStr
        End Get
    End Property

    ''' <summary>Saisie du jour et du mois seulement.</summary>
    Public Sub SetDaySelector()
        ' Switches the embedded range control to day and month entry.
        ucDates.SetDaySelector()
    End Sub
End Class
