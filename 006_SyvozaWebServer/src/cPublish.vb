' Publishes a status XML document built from the database to an FTP location chosen by the
' configured iPhoneCode. Init reads the server, database and code from the registry and must
' succeed first. PublishCaisseXML then starts a thread that runs a query from the resources and
' writes the XML to a temporary file, which it uploads and deletes. Every failure is reported
' through PublishError rather than thrown.
Imports System.Threading
Imports System.Text
Public Class cPublish
    Event PublishError(ByVal errorStr As String)

    Private serverName As String
    Private dbName As String
    Private iPhoneCode As String
    Private WithEvents publishThread As Thread = Nothing

    ''' <summary>
    ''' Returns True only when a configuration section exists and it holds a non-empty iPhoneCode,
    ''' since that code forms part of the upload path.
    ''' </summary>
    Public Function Init(ByVal commandLineDBName As String) As Boolean
        If commandLineDBName.Length = 0 Then
            If (GetSetting("Syvoza", "Default", "DefaultDBName", "").Length <> 0) Then
                ReadConfig("DB" & GetSetting("Syvoza", "Default", "DefaultDBName", ""))
            Else
                Return False
            End If
        Else
            If (GetSetting("Syvoza", "DB" & commandLineDBName, "DBName", "").Length <> 0) Then
                ReadConfig("DB" & commandLineDBName)
            Else
                Return False
            End If
        End If

        Return iPhoneCode.Length <> 0
    End Function
    ''' <summary>
    ''' Returns immediately. Errors inside the worker are raised as PublishError on the worker
    ''' thread.
    ''' </summary>
    Public Sub PublishCaisseXML()
        Try
            Me.publishThread = New Thread(AddressOf Me.publishFile)
            Me.publishThread.Start()
        Catch ex As Exception
            RaiseEvent PublishError(ex.Message & " --- Code " & iPhoneCode)
        End Try
    End Sub

    Private Sub publishFile()
        Try
            ' The query comes from resources with today's short date inserted. A query error
            ' propagates from GetXMLStringFromBase and nothing is uploaded.
            Dim caisseXML As String = GetXMLStringFromBase(String.Format(My.Resources.GetCaissesStatus, Now.ToShortDateString))
            Dim tmpFileName As String = My.Computer.FileSystem.GetTempFileName()
            Try
                My.Computer.FileSystem.WriteAllText(tmpFileName, caisseXML, False)

                ' Each code gets its own remote folder, and the file name is fixed, so every
                ' upload replaces the previous one.
                My.Computer.Network.UploadFile(tmpFileName, "ftp://ftp.example/www/private/" & iPhoneCode & "/TBCaisse.xml", "ftpuser", "<password>")
            Finally
                ' The temporary file is deleted whether or not the upload succeeds.
                My.Computer.FileSystem.DeleteFile(tmpFileName)
            End Try
        Catch ex As Exception
            RaiseEvent PublishError(ex.Message & " - Code " & iPhoneCode)
        End Try
    End Sub
    Private Sub ReadConfig(ByVal configName As String)
        Me.dbName = GetSetting("Syvoza", configName, "DBName", "Detail")
        Me.serverName = GetSetting("Syvoza", configName, "ServerName", "(local)")
        Me.iPhoneCode = GetSetting("Syvoza", configName, "iPhoneCode", "")
    End Sub
    ''' <summary>
    ''' A failure to open the connection or to read the result propagates to the caller.
    ''' </summary>
    Private Function GetXMLStringFromBase(ByVal request As String) As String
        Dim connStr As String = "Server=" & Me.serverName & ";Database=" & Me.dbName & ";User id=sa;Password=<password>"

        Using connection As New SqlClient.SqlConnection(connStr)
            connection.Open()

            Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(request, connection)
                Try
                    Dim sb As New StringBuilder("")

                    Dim xmlReader As System.Xml.XmlReader = command.ExecuteXmlReader
                    xmlReader.Read()

                    While xmlReader.ReadState <> Xml.ReadState.EndOfFile
                        sb.Append(xmlReader.ReadOuterXml)
                    End While

                    xmlReader.Close()

                    Return sb.ToString
                Catch ex As Exception
                    Throw
                End Try
            End Using
        End Using
    End Function
End Class
