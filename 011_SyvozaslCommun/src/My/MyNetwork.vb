' Stand-in for the VB run-time's download with a progress window (My.Computer.Network.DownloadFile with showUI):
' Mono's progress window (MyProgressDialog) throws NullReferenceException in its constructor, so this part's
' My.Computer gives a Network whose DownloadFile does the same download with no window.
Namespace My
    Partial Friend Class MyComputer
        Private ReadOnly _network As New MyNetwork

        Public Shadows ReadOnly Property Network As MyNetwork
            Get
                Return _network
            End Get
        End Property
    End Class

    Friend Class MyNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, _
                                          ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class
End Namespace
