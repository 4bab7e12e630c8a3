''' <summary>Noms sous lesquels l'import appelle les fonctions communes de slBase.Utils.</summary>
Public Module cTools
    Public Function SubstringAfter(ByVal s As String, ByVal sep As String) As String
        Return Syvoza.slBase.Utils.SubstringAfter(s, sep)
    End Function

    Public Function SubstringBefore(ByVal s As String, ByVal sep As String) As String
        Return Syvoza.slBase.Utils.SubstringBefore(s, sep)
    End Function

    Public Function ExceptionContains(ByVal ex As Exception, ByVal text As String) As Boolean
        Return Syvoza.slBase.Utils.ExceptionContains(ex, text)
    End Function

    Public Function GetFullExceptionText(ByVal ex As Exception) As String
        Return Syvoza.slBase.Utils.GetFullExceptionText(ex)
    End Function

    Public Function FirstDayOfMonth(ByVal d As Date) As Date
        Return Syvoza.slBase.Utils.FirstDayOfMonth(d)
    End Function

    Public Function LastDayOfMonth(ByVal d As Date) As Date
        Return Syvoza.slBase.Utils.LastDayOfMonth(d)
    End Function
End Module
