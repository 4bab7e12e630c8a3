' Exercises the slBase dialogs and helpers: password-gated frmBaseDlg, the mapping from message
' box buttons to results, input boxes, status and progress windows, exception reports, access
' rights, saved dialog options, tracing, and string and date utilities. Modal dialogs are driven
' by OnEachDialog, a 100 ms WinForms timer that keeps ticking inside ShowDialog's message loop and
' hands each newly visible form to a callback exactly once. Ctl finds a control by name at any
' depth; the other test classes use it and OnEachDialog too. LoggedAsFormation installs a fresh
' rights manager in defs.gAccessRights, and the dialogs under test then check rights against it.
Imports System.IO
Imports Syvoza.slBase
Imports Xunit

''' <summary>Part 008 (Syvoza.slBase) : ses boites de dialogue sous Xvfb et ses règles.</summary>
Public Class SlBaseTests

    ''' <summary>Timer qui, pendant la boucle modale, passe une fois chaque fenêtre affichée ensuite à act.</summary>
    Friend Shared Function OnEachDialog(ByVal act As Action(Of Form)) As Timer
        ' Forms open before the call go into seen first, so only forms that appear later reach
        ' act.
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied with ToList because act may close forms while
                               ' the loop runs. HashSet.Add returns False for a form already
                               ' handled, so each form is passed once. Exit For passes at most one
                               ' form per tick, and the next one waits for the following tick.
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Visible AndAlso seen.Add(f) Then act(f) : Exit For
                               Next
                           End Sub
        ' Returned already running; the caller's Using disposes it, which stops the ticks.
        t.Start()
        Return t
    End Function

    Friend Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        ' Controls.Find with True searches nested containers. The first match is used if several
        ' controls share the name. No match makes index 0 throw, and a control of another type
        ' makes CType throw.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Texte de la barre d'état d'une fenêtre à grille, tel qu'il est affiché.</summary>
    Friend Shared Function StatusText(ByVal f As Control) As String
        ' Joins the texts of all items of the first StatusStrip inside C1StatusBar1, with no
        ' separator between them.
        Return String.Join("", Ctl(Of Control)(f, "C1StatusBar1").Controls.OfType(Of StatusStrip)().First().Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Boite qui demande le niveau admin, comme les dialogues de l'application.</summary>
    Private Class frmAdminOnly
        Inherits frmBaseDlg
        Public Sub New(Optional ByVal access As UserAccess = UserAccess.Aucun)
            ' With the default Aucun the dialog requires the admin level; any other value requires
            ' that access right instead. With RevertToOldLevel, the admin-password test expects
            ' the earlier level back once the dialog is disposed.
            If access = UserAccess.Aucun Then RequiredLevel = AccessLevel.admin Else RequiredAccess = access
            RevertToOldLevel = True
        End Sub
    End Class

    Private Shared Function LoggedAsFormation() As cAccessRightsMgr
        ' Three levels get passwords, and formation is given only Read. The login types "FORM"
        ' while the password was set as "form", and the assertion expects ChangeLevel to accept
        ' it.
        Dim ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.ChangePassword(AccessLevel.modif, "mod")
        ar.ChangePassword(AccessLevel.formation, "form")
        ar.SetAccess(AccessLevel.formation, UserAccess.Read, True)
        Assert.True(ar.ChangeLevel("FORM"))
        ' Installed globally, since frmBaseDlg checks rights through defs.gAccessRights.
        defs.gAccessRights = ar
        Return ar
    End Function

    ' J-008-1
    <Fact>
    Public Sub BaseDlg_RefusesWrongPassword_ReturnsAbort()
        ' A wrong password shows the refusal text in a message box, closed here with bt2;
        ' ShowDialog then returns Abort and the level stays formation.
        Dim ar = LoggedAsFormation()
        Dim message As String = Nothing
        Using OnEachDialog(Sub(f)
                               If TypeOf f Is frmEnterName Then
                                   Ctl(Of TextBox)(f, "tbName").Text = "faux"
                                   Click(f, "btOK")
                               ElseIf TypeOf f Is frmMessageBox Then
                                   message = Ctl(Of Label)(f, "lblMessage").Text
                                   Click(f, "bt2")
                               Else
                                   ' Any other form is closed, so an unexpected window cannot hold
                                   ' up the modal loop.
                                   f.Close()
                               End If
                           End Sub)
            Using dlg As New frmAdminOnly
            Assert.Equal(DialogResult.Abort, dlg.ShowDialog())
        End Using
        End Using
        Assert.Equal("Droits d'accès insuffisants!", message)
        Assert.Equal(AccessLevel.formation, ar.GetLevel)
    End Sub

    <Fact>
    Public Sub BaseDlg_AdminPassword_OpensAndRevertsLevelOnDispose()
        Dim ar = LoggedAsFormation()
        Dim levelInside As AccessLevel
        ' The form that is not the password prompt is the admin dialog itself: it records the
        ' level while open and closes by setting DialogResult.
        Using OnEachDialog(Sub(f)
                               If TypeOf f Is frmEnterName Then
                                   Ctl(Of TextBox)(f, "tbName").Text = "adm"
                                   Click(f, "btOK")
                               Else
                                   levelInside = ar.GetLevel
                                   f.DialogResult = DialogResult.OK
                               End If
                           End Sub)
            Using dlg As New frmAdminOnly
                Assert.Equal(DialogResult.OK, dlg.ShowDialog())
            End Using
        End Using
        Assert.Equal(AccessLevel.admin, levelInside)
        Assert.Equal(AccessLevel.formation, ar.GetLevel)
    End Sub

    <Fact>
    Public Sub BaseDlg_MissingAccess_AsksPasswordOfALevelThatHasIt()
        ' Formation lacks Write and modif is given it, so asking for Write prompts for a password;
        ' modif's password opens the dialog.
        Dim ar = LoggedAsFormation()
        ar.SetAccess(AccessLevel.modif, UserAccess.Write, True)
        Using OnEachDialog(Sub(f)
                               If TypeOf f Is frmEnterName Then
                                   Ctl(Of TextBox)(f, "tbName").Text = "mod"
                                   Click(f, "btOK")
                               Else
                                   f.DialogResult = DialogResult.OK
                               End If
                           End Sub)
            Using dlg As New frmAdminOnly(UserAccess.Write)
                Assert.Equal(DialogResult.OK, dlg.ShowDialog())
                ' Checked before the dialog is disposed, while the level raised for the dialog is
                ' still in force.
                Assert.Equal(AccessLevel.modif, ar.GetLevel)
            End Using
        End Using
    End Sub

    ' J-008-2
    <Theory>
    <InlineData(SyvozaMessageBoxButtons.OK, "bt2", DialogResult.OK, "OK")>
    <InlineData(SyvozaMessageBoxButtons.OKCancel, "bt2", DialogResult.Cancel, "Annuler")>
    <InlineData(SyvozaMessageBoxButtons.YesNo, "bt1", DialogResult.Yes, "Oui")>
    <InlineData(SyvozaMessageBoxButtons.NoYes, "bt2", DialogResult.No, "Non")>
    <InlineData(SyvozaMessageBoxButtons.YesNoCancel, "bt3", DialogResult.Cancel, "Annuler")>
    <InlineData(SyvozaMessageBoxButtons.NoYesCancel, "bt1", DialogResult.Yes, "Oui")>
    <InlineData(SyvozaMessageBoxButtons.AbortRetryIgnore, "bt2", DialogResult.Retry, "Réessayer")>
    Public Sub Message_ReturnsButtonPressed(ByVal buttons As SyvozaMessageBoxButtons, ByVal bt As String, ByVal expected As DialogResult, ByVal caption As String)
        ' Each row gives the buttons enum, the button to press, the expected result and that
        ' button's caption. For example, YesNoCancel puts "Annuler" on bt3 and returns Cancel,
        ' while NoYes puts "Non" on bt2 and returns No.
        Dim seenCaption As String = Nothing
        Using OnEachDialog(Sub(f)
                               seenCaption = Ctl(Of Button)(f, bt).Text
                               Click(f, bt)
                           End Sub)
            Assert.Equal(expected, SyvozaMessage.Show("Ligne 1", "Ligne 2", "Question", buttons, MessageBoxIcon.Question))
        End Using
        Assert.Equal(caption, seenCaption)
    End Sub

    <Fact>
    Public Sub Message_WithoutButtons_IsOK()
        Using OnEachDialog(Sub(f) Click(f, "bt2"))
            ' The buttons argument is omitted; pressing bt2 returns OK, like the explicit OK row.
            Assert.Equal(DialogResult.OK, SyvozaMessage.Show("Texte", "Titre", , MessageBoxIcon.Stop))
        End Using
    End Sub

    ' J-008-3
    <Fact>
    Public Sub EnterName_ReturnsTrimmedText_AndRefusesEmpty()
        Dim errorShown As String = Nothing
        ' One tick does both steps: blanks are refused and the dialog stays open showing the error
        ' in Label1, then padded text is accepted and Result holds it trimmed.
        Using OnEachDialog(Sub(f)
                               Dim tb = Ctl(Of TextBox)(f, "tbName")
                               tb.Text = "   "
                               Click(f, "btOK")
                               errorShown = Ctl(Of Label)(f, "Label1").Text
                               tb.Text = "  Dupont  "
                               Click(f, "btOK")
                           End Sub)
            Using dlg As New frmEnterName
            Assert.Equal(DialogResult.OK, dlg.ShowDialog("Nom", "", "init"))
            Assert.Equal("Dupont", dlg.Result)
        End Using
        End Using
        Assert.Equal("La saisie est obligatoire", errorShown)
    End Sub

    <Fact>
    Public Sub GetInput_Cancel_ReturnsNothing()
        Using OnEachDialog(Sub(f) Click(f, "btCancel"))
            ' Cancel makes GetInput return Nothing rather than an empty string.
            Assert.Null(Utils.GetInput("Nouvelle taille", 25))
        End Using
    End Sub

    ' J-008-4
    <Fact>
    Public Sub EnterMultiline_ReturnsText()
        Using OnEachDialog(Sub(f)
                               Ctl(Of TextBox)(f, "tbName").Text = "ligne 1" & vbCrLf & "ligne 2 "
                               Click(f, "btOK")
                           End Sub)
            Using dlg As New frmEnterMultiline
            Assert.Equal(DialogResult.OK, dlg.ShowDialog("Commentaire"))
            ' The multiline dialog returns the text exactly as typed, keeping the CR LF and the
            ' trailing space.
            Assert.Equal("ligne 1" & vbCrLf & "ligne 2 ", dlg.Result)
        End Using
        End Using
    End Sub

    ' J-008-5
    <Fact>
    Public Sub Status_ShowsMessageAndImage()
        Using f As New frmStatus
            f.DisplayImage = frmStatus.StatusImageEnum.Traitement
            ' Show with a message displays the window without blocking, so its label and image can
            ' be checked at once.
            f.Show("Connexion en cours")
            Assert.True(f.Visible)
            Assert.Equal("Connexion en cours", Ctl(Of Label)(f, "lblStatus").Text)
            Assert.Equal(frmStatus.StatusImageEnum.Traitement, f.DisplayImage)
            Assert.NotNull(Ctl(Of PictureBox)(f, "pbStatus").Image)
            f.Close()
        End Using
    End Sub

    ' J-008-6
    <Fact>
    Public Sub ExceptionMail_ShowsDetails_RetryReturnsRetry()
        Dim details As String = Nothing
        ' Path of the screenshot; it must exist while the dialog is open and be gone after it
        ' closes.
        Dim shot As String = Application.StartupPath & "\ExcScreen.png", captured As Boolean
        Using OnEachDialog(Sub(f)
                               ' btMore reveals textException, which must hold both the message
                               ' and the inner exception's message.
                               Click(f, "btMore")
                               details = Ctl(Of TextBox)(f, "textException").Text
                               captured = File.Exists(shot)
                               Click(f, "btRetry")
                           End Sub)
            Using dlg As New ExceptionMail
            Dim ex As New Utils.SyvozaException("Erreur de test", New InvalidOperationException("cause interne"))
            Assert.Equal(DialogResult.Retry, dlg.ShowDialog(ex))
        End Using
        End Using
        Assert.Contains("Erreur de test", details)
        Assert.Contains("cause interne", details)
        Assert.True(captured)
        Assert.False(File.Exists(shot))
    End Sub

    <Fact>
    Public Sub GlobalExceptionHandler_TracesAndShowsReport()
        Using OnEachDialog(Sub(f) Click(f, "btRetry"))
            ' The handler is called directly with a ThreadExceptionEventArgs; its report dialog is
            ' answered with btRetry, and the trace file must then contain the message.
            Call New Utils.GlobalExceptionHandler().OnThreadException(New Threading.ThreadExceptionEventArgs(New Utils.SyvozaException("Panne globale")))
        End Using
        Dim tr = CBaseTrace.GetTracePtr()
        CBaseTrace.Close()
        Assert.Contains("Panne globale", File.ReadAllText(tr.FileName))
    End Sub

    ' J-008-7
    <Fact>
    Public Sub ExceptionSQL_Terminate_ReturnsAbort()
        Dim shown As Boolean
        Using OnEachDialog(Sub(f)
                               Click(f, "btMore")
                               ' True only if the details box is visible after btMore and shows
                               ' the exception message.
                               shown = Ctl(Of TextBox)(f, "textException").Visible AndAlso Ctl(Of TextBox)(f, "textException").Text.Contains("serveur absent")
                               Click(f, "btTerminate")
                           End Sub)
            Using dlg As New ExceptionSQL
            Assert.Equal(DialogResult.Abort, dlg.ShowDialog(New Exception("serveur absent")))
        End Using
        End Using
        Assert.True(shown)
    End Sub

    ' J-008-8
    <Fact>
    Public Sub ExtDefs_MenuDestination()
        Dim d As New extDefs.cMenuDest("Outils", "Client", "Export", "OnExport", Nothing, "Exporter")
        Assert.Equal("OnExport", d.buttonHandlerName)
        Assert.Equal("Exporter", d.buttonToolTip)
        ' The two-argument constructor leaves buttonTitle as an empty string.
        Assert.Equal("", New extDefs.cMenuDest("Outils", "Client").buttonTitle)
    End Sub

    ' J-008-9
    <Fact>
    Public Sub Enums_SpellingsAndValues()
        Assert.Equal(0, CInt(SyvozaMessageBoxButtons.OK))
        ' Alternate enum spellings must equal the main members; the four access levels must be 1
        ' to 4 in this order.
        Assert.Equal(SyvozaMessageBoxButtons.OK, SyvozaMessageBoxButtons._OK)
        Assert.Equal(SyvozaMessageBoxButtons.OKCancel, SyvozaMessageBoxButtons.cMsgOKCancel)
        Assert.Equal({1, 2, 3, 4}, {AccessLevel.admin, AccessLevel.modif, AccessLevel.creation, AccessLevel.formation}.Select(Function(l) CInt(l)))
        Assert.Equal(TypeRetro.NonDefini, TypeRetro.NonSpecifie)
        Assert.Equal(InterfaceLanguage.lngFr, InterfaceLanguage.FRENCH)
        Dim h As New Hashtable
        cAccessRightsMgr.GetAccessRightStrings(h)
        Dim sum As Long = 0
        For Each a As UserAccess In h.Keys
            ' Each access right must be a single bit: a And (a - 1) clears the lowest set bit, so
            ' 8 And 7 = 0 passes while 6 And 5 = 4 fails. The sum of these distinct bits must then
            ' equal MaxRightsValue.
            Assert.True(a > 0 AndAlso (a And (a - 1)) = 0, a.ToString & " n'est pas une puissance de deux")
            sum += a
        Next
        Assert.Equal(sum, CLng(New cAccessRightsMgr().MaxRightsValue))
    End Sub

    ' Règles du gestionnaire de droits
    <Fact>
    Public Sub AccessRights_LevelsAndRights()
        Dim ar = LoggedAsFormation()
        Dim notified As New List(Of AccessLevel)
        ' Set after the login in LoggedAsFormation, so only the later changes are recorded: the
        ' refused "inconnu" adds nothing, and "Mod" and formation add one entry each.
        ar.LevelChangesCallback = Sub(l) notified.Add(l)
        Assert.True(ar.HasLevel(AccessLevel.formation))
        Assert.False(ar.HasLevel(AccessLevel.creation))
        Assert.True(ar.HasAccess(UserAccess.Read))
        Assert.False(ar.HasAccess(UserAccess.Read Or UserAccess.Write))
        Assert.False(ar.ChangeLevel("inconnu"))
        Assert.True(ar.ChangeLevel("Mod"))
        Assert.Equal(AccessLevel.modif, ar.GetLevel)
        Assert.True(ar.HasLevel(AccessLevel.Manager))
        Assert.True(ar.ChangeLevel(AccessLevel.formation))
        ' With an explicit level, HasAccess checks the rights of admin rather than those of the
        ' current level.
        Assert.True(ar.HasAccess(AccessLevel.admin, UserAccess.uaSommaire))
        ar.SetAccess(AccessLevel.formation, UserAccess.Read, False)
        Assert.Equal(0, ar.RightsTable(AccessLevel.formation))
        Assert.Equal(New AccessLevel() {AccessLevel.modif, AccessLevel.formation}, notified.ToArray())
    End Sub

    <Fact>
    Public Sub AccessRights_NoneBeforeLogin_EmptyPasswordOpensOnlyWhileNoneIsSet()
        ' A new manager has no level, so even Read is refused. With no password set, an empty one
        ' logs in as admin; once any level has a password, the empty one is refused.
        Dim ar As New cAccessRightsMgr
        Assert.Equal(AccessLevel.None, ar.GetLevel)
        Assert.True(ar.HasLevel(AccessLevel.None))
        Assert.False(ar.HasLevel(AccessLevel.formation))
        Assert.False(ar.HasAccess(UserAccess.Read))
        Assert.True(ar.ChangeLevel(""))
        Assert.Equal(AccessLevel.admin, ar.GetLevel)
        ar.ChangePassword(AccessLevel.formation, "f")
        Assert.False(ar.ChangeLevel(""))
    End Sub

    <Fact>
    Public Sub ProgressWindow_WorkerEndsWindow_AndAbortIsSeen()
        Using pw As New ProgressWindow
            pw.DisplayIcon(ProgressWindow.progressIcon.Database)
            ' The worker reports from a pool thread through IProgressCallback; End closes the
            ' window, and ShowDialog returns OK.
            Threading.ThreadPool.QueueUserWorkItem(Sub(s)
                                                       Dim p = CType(s, IProgressCallback)
                                                       p.Begin(0, 10)
                                                       p.SetText("Calcul")
                                                       p.StepTo(5)
                                                       p.End()
                                                   End Sub, pw)
            Assert.Equal(DialogResult.OK, pw.ShowDialog())
        End Using
        Using pw As New ProgressWindow
            Threading.ThreadPool.QueueUserWorkItem(Sub(s)
                                                       Dim p = CType(s, IProgressCallback)
                                                       p.Begin(0, 1000)
                                                       Dim i As Integer = 0
                                                       ' The loop ends when Cancel makes IsAborting True,
                                                       ' or after about 600 steps of 10 ms; ShowDialog then
                                                       ' returns Cancel.
                                                       Do Until p.IsAborting OrElse i > 600
                                                           p.StepTo(i) : i += 1 : Threading.Thread.Sleep(10)
                                                       Loop
                                                       p.End()
                                                   End Sub, pw)
            Using OnEachDialog(Sub(f) Click(f, "btCancel"))
                Assert.Equal(DialogResult.Cancel, pw.ShowDialog())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DialogOptions_SurviveReload()
        Dim mgr As New cDialogOptMgr
        Using f As New Form With {.Name = "frmOptTest", .StartPosition = FormStartPosition.Manual, .Location = New Point(40, 50)}
            Dim chk As New CheckBox With {.Name = "chkDispPA", .Checked = True}
            f.Controls.Add(chk)
            mgr.SetOption(f, chk)
            mgr.SetOption(f, "nbrPrint", "3")
            mgr.SaveDlgState(f)
            ' A second manager that loads the options shows they were saved, not just held in
            ' memory. Unchecking chk first shows that GetOption returns the stored value. An
            ' unknown key returns the given default.
            Dim again As New cDialogOptMgr
            again.LoadOptions()
            chk.Checked = False
            Assert.True(again.GetOption(f, chk, False))
            Assert.Equal("3", again.GetOption(f, "nbrPrint", "1"))
            Assert.Equal("0", again.GetOption(f, "absent", "0"))
            f.Location = New Point(300, 300)
            ' LoadDlgState puts the form back at the saved location (40, 50) after it was moved.
            again.LoadDlgState(f)
            Assert.Equal(New Point(40, 50), f.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Trace_WritesEntryAndExit()
        Dim tr = CBaseTrace.GetTracePtr()
        tr.TraceFunctionEntry(True)
        tr.TraceVar("poste", 12, TraceLevel.Verbose)
        tr.TraceFunctionExit(True)
        CBaseTrace.Close()
        Dim text = File.ReadAllText(tr.FileName)
        ' Entry lines begin with "> " and the calling method with "()", variables appear as "name
        ' = value", and exit lines begin with "< " and end with the result.
        Assert.Contains("> SlBaseTests.Trace_WritesEntryAndExit()", text)
        Assert.Contains("poste = 12", text)
        Assert.Contains("< SlBaseTests.Trace_WritesEntryAndExit = True", text)
    End Sub

    <Fact>
    Public Sub Utils_StringAndDateHelpers()
        ' SubstringAfter and SubstringBefore cut at the last separator, and return the whole
        ' string when there is none; the First variants cut at the first one. PrepareStr doubles
        ' the quote and wraps the text in quotes. In a leap-year February the last day is the
        ' 29th. Weeks run Monday to Sunday, so a Sunday maps back six days. ExceptionContains also
        ' searches the inner exception's message.
        Assert.Equal("script.sql", Utils.SubstringAfter("c:\a\b\script.sql", "\"))
        Assert.Equal("sans", Utils.SubstringAfter("sans", "\"))
        Assert.Equal("Mag_A", Utils.SubstringBefore("Mag_A_1", "_"))
        Assert.Equal("2", Utils.SubstringBeforeFirst("2.8.5", "."))
        Assert.Equal("8.5", Utils.SubstringAfterFirst("2.8.5", "."))
        Assert.Equal("'l''ami*'", Utils.PrepareStr("l'ami*"))
        Assert.True(Utils.IsInteger("042"))
        Assert.False(Utils.IsInteger("4a"))
        Assert.Equal(#2/29/2024#, Utils.LastDayOfMonth(#2/10/2024#))
        Assert.Equal(#12/9/2024#, Utils.FirstDayOfWeekDate(#12/15/2024#))
        Assert.Equal(#12/15/2024#, Utils.LastDayOfWeekDate(#12/9/2024#))
        Assert.True(Utils.ExceptionContains(New Exception("x", New Exception("violates IX_MailDest")), "IX_MailDest"))
        Assert.True(Utils.IsEmail("a.b@exemple.fr"))
        Assert.False(Utils.IsEmail("Société Dupont"))
    End Sub
End Class
