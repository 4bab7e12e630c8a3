''' <summary>
''' Ligne d'un fichier d'inventaire : le format est une chaîne de format où {0} est le code de
''' l'article et {1} la quantité (par défaut "{0};{1}").
''' </summary>
Public Class cFormatInventaire
    Implements IDisposable

    Public Const DefaultFormat As String = "{0};{1}"
    Private format As String = DefaultFormat

    Public Sub Initialize(ByVal format As String)
        Me.format = If(String.IsNullOrEmpty(format), DefaultFormat, format)
    End Sub

    Public Function FormatLine(ByVal idArt As Long, ByVal qty As Integer) As String
        Return String.Format(format, idArt, qty)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
