''' <summary>
''' Startup routine for the import application. It hooks UI-thread exceptions, opens tracing and
''' runs frmMain's message loop. After the form closes, it aborts any import thread still running.
''' Exceptions from the whole sequence go to the shared global handler, and the trace is then
''' closed.
''' </summary>
Public Module import

    Private tr As slBase.CBaseTrace
    Public ExceptionHandler As New slBase.Utils.GlobalExceptionHandler

    Public Sub MainDLLEntry(CmdArgs() As String)
        AddHandler Application.ThreadException, AddressOf OnThreadException
        Try
            tr = slBase.CBaseTrace.GetTracePtr()
            tr.TraceFunctionEntry(False)
            Application.EnableVisualStyles()
            Application.DoEvents()
            ' The -nothread argument clears withThread before frmMain is created, so the form sees
            ' the setting from the start.
            If Array.IndexOf(CmdArgs, "-nothread") <> -1 Then
                'sauvegarde des paramètres : on ne peut pas passer par ImportOptMgr, car on est dans un thread
                withThread = False
            End If
            Application.Run(New frmMain)
            ' Application.Run returns only after the main form closes. A still-running worker
            ' would otherwise outlive the UI.
            If Not (importThread Is Nothing) AndAlso importThread.IsAlive Then
                importThread.Abort()
            End If
        Catch exT As Exception
            ' Wraps the error so startup failures reach the same handler as exceptions on the UI
            ' thread.
            Dim ex As New slBase.Utils.SyvozaException("Exception Générale Import", exT)
            ExceptionHandler.OnThreadException(New Threading.ThreadExceptionEventArgs(ex))
        End Try
        ' Runs after the Catch as well, so the trace closes after both normal and failed runs.
        tr.TraceFunctionExit()
        slBase.CBaseTrace.Close()
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        ExceptionHandler.OnThreadException(t)
    End Sub

End Module
