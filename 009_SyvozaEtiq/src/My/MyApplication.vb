Imports Syvoza.slBase

Namespace My
Partial Class MyApplication

    Dim tr As CBaseTrace = CBaseTrace.GetTracePtr()

    ' Déclaration d'un attribut pour la gestion préemptive de l'exception
    Public exceptionHandler As New slBase.Utils.GlobalExceptionHandler()

    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        tr.TraceFunctionEntry()
        Syvoza.slConnect.defs.gTxMgr.Disconnect()
        tr.TraceFunctionExit()

        ' Désalloue l'instance de la classe de trace
        CBaseTrace.Close()
    End Sub

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        tr.TraceFunctionEntry()

        Dim lang As String = ""
        Dim index As Integer

        ' Détermination de la session affichée
        If My.Application.CommandLineArgs.Contains("-l") Then
            ' The "-l" switch takes priority. SYVOZA_LANG from the user environment is read only
            ' when the switch is absent.
            index = My.Application.CommandLineArgs.IndexOf("-l")
            ' A trailing "-l" with no value leaves lang empty, so French is used. For "-l en",
            ' index 0 and Count 2 give 1 > 0.
            If My.Application.CommandLineArgs.Count - 1 > index Then
                lang = My.Application.CommandLineArgs.Item(index + 1)
            End If
        Else
            If Not Environment.GetEnvironmentVariable("SYVOZA_LANG", EnvironmentVariableTarget.User) Is Nothing Then
                lang = Environment.GetEnvironmentVariable("SYVOZA_LANG", EnvironmentVariableTarget.User)
            End If
        End If

        ' Définition du langage des traces, des résultats de recherche
        ' et du langage d'interface
        Dim str As String = lang

        ' Select appropriate language
        Select Case str
            Case "", "fr"
                slBase.defs.gInterfaceLanguage = slBase.InterfaceLanguage.FRENCH
            Case "en"
                slBase.defs.gInterfaceLanguage = slBase.InterfaceLanguage.ENGLISH
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
            Case "ru"
                slBase.defs.gInterfaceLanguage = slBase.InterfaceLanguage.RUSSIAN
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ru")
            Case Else
                ' An unsupported value only shows a message. Startup goes on without changing the
                ' interface language or the UI culture.
                SyvozaMessage.Show("Ligne de commande incorrecte:", "Langage " + lang + " non supporté", "Erreur de lancement")
        End Select

        ' Recréation de la culture courante à partir de son nom
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(Threading.Thread.CurrentThread.CurrentCulture.Name)
        ' Force French locale because we want to use the regular (French) date format
        Dim FrenchCulture As New System.Globalization.CultureInfo("fr-FR")
        ' The culture was rebuilt from its name above so that it can be modified. Only the date
        ' format becomes French; numbers keep the user's settings.
        Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat = FrenchCulture.DateTimeFormat

        tr.TraceFunctionExit()

    End Sub

    ''' <summary>
    ''' With IsSingleInstance set, a second launch ends and this runs in the first copy. The second
    ''' copy's arguments are not used.
    ''' </summary>
    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        tr.TraceFunctionEntry()
        SyvozaMessage.Show("Ce programme est déjà lancé!", "Erreur de lancement", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
        tr.TraceFunctionExit()

    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, _
                                             ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        ' Réessayer reprend le programme, Terminer le ferme (GlobalExceptionHandler), comme par le
        ' gestionnaire de la fenêtre principale, qui sous Windows prend la place de celui-ci.
        e.ExitApplication = False
        tr.TraceFunctionEntry()
        Dim se As New slBase.Utils.SyvozaException("Exception Générale Etiquettes", e.Exception)
        exceptionHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(se))
        tr.TraceFunctionExit()
    End Sub
End Class
End Namespace
