''' <summary>
''' Turns a byte count into text such as "512 bytes" or "1.50 MB", with invariant-culture digits and
''' two decimals above bytes. Each unit takes over at 96% of its size (983.04 = 0.96 × 1024), so
''' 1000 bytes gives "0.98 KB". Negative counts stay in the bytes branch.
''' </summary>
Friend Class ReadableDataLength

    Private Sub New()
    End Sub

    ' Formats the specified data length into a string
    Public Shared Function Calculate(ByVal bytes As Long) As String
        If bytes < 983.04 Then
            Return bytes.ToString(System.Globalization.CultureInfo.InvariantCulture) & " bytes"
        ElseIf bytes < 1006632.96 Then
            Return (CDec(bytes) / 1024D).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) & " KB"
        ElseIf bytes < 1030792151.04 Then
            Return (CDec(bytes) / 1048576D).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) & " MB"
        ElseIf CDec(bytes) < 1055531162664.96D Then
            Return (CDec(bytes) / 1073741824D).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) & " GB"
        Else
            Return (CDec(bytes) / 1099511627776D).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) & " TB"
        End If
    End Function

End Class
