''' <summary>Assemble des éléments en une chaîne, séparés par sep.</summary>
Public Class cStringSeparator
    ''' <summary>
    ''' Separator placed between items; it is never added before the first item or after the last.
    ''' </summary>
    Private ReadOnly sep As String
    Private ReadOnly items As New List(Of String)

    Public Sub New(ByVal sep As String)
        Me.sep = sep
    End Sub

    Public Sub AddElement(ByVal element As Object)
        ' CStr turns Nothing into an empty string, so a Nothing element still counts as an item
        ' and still gets a separator around it.
        items.Add(CStr(element))
    End Sub

    Public Sub AddElementFormat(ByVal format As String, ByVal arg As Object)
        items.Add(String.Format(format, arg))
    End Sub

    Public Sub Clean()
        items.Clear()
    End Sub

    Public Function Build() As String
        ' With sep ", " and the items "a" and "b", the result is "a, b"; with no items, or after
        ' Clean, it is the empty string.
        Return String.Join(sep, items)
    End Function
End Class
