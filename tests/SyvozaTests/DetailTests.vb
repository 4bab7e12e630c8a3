' Tests for Détail's own windows, dashboard panels and ribbon, run against the test database. The
' constructor connects, inserts a fresh store, and swaps several process-wide globals (store
' selector, global options, admin-level access rights); Dispose writes back the values the field
' initializers captured and disconnects. Scalar and NewId insert fixture rows through the shared
' connection. Timers and per-dialog callbacks fill in and close modal windows, message boxes and
' password prompts while the modal loop runs. WithDetail starts the main window for a dedicated
' workstation, and Children and Launched read /proc to record, then kill, the processes a command
' starts.
Imports System.Data.SqlClient
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.Detail
Imports Xunit

''' <summary>Part 002 (Syvoza.Detail) : les fenêtres propres de Détail, sur la base de test.</summary>
Public Class DetailTests
    Implements IDisposable

    ''' <summary>
    ''' Id of the store created in the constructor. xUnit builds a new instance for each test, so
    ''' every test gets its own store and its rows do not mix with another test's.
    ''' </summary>
    Private ReadOnly idMag As Integer
    ''' <summary>
    ''' The saved fields are initialised before the constructor body runs, so they hold the globals
    ''' as they were before this test changed them; Dispose assigns each one back.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste = slBase.defs.MyPoste
    Private ReadOnly savedMagSel As cMagSel = gMagSelector
    Private ReadOnly savedRights As cAccessRightsMgr = slBase.defs.gAccessRights
    Private ReadOnly savedGlobal As cGlobalOptions = gGlobalOptions
    Private ReadOnly savedAdminOpt As cBaseAdminOptMgr = gAdminOptMgr
    Private ReadOnly savedOptMgr As cDetailOptMgr = Detail.defs.gDetailOptMgr
    Private ReadOnly savedStyle As C1.Win.C1Ribbon.VisualStyle = slBase.defs.gVisualStyle
    Private ReadOnly savedMain As Form = slBase.defs.mainForm

    Public Sub New()
        ' Must come first: Scalar and NewId run on gTxMgr.cx, which this opens.
        Connect()
        ' Cleared so no workstation from an earlier state applies; tests that need one set it
        ' explicitly.
        slBase.defs.MyPoste = Nothing
        ' The store name ends with the first 10 hex digits of a new GUID, so repeated runs on the
        ' same database do not collide on the name.
        idMag = CInt(Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "Detail" & Guid.NewGuid.ToString("N").Substring(0, 10)))
        gMagSelector = New cMagSel
        ' The selector is limited to this test's store, so windows that filter by the selected
        ' store see only its rows.
        gMagSelector.MonoSelection = idMag
        gGlobalOptions = New cGlobalOptions
        ' Gives the admin level a password and full administration rights, then switches to that
        ' level by password. The Assert fails the test at construction if the switch is refused.
        Dim ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.SetAccess(AccessLevel.admin, UserAccess.Administration Or UserAccess.acAnyAdmin, True)
        Assert.True(ar.ChangeLevel("adm"))
        slBase.defs.gAccessRights = ar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores every global replaced by the constructor or by a test, including the options
        ' manager, visual style and main form, which only the code under test changes.
        slBase.defs.MyPoste = savedPoste
        gMagSelector = savedMagSel
        slBase.defs.gAccessRights = savedRights
        gGlobalOptions = savedGlobal
        gAdminOptMgr = savedAdminOpt
        Detail.defs.gDetailOptMgr = savedOptMgr
        slBase.defs.gVisualStyle = savedStyle : slBase.defs.mainForm = savedMain
        ' Last step, closing the connection the constructor opened; the restores above do not
        ' touch the database.
        gTxMgr.Disconnect()
    End Sub

    Friend Shared Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlCommand(sql, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NewId(ByVal sql As String, ByVal ParamArray args() As Object) As Integer
        Return CInt(Scalar(sql & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>Une session de caisse du magasin, un ticket payé en espèces par montant.</summary>
    Private Function NewCaisse(ByVal d As Date, ByVal closed As Boolean, ByVal ParamArray montants() As Double) As Integer
        ' Each amount becomes one ticket holding one line (quantity 1, sale price m, purchase
        ' price m / 2) and one payment of m. For example, amounts 30 and 12.5 give sales of 42.5,
        ' purchases of 21.25 and two tickets, which the validation test checks.
        Dim idCaisse As Integer = NewId("INSERT INTO Caisse (idMag, date, closed) VALUES (@p0, @p1, @p2)", idMag, d, closed)
        For Each m As Double In montants
            Dim idTicket As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, 0)", idCaisse)
            Scalar("INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente, prixAchat) VALUES (@p0, 0, 1, @p1, @p2)", idTicket, m, m / 2)
            Scalar("INSERT INTO TicketReglement (idTicket, idTypeRegl, montant) VALUES (@p0, 1, @p1)", idTicket, m)
        Next
        Return idCaisse
    End Function

    ''' <summary>Timer qui lit puis ferme chaque message affiché (à part du timer des fenêtres : il tourne pendant leurs boucles modales).</summary>
    Friend Shared Function CloseBoxes(ByVal messages As List(Of String)) As Timer
        ' A WinForms Timer ticks through the thread's message loop, including the loop run by
        ' ShowDialog, so this fires while a modal window blocks the test.
        Dim boxes As New Timer With {.Interval = 100}
        AddHandler boxes.Tick, Sub()
                                   ' The list is copied before any click, because closing a box
                                   ' changes Application.OpenForms while it is being enumerated;
                                   ' hidden boxes are skipped.
                                   For Each box In Application.OpenForms.OfType(Of frmMessageBox)().Where(Function(b) b.Visible).ToList()
                                       messages.Add(SlBaseTests.Ctl(Of Label)(box, "lblMessage").Text)
                                       Dim yes = SlBaseTests.Ctl(Of Button)(box, "bt1")
                                       ' Clicks bt1 when it is shown, otherwise bt2, after storing
                                       ' the message text for the test's asserts.
                                       If yes.Visible Then yes.PerformClick() Else SlBaseTests.Ctl(Of Button)(box, "bt2").PerformClick()
                                   Next
                               End Sub
        boxes.Start()
        ' The caller owns the timer and disposes it with Using, which stops the polling.
        Return boxes
    End Function

    ''' <summary>Période d'aujourd'hui, recherche, puis act sur la fenêtre ouverte ; les messages sont lus puis fermés.</summary>
    Private Shared Function Run(ByVal form As Form, ByVal show As Func(Of DialogResult), ByVal act As Action(Of Form), ByVal messages As List(Of String)) As C1FlexGrid
        ' Set inside the dialog callback and returned after show() ends, so the caller can still
        ' read the result grid while the form is not yet disposed.
        Dim grid As C1FlexGrid = Nothing
        Using boxes = CloseBoxes(messages)
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                           ' Message boxes are left to the CloseBoxes timer.
                                           If TypeOf dlg Is frmMessageBox Then Return
                                           Dim range = dlg.Controls.Find("ucDateSel", True)
                                           ' Searches nested controls under either spelling of the
                                           ' name. If neither exists, range(0) throws and the test
                                           ' fails.
                                           If range.Length = 0 Then range = dlg.Controls.Find("UcDateSel", True)
                                           ' Both ends are set to today, so the search covers only
                                           ' the rows this test inserted for today; rows dated on
                                           ' other days fall outside.
                                           CType(range(0), ucDateRange).StartDate(Today) : CType(range(0), ucDateRange).EndDate(Today)
                                           SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                           grid = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                           ' act is optional; Nothing just searches and closes.
                                           If act IsNot Nothing Then act(dlg)
                                           ' Closing ends the modal loop, which lets show() below
                                           ' return.
                                           SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                                       End Sub)
            ' Called inside both Using blocks, so the timer and the dialog callback stay active
            ' for the whole modal loop.
            show()
            End Using
        End Using
        Return grid
    End Function

    ''' <summary>Timer qui tape password dans la fenêtre de mot de passe de Détail, une fois : après un refus, il l'annule.</summary>
    Friend Shared Function TypePassword(ByVal password As String) As Timer
        ' A second 100 ms timer, polled during the main window's startup in WithDetail.
        Dim pass As New Timer With {.Interval = 100}
        AddHandler pass.Tick, Sub()
                                  For Each p In Application.OpenForms.OfType(Of frmPassword)().ToList()
                                      Dim tb = SlBaseTests.Ctl(Of TextBox)(p, "tbPassword")
                                      ' Only prompts whose password box is visible are handled.
                                      If Not tb.Visible Then Continue For
                                      ' A visible error label means an earlier attempt was
                                      ' refused, so the prompt is cancelled instead of retried in
                                      ' a loop.
                                      If SlBaseTests.Ctl(Of Label)(p, "lblError").Visible Then
                                          SlBaseTests.Ctl(Of Button)(p, "btCancelPass").PerformClick()
                                      ElseIf tb.Text = "" Then
                                          tb.Text = password : SlBaseTests.Ctl(Of Button)(p, "btOKPass").PerformClick()
                                      End If
                                  Next
                              End Sub
        pass.Start()
        Return pass
    End Function

    ''' <summary>Attend la fin des travaux de fond de f (sauvegarde, panneaux) : leur fin peut ouvrir un message, et leurs requêtes passent par la connexion commune.</summary>
    Friend Shared Sub WaitWorkers(ByVal f As Form)
        ' Collects the values of non-public instance fields whose declared type is exactly
        ' BackgroundWorker on f's runtime type; fields still Nothing are ignored by the loop
        ' below.
        Dim workers = f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(ComponentModel.BackgroundWorker)).Select(Function(fi) CType(fi.GetValue(f), ComponentModel.BackgroundWorker)).ToList()
        ' Gives up after 30 seconds without failing; later asserts show whether the work finished.
        Dim until As Date = Now.AddSeconds(30)
        While Now < until AndAlso workers.Any(Function(w) w IsNot Nothing AndAlso w.IsBusy)
            ' Pumping messages runs the workers' completion handlers, which BackgroundWorker posts
            ' to this thread. Without it, IsBusy would not clear and the loop would run to the
            ' timeout.
            Application.DoEvents() : Threading.Thread.Sleep(20)
        End While
        ' One more pass handles messages that the completion handlers queued, such as a box they
        ' opened.
        Application.DoEvents()
    End Sub

    ' J-002-1, J-002-2, J-002-10 ; le modèle du mois avec son montant écrit par SQL Server (CAST de money)
    <Fact>
    Public Sub Detail_StartsAfterPassword_ShowsRibbonTitleAndTodaysSalesCount()
        ' Three tickets today, so the day's sales count shown in the info list is 3.
        NewCaisse(Today, False, 15, 25, 40)
        Dim idMod As Integer = NewId("INSERT INTO Model (nom, idFourn) VALUES ('ModInfo', @p0)", NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (1, 'FournInfo')"))
        ' One statistic line for the model: price 150 × quantity 2 = 300, expected as "2 ventes
        ' (300.00 €)".
        Scalar("INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, prixVente, quantite) VALUES (@p0, 0, @p1, 0, 0, @p2, 150, 2)", idMag, idMod, Today)
        ' The workstation is named "Bureau" followed by the store id, which the window title must
        ' contain.
        WithDetail("Bureau", Sub(f)
                                 Dim infos = SlBaseTests.Ctl(Of C1FlexGrid)(f, "lstInfos")
                                 Dim until As Date = Now.AddSeconds(30)
                                 ' Polls for up to 30 seconds until the count cell is non-empty,
                                 ' since the value can arrive after WithDetail's wait.
                                 While Now < until AndAlso String.IsNullOrEmpty(CStr(infos(0, 1)))
                                     Application.DoEvents() : Threading.Thread.Sleep(50)
                                 End While
                                 Assert.Equal("Nbr ventes du jour", CStr(infos(0, 0)))
                                 Assert.Equal("3", CStr(infos(0, 1)))
                                 Assert.Contains("ModInfo", CStr(infos(0, 4)))
                                 Assert.EndsWith(": 2 ventes (300.00 €)", CStr(infos(0, 4)))
                                 Assert.Contains("Syvoza Détail - version", f.Text)
                                 Assert.Contains("Bureau" & idMag, f.Text)
                                 Dim ribbon = SlBaseTests.Ctl(Of C1.Win.C1Ribbon.C1Ribbon)(f, "C1Ribbon1")
                                 Assert.StartsWith("Fiches", ribbon.Tabs(0).Text)
                                 ' The options manager must have taken the workstation id that
                                 ' WithDetail stored in DetailConfig2.
                                 Assert.Equal(CInt(Scalar("SELECT id FROM Poste WHERE description = @p0", "Bureau" & idMag)), Detail.defs.gDetailOptMgr.PosteId)
                             End Sub)
    End Sub

    ' J-002-54
    <Fact>
    Public Sub CaisseValidStats_ClosedSession_IsValidatedIntoStatMag()
        ' Today's session is closed, with 30 and 12.5. Yesterday's open session of 5 lies outside
        ' the date range that Run sets.
        NewCaisse(Today, True, 30, 12.5)
        NewCaisse(Today.AddDays(-1), False, 5)
        Dim messages As New List(Of String)
        Dim rowsBefore As Integer
        Using f As New frmCaisseValidStats
            Dim g = Run(f, Function() f.ShowDialog(), Sub(dlg)
                                                          ' The row count is read before validating, and
                                                          ' includes the fixed rows.
                                                          rowsBefore = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult").Rows.Count
                                                          SlBaseTests.Ctl(Of Button)(dlg, "btValidStats").PerformClick()
                                                      End Sub, messages)
            Assert.Equal(3, rowsBefore)
            ' After validation the session's cell at row 2, column 3 reads True.
            Assert.True(CBool(g(2, 3)))
        End Using
        Assert.Equal("1 caisse(s) ont été validée(s)", messages.Single())
        ' Totals from the helper's rows: sales 30 + 12.5 = 42.5, two tickets, purchases 15 + 6.25
        ' = 21.25.
        Assert.Equal(42.5D, CDec(Scalar("SELECT totVente FROM StatMag WHERE idMag = @p0", idMag)))
        Assert.Equal(2, CInt(Scalar("SELECT nbrPassage FROM StatMag WHERE idMag = @p0", idMag)))
        Assert.Equal(21.25D, CDec(Scalar("SELECT totAchat FROM StatMag WHERE idMag = @p0", idMag)))
    End Sub

    ' J-002-83
    <Fact>
    Public Sub Delete_CountsThenPurgesThePeriodsStoreStats()
        ' Two rows today and one two months back; only the two fall in the date range that Run
        ' sets.
        For Each d As Date In {Today, Today, Today.AddMonths(-2)}
            Scalar("INSERT INTO StatMag (idMag, date, totVente) VALUES (@p0, @p1, 10)", idMag, d)
        Next
        Dim counts As New List(Of Integer)
        Using f As New frmDelete
            Run(f, Function() f.ShowDialog(), Sub(dlg)
                                                  Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                                  ' Checking the store-stats box and searching again
                                                  ' makes cell (1, 13) count those rows.
                                                  SlBaseTests.Ctl(Of CheckBox)(dlg, "chkStatsMag").Checked = True
                                                  SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                                  ' Read before and after the delete: 2, then 0.
                                                  counts.Add(CInt(g(1, 13)))
                                                  SlBaseTests.Ctl(Of Button)(dlg, "btDelete").PerformClick()
                                                  counts.Add(CInt(g(1, 13)))
                                              End Sub, New List(Of String))
        End Using
        Assert.Equal({2, 0}, counts.ToArray())
        ' Only the row dated two months back remains.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM StatMag WHERE idMag = @p0", idMag)))
    End Sub

    ' J-002-62
    <Fact>
    Public Sub Pointeuse_StoreMode_SumsPunchedTime()
        ' A seller for this store, whose full name the grid must show.
        Dim idVendeur As Integer = NewId("INSERT INTO Vendeur (nom, prenom, idMag) VALUES ('Martin', 'Lea', @p0)", idMag)
        Dim morning As Date = Today.AddHours(9)
        ' Clocked in at 9:00 and disconnected 150 minutes later, at 11:30.
        Scalar("INSERT INTO Pointage (idVendeur, evtType, evtDate, evtMag) VALUES (@p0, @p1, @p2, @p3)", idVendeur, CInt(slCaisse.cVendeurMgr.typePointage.tpPointe), morning, idMag)
        Scalar("INSERT INTO Pointage (idVendeur, evtType, evtDate, evtMag) VALUES (@p0, @p1, @p2, @p3)", idVendeur, CInt(slCaisse.cVendeurMgr.typePointage.tpDisconnected), morning.AddMinutes(150), idMag)
        Using f As New frmPointeuse
            Dim g = Run(f, Function() f.ShowDialog(), Nothing, New List(Of String))
            ' One fixed row plus the seller's row.
            Assert.Equal(2, g.Rows.Count)
            Assert.Equal("Martin Lea", CStr(g(1, 2)))
            ' Column 4 holds minutes (150) and column 5 the same time as text: 150 = 2 h 30 min.
            Assert.Equal(150, CInt(g(1, 4)))
            Assert.Equal("2 h 30 min", CStr(g(1, 5)))
        End Using
    End Sub

    ' J-002-87
    <Fact>
    Public Sub CaisseTBGrid_ShowsTodaysTakings_WithTotalRow()
        ' Two tickets, 20 + 7 = 27, both today.
        NewCaisse(Today, False, 20, 7)
        Using host As New Form, uc As New ucCaisseTBGrid
            host.Controls.Add(uc)
            ' The control gets its data once shown inside a host form; no dialog is involved.
            host.Show()
            Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(uc, "fgResult")
            ' Rows 1 to Count−2 are stores and the last row is the total. The row whose column 5
            ' holds this store's id is picked.
            Dim r As Integer = Enumerable.Range(1, g.Rows.Count - 2).First(Function(i) CInt(g(i, 5)) = idMag)
            Assert.Equal(27D, CDec(g(r, 1)))
            Assert.Equal(2, CInt(g(r, 3)))
            ' The last row's amount must equal the sum of column 1 over all store rows.
            Assert.Equal(Enumerable.Range(1, g.Rows.Count - 2).Sum(Function(i) CDbl(g(i, 1))), CDbl(g(g.Rows.Count - 1, 1)))
            host.Close()
        End Using
    End Sub

    ' J-002-87 : l'info-bulle du graphe donne le magasin sous la souris
    <Fact>
    Public Sub CaisseTBGraph_TooltipFollowsTheStoreUnderTheMouse()
        Dim other As String = "Graphe" & idMag
        ' A second store, visible with this test's store from the same workstation through
        ' magView.
        Dim idOther As Integer = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", other)
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", other)
        Scalar("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1), (@p0, @p2)", idPoste, idMag, idOther)
        NewCaisse(Today, False, 20, 7)
        ' The second store's ticket has only a payment of 5 and no lines; this store keeps its 27.
        Dim idTicket As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, 0)", NewId("INSERT INTO Caisse (idMag, date, closed) VALUES (@p0, @p1, 0)", idOther, Today))
        Scalar("INSERT INTO TicketReglement (idTicket, idTypeRegl, montant) VALUES (@p0, 1, 5)", idTicket)
        ' The workstation and a new selector replace the constructor's single-store selection, so
        ' the graph shows both stores linked to the workstation.
        slBase.defs.MyPoste = New cPoste With {.PosteId = idPoste}
        gMagSelector = New cMagSel
        Dim tips As New List(Of String)
        Using host As New Form With {.Size = New Size(600, 400)}, uc As New ucCaisseTBGraph With {.Dock = DockStyle.Fill}
            host.Controls.Add(uc)
            host.Show()
            Dim chart = SlBaseTests.Ctl(Of C1.Win.C1Chart.C1Chart)(uc, "myChart")
            Const flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Dim info = CType(uc.GetType.GetField("labelTooltip", flags).GetValue(uc), C1.Win.C1Chart.Label)
            ' Sweeps every second pixel along the chart's middle line by calling the private
            ' mouse-move handler through reflection, and keeps each distinct text the tooltip
            ' label shows.
            For x As Integer = 0 To chart.Width - 1 Step 2
                uc.GetType.GetMethod("myChart_MouseMove", flags).Invoke(uc, New Object() {chart, New MouseEventArgs(MouseButtons.None, 0, x, chart.Height \ 2, 0)})
                If info.Visible AndAlso Not tips.Contains(info.Text) Then tips.Add(info.Text)
            Next
            ' Issue 65 : le rafraîchissement du panneau (sa minuterie) redessine le graphique sans qu'on le découvre.
            Dim painted As Integer
            AddHandler chart.Paint, Sub() painted += 1
            ' Pending paints are handled, and the counter is reset afterwards, so only repaints
            ' caused by RefreshData are counted.
            Application.DoEvents()
            painted = 0
            uc.RefreshData()
            For i As Integer = 1 To 10
                Application.DoEvents() : Threading.Thread.Sleep(20)
            Next
            Assert.True(painted > 0)
            host.Close()
        End Using
        Dim mine As String = CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE id = @p0", idMag))
        ' Compared without regard to order. Each tooltip is the store name, a line break and its
        ' takings: 27 for this store, 5 for the other.
        Assert.Equal({mine & vbCrLf & "CA : 27,00 €", other & vbCrLf & "CA : 5,00 €"}.OrderBy(Function(t) t), tips.OrderBy(Function(t) t))
    End Sub

    ' J-002-82
    <Fact>
    Public Sub AddShortcut_NewLetter_IsAdded_DigitIsRefused()
        ' Picks the first of these letters not yet used as a shortcut, ignoring case. If all are
        ' taken, First throws and the test fails.
        gDateShortcutMgr.Initialize()
        Dim key As Char = "qwxzkv".First(Function(c) Not gDateShortcutMgr.ShortcutStringList.ToLower.Contains(c))
        Dim messages As New List(Of String)
        ' The digit is tried first and must be refused with a message; the letter must be accepted
        ' silently.
        For Each typed As String In {"7", key}
            Using f As New frmAddShortcut, boxes = CloseBoxes(messages)
                Using SlBaseTests.OnEachDialog(Sub(dlg)
                                                   If TypeOf dlg Is frmMessageBox Then Return
                                                   SlBaseTests.Ctl(Of TextBox)(dlg, "tbKey").Text = typed
                                                   SlBaseTests.Ctl(Of TextBox)(dlg, "tbDesc").Text = "Soldes"
                                                   SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                                                   ' A refused entry leaves the dialog open, so it is
                                                   ' closed here to let ShowDialog return.
                                                   If dlg.Visible Then dlg.Close()
                                               End Sub)
                    f.ShowDialog()
                End Using
            End Using
        Next
        Assert.Equal("Seules les lettres sont acceptées en tant que raccourcis", messages.Single())
        Assert.Contains("Soldes", gDateShortcutMgr.GetShortcutFullDesc(key))
        ' Removes the shortcut so the next run can pick the same letter again.
        gDateShortcutMgr.DeleteShortcut(key)
    End Sub

    ' J-002-30 : une facture libre (qtt 3) double-cliquée dans Opérations s'ouvre dans la fenêtre des factures libres, avec ses lignes
    <Fact>
    Public Sub Operations_FactureLibre_OuvreSaFenetreAvecSesLignes()
        ' Free invoice: amount 85.2, 71 before tax, quantity 3.
        Dim idFact As Integer = NewId("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht, qtt) VALUES (4, @p0, @p1, 85.2, 71, 3)", "L" & idMag, Today)
        ' The store id is passed as both store and supplier (@p0 twice); the delivery points to
        ' the invoice through idFact.
        Dim idBL As Integer = NewId("INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, pointe, idFact) VALUES (7, @p0, @p0, @p1, @p2, 1, @p3)", idMag, "F_L" & idMag, Today, idFact)
        ' Two free lines, whose labels the opened window must list.
        Scalar("INSERT INTO LigneLivrLibre (idLivr, libelle, qte, prix) VALUES (@p0, 'Pose', 2, 15.5), (@p0, 'Conseil', 1, 40)", idBL)
        ' The log entry references the invoice id, so Opérations can find and open it.
        Scalar("EXEC AddLog @p0, 'Création facture libre', 85.2, 3, @p1, @p2", idMag, CInt(TypeOperation.CreationFact), idFact)
        Dim shown As String = Nothing, lines As New List(Of String)
        WithDetail("Operations", Sub(f)
                                     ' Opérations searches, then zooms the row whose column 7
                                     ' holds the invoice id. Any other non-message dialog is the
                                     ' window that opened: its type name and column 0 of every
                                     ' non-fixed row are recorded.
                                     Using Bons2Tests.OnEach(Sub(dlg)
                                                                 If Bons2Tests.IsMessage(dlg) Then Return
                                                                 If TypeOf dlg Is slBons.frmOperations Then
                                                                     Bons2Tests.Click(dlg, "btSearch")
                                                                     Bons2Tests.Zoom(dlg, Bons2Tests.FindRow(dlg, 7, idFact))
                                                                 Else
                                                                     shown = dlg.GetType.Name
                                                                     Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                                                     lines.AddRange(Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) CStr(g(r, 0))))
                                                                 End If
                                                                 ' Each handled dialog is closed so its modal loop
                                                                 ' ends and the next one can open.
                                                                 dlg.Close()
                                                             End Sub)
                                         Press(f, "cmd_ConsOperations_Click")
                                     End Using
                                 End Sub)
        ' On failure, the last message recorded by Bons2Tests is shown if any, otherwise the name
        ' of the window that opened.
        Assert.True(shown = "frmDetailFALibre", If(Bons2Tests.lastMessage, shown))
        Assert.Contains("Pose", lines)
        Assert.Contains("Conseil", lines)
    End Sub

    ' J-002-86
    <Fact>
    Public Sub DetailOptMgr_MovesOldConfigToDetailConfig2_Once()
        ' Both configuration entries are saved here and written back at the end.
        Dim saved = {"DetailConfig", "DetailConfig2"}.ToDictionary(Function(k) k, Function(k) slConfigMgr.ConfigurationManager.Read(k))
        Dim old As New cDetailOptMgr
        old.PosteId = 7 : old.HideVertBar = True
        old.SaveOptions()
        ' What SaveOptions wrote under DetailConfig2 is moved to DetailConfig, and DetailConfig2
        ' is emptied, so only the old entry holds options.
        slConfigMgr.ConfigurationManager.Write("DetailConfig", slConfigMgr.ConfigurationManager.Read("DetailConfig2"))
        slConfigMgr.ConfigurationManager.Write("DetailConfig2", Nothing)
        Dim m As New cDetailOptMgr
        ' Loading must read the old entry and copy it into DetailConfig2.
        m.LoadOptions()
        Assert.Equal(7, m.PosteId)
        Assert.True(m.HideVertBar)
        Assert.Equal(7, CType(slConfigMgr.ConfigurationManager.Read("DetailConfig2"), cDetailOptMgr.detOpt).m_posteId)
        ' Au démarrage suivant, le poste rangé dans DetailConfig2 reste (DetailConfig a été remis à zéro).
        Dim again As New cDetailOptMgr
        ' A second manager loads from DetailConfig2 and still gets workstation 7.
        again.LoadOptions()
        Assert.Equal(7, again.PosteId)
        For Each kv In saved
            slConfigMgr.ConfigurationManager.Write(kv.Key, kv.Value)
        Next
    End Sub

    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        ' Calls a non-public handler with a null sender and empty args. An unknown name makes
        ' GetMethod return Nothing and the Invoke call throw; exceptions from the handler come
        ' back wrapped by reflection.
        o.GetType.GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(o, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Processus fils de ce processus de test (lus dans /proc) et leur ligne de commande.</summary>
    Friend Shared Function Children() As Dictionary(Of Integer, String)
        ' Lists processes whose parent is this test process, so grandchildren are not included.
        Dim self As Integer = Diagnostics.Process.GetCurrentProcess.Id, res As New Dictionary(Of Integer, String)
        For Each d In IO.Directory.GetDirectories("/proc")
            Dim id As Integer
            ' Only numeric directory names in /proc are processes.
            If Not Integer.TryParse(IO.Path.GetFileName(d), id) Then Continue For
            Try
                Dim stat As String = IO.File.ReadAllText(d & "/stat")
                ' The command name in stat can hold spaces or parentheses, so parsing starts after
                ' the last ')': field 0 is then the state and field 1 the parent id. cmdline
                ' separates arguments with NUL characters, replaced here by spaces.
                If CInt(stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1)) = self Then res(id) = IO.File.ReadAllText(d & "/cmdline").Replace(ChrW(0), " ")
            Catch ex As Exception
            End Try
        Next
        Return res
    End Function

    ''' <summary>Lignes de commande des processus lancés par act, arrêtés aussitôt.</summary>
    Friend Shared Function Launched(ByVal act As Action) As List(Of String)
        ' This process's own command line is what a just-forked child shows before running its
        ' program.
        Dim before = Children(), self As String = IO.File.ReadAllText("/proc/self/cmdline").Replace(ChrW(0), " ")
        act()
        ' Un fils tout juste créé porte encore la ligne de commande de ce processus (ou aucune, pendant son exec) tant qu'il n'a pas lancé son programme.
        Dim started = Children().Where(Function(c) Not before.ContainsKey(c.Key)).ToList()
        Dim until As Date = Now.AddSeconds(5)
        ' Polls for up to 5 seconds; after that, the command lines are returned as they are.
        While Now < until AndAlso started.Any(Function(c) c.Value = self OrElse c.Value = "")
            Threading.Thread.Sleep(50)
            started = Children().Where(Function(c) Not before.ContainsKey(c.Key)).ToList()
        End While
        Dim res As New List(Of String)
        For Each kv In started
            res.Add(kv.Value)
            Try
                ' Each new child is killed so nothing outlives the test. ArgumentException means
                ' it had already exited.
                Diagnostics.Process.GetProcessById(kv.Key).Kill()
            Catch ex As ArgumentException
            End Try
        Next
        Return res
    End Function

    ''' <summary>Poste (nom prefix &amp; idMag) qui voit le magasin de la classe, Détail démarré pour lui avec son mot de passe, act, puis fermeture et réglages remis.</summary>
    Friend Sub WithDetail(ByVal prefix As String, ByVal act As Action(Of frmDetail))
        ' The workstation's description is prefix & idMag, so tests can find it again by name.
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", prefix & idMag)
        ' Links the workstation to this test's store and gives the store initials.
        Scalar("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1); UPDATE FournMag SET initiales = 'DT' WHERE id = @p1", idPoste, idMag)
        Const password As String = "dettest"
        ' Stores the password through the StoreAccess procedure; TypePassword types the same text
        ' at startup.
        Scalar("EXEC StoreAccess 1, @p0, 0", password)
        ' The three configuration entries this helper overwrites, written back in Finally.
        Dim saved = {"DetailConfig", "DetailConfig2", "PanelConfig"}.ToDictionary(Function(k) k, Function(k) slConfigMgr.ConfigurationManager.Read(k))
        ' Presets DetailConfig2 with the new workstation's id, so the window starts as that
        ' workstation.
        slConfigMgr.ConfigurationManager.Write("DetailConfig2", New cDetailOptMgr.detOpt With {.m_posteId = idPoste})
        slConfigMgr.ConfigurationManager.Write("PanelConfig", New frmDetail.panelOpt With {.m_InfoList = "0|2"})
        Dim f As New frmDetail
        Try
            ' Both timers are active only during Show and the worker wait, which covers the
            ' startup password prompt and any messages. They are disposed before act, so act's own
            ' dialogs must be answered by the test.
            Using boxes = CloseBoxes(New List(Of String)), pass = TypePassword(password)
                f.Show()
                WaitWorkers(f)
            End Using
            act(f)
        Finally
            ' Waits again because act may have started workers whose queries use the shared
            ' connection; the form is closed only afterwards.
            WaitWorkers(f)
            f.Close()
            f.Dispose()
            For Each kv In saved
                slConfigMgr.ConfigurationManager.Write(kv.Key, kv.Value)
            Next
        End Try
    End Sub

    ''' <summary>Contrôle de tableau de bord affiché dans le panneau pnl, Nothing s'il est vide.</summary>
    Private Shared Function PanelControl(ByVal f As frmDetail, ByVal pnl As String) As ucBasePanelControl
        ' SingleOrDefault returns Nothing for an empty panel and throws if the panel holds more
        ' than one such control.
        Return SlBaseTests.Ctl(Of Panel)(f, pnl).Controls.OfType(Of ucBasePanelControl)().SingleOrDefault()
    End Function

    ' J-002-11 : le travail de fond du panneau des traces change la grille sur le thread de la fenêtre (sous Mono, sinon erreur au dessin)
    <Fact>
    Public Sub TracePanel_RefreshFromItsWorker_ChangesTheGridOnTheWindowsThread()
        WithDetail("Traces", Sub(f)
                                 ' The row count is read before the refresh, and offThread records
                                 ' whether the grid was ever invalidated from a thread other than
                                 ' the window's.
                                 Dim ev = SlBaseTests.Ctl(Of C1FlexGrid)(f, "lstEvents"), n As Integer = ev.Rows.Count, offThread As Boolean
                                 AddHandler ev.Invalidated, Sub() offThread = offThread OrElse ev.InvokeRequired
                                 Scalar("INSERT INTO [Log] (idMag, date, nomLieu, operation, montant, typeOp) VALUES (@p0, @p1, 'Lyon', 'Note client T', 9, 1)", idMag, Now)
                                 Press(f, "traceInfoPanel_Tick")
                                 ' During the sleep no messages are pumped, so the unchanged count
                                 ' shows the grid is not edited from the worker thread.
                                 Threading.Thread.Sleep(1000)
                                 Assert.Equal(n, ev.Rows.Count)
                                 ' Pumping messages until the worker ends lets the grid take the
                                 ' new log row, which appears first after the fixed rows.
                                 WaitWorkers(f)
                                 Assert.Equal("Note client T", CStr(ev(ev.Rows.Fixed, 2)))
                                 Assert.False(offThread)
                             End Sub)
    End Sub

    ' J-002-9
    <Fact>
    Public Sub TopPanels_ContextMenuFillsThePanelUnderTheMouse_ConfigIsSaved_DeleteClears()
        NewCaisse(Today, False, 20, 7)
        Dim fourn As String = "Fourn" & idMag
        Dim idFourn As Integer = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (1, @p0)", fourn)
        Dim idMod As Integer = NewId("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1)", "Mod" & idMag, idFourn)
        ' Article id built from a large constant plus the store id, so each test's article is
        ' distinct; stock of 3 at purchase price 10 and sale price 25.
        Dim idArt As Long = 910000000000L + idMag
        Scalar("INSERT INTO Article (id, idMod) VALUES (@p0, @p1); INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente) VALUES (@p0, @p2, 3, 10, 25)", idArt, idMod, idMag)
        WithDetail("Panneaux", Sub(f)
            ' Moves the real mouse cursor to the panel's centre, since the context-menu handlers
            ' act on the panel under the mouse.
            Dim over As Action(Of String) = Sub(pnl)
                                                Dim p = SlBaseTests.Ctl(Of Panel)(f, pnl)
                                                Cursor.Position = p.PointToScreen(New Point(p.Width \ 2, p.Height \ 2))
                                            End Sub
            over("pnlTopLeft")
            Press(f, "cMnuTBCaissesGrid_Click")
            WaitWorkers(f)
            Dim grid = Assert.IsType(Of ucCaisseTBGrid)(PanelControl(f, "pnlTopLeft"))
            ' A filled panel shows no placeholder label.
            Assert.Empty(SlBaseTests.Ctl(Of Panel)(f, "pnlTopLeft").Controls.OfType(Of Label)())
            Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(grid, "fgResult")
            Assert.Equal(27D, CDec(g(Enumerable.Range(1, g.Rows.Count - 2).First(Function(i) CInt(g(i, 5)) = idMag), 1)))
            Assert.Null(PanelControl(f, "pnlTopRight"))
            over("pnlTopRight")
            Press(f, "cMnuRepartStockFourn_Click")
            WaitWorkers(f)
            Dim chart = Assert.IsType(Of ucGraph)(PanelControl(f, "pnlTopRight"))
            Assert.Equal("Répartition des stocks par fournisseurs", chart.GetTitle())
            ' One supplier, so one point in series 0; series 1 shows its quantity of 3.
            Assert.Equal(1, chart.PointCount(0))
            Assert.StartsWith(fourn & " : ", chart.GetPoint(0, 0))
            ' barres P.A. et P.V. sur l'axe des montants, points des quantités sur le second axe, légende et titres
            Dim ch = chart.GetChart()
            Assert.Equal({"P.A.", "P.V."}, ch.ChartGroups(0).ChartData.SeriesList.Select(Function(s) s.Label))
            Assert.Equal("Quantité", ch.ChartGroups(1).ChartData.SeriesList.Single().Label)
            Assert.Equal(C1.Win.C1Chart.LinePatternEnum.None, ch.ChartGroups(1).ChartData.SeriesList(0).LineStyle.Pattern)
            Assert.Equal(fourn & " : 3", chart.GetPoint(1, 0))
            Assert.True(ch.Legend.Visible)
            Assert.Equal({"Fournisseurs", "Montant", "Quantités"}, {ch.ChartArea.AxisX.Text, ch.ChartArea.AxisY.Text, ch.ChartArea.AxisY2.Text})
            over("pnlTopLeft")
            ' Deleting under the mouse clears only the left panel; the right one keeps its graph.
            Press(f, "cMnuDelete_Click")
            Assert.Null(PanelControl(f, "pnlTopLeft"))
            Assert.IsType(Of ucGraph)(PanelControl(f, "pnlTopRight"))
            Dim tab As Integer = -1
            ' The configuration dialog must open on tab 0. The left panel is given the
            ' cash-register graph, with the "none" box unchecked, then confirmed.
            Using opener = SlBaseTests.OnEachDialog(Sub(dlg)
                    If Not TypeOf dlg Is frmPanelConfig Then Return
                    tab = SlBaseTests.Ctl(Of C1.Win.C1Command.C1DockingTab)(dlg, "C1DockingTab1").SelectedIndex
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkLeftNone").Checked = False
                    SlBaseTests.Ctl(Of ListBox)(dlg, "lstPanelLeft").SelectedValue = CInt(frmDetail.SupportedQueries.CaisseTBGraph)
                    SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                End Sub)
                Press(f, "cMnuConfigGraphs_Click")
            End Using
            WaitWorkers(f)
            Assert.Equal(0, tab)
            ' The saved configuration holds the graph on the left and 0 on the right, and the
            ' panels are rebuilt to match.
            Dim opt = CType(slConfigMgr.ConfigurationManager.Read("PanelConfig"), frmDetail.panelOpt)
            Assert.Equal(CInt(frmDetail.SupportedQueries.CaisseTBGraph), opt.m_PanelLeft)
            Assert.Equal(0, opt.m_PanelRight)
            Assert.IsType(Of ucCaisseTBGraph)(PanelControl(f, "pnlTopLeft"))
            Assert.Null(PanelControl(f, "pnlTopRight"))
        End Sub)
    End Sub

    ' J-002-85
    <Fact>
    Public Sub HelpAbout_ShowsTheVersion_UpdateFindsNone_TeamViewerAndTraceAreHandedOff()
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", "Aide" & idMag)
        ' The workstation is set directly; this form is never shown, so no password prompt
        ' appears.
        slBase.defs.MyPoste = New cPoste With {.PosteId = idPoste}
        Dim messages As New List(Of String), version As String = Nothing, owner As Form = Nothing
        Dim f As New frmDetail
        Try
            ' The About dialog records its version label and its owner, then presses update;
            ' CloseBoxes collects the resulting message.
            Using boxes = CloseBoxes(messages), about = SlBaseTests.OnEachDialog(Sub(d)
                    If Not TypeOf d Is frmAbout Then Return
                    version = SlBaseTests.Ctl(Of Label)(d, "lblVersion").Text : owner = d.Owner
                    SlBaseTests.Ctl(Of Button)(d, "btUpdate").PerformClick()
                End Sub)
                Press(f, "cmd_HelpAbout_Click")
            End Using
            ' The About dialog is owned by the main window.
            Assert.Same(f, owner)
            Assert.Equal("L'application est à jour.", messages.Single())
            ' The version label is "Version " followed by the workstation's version column.
            Assert.Equal(version, "Version " & CStr(Scalar("SELECT version FROM Poste WHERE id = @p0", idPoste)))
            messages.Clear()
            ' Every dialog here is treated as a message box: its text is recorded and bt2 is
            ' clicked.
            Using no = SlBaseTests.OnEachDialog(Sub(d)
                    messages.Add(SlBaseTests.Ctl(Of Label)(d, "lblMessage").Text)
                    SlBaseTests.Ctl(Of Button)(d, "bt2").PerformClick()
                End Sub)
                ' No process may start while the remote-control program has not been downloaded.
                Assert.Empty(Launched(Sub() Press(f, "mnuOptTeamViewer_Click")))
            End Using
            Assert.StartsWith("L'application de contrôle à distance n'a pas encore été téléchargée", messages.Single())
            messages.Clear()
            Dim trace As String = IO.Path.Combine(Application.StartupPath, "traceconfig.exe")
            Using boxes = CloseBoxes(messages)
                Dim started = Launched(Sub() Press(f, "cmd_HelpTrace_Click"))
                Application.DoEvents()
                ' Either the trace tool exists and starts as exactly one child with no message, or
                ' no process starts and a message names the missing path.
                If IO.File.Exists(trace) Then
                    Assert.Contains("traceconfig.exe", started.Single())
                    Assert.Empty(messages)
                Else
                    Assert.Empty(started)
                    Assert.Equal("Le programme " & Application.StartupPath & "\traceconfig.exe n'a pu être trouvé", messages.Single())
                End If
            End Using
        Finally
            ' Only disposed: the form was never shown, so there is nothing to close.
            f.Dispose()
        End Try
    End Sub

    ''' <summary>Boutons du ruban, en descendant dans les groupes, menus et boutons à liste.</summary>
    Private Shared Sub RibbonButtons(ByVal items As IEnumerable, ByVal found As List(Of C1.Win.C1Ribbon.RibbonButton))
        ' Walks any item with an Items property through reflection, recursing into groups, menus
        ' and list buttons; the Contains check keeps each button once even when it is reached
        ' twice.
        For Each i As Object In items
            Dim b = TryCast(i, C1.Win.C1Ribbon.RibbonButton)
            If b IsNot Nothing AndAlso Not found.Contains(b) Then found.Add(b)
            Dim sub_ = i.GetType.GetProperty("Items")
            If sub_ IsNot Nothing Then RibbonButtons(CType(sub_.GetValue(i), IEnumerable), found)
        Next
    End Sub

    ' J-002-13 to J-002-79 : chaque commande du ruban ouvre sa fenêtre (fermée aussitôt), son message ou son programme, sans erreur
    <Fact>
    Public Sub Ribbon_EveryCommand_OpensItsFormOrMakesItsCall()
        ' These commands open help, web, mail, the trace tool or remote control outside the
        ' application and are not clicked.
        Dim external = {"cmd_HelpContents", "cmd_HelpWebSyvoza", "cmd_HelpMailSupport", "cmd_HelpTrace", "mnuOptTeamViewer"}
        Dim errors As New List(Of String), report As New List(Of String), opened As New List(Of String), silent As New List(Of String), messages As New List(Of KeyValuePair(Of String, String))
        ' La liste des catégories demande une grille de tailles et une gamme de couleurs.
        Scalar("INSERT INTO Grille (nom) VALUES (@p0); INSERT INTO Gamme (nom) VALUES (@p0)", "R" & idMag)
        WithDetail("Ruban", Sub(f)
            ' Forms open before any click, so each command's new forms can be told apart.
            Dim base As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
            Dim ribbon = SlBaseTests.Ctl(Of C1.Win.C1Ribbon.C1Ribbon)(f, "C1Ribbon1")
            Dim buttons As New List(Of C1.Win.C1Ribbon.RibbonButton)
            RibbonButtons(ribbon.Tabs.SelectMany(Function(t) t.Groups).ToList(), buttons)
            ' The private ClickEvent field holds the button's handler, so it can be called
            ' directly and buttons with no handler skipped.
            Dim clickField = GetType(C1.Win.C1Ribbon.RibbonButton).GetField("ClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Records every new visible form. Message boxes are answered with bt2 when shown,
            ' otherwise bt1; other forms have their workers awaited and are closed.
            Dim closeNew As Action = Sub()
                                         For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not base.Contains(x)).ToList()
                                             If TypeOf o Is frmMessageBox Then
                                                 opened.Add("message: " & SlBaseTests.Ctl(Of Label)(o, "lblMessage").Text)
                                                 Dim no = SlBaseTests.Ctl(Of Button)(o, "bt2")
                                                 If no.Visible Then no.PerformClick() Else SlBaseTests.Ctl(Of Button)(o, "bt1").PerformClick()
                                             Else
                                                 opened.Add(o.GetType.Name)
                                                 WaitWorkers(o)
                                                 o.Close()
                                             End If
                                         Next
                                     End Sub
            For Each b In buttons
                Dim click = CType(clickField.GetValue(b), EventHandler)
                If click Is Nothing OrElse external.Contains(b.Name) Then Continue For
                opened.Clear()
                ' Closes forms every 150 ms, so modal windows opened by a click end and the click
                ' call returns.
                Using closer As New Timer With {.Interval = 150}
                    AddHandler closer.Tick, Sub() closeNew()
                    closer.Start()
                    Try
                        ' The click runs inside Launched, so any program it starts is recorded
                        ' with a "programme: " prefix and killed.
                        opened.AddRange(Launched(Sub()
                                                     click(b, EventArgs.Empty)
                                                     Application.DoEvents()
                                                 End Sub).Select(Function(c) "programme: " & c))
                        ' A last sweep closes modeless forms still open after the click returns.
                        closeNew()
                    Catch ex As Exception
                        ' An exception is recorded and the remaining buttons are still tried.
                        errors.Add(b.Name & ": " & ex.ToString)
                    End Try
                End Using
                ' Disposes every new form, hidden ones included, before the next button.
                For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not base.Contains(x)).ToList()
                    o.Dispose()
                Next
                report.Add(b.Name & " -> " & String.Join(", ", opened))
                If opened.Count = 0 Then silent.Add(b.Name)
                ' Substring(9) strips the 9-character "message: " prefix, keeping the text paired
                ' with the button's name.
                messages.AddRange(opened.Where(Function(o) o.StartsWith("message: ")).Select(Function(o) New KeyValuePair(Of String, String)(b.Name, o.Substring(9))))
                ' Label-editor commands must start exactly one process, etiq.exe.
                If b.Name.EndsWith("Editor") OrElse b.Name = "cmd_EtiqEdit" Then Assert.Contains("etiq.exe", opened.Single())
            Next
        End Sub)
        ' Fails with every recorded exception at once.
        Assert.True(errors.Count = 0, String.Join(vbLf, errors))
        ' Le bouton à liste ouvre son menu ; cmd_StockComClientRepartMag n'a rien dans son gestionnaire ; la liste des cartes est vidée sans fenêtre.
        Assert.Equal({"mnu_SaisieBonAtyp", "cmd_StockComClientRepartMag", "cmd_FidelRechDelete", "Office2007BlueStyleButton", "Office2007SilverStyleButton", "Office2007BlackStyleButton"}, silent)
        ' Seules les impressions d'étiquettes répondent par un message : liste vide ou pas de modèle par défaut.
        Dim printCmds = {"cmd_EtiqPrint", "cmd_EtiqPreview", "cmd_FidelRechVisuCartes", "cmd_FidelRechPrint", "cmd_FidelNouvelVisuCartes", "cmd_FidelNouvelPrint"}
        Dim printMsgs = {"La liste d'impression est vide.", "Aucun modèle d'étiquette par défaut n'est choisi."}
        ' Sans modèle d'étiquette, le choix du modèle par défaut propose l'éditeur (réponse : non).
        Dim noModel As String = "Aucun modèle d'étiquette n'existe pour cet usage. Voulez-vous lancer l'éditeur d'étiquettes ?"
        Assert.True(messages.All(Function(m) (printCmds.Contains(m.Key) AndAlso printMsgs.Contains(m.Value)) OrElse
                                     ({"cmd_EtiqChoose", "cmd_FidelDefaultModel"}.Contains(m.Key) AndAlso m.Value = noModel)), String.Join(vbLf, report))
    End Sub
End Class
