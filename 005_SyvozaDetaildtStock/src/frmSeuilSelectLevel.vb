''' <summary>
''' Reports the threshold level the user picked: 1 or 2 from the first two radio buttons, otherwise
''' 3.
''' </summary>
Public Class frmSeuilSelectLevel

    Public ReadOnly Property Level() As Integer
        Get
            If rbNiveau1.Checked Then
                Level = 1
            ElseIf rbNiveau2.Checked Then
                Level = 2
            Else
                Level = 3

            End If
        End Get
    End Property
End Class
