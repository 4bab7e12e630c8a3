Imports Syvoza.slBase
Imports System.Globalization
Imports System.Threading

Namespace My
    Partial Class MyApplication

        Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

        Public exceptionHandler As New GlobalExceptionHandler

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            tr.TraceFunctionEntry(False)
            If Global.Syvoza.slConnect.defs.gTxMgr IsNot Nothing Then Global.Syvoza.slConnect.defs.gTxMgr.Disconnect()
            tr.TraceFunctionExit()
            CBaseTrace.Close()
        End Sub

        ' Dates follow the French format whatever the system locale: the SQL date literals need it.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            tr.TraceFunctionEntry(False)
            Thread.CurrentThread.CurrentCulture = New CultureInfo(Thread.CurrentThread.CurrentCulture.Name)
            Thread.CurrentThread.CurrentCulture.DateTimeFormat = New CultureInfo("fr-FR").DateTimeFormat
            tr.TraceFunctionExit()
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Réessayer reprend le programme, Terminer le ferme (GlobalExceptionHandler), comme par le
            ' gestionnaire de la fenêtre principale, qui sous Windows prend la place de celui-ci.
            e.ExitApplication = False
            exceptionHandler.OnThreadException(New ThreadExceptionEventArgs(New slBase.Utils.SyvozaException(My.Resources.TitleSyvozaDetail, e.Exception)))
        End Sub
    End Class
End Namespace
