Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs

''' <summary>Requêtes des tests sur la connexion ouverte par gTxMgr.</summary>
Friend Module TestDb
    ''' <summary>Valeur scalaire de text, dont les paramètres @p0, @p1… valent args.</summary>
    Friend Function Sql(ByVal text As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlCommand(text, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Culture française, base DetailTest du stand-in local, session Admin ouverte par gTxMgr.</summary>
    Friend Sub Connect()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        commandLineServerName = "127.0.0.1"
        commandLineDatabaseName = "DetailTest"
        gDBConfigMgr.saveOptionsToFile = False
        gDBConfigMgr.LoadOptions()
        Xunit.Assert.True(gTxMgr.Login("Admin"))
    End Sub

    Friend Function Uniq(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid.ToString("N").Substring(0, 10)
    End Function
End Module
