' Writes timestamped trace lines for the whole process to a log file in a Traces folder beside the
' executable. One shared instance is created on first use by GetTracePtr and released by Close.
' Each public trace method first checks the TraceSwitch level, then names the calling method from
' the stack frame one level up. Output goes through Write, which takes the same lock that guards
' the instance. After Close, the next GetTracePtr reopens the file in append mode, because started
' stays True for the rest of the process.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Trace de l'application : une instance par processus (GetTracePtr), écrite dans
''' Traces\&lt;programme&gt;.log du répertoire de l'application. Le niveau vient du commutateur
''' "SyvozaTrace" du fichier de configuration (Verbose par défaut).
''' </summary>
Public Class CBaseTrace
    Private Shared instance As CBaseTrace
    Private Shared ReadOnly lockObj As New Object
    Private Shared started As Boolean
    ''' <summary>
    ''' The level comes from the configuration switch, falling back to Verbose when none is
    ''' configured; TraceLevel runs Off=0, Error=1, Warning=2, Info=3, Verbose=4.
    ''' </summary>
    Private ReadOnly sw As New TraceSwitch("SyvozaTrace", "Traces Syvoza", "Verbose")
    Private writer As StreamWriter

    Private Sub New()
        Dim dir As String = Path.Combine(Application.StartupPath, "Traces")
        Directory.CreateDirectory(dir)
        ' When no entry assembly is available, the log is named after this library's assembly
        ' instead.
        Dim app As Assembly = If(Assembly.GetEntryAssembly(), Assembly.GetExecutingAssembly())
        FileName = Path.Combine(dir, app.GetName().Name & ".log")
        ' La première ouverture du processus repart d'un fichier vide, les suivantes y ajoutent.
        writer = New StreamWriter(FileName, started, Text.Encoding.UTF8)
        writer.AutoFlush = True
        ' This is set only after the writer opened, so a failed first open still truncates on the
        ' next attempt.
        started = True
    End Sub

    ''' <summary>Chemin du fichier de trace.</summary>
    Public ReadOnly Property FileName As String

    Public Shared Function GetTracePtr() As CBaseTrace
        SyncLock lockObj
            If instance Is Nothing Then instance = New CBaseTrace
            Return instance
        End SyncLock
    End Function

    ''' <summary>Ferme le fichier ; un GetTracePtr suivant le rouvre.</summary>
    Public Shared Sub Close()
        SyncLock lockObj
            If instance IsNot Nothing Then
                instance.writer.Close()
                instance = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' NoInlining keeps this method as its own frame, so StackFrame(1) is the caller; inlined, it
    ''' would name the caller's caller.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub TraceFunctionEntry(Optional ByVal full As Boolean = False)
        If Not sw.TraceVerbose Then Exit Sub
        Dim m As MethodBase = New StackFrame(1).GetMethod()
        Dim s As String = "> " & MethodName(m)
        If full Then
            ' With full set, the line reads like "> CFoo.Bar(Int32 id, String name)".
            s &= "(" & String.Join(", ", m.GetParameters().Select(Function(p) p.ParameterType.Name & " " & p.Name)) & ")"
        End If
        Write(TraceLevel.Verbose, s)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub TraceFunctionExit(Optional ByVal result As Object = Nothing)
        If Not sw.TraceVerbose Then Exit Sub
        Dim s As String = "< " & MethodName(New StackFrame(1).GetMethod())
        ' A Nothing result adds no " = ..." part, so it reads like a Sub exit.
        If result IsNot Nothing Then s &= " = " & result.ToString
        Write(TraceLevel.Verbose, s)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub TraceMsg(ByVal msg As String, ByVal level As TraceLevel)
        ' A message is skipped when its level is above the switch; with the switch at Warning (2),
        ' an Info (3) message is dropped.
        If level > sw.Level Then Exit Sub
        Write(level, MethodName(New StackFrame(1).GetMethod()) & ": " & msg)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub TraceVar(ByVal name As String, ByVal value As Object, ByVal level As TraceLevel)
        If level > sw.Level Then Exit Sub
        Write(level, MethodName(New StackFrame(1).GetMethod()) & ": " & name & " = " & If(value Is Nothing, "Nothing", value.ToString))
    End Sub

    Private Shared Function MethodName(ByVal m As MethodBase) As String
        ' Returns "?" when no method could be resolved for the frame.
        If m Is Nothing Then Return "?"
        If m.DeclaringType Is Nothing Then Return m.Name
        Return m.DeclaringType.Name & "." & m.Name
    End Function

    Private Sub Write(ByVal level As TraceLevel, ByVal text As String)
        SyncLock lockObj
            ' BaseStream is Nothing once the writer is closed, so a reference kept past Close
            ' writes nothing.
            If writer.BaseStream Is Nothing Then Exit Sub
            ' The line holds a day/month/year timestamp with milliseconds, the managed thread id
            ' in brackets, the level left-aligned in 7 characters, then the text.
            writer.WriteLine(String.Format("{0:dd/MM/yyyy HH:mm:ss.fff} [{1}] {2,-7} {3}", Now, Threading.Thread.CurrentThread.ManagedThreadId, level, text))
        End SyncLock
    End Sub
End Class
