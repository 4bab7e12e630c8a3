' Stand-in for twComps.CommandLineProcess: runs a command line through System.Diagnostics.Process
' (cmd.exe /c on Windows, /bin/sh -c in a process group of its own elsewhere when UseComSpec, so that
' Abort ends the command and its children), reads its output line by line in OutputCodepage and raises
' the events on the synchronization context of the thread that called Start.
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Namespace twComps
    Public Class CommandLineProcess
        Inherits Component

        Public Const UndefinedCodeValue As Integer = Integer.MinValue
        Public Enum OutputType
            StdOutput
            StdError
        End Enum
        Public Class OutputLineEventArgs
            Inherits EventArgs
            Public ReadOnly Property Text As String
            Public ReadOnly Property OutputType As OutputType
            Public Sub New(text As String, type As OutputType)
                Me.Text = text : Me.OutputType = type
            End Sub
        End Class
        Public Class ExitedEventArgs
            Inherits EventArgs
            Public ReadOnly Property ExitCode As Integer
            Public Sub New(code As Integer)
                ExitCode = code
            End Sub
        End Class
        Public Class AbortedEventArgs
            Inherits EventArgs
        End Class

        Public Event OutputLine(sender As Object, e As OutputLineEventArgs)
        Public Event Exited(sender As Object, e As ExitedEventArgs)
        Public Event Aborted(sender As Object, e As AbortedEventArgs)

        Public Property Command As String = ""
        Public Property Arguments As String = ""
        Public Property UseComSpec As Boolean
        Public Property OutputCodepage As Integer
        Private m_proc As Process
        Private m_exitCode As Integer = UndefinedCodeValue
        Private m_aborted As Boolean
        Private m_ctx As SynchronizationContext
        Private m_wait As Thread

        <Runtime.InteropServices.DllImport("libc", EntryPoint:="kill")>
        Private Shared Function KillGroup(pid As Integer, sig As Integer) As Integer
        End Function

        Public ReadOnly Property ExitCode As Integer
            Get
                Return m_exitCode
            End Get
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return m_proc IsNot Nothing AndAlso Not m_proc.HasExited
            End Get
        End Property

        Public Function Start() As Boolean
            If IsRunning Then Return False
            Close()
            Dim psi As New ProcessStartInfo With {.UseShellExecute = False, .CreateNoWindow = True,
                .RedirectStandardOutput = True, .RedirectStandardError = True}
            If OutputCodepage > 0 Then
                psi.StandardOutputEncoding = Encoding.GetEncoding(OutputCodepage)
                psi.StandardErrorEncoding = psi.StandardOutputEncoding
            End If
            If Not UseComSpec Then
                psi.FileName = Command : psi.Arguments = Arguments
            ElseIf Environment.OSVersion.Platform = PlatformID.Win32NT Then
                psi.FileName = If(Environment.GetEnvironmentVariable("COMSPEC"), "cmd.exe")
                psi.Arguments = "/c " & Command & Arguments
            Else
                psi.FileName = "setsid"
                psi.Arguments = "/bin/sh -c " & QuoteArg(Command & Arguments)
            End If
            m_ctx = SynchronizationContext.Current
            m_exitCode = UndefinedCodeValue
            m_aborted = False
            Try
                m_proc = Process.Start(psi)
            Catch ex As Exception
                m_proc = Nothing
                Return False
            End Try
            Dim p As Process = m_proc
            Dim tOut As New Thread(Sub() ReadLines(p.StandardOutput, OutputType.StdOutput)) With {.IsBackground = True}
            Dim tErr As New Thread(Sub() ReadLines(p.StandardError, OutputType.StdError)) With {.IsBackground = True}
            tOut.Start() : tErr.Start()
            Dim tWait As New Thread(Sub()
                                        tOut.Join() : tErr.Join() : p.WaitForExit()
                                        Dim code As Integer = If(m_aborted, UndefinedCodeValue, p.ExitCode)
                                        m_exitCode = code
                                        Raise(Sub() RaiseEvent Exited(Me, New ExitedEventArgs(code)))
                                    End Sub) With {.IsBackground = True}
            tWait.Start()
            m_wait = tWait
            Return True
        End Function

        Public Function Abort() As Boolean
            If Not IsRunning Then Return False
            Try
                m_aborted = True
                ' the whole group under setsid (pid = pgid), else the process alone
                If Environment.OSVersion.Platform = PlatformID.Win32NT OrElse KillGroup(-m_proc.Id, 9) <> 0 Then m_proc.Kill()
            Catch ex As Exception
                Return False
            End Try
            Raise(Sub() RaiseEvent Aborted(Me, New AbortedEventArgs))
            Return True
        End Function

        ' The wait thread reads the process until its output ends: it is disposed after that thread.
        Public Sub Close()
            If m_proc IsNot Nothing AndAlso Not IsRunning AndAlso m_wait.Join(5000) Then
                m_proc.Dispose()
                m_proc = Nothing
            End If
        End Sub

        Private Sub ReadLines(r As IO.StreamReader, type As OutputType)
            Dim line As String = r.ReadLine()
            While line IsNot Nothing
                Dim s As String = line
                Raise(Sub() RaiseEvent OutputLine(Me, New OutputLineEventArgs(s, type)))
                line = r.ReadLine()
            End While
        End Sub

        Private Sub Raise(a As Action)
            If m_ctx Is Nothing Then a() Else m_ctx.Post(Sub(o) a(), Nothing)
        End Sub

        ' One argument as Mono splits Process arguments on Unix (shell-like double quotes).
        Private Shared Function QuoteArg(s As String) As String
            Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
        End Function
    End Class
End Namespace
