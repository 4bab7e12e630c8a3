Public Module Utils
    Private Const Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"

    ''' <summary>
    ''' Mot de passe d'un login SQL tiré de son nom : le même calcul sert à la création du login
    ''' (cSQLServerMgr.AddDBUser) et à la connexion (gTxMgr.Login, SetServer).
    ''' </summary>
    Public Function ScrambleString(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim h As Integer = s.Length
        For i As Integer = 0 To s.Length - 1
            h = (h * 31 + AscW(s(i)) + i * 7) And &HFFFF
            sb.Append(Chars(h Mod Chars.Length))
        Next
        Return sb.ToString
    End Function
End Module
