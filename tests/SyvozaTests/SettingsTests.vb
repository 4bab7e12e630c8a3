' Checks that settings chosen in Détail survive a restart and are read back where Détail reads
' them: the print preview choice of a poste, choosing a poste on a machine that has none, and the
' sync run at start by a distant poste. The field initializers capture the shared globals that
' tests replace, before the constructor body runs. The constructor connects, adds a store row and
' gives gGlobalOptions a new instance. Dispose, which xUnit calls after each test, writes the
' captured globals back and then disconnects. Tests drive frmDetail by invoking its private click
' handlers through reflection and answer the dialogs those handlers open with timers from
' SlBaseTests.OnEachDialog.
Imports System.Reflection
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.Detail
Imports Xunit

''' <summary>Réglages gardés d'un lancement à l'autre et relus là où Détail les lit : options du poste, premier poste, poste distant.</summary>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' Id of the FournMag row (type 2) inserted for each test; only the distant-poste test uses it,
    ''' to link the poste to this store in magView.
    ''' </summary>
    Private ReadOnly idMag As Integer
    ''' <summary>
    ''' Field initializers run when xUnit builds the instance, before any test body changes these
    ''' globals, so each field holds the value found at start; Dispose assigns every one of them
    ''' back.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste = slBase.defs.MyPoste
    Private ReadOnly savedMagSel As cMagSel = gMagSelector
    Private ReadOnly savedRights As cAccessRightsMgr = slBase.defs.gAccessRights
    Private ReadOnly savedGlobal As cGlobalOptions = gGlobalOptions
    Private ReadOnly savedAdminOpt As cBaseAdminOptMgr = gAdminOptMgr
    Private ReadOnly savedOptMgr As cDetailOptMgr = Detail.defs.gDetailOptMgr
    Private ReadOnly savedStyle As C1.Win.C1Ribbon.VisualStyle = slBase.defs.gVisualStyle
    Private ReadOnly savedMain As Form = slBase.defs.mainForm

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own connection and its own
    ''' store row.
    ''' </summary>
    Public Sub New()
        Connect()
        idMag = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", Uniq("Reglage"))
        ' Replaced so that each test starts from a newly built options object; the previous one
        ' comes back in Dispose.
        gGlobalOptions = New cGlobalOptions
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        slBase.defs.MyPoste = savedPoste
        gMagSelector = savedMagSel
        slBase.defs.gAccessRights = savedRights
        gGlobalOptions = savedGlobal
        gAdminOptMgr = savedAdminOpt
        Detail.defs.gDetailOptMgr = savedOptMgr
        slBase.defs.gVisualStyle = savedStyle : slBase.defs.mainForm = savedMain
        ' Disconnection comes last, after every global has been put back.
        gTxMgr.Disconnect()
    End Sub

    ''' <summary>
    ''' SCOPE_IDENTITY is appended in the same batch, so the value returned is the identity of the
    ''' row that this insert created, cast to int so that CInt receives an integer; for example, the
    ''' new Poste id goes straight into cPoste.PosteId.
    ''' </summary>
    Private Shared Function NewId(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>
    ''' Calls a private event handler by name, with a Nothing sender and EventArgs.Empty, as a menu
    ''' click would but without going through the ribbon; a misspelled name makes GetMethod return
    ''' Nothing, and the Invoke call then fails.
    ''' </summary>
    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        o.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ' J-002-81 ; impression d'une recherche (frmBaseGrid)
    <Fact>
    Public Sub PrintPreview_IsKeptAcrossARestart_AndTheNextPrintOpensThePreview()
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", Uniq("Apercu"))
        Sql("INSERT INTO ArticleSpecial (nom, prix) VALUES (@p0, 5)", Uniq("Retouche"))
        Dim messages As New List(Of String), previews As Integer
        Detail2Tests.WithSavedOptions(Sub()
            ' DispPrintPrev starts False, so a True read after the restart can only come from the
            ' options dialog having stored it for this poste.
            slBase.defs.MyPoste = New cPoste With {.PosteId = idPoste, .DispPrintPrev = False}
            Detail.defs.gDetailOptMgr = New cDetailOptMgr With {.PosteId = idPoste}
            gDateShortcutMgr.Initialize()
            ' CloseBoxes gathers the text of message boxes into messages; the closer timer is only
            ' started after the restart step.
            Using main As New frmDetail, boxes = DetailTests.CloseBoxes(messages), closer As New Timer With {.Interval = 100}
                ' Only frmOptions is answered: it gets the temp directory as image directory and a
                ' checked print preview box, then OK; any other dialog is left alone.
                Using opener = SlBaseTests.OnEachDialog(Sub(d)
                        If Not TypeOf d Is frmOptions Then Return
                        SlBaseTests.Ctl(Of TextBox)(d, "tbImageDir").Text = IO.Path.GetTempPath()
                        SlBaseTests.Ctl(Of CheckBox)(d, "chkPrintPreview").Checked = True
                        SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                    End Sub)
                    ' The handler opens frmOptions modally, and the opener timer fills it from
                    ' inside that modal loop; leaving the Using disposes the timer.
                    Press(main, "cmd_ToolsConfig_Click")
                End Using
                ' Redémarrage : un nouveau poste relit ses réglages.
                slBase.defs.MyPoste = New cPoste With {.PosteId = idPoste}
                ' A cPoste built with only PosteId has to read DispPrintPrev from stored settings,
                ' so True here shows that the choice was saved and not just kept in memory.
                Assert.True(slBase.defs.MyPoste.DispPrintPrev)
                ' La boite « No printers » de Mono, puis l'aperçu.
                AddHandler closer.Tick, Sub()
                                            ' Each tick closes at most one message box form and
                                            ' returns, so preview dialogs are only counted and
                                            ' closed on a later tick.
                                            Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType.Name = "MessageBoxForm")
                                            If box IsNot Nothing Then box.Close() : Return
                                            For Each p In Application.OpenForms.OfType(Of PrintPreviewDialog)().ToList()
                                                previews += 1 : p.Close()
                                            Next
                                        End Sub
                ' Started before the search opens, so it keeps ticking during that search's modal
                ' loop and during the print it triggers.
                closer.Start()
                Using opener = SlBaseTests.OnEachDialog(Sub(d)
                        If Not TypeOf d Is slCaisse.frmRechArtSpec Then Return
                        ' Waits up to 20 seconds for btPrint to be enabled, sleeping briefly and
                        ' pumping messages meanwhile; if it is still disabled, PerformClick does
                        ' nothing, no preview opens and the final count stays at 0.
                        Dim print = SlBaseTests.Ctl(Of Button)(d, "btPrint"), until As Date = Now.AddSeconds(20)
                        While Now < until AndAlso Not print.Enabled
                            Application.DoEvents() : Threading.Thread.Sleep(20)
                        End While
                        print.PerformClick()
                        d.Close()
                    End Sub)
                    Press(main, "cmd_FicheArtSpec_Click")
                End Using
            End Using
        End Sub)
        Assert.Empty(messages)
        ' Exactly one preview for one print, which shows that the preview option read after the
        ' restart was used.
        Assert.Equal(1, previews)
    End Sub

    ' J-002-81 : Détail sur une machine sans poste demande le poste au démarrage
    <Fact>
    Public Sub Detail_WithoutPoste_AsksForThePosteAtStart()
        ' Unassigned poste (assigned = 0) that the options dialog will pick; the final query
        ' expects picking it to mark it as assigned.
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 0)", Uniq("Premier"))
        Dim messages As New List(Of String), asked As Boolean
        ' Gets the ArrayList behind Application.OpenForms, so that a form can be put into that
        ' list without ever being shown.
        Dim openForms = CType(GetType(ReadOnlyCollectionBase).GetProperty("InnerList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Application.OpenForms), ArrayList)
        Detail2Tests.WithSavedOptions(Sub()
            ' Overwrites the stored Détail config with a new detOpt, so the start does not see a
            ' poste id left there by an earlier run.
            slConfigMgr.ConfigurationManager.Write("DetailConfig2", New cDetailOptMgr.detOpt)
            Dim f As New frmDetail
            ' Un mot de passe refusé met fin au démarrage si le poste n'est pas demandé d'abord.
            Using guard As New Detail2Tests.frmExitGuard, pass = DetailTests.TypePassword("?"), boxes = DetailTests.CloseBoxes(messages), opener = SlBaseTests.OnEachDialog(Sub(d)
                    ' Only frmOptions is answered: it records that the poste was asked for,
                    ' selects the new poste by its id and confirms with OK.
                    If Not TypeOf d Is frmOptions Then Return
                    asked = True
                    SlBaseTests.Ctl(Of ComboBox)(d, "cbPoste").SelectedValue = idPoste
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub)
                ' The guard is placed first in the open-forms list before Show; the Finally
                ' removes it and disposes the form even if Show throws.
                openForms.Insert(0, guard)
                Try
                    ' Startup runs inside Show, and its password and poste prompts are answered by
                    ' the timers opened above.
                    f.Show()
                Finally
                    openForms.Remove(guard)
                    f.Dispose()
                End Try
            End Using
            Assert.True(gTxMgr.Login("Admin"))
            ' The chosen poste id has been written to the DetailConfig2 setting.
            Assert.Equal(idPoste, CType(slConfigMgr.ConfigurationManager.Read("DetailConfig2"), cDetailOptMgr.detOpt).m_posteId)
        End Sub)
        Assert.True(asked)
        ' Exactly one message box was seen, and it is the notice asking for a restart.
        Assert.Equal("Redémarrez l'application pour que les modifications soient prises en compte", messages.Single())
        Assert.True(CBool(Sql("SELECT assigned FROM Poste WHERE id = @p0", idPoste)))
    End Sub

    ' J-002-7 : poste distant (Poste.distant) sans lastRun.tmp : synchronisation au démarrage
    <Fact>
    Public Sub Detail_DistantPosteWithoutLastRun_SyncsAtStart()
        ' Poste that is assigned and marked distant; the next insert links it to this test's store
        ' through magView.
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned, distant) VALUES (@p0, 1, 1)", Uniq("Distant"))
        Sql("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1)", idPoste, idMag)
        Const password As String = "regtest"
        ' Stores the password that TypePassword then enters at the startup prompt.
        Sql("EXEC StoreAccess 1, @p0, 0", password)
        Dim data As String = IO.Path.Combine(Application.StartupPath, "Data")
        Dim files = {IO.Path.Combine(Application.StartupPath, "lastRun.tmp"), IO.Path.Combine(data, "ProdFilter.xml"), IO.Path.Combine(data, "ucModelFilter2.xml")}
        ' Records which files already existed, so the Finally deletes only the files this run
        ' created.
        Dim had = files.Select(Function(p) IO.File.Exists(p)).ToArray()
        ' The date of the existing lastRun.tmp is kept before the file is deleted, so the start
        ' sees the case under test, a distant poste with no lastRun.tmp.
        Dim written As Date = If(had(0), IO.File.GetLastWriteTime(files(0)), Date.MinValue)
        If had(0) Then IO.File.Delete(files(0))
        Dim messages As New List(Of String)
        Dim saved = slConfigMgr.ConfigurationManager.Read("DetailConfig2")
        ' The stored config is pointed at the distant poste; the previous value read just above is
        ' written back in the Finally.
        slConfigMgr.ConfigurationManager.Write("DetailConfig2", New cDetailOptMgr.detOpt With {.m_posteId = idPoste})
        Dim f As New frmDetail, sync As Threading.Thread = Nothing
        Try
            Using boxes = DetailTests.CloseBoxes(messages), pass = DetailTests.TypePassword(password)
                Try
                    f.Show()
                    DetailTests.WaitWorkers(f)
                    ' syncThread is a private field declared on frmMain, and GetValue on f reads
                    ' it.
                    sync = CType(GetType(frmMain).GetField("syncThread", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), Threading.Thread)
                    Dim until As Date = Now.AddSeconds(20)
                    ' Waits up to 20 seconds for the sync thread to end, pumping messages
                    ' meanwhile; a Nothing thread skips the wait, and the assertion below then
                    ' fails.
                    While Now < until AndAlso sync IsNot Nothing AndAlso sync.IsAlive
                        Application.DoEvents() : Threading.Thread.Sleep(20)
                    End While
                Finally
                    ' Background workers are waited for again before closing, since the sync may
                    ' have started more work.
                    DetailTests.WaitWorkers(f)
                    f.Close() : f.Dispose()
                End Try
            End Using
            Assert.NotNull(sync)
            Assert.True(slBase.defs.MyPoste.IsDistant)
            Assert.True(IO.File.Exists(files(0)))
            ' ProdFilter.xml was written during the last minute, and lastRun.tmp was recreated,
            ' both by the sync; no message starting with "La synchronisation" was shown.
            Assert.True(IO.File.GetLastWriteTime(files(1)) > Now.AddMinutes(-1))
            Assert.DoesNotContain(messages, Function(m) m.StartsWith("La synchronisation"))
        Finally
            slConfigMgr.ConfigurationManager.Write("DetailConfig2", saved)
            For i As Integer = 0 To files.Length - 1
                If Not had(i) AndAlso IO.File.Exists(files(i)) Then IO.File.Delete(files(i))
            Next
            ' lastRun.tmp reste ouvert par la synchronisation (File.Create) : seule sa date est remise.
            If had(0) AndAlso IO.File.Exists(files(0)) Then IO.File.SetLastWriteTime(files(0), written)
        End Try
    End Sub
End Class
