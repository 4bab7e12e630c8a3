' Stand-in for SQL Server Management Objects' ServerConnection (Microsoft.SqlServer.Management.Common):
' the server and login of an SMO Server, opened through System.Data.SqlClient.
Imports System.Data.SqlClient
Namespace Microsoft.SqlServer.Management.Common
    Public Class ServerConnection
        Public Property ServerInstance As String = "(local)"
        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property LoginSecure As Boolean = True
        Private m_cx As SqlConnection

        ' Connection string to the given database (master when empty), unpooled so that a database
        ' can be dropped or restored once its work is done.
        Public Function GetConnectionString(Optional database As String = "master") As String
            Dim b As New SqlConnectionStringBuilder With {.DataSource = ServerInstance, .InitialCatalog = database, .Pooling = False}
            If LoginSecure Then
                b.IntegratedSecurity = True
            Else
                b.UserID = Login : b.Password = Password
            End If
            Return b.ConnectionString
        End Function

        Public Sub Connect()
            Disconnect()
            m_cx = New SqlConnection(GetConnectionString())
            m_cx.Open()
        End Sub

        Public Sub Disconnect()
            If m_cx IsNot Nothing Then m_cx.Dispose()
            m_cx = Nothing
        End Sub
    End Class
End Namespace
