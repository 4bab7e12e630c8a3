' Runs the shared module's code against a test database and checks the results there. The
' constructor opens the global connection. Dispose puts back the global poste and store selector
' saved at construction, then disconnects, so a test that overwrites those globals does not leak
' into the next one. Scalar runs SQL on that connection with positional parameters, and NewStore
' adds a store row with a unique name. Form tests answer each modal dialog through
' SlBaseTests.OnEachDialog callbacks, then read the database to confirm the effect. Update and
' remote-desktop tests serve files from a local HTTP server and capture the processes that get
' started.
Imports System.Data.SqlClient
Imports System.Globalization
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Xunit

''' <summary>Part 011 (Syvoza.slCommun) contre la base de test DetailTest du serveur de remplacement.</summary>
Public Class CommunTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own connect and Dispose
    ''' pair.
    ''' </summary>
    Public Sub New()
        Connect()
    End Sub

    ''' <summary>
    ''' VB runs instance field initializers before the rest of the constructor body, so these values
    ''' are captured before Connect runs.
    ''' </summary>
    Private ReadOnly savedPoste As slBase.cPoste = slBase.defs.MyPoste, savedSel As cMagSel = gMagSelector

    ''' <summary>
    ''' The globals are restored before Disconnect, so the saved selector is back in place once the
    ''' connection closes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        slBase.defs.MyPoste = savedPoste
        gMagSelector = savedSel
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        Using c As New SqlCommand(sql, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                ' AddWithValue infers the SQL type from the .NET value, so a Nothing argument must
                ' be replaced with DBNull.Value first (see the update theory).
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NewStore() As Integer
        ' The first ten hex digits of a GUID keep store names distinct across runs. SCOPE_IDENTITY
        ' returns the id from this same batch, and it is cast to int because it would otherwise
        ' come back as a decimal.
        Return CInt(Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "Mag" & Guid.NewGuid.ToString("N").Substring(0, 10)))
    End Function

    ' J-011-1
    <Fact>
    Public Sub DateRange_MonthShortcut_BuildsIntervalAndStoresPeriod()
        Using f As New Form, uc As New ucDateRange
            f.Controls.Add(uc)
            f.Show()
            Assert.True(uc.ProcessKey("m"c))
            ' Worked example for March: StartDate is 01/03 and EndDate is 31/03, but both
            ' SearchInterval and the stored toD use 01/04 as the upper bound, which is the day
            ' after EndDate.
            Dim first As New Date(Today.Year, Today.Month, 1)
            Assert.Equal(first, uc.StartDate)
            Assert.Equal(first.AddMonths(1).AddDays(-1), uc.EndDate)
            Assert.Equal(String.Format("d >= CONVERT(DATETIME, '{0:dd/MM/yyyy}', 103) AND d <= CONVERT(DATETIME, '{1:dd/MM/yyyy}', 103)", first, first.AddMonths(1)),
                         uc.SearchInterval("d", True))
            ' A key with no shortcut returns False.
            Assert.False(uc.ProcessKey("z"c))
            uc.Store()
            ' Store writes the period to DateFilter, one row per user id.
            Assert.Equal(first.AddMonths(1), CDate(Scalar("SELECT toD FROM DateFilter WHERE uid = @p0", gDBConfigMgr.userId)))
            Assert.Equal(first, CDate(Scalar("SELECT fromD FROM DateFilter WHERE uid = @p0", gDBConfigMgr.userId)))
        End Using
    End Sub

    <Fact>
    Public Sub DateRange_UserShortcut_IsSavedAndApplied()
        Dim mgr As New cDateShortcutMgr
        mgr.Initialize()
        ' Deleting "q" first lets the test run again without AddShortcut refusing a duplicate.
        mgr.DeleteShortcut("q"c)
        ' The shortcut is added as "Q" but is found by ProcessKey("q") and listed as "q : Soldes".
        ' The dates are read as day/month, so "10/01/2020" is 10 January.
        Assert.True(mgr.AddShortcut("Q"c, "Soldes", "10/01/2020", "15/02/2020"))
        ' "m" is refused because it is already the month shortcut used in the test above.
        Assert.False(mgr.AddShortcut("m"c, "Doublon", "01/01/2020", "02/01/2020"))
        mgr.SaveShortcuts()
        ' The control reads the global manager, not the local one, so the global manager must
        ' reload what was just saved.
        gDateShortcutMgr.Initialize()
        Using uc As New ucDateRange
            Assert.True(uc.ProcessKey("q"c))
            Assert.Equal(New Date(2020, 1, 10), uc.StartDate)
            Assert.Equal(New Date(2020, 2, 15), uc.EndDate)
        End Using
        Assert.Contains("q : Soldes", gDateShortcutMgr.ToolTipString)
    End Sub

    ' J-011-2
    <Fact>
    Public Sub Graph_SetDataWithFormat_FeedsTheChart()
        Using f As New frmGraph
            ' "0.00" formats 2.25 as "2,25" under the comma-decimal culture the expected text
            ' assumes; each point reads as "label : value".
            f.SetData({"janv.", "févr."}, {1.5, 2.25}, "0.00")
            f.SetTitle("Ventes" & vbCrLf & "détail")
            Dim g As ucGraph = SlBaseTests.Ctl(Of ucGraph)(f, "ucGraph1")
            Assert.Equal(2, g.PointCount(0))
            Assert.Equal("févr. : 2,25", g.GetPoint(0, 1))
            Assert.Equal("Ventes" & vbCrLf & "détail", g.GetTitle)
        End Using
    End Sub

    ' J-011-3
    <Fact>
    Public Sub ExtendedMessage_ErrorLevelIsFatal()
        Using f As New frmExtendedMessage
            ' A Warning line leaves HasFatal False; only the Error line below sets it.
            f.AddLineFormat(frmExtendedMessage.MessageLevel.Warning, "{0} lignes", 3)
            Assert.False(f.HasFatal)
            f.AddLine("Échec", frmExtendedMessage.MessageLevel.Error)
            Assert.True(f.HasFatal)
            ' Carriage returns are stripped, so the check works whether lines end with CRLF or LF.
            Assert.Equal("3 lignes" & vbLf & "Échec" & vbLf, f.GetMessage.Replace(vbCr, ""))
        End Using
    End Sub

    ' J-011-4 (frmChkList, par le choix de plusieurs magasins) et J-011-8 (filtre des magasins)
    <Fact>
    Public Sub MagSel_CheckedStores_FilterReachesQueryAndFilterMag()
        Dim a As Integer = NewStore(), b As Integer = NewStore(), c As Integer = NewStore()
        ' With no poste, the selector lists every store; a poste limits it to its magView rows
        ' (see the view test).
        slBase.defs.MyPoste = Nothing
        gMagSelector = New cMagSel
        Assert.True(gMagSelector.AllElemSelected)
        ' When everything is selected, the filter is an empty string.
        Assert.Equal("", gMagSelector.BuildElemFilter("id"))
        ' The callback ticks only the items whose cListItem ID is a or c, then confirms.
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           Dim lst As CheckedListBox = SlBaseTests.Ctl(Of CheckedListBox)(f, "lstItems")
                                           For i As Integer = 0 To lst.Items.Count - 1
                                               Dim it As cListItem = CType(lst.Items(i), cListItem)
                                               If it.ID = a OrElse it.ID = c Then lst.SetItemChecked(i, True)
                                           Next
                                           SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                       End Sub)
            Assert.True(gMagSelector.SelectMultiElem("Magasins", b))
        End Using
        Assert.Equal(2, gMagSelector.SelectedElemCount)
        Dim filter As String = gMagSelector.BuildElemFilter("id")
        ' The filter is an SQL fragment on the given column, so it can be appended after WHERE; it
        ' matches exactly the two checked stores and never b.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE " & filter)))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE id = @p0 AND " & filter, b)))
        ' The selection is also written to filterMag, one row per selected store for the current
        ' user.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM filterMag WHERE uid = @p0", gDBConfigMgr.userId)))
        gMagSelector.SaveMagSelection()
        ' MonoSelection replaces the selection with the single store b; RestoreMagSelection then
        ' brings back the two stores saved just before.
        gMagSelector.MonoSelection = b
        Assert.Equal(b, gMagSelector.SelectedElemId)
        gMagSelector.RestoreMagSelection()
        Assert.Equal(2, gMagSelector.SelectedElemCount)
    End Sub

    <Fact>
    Public Sub MagSel_CheckAll_SelectsEveryStore()
        NewStore()
        slBase.defs.MyPoste = Nothing
        gMagSelector = New cMagSel
        ' The test starts from a single selection, so ticking chkAll has something to change.
        gMagSelector.MonoSelection = gMagSelector.ElemList()(0)("id")
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           SlBaseTests.Ctl(Of CheckBox)(f, "chkAll").Checked = True
                                           SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                       End Sub)
            Assert.True(gMagSelector.SelectMultiElem())
        End Using
        Assert.True(gMagSelector.AllElemSelected)
        ' After check-all, filterMag holds one row per listed store.
        Assert.Equal(gMagSelector.ElemCount, CInt(Scalar("SELECT COUNT(*) FROM filterMag WHERE uid = @p0", gDBConfigMgr.userId)))
    End Sub

    ' J-011-5
    <Fact>
    Public Sub MailSel_AddSavesAddress_DuplicateNameIsRefused()
        Dim nom As String = "Dest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The data set is filled from the DSMail definition, and the view exposes its MailDest
        ' table to the form.
        Dim ds As New C1.Data.C1DataSet With {.DataLibrary = "slDataLibrary", .SchemaClassName = "Syvoza.slDataLibrary.DataClass", .DataSetDef = "DSMail"}
        ds.Fill()
        Dim dv As New C1.Data.C1DataView With {.DataSet = ds, .TableViewName = "MailDest"}
        Dim shown As New List(Of String)
        Using f As New frmMailSel With {.DSMail = ds, .dvMail = dv}
            f.Show()
            ' Edit dialogs get the same name and address each time. Any other dialog except the
            ' main form is recorded by title and answered with bt2.
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               If TypeOf dlg Is frmMailEdit Then
                                                   SlBaseTests.Ctl(Of TextBox)(dlg, "tbNom").Text = nom
                                                   SlBaseTests.Ctl(Of TextBox)(dlg, "tbEmail").Text = "a@b.fr"
                                                   SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                                               ElseIf dlg IsNot f Then
                                                   shown.Add(dlg.Text)
                                                   SlBaseTests.Ctl(Of Button)(dlg, "bt2").PerformClick()
                                               End If
                                           End Sub)
                SlBaseTests.Ctl(Of Button)(f, "btAdd").PerformClick()
                ' The first add saves the row straight away and shows no other dialog.
                Assert.Equal("a@b.fr", CStr(Scalar("SELECT email FROM MailDest WHERE nom = @p0", nom)))
                Assert.Empty(shown)
                ' The second add reuses the same name, so it must show the input-error box and
                ' leave only one row.
                SlBaseTests.Ctl(Of Button)(f, "btAdd").PerformClick()
            End Using
        End Using
        Assert.Equal(New String() {"Erreur de saisie"}, shown.ToArray)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM MailDest WHERE nom = @p0", nom)))
    End Sub

    ' J-011-6
    <Theory>
    <InlineData("{0}.{1}.7", True, True)>
    <InlineData("{0}.{2}.0", True, False)>
    <InlineData(Nothing, False, True)>
    <InlineData("{0}.{1}.{3}", False, True)>
    Public Sub UpdateMgr_ComparesVersionsFromDatabase(ByVal req As String, ByVal hasUpdate As Boolean, ByVal buildOnly As Boolean)
        ' la version du programme lancé, lue comme My.Application.Info : l'assemblage d'entrée, sinon slCommun
        Dim v As Version = If(Reflection.Assembly.GetEntryAssembly(), GetType(cUpdateMgr).Assembly).GetName().Version
        ' Placeholders are Major, Minor, Minor+1 and Build. With version 2.4.3 the four rows hold
        ' 2.4.7, 2.5.0, NULL and 2.4.3.
        If req IsNot Nothing Then req = String.Format(req, v.Major, v.Minor, v.Minor + 1, v.Build)
        ' A Nothing value would leave the parameter unsent and the command would fail, so it
        ' becomes DBNull.Value and stores NULL.
        Dim id As Integer = CInt(Scalar("INSERT INTO Poste (description, reqVersion) VALUES ('TestMaj', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", If(CObj(req), DBNull.Value)))
        slBase.defs.MyPoste = New cPoste With {.PosteId = id}
        Using u As New cUpdateMgr(Nothing, Nothing)
            Assert.Equal(hasUpdate, u.HasUpdate)
            Assert.Equal(buildOnly, u.IsBuildUpdate)
        End Using
        ' Building cUpdateMgr also writes the running Major.Minor.Build into the poste's version
        ' column.
        Assert.Equal(String.Format("{0}.{1}.{2}", v.Major, v.Minor, v.Build), CStr(Scalar("SELECT version FROM Poste WHERE id = @p0", id)))
    End Sub

    ' J-011-6
    <Fact>
    Public Sub Update_BuildOnly_Oui_DownloadsFromTheSiteServer_BacksUpTheProgramAndStartsSlUpdate()
        ' la version du programme lancé, lue comme My.Application.Info : l'assemblage d'entrée, sinon slCommun
        Dim v As Version = If(Reflection.Assembly.GetEntryAssembly(), GetType(cUpdateMgr).Assembly).GetName().Version
        ' The required version is one build ahead, so only a build update is offered.
        slBase.defs.MyPoste = New cPoste With {.PosteId = CInt(Scalar("INSERT INTO Poste (description, reqVersion) VALUES ('TestMaj', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", String.Format("{0}.{1}.{2}", v.Major, v.Minor, v.Build + 1)))}
        ' Le dossier Updates du serveur du site, servi sur le port 3454 comme par DalroNex ; slUpdate.exe est un programme .NET quelconque.
        Dim site As String = IO.Path.Combine(IO.Path.GetTempPath(), "majsite"), zip As String = IO.Path.Combine(site, "DetailMinor.zip"), app As String = Application.StartupPath
        IO.Directory.CreateDirectory(site)
        IO.File.Copy(IO.Path.Combine(app, "tools", "TeamViewer.exe"), IO.Path.Combine(site, "slUpdate.exe"), True)
        IO.File.Delete(zip)
        Using z As New C1.C1Zip.C1ZipFile(zip, True)
            z.Entries.Add(IO.Path.Combine(site, "slUpdate.exe"))
        End Using
        ' Port 3454 serves the site folder under /Updates.
        Dim root As New MiniHttpd.VirtualDirectory()
        root.AddDirectory("Updates", site)
        Dim web As New MiniHttpd.HttpWebServer(3454) With {.Root = root}
        web.Start()
        ' Application.OpenForms has no public insert, so its internal list is reached through
        ' reflection.
        Dim openForms = CType(GetType(ReadOnlyCollectionBase).GetProperty("InnerList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Application.OpenForms), ArrayList)
        Dim asked As New List(Of String), started As List(Of String) = Nothing, installed As Boolean
        Try
            ' Only message boxes are answered: each title is recorded and its accept button
            ' clicked. Other dialogs are left alone.
            Using f As New frmMainTest, guard As New Detail2Tests.frmExitGuard, opener = SlBaseTests.OnEachDialog(Sub(d)
                                                                                                                    If Not TypeOf d Is frmMessageBox Then Return
                                                                                                                    asked.Add(d.Text)
                                                                                                                    d.AcceptButton.PerformClick()
                                                                                                                End Sub)
                ' La garde en tête des fenêtres : Application.Exit s'arrête avant celles des autres tests.
                openForms.Insert(0, guard)
                Try
                    ' Launched returns the commands started during the call. The checks below
                    ' expect exactly one, naming both slupdate.exe and the zip.
                    started = DetailTests.Launched(Sub() installed = f.MiseAJour("127.0.0.1"))
                Finally
                    ' The guard is removed even if the update throws, so later tests do not find
                    ' it in the open forms.
                    openForms.Remove(guard)
                End Try
            End Using
            Assert.True(installed)
            Assert.Equal({"Mise à jour"}, asked.ToArray)
            Assert.Equal(IO.File.ReadAllBytes(zip), IO.File.ReadAllBytes(IO.Path.Combine(ClientUpdateDirectory, "DetailMinor.zip")))
            ' Before the update starts, the program's module is copied into Backup.
            Assert.True(IO.File.Exists(IO.Path.Combine(app, "Backup", "SyvozaslCommun.dll")))
            Assert.Contains("slupdate.exe", started.Single())
            Assert.Contains("DetailMinor.zip", started.Single())
        Finally
            ' The server, the backup, the client update folder, the site and the copied
            ' slupdate.exe are all cleared, whatever the outcome.
            web.Stop()
            For Each d As String In {IO.Path.Combine(app, "Backup"), ClientUpdateDirectory, site}
                If IO.Directory.Exists(d) Then IO.Directory.Delete(d, True)
            Next
            IO.File.Delete(IO.Path.Combine(app, "slupdate.exe"))
        End Try
    End Sub

    ' J-011-7
    <Fact>
    Public Sub TeamViewer_AnsweringNo_DownloadsNothing()
        Dim asked As String = Nothing
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           asked = f.Text
                                           ' bt2 is the refusing answer here, so nothing may be
                                           ' written beside the program folder.
                                           SlBaseTests.Ctl(Of Button)(f, "bt2").PerformClick()
                                       End Sub)
            cTeamViewer.StartTeamViewer()
        End Using
        Assert.Equal("Bureau à distance", asked)
        Assert.False(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "..", "TeamViewer.exe")))
    End Sub

    ' J-011-7
    <Fact>
    Public Sub TeamViewer_AnsweringYes_DownloadsFromTheSiteAndStartsIt_ThenStartsItWithoutDownload()
        ' The downloaded executable lands in the parent of the startup folder.
        Dim site As String = IO.Path.Combine(IO.Path.GetTempPath(), "tvsite"), exe As String = IO.Path.Combine(Application.StartupPath, "..", "TeamViewer.exe")
        IO.Directory.CreateDirectory(IO.Path.Combine(site, "tools"))
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "tools", "TeamViewer.exe"), IO.Path.Combine(site, "tools", "TeamViewer.exe"), True)
        ' LocalSite serves the site folder on port 3458.
        Dim asked As Integer, web As MiniHttpd.HttpWebServer = DalroNexTests.LocalSite(site, 3458)
        Try
            Using SlBaseTests.OnEachDialog(Sub(f)
                                               asked += 1
                                               SlBaseTests.Ctl(Of Button)(f, "bt1").PerformClick()
                                           End Sub)
                Assert.Contains("TeamViewer.exe", DetailTests.Launched(AddressOf cTeamViewer.StartTeamViewer).Single())
                ' Equal sizes show the served file was downloaded.
                Assert.Equal(New IO.FileInfo(IO.Path.Combine(site, "tools", "TeamViewer.exe")).Length, New IO.FileInfo(exe).Length)
                ' The server is stopped before the second start, so success shows the existing
                ' file is reused. asked stays at 1, so no second question is asked either.
                web.Stop()
                Assert.Contains("TeamViewer.exe", DetailTests.Launched(AddressOf cTeamViewer.StartTeamViewer).Single())
                Assert.Equal(1, asked)
                IO.File.Delete(exe)
                ' With the file deleted and the server down, a direct download surfaces a
                ' WebException.
                Assert.Throws(Of Net.WebException)(Function() cTeamViewer.DownloadTeamViewer())
            End Using
        Finally
            web.Stop()
            IO.File.Delete(exe)
            ' DETAIL2DOWNLOADURL is cleared so no later test in the process sees a value for it.
            Environment.SetEnvironmentVariable("DETAIL2DOWNLOADURL", Nothing)
        End Try
    End Sub

    ' J-011-8
    <Fact>
    Public Sub Defs_KeyedTVATableKeepsInsertionOrder()
        TVATable.Clear()
        TVATable(0.2) = 0.0
        TVATable(0.055) = 0.0
        ' Assigning to an existing key changes its value without moving it.
        TVATable(0.2) = CDbl(TVATable(0.2)) + 10
        ' An Integer 1 reaches the entry at position 1 (0.055) and does not add a key. That gives
        ' keys {0.2, 0.055} and values {10, 3.5}.
        TVATable(1) = 3.5
        Assert.Equal(New Object() {0.2, 0.055}, TVATable.Keys.ToArray)
        Assert.Equal(New Object() {10.0, 3.5}, TVATable.Values.ToArray)
        Assert.Equal("Société", listIntitules(4).Value)
    End Sub
    <Fact>
    Public Sub MessageCreate_SendsToPoste_MessageMarksItRead()
        Dim dest As Integer = CInt(Scalar("INSERT INTO Poste (description) VALUES ('TestMsg'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim title As String = "Objet " & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' Poste 0 is the sender; the message goes to poste dest.
        slBase.defs.MyPoste = New cPoste With {.PosteId = 0}
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           SlBaseTests.Ctl(Of TextBox)(f, "tbTitle").Text = title
                                           SlBaseTests.Ctl(Of TextBox)(f, "tbMessage").Text = "Bonjour"
                                           SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                       End Sub)
            Using f As New frmMessageCreate
                Assert.Equal(DialogResult.OK, f.ShowDialog(dest, 0, ""))
            End Using
        End Using
        ' A new message starts unread.
        Assert.False(CBool(Scalar("SELECT lu FROM Message WHERE idPosteDest = @p0 AND title = @p1", dest, title)))
        slBase.defs.MyPoste = New cPoste With {.PosteId = dest}
        Using f As New frmMessage
            f.Show()
            Dim lv As ListView = SlBaseTests.Ctl(Of ListView)(f, "lvMessages")
            ' Selecting the message as its destination poste shows its text and marks it read.
            lv.Items(0).Selected = True
            Assert.Equal("Bonjour", SlBaseTests.Ctl(Of TextBox)(f, "tbMessage").Text)
        End Using
        Assert.True(CBool(Scalar("SELECT lu FROM Message WHERE idPosteDest = @p0 AND title = @p1", dest, title)))
    End Sub

    <Fact>
    Public Sub EnterNumber_RefusesOutOfRangeAndDecimalsForIntegers()
        Dim refused As Boolean
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           ' The dialog's first TextBox is taken as the input box.
                                           Dim tb As TextBox = CType(f.Controls.Cast(Of Control)().First(Function(c) TypeOf c Is TextBox), TextBox)
                                           tb.Text = "7"
                                           refused = Not CType(f, frmEnterNumber).CheckValue()
                                           tb.Text = "2,5"
                                           ' refused stays True only if both "7" (above 5) and
                                           ' "2,5" (not a whole number for Numeric0) are rejected.
                                           refused = refused AndAlso Not CType(f, frmEnterNumber).CheckValue()
                                           tb.Text = "4"
                                           ' "4" lies in the 2 to 5 range, so OK closes the dialog
                                           ' and Result is 4.
                                           f.AcceptButton.PerformClick()
                                       End Sub)
            Using f As New frmEnterNumber
                Assert.Equal(DialogResult.OK, f.ShowDialog("Nombre d'échéances", C1.Win.C1Input.FormatTypeEnum.Numeric0, 2, 5))
                Assert.Equal(4.0, f.Result)
            End Using
        End Using
        Assert.True(refused)
    End Sub
    <Fact>
    Public Sub GlobalOptions_SavedValuesAreReadBack()
        Dim o As New cGlobalOptions
        ' A random depot id shows the value was read back, not left over from a previous run.
        Dim depot As Integer = New Random().Next(1, 100000)
        o.IdDepot = depot
        o.UseLongueur = True
        o.CardList = "Visa|Amex"
        o.Save()
        Dim r As New cGlobalOptions
        Assert.Equal(depot, r.IdDepot)
        Assert.True(r.UseLongueur)
        ' CardList keeps the pipe-separated text as set.
        Assert.Equal(New String() {"Visa", "Amex"}, r.CardList.Split("|"c))
    End Sub
    <Fact>
    Public Sub CalculateNumBon_CountsPerTypeAndStore()
        Dim mag As Integer = NewStore()
        ' Numbers count per type and store: a new store starts at 1 and the next call returns 2.
        Assert.Equal(1, Syvoza.slCommun.Utils.CalculateNumBon(TypeNumerotationBon.BLClient, mag))
        Assert.Equal(2, Syvoza.slCommun.Utils.CalculateNumBon(TypeNumerotationBon.BLClient, mag))
        ' A different type on the same store starts again at 1.
        Assert.Equal(1, Syvoza.slCommun.Utils.CalculateNumBon(TypeNumerotationBon.FactureInterne, mag))
    End Sub
    <Fact>
    Public Sub MagSel_PosteSeesOnlyItsMagViewStores()
        Dim a As Integer = NewStore()
        NewStore()
        Dim poste As Integer = CInt(Scalar("INSERT INTO Poste (description) VALUES ('TestVue'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Scalar("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1)", poste, a)
        slBase.defs.MyPoste = New cPoste With {.PosteId = poste}
        Dim sel As New cMagSel
        ' Only the store linked in magView is listed, and with one store it is also the selected
        ' one.
        Assert.Equal(1, sel.ElemCount)
        Assert.Equal(a, sel.SelectedElemId)
        ' A poste id with no magView row sees no store at all.
        slBase.defs.MyPoste = New cPoste With {.PosteId = poste + 1000}
        Assert.Equal(0, New cMagSel().ElemCount)
    End Sub
    <Fact>
    Public Sub FillComboBox_KeepsFirstItemsAndSelectsById()
        Dim id As Integer = NewStore()
        Using f As New Form, cb As New ComboBox
            f.Controls.Add(cb)
            f.Show()
            cb.Items.Add(New cListItem(" ", 0))
            ' Rows already in the list are kept; the query's id and text columns are added after
            ' them.
            SqlUtils.FillComboBox(cb, "SELECT id, raison_sociale FROM FournMag WHERE type = 2 ORDER BY id")
            Assert.Equal(" ", cb.GetItemText(cb.Items(0)))
            ' SelectedValue is matched against the ids from the query, so the combo shows that
            ' store's name.
            cb.SelectedValue = id
            Assert.Equal(CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE id = @p0", id)), cb.Text)
        End Using
    End Sub
    ''' <summary>
    ''' Exposes members of frmMain to the tests.
    ''' </summary>
    Private Class frmMainTest
        Inherits frmMain
        Public Function Connecte(ByVal idPoste As Integer) As Boolean
            Return Connect(idPoste, True)
        End Function
        Public Sub Niveau(ByVal l As AccessLevel)
            LevelChangesHandler(l)
        End Sub
        Public Sub Bloques()
            InitListMagBloques()
        End Sub
        ''' <summary>Comme au démarrage de Détail : transferts avec le serveur du site server, puis la mise à jour proposée.</summary>
        Public Function MiseAJour(ByVal server As String) As Boolean
            ' A transfer manager is set up for the given server before CheckForUpdate runs, and
            ' its message timer is stopped afterwards.
            myTransferMgr = New cTransferMgr(server, "")
            MiseAJour = CheckForUpdate()
            myTransferMgr.StopMessageTimer()
        End Function
        Public ReadOnly Property StatusTexts As String()
            Get
                Return {sbpConnection.Text, sbpLevel.Text}
            End Get
        End Property
    End Class

    <Fact>
    Public Sub LogOperation_WritesRowWithStoreName()
        Dim mag As Integer = NewStore()
        ' Expected row: store name, operation, amount shown with two decimals, quantity, internal
        ' id 42, then the operation type stored as a number.
        Syvoza.slCommun.Utils.LogOperation(mag, "Création facture N°7", 12.5, 3, TypeOperation.CreationFact, 42)
        Assert.Equal(CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE id = @p0", mag)) & "|Création facture N°7|12.50|3|42|3",
                     CStr(Scalar("SELECT nomLieu + '|' + operation + '|' + CAST(montant AS varchar(20)) + '|' + CAST(quantite AS varchar(10)) + '|' + CAST(idInterne AS varchar(10)) + '|' + CAST(typeOp AS varchar(10)) FROM [Log] WHERE idMag = @p0", mag)))
    End Sub

    <Fact>
    Public Sub ExecuteCommandInTransaction_JoinsTheOpenTransaction()
        Dim mag As Integer = NewStore()
        gTxMgr.StartTransaction()
        ' Success returns Nothing. Inside the open transaction, the update is undone by the
        ' rollback below.
        Assert.Null(SqlUtils.ExecuteCommandInTransaction("UPDATE FournMag SET ville = 'Brest' WHERE id = " & mag))
        gTxMgr.RollbackTransaction()
        Assert.True(IsDBNull(Scalar("SELECT ville FROM FournMag WHERE id = @p0", mag)))
        ' With no open transaction, the same call commits on its own.
        Assert.Null(SqlUtils.ExecuteCommandInTransaction("UPDATE FournMag SET ville = 'Brest' WHERE id = " & mag))
        Assert.Equal("Brest", CStr(Scalar("SELECT ville FROM FournMag WHERE id = @p0", mag)))
    End Sub

    <Fact>
    Public Sub DetailAdminOpt_SavedRightIsReadByThePoste()
        Dim id As Integer = CInt(Scalar("INSERT INTO Poste (description) VALUES ('Droits test'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim h As New Hashtable
        ' The hashtable is filled with the display label of each right.
        cDetailAdminOptMgr.GetPosteRightStrings(h)
        Assert.Equal("Administration globale", h(PosteAccess.AdminGlobal))
        Dim opt As New cDetailAdminOptMgr
        ' Only BR_STOCK_NEG is granted, so AdminGlobal must read False after the reload by poste
        ' id.
        opt.SetRight(id, PosteAccess.BR_STOCK_NEG, True)
        opt.Save()
        Assert.True(New cDetailAdminOptMgr(id).HasRight(PosteAccess.BR_STOCK_NEG))
        Assert.False(New cDetailAdminOptMgr(id).HasRight(PosteAccess.AdminGlobal))
    End Sub

    <Fact>
    Public Sub CommandeInterne_RefusedForStoreOutsideThePosteView()
        Dim a As Integer = NewStore(), b As Integer = NewStore()
        Dim poste As Integer = CInt(Scalar("INSERT INTO Poste (description) VALUES ('Vue test'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Scalar("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1)", poste, a)
        slBase.defs.MyPoste = New cPoste With {.PosteId = poste}
        Dim msg As String = Nothing
        Using f As New frmMainTest
            ' The list of blocked stores is built from the poste's view before the check, so a
            ' passes and b does not.
            f.Bloques()
            Assert.True(Syvoza.slCommun.Utils.CanCreateCommandeInterne(a))
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               ' The refusal text is gathered from every lblMessage
                                               ' in the dialog, and the dialog is closed so the
                                               ' call can return.
                                               msg = String.Join(" ", dlg.Controls.Find("lblMessage", True).Select(Function(c) c.Text))
                                               dlg.Close()
                                           End Sub)
                Assert.False(Syvoza.slCommun.Utils.CanCreateCommandeInterne(b))
            End Using
        End Using
        Assert.Contains(CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE id = @p0", b)), msg)
    End Sub

    <Fact>
    Public Sub Main_ConnectLoadsThePosteAndShowsStatus()
        Dim id As Integer = CInt(Scalar("INSERT INTO Poste (description) VALUES ('Caisse test'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        slBase.defs.MyPoste = Nothing
        Using f As New frmMainTest
            ' Connecting with the new poste id loads the poste into the global MyPoste.
            Assert.True(f.Connecte(id))
            f.Niveau(AccessLevel.modif)
            Assert.Equal("Caisse test", slBase.defs.MyPoste.PosteName)
            ' The two status panels show the connection state and the level set by Niveau.
            Assert.Equal(New String() {"Connecté", "Niveau : modification"}, f.StatusTexts)
        End Using
    End Sub
End Class
