''' <summary>Lecture des entiers binaires (petit-boutistes) des anciens fichiers d'échange.</summary>
Public Module cConvert
    Private Function Bytes(ByVal s As String, ByVal n As Integer) As Byte()
        Dim b(n - 1) As Byte
        For i As Integer = 0 To n - 1
            b(i) = CByte(Asc(s(i)) And 255)
        Next
        Return b
    End Function

    Public Function CVS(ByVal s As String) As Short
        Return BitConverter.ToInt16(Bytes(s, 2), 0)
    End Function

    Public Function CVI(ByVal s As String) As Integer
        Return BitConverter.ToInt32(Bytes(s, 4), 0)
    End Function
End Module
