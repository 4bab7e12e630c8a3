' Handles the application's lifecycle events. On startup it picks the interface language from the
' "-l" argument or the user's SYVOZA_LANG variable, sets the thread's UI culture to match, forces
' French date formats and sets restoreMode from "-r". On shutdown it disconnects gTxMgr before
' closing the trace. A second launch only shows an "already running" message, and unhandled
' exceptions are wrapped and passed to the shared exceptionHandler instead of ending the process.
Imports Syvoza.slBase
Imports Syvoza.slBase.defs
Imports System.Globalization
Imports System.Threading
Imports Syvoza.slBase.Utils
Imports Syvoza.slConnect

Namespace My
Partial Class MyApplication

    ''' <summary>
    ''' Shutdown calls CBaseTrace.Close only after this object's exit trace, so the last exit entry
    ''' is written before the trace closes.
    ''' </summary>
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()

    ''' <summary>
    ''' The UnhandledException handler forwards every unhandled exception to this instance.
    ''' </summary>
    Public exceptionHandler As New GlobalExceptionHandler

    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        tr.TraceFunctionEntry(False)

        ' Runs before the trace is closed, so the trace is still open during the disconnect.
        gTxMgr.Disconnect()

        tr.TraceFunctionExit()
        CBaseTrace.Close()
    End Sub

    Private Sub MyApplication_Startup(ByVal sender As Object, _
        ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) _
        Handles Me.Startup

        ' Arguments:
        ' -d -l malg

        tr.TraceFunctionEntry(False)

        Dim ci As CultureInfo
        Dim lang As String = ""

        ' French is the default. It stays when no language is given, when lang is "fr", or when
        ' lang is unsupported, where a message is shown but the value is kept.
        gInterfaceLanguage = InterfaceLanguage.lngFr
        Dim argPos As Integer
        ' "-l" takes precedence over SYVOZA_LANG. If "-l" is the last argument, lang stays empty
        ' and French is kept.
        If My.Application.CommandLineArgs.Contains("-l") Then
            argPos = My.Application.CommandLineArgs.IndexOf("-l")
            ' Example: with the arguments "-d -l ru", Count is 3 and argPos is 1, so 2 > 1 and
            ' lang becomes "ru".
            If My.Application.CommandLineArgs.Count - 1 > argPos Then
                lang = My.Application.CommandLineArgs.Item(argPos + 1)
            End If
        ElseIf Environment.GetEnvironmentVariable("SYVOZA_LANG", EnvironmentVariableTarget.User) IsNot Nothing Then
            lang = Environment.GetEnvironmentVariable("SYVOZA_LANG", EnvironmentVariableTarget.User)
        End If
        Try
            Select Case (lang)
                Case ""
                    'Alors on laisse gInterfaceLanguage par défaut

                Case "fr"
                Case "af"
                    gInterfaceLanguage = InterfaceLanguage.lngAf
                Case "en"
                    gInterfaceLanguage = InterfaceLanguage.lngEn
                Case "de"
                    gInterfaceLanguage = InterfaceLanguage.lngDe
                Case "ru"
                    gInterfaceLanguage = InterfaceLanguage.lngRu
                Case Else
                    SyvozaMessage.Show("Ligne de commande incorrecte:", _
                        String.Format("Langage {0} non supporté", lang), My.Resources.TitleSyvozaAdministration)
            End Select
        Catch ex As Exception
        End Try

        ' French has no case here, so the UI culture is left as the thread already had it.
        Select Case (gInterfaceLanguage)
            Case InterfaceLanguage.lngEn
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
            Case InterfaceLanguage.lngRu
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru")
            Case InterfaceLanguage.lngDe
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
            Case InterfaceLanguage.lngAf
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("af")
        End Select

        ' A culture built with New CultureInfo(name) is writable, which lets the next lines
        ' replace its DateTimeFormat.
        Thread.CurrentThread.CurrentCulture = New CultureInfo(Thread.CurrentThread.CurrentCulture.Name)

        ci = New CultureInfo("fr-FR")
        ' Dates always use French formats, whatever the interface language or the number format.
        ' For example, with an "en" UI the short date is still dd/MM/yyyy.
        Thread.CurrentThread.CurrentCulture.DateTimeFormat = ci.DateTimeFormat

        ' "-d" is tested first, so a command line holding both "-d" and "-r" leaves restoreMode
        ' False. Contains on this collection matches whole arguments only.
        If e.CommandLine.Contains("-d") Then
        ElseIf e.CommandLine.Contains("-r") Then
            restoreMode = True
        End If

        tr.TraceFunctionExit()

    End Sub

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, _
        ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) _
        Handles Me.StartupNextInstance
        tr.TraceFunctionEntry(False)

        ' The second instance's arguments are not used; only this information box is shown.
        SyvozaMessage.Show(My.Resources.ErrorCeProgrammeEstDejaLance, My.Resources.TitleSyvozaAdministration, SyvozaMessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        tr.TraceFunctionExit()
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, _
        ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) _
        Handles Me.UnhandledException
        ' Réessayer reprend le programme, Terminer le ferme (GlobalExceptionHandler), comme par le
        ' gestionnaire de la fenêtre principale, qui sous Windows prend la place de celui-ci.
        e.ExitApplication = False
        tr.TraceFunctionEntry(False)

        ' The original exception is kept as the inner exception under the general admin error
        ' message.
        Dim ex2 As New SyvozaException(My.Resources.ErrorExceptionGeneraleAdmin, e.Exception)
        ' The exception is passed as a thread-exception event, so the same handler method serves
        ' this path as well.
        exceptionHandler.OnThreadException(New Threading.ThreadExceptionEventArgs(ex2))

        tr.TraceFunctionExit()
    End Sub
End Class


End Namespace
