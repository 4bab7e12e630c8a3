' Stand-in for SQL Server's WMI management (Microsoft.SqlServer.Management.Smo.Wmi): the local
' "MSSQLSERVER" service is the SQL Server stand-in listening on 127.0.0.1:1433, started by
' stubs/start-sqlserver and stopped by ending the process that listens on that port.
Imports System.IO
Imports System.Net.Sockets
Namespace Microsoft.SqlServer.Management.Smo.Wmi
    Public Enum ServiceState
        Stopped = 1
        Running = 4
    End Enum

    Public Class ManagedComputer
        Public ReadOnly Property Services As New ServiceCollection
        Public Sub New(machineName As String)
            Dim local() As String = {"(local)", ".", "localhost", "127.0.0.1", Environment.MachineName.ToLower()}
            ' Only a local machine name whose start script is found gets the service; any other
            ' name leaves Services empty, whereas WMI would query that machine.
            If Array.IndexOf(local, machineName.ToLower()) >= 0 AndAlso Service.StartScript() IsNot Nothing Then
                Services.Add(New Service)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Items are reached by index only; unlike the WMI class, there is no lookup by service name.
    ''' </summary>
    Public Class ServiceCollection
        Inherits List(Of Service)
    End Class

    Public Class Service
        Private Const Port As Integer = 1433
        Public ReadOnly Property Name As String = "MSSQLSERVER"
        Public ReadOnly Property ServiceState As ServiceState

        Friend Sub New()
            Refresh()
        End Sub

        Friend Shared Function StartScript() As String
            For Each p As String In {"start-sqlserver", Path.Combine("..", "stubs", "start-sqlserver")}
                p = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, p))
                If File.Exists(p) Then Return p
            Next
            Return Nothing
        End Function

        Public Sub Refresh()
            Try
                Using c As New TcpClient()
                    c.Connect("127.0.0.1", Port)
                End Using
                _ServiceState = ServiceState.Running
            Catch ex As SocketException
                _ServiceState = ServiceState.Stopped
            End Try
        End Sub

        Public Sub Start()
            Process.Start(New ProcessStartInfo("/bin/bash", """" & StartScript() & """") With {.UseShellExecute = False}).Dispose()
        End Sub

        Public Sub [Stop]()
            Dim pid As Integer = ListenerPid()
            If pid > 0 Then Process.GetProcessById(pid).Kill()
        End Sub

        Private Declare Function readlink Lib "libc" (path As String, buf As Byte(), size As Integer) As Integer

        ' The process owning the socket that listens on 127.0.0.1:Port (from /proc).
        Private Shared Function ListenerPid() As Integer
            Dim key As String = String.Format("0100007F:{0:X4}", Port), inode As String = Nothing
            For Each l As String In File.ReadAllLines("/proc/net/tcp").Skip(1)
                Dim f() As String = l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If f(1) = key AndAlso f(3) = "0A" Then inode = "socket:[" & f(9) & "]"
            Next
            If inode Is Nothing Then Return 0
            For Each d As String In Directory.GetDirectories("/proc")
                Dim pid As Integer
                If Not Integer.TryParse(Path.GetFileName(d), pid) Then Continue For
                Try
                    For Each fd As String In Directory.GetFiles(Path.Combine(d, "fd"))
                        Dim buf(255) As Byte, n As Integer = readlink(fd, buf, buf.Length)
                        If n > 0 AndAlso Text.Encoding.ASCII.GetString(buf, 0, n) = inode Then Return pid
                    Next
                Catch ex As Exception
                    Continue For ' process gone or not readable
                End Try
            Next
            Return 0
        End Function
    End Class
End Namespace
