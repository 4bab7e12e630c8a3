' Integration tests for the slCaisse windows and classes, run against the test database. Each test
' inserts its own rows, such as sessions, tickets, sales and cheques, for a shop created by the
' constructor. It then drives a form through a dialog handler that fills controls and clicks
' buttons, and checks the grid it read or the rows in the database. Scalar and NewId are the only
' SQL path, NewCaisse builds sessions with known totals, Search runs the common one-day search,
' and ClickRibbon opens Detail windows from its ribbon with admin rights. Dispose restores the
' shared search period and disconnects.
Imports System.Data.SqlClient
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slCaisse
Imports Xunit

''' <summary>Syvoza.slCaisse : les fenêtres et classes des caisses ouvertes par Détail, sur la base de test.</summary>
Public Class CaisseTests
    Implements IDisposable

    ''' <summary>
    ''' Key of the shop created for this test instance; the sessions, sales and selector choices
    ''' below refer to it, so each test works on its own shop.
    ''' </summary>
    Private ReadOnly idMag As Integer

    Public Sub New()
        Connect()
        ' MyPoste is cleared at the start of every test; the two-shop test sets a new cPoste
        ' itself before it clicks the repartition.
        slBase.defs.MyPoste = Nothing
        ' The ten-character random suffix keeps the shop name unique from run to run;
        ' SCOPE_IDENTITY in the same batch returns the id this insert created.
        idMag = CInt(Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "Caisse" & Guid.NewGuid.ToString("N").Substring(0, 10)))
        ' A new selector is assigned on each test instance and restricted to the new shop through
        ' MonoSelection.
        gMagSelector = New cMagSel
        gMagSelector.MonoSelection = idMag
    End Sub

    ' Les recherches retiennent leur période (gLastStartDate, DateFilter) : les tests suivants retrouvent la leur.
    Private ReadOnly savedStart As Date = gLastStartDate, savedEnd As Date = gLastEndDate

    ''' <summary>
    ''' Puts back the period the field initializers captured when this instance was built. InitStore
    ''' on a throwaway ucDateRange then runs with those values in place, and only after that is the
    ''' connection closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        gLastStartDate = savedStart : gLastEndDate = savedEnd
        Using dr As New ucDateRange
            dr.InitStore()
        End Using
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using c As New SqlCommand(sql, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NewId(ByVal sql As String, ByVal ParamArray args() As Object) As Integer
        ' The appended SELECT runs in the same batch, so the id is the one this insert produced;
        ' if the statement inserts nothing, the result is NULL and CInt throws.
        Return CInt(Scalar(sql & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>Une session de caisse du magasin avec un ticket par montant (espèces, sauf le dernier en carte).</summary>
    Private Function NewCaisse(ByVal d As Date, ByVal closed As Boolean, ByVal ParamArray montants() As Double) As Integer
        ' Each amount becomes one ticket with one line of quantity 1 at that price and a purchase
        ' price of half. Its payment is type 1, except the last, which is type 3. Example: amounts
        ' 30 and 20.5 give payments of 30 (type 1) and 20.5 (type 3), 50.5 sold against 25.25
        ' bought. A single amount therefore gets type 3.
        Dim idCaisse As Integer = NewId("INSERT INTO Caisse (idMag, date, closed) VALUES (@p0, @p1, @p2)", idMag, d, closed)
        For i As Integer = 0 To montants.Length - 1
            Dim idTicket As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, 0)", idCaisse)
            Scalar("INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente, prixAchat) VALUES (@p0, 1, 1, @p1, @p2)", idTicket, montants(i), montants(i) / 2)
            Scalar("INSERT INTO TicketReglement (idTicket, idTypeRegl, montant) VALUES (@p0, @p1, @p2)", idTicket, If(i = montants.Length - 1, 3, 1), montants(i))
        Next
        Return idCaisse
    End Function

    ''' <summary>Ouvre form, lance la recherche sur aujourd'hui, lit la grille puis ferme.</summary>
    Private Shared Function Search(ByVal form As Form, ByVal show As Func(Of DialogResult)) As C1FlexGrid
        ' The handler assigns grid so the caller can read the result grid after show returns;
        ' every caller reads it while its form is still inside its own Using.
        Dim grid As C1FlexGrid = Nothing
        Using SlBaseTests.OnEachDialog(Sub(dlg)
                                           Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "ucDateSel")
                                           ' Both ends are set to today, so the tests that use
                                           ' Search insert their rows dated Today or Now.
                                           range.StartDate(Today) : range.EndDate(Today)
                                           SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                           grid = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                           ' btClose is how the handler ends the dialog so that
                                           ' show() returns.
                                           SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                                       End Sub)
            ' show is passed as a lambda because the forms' ShowDialog overloads differ, for
            ' example frmAvAc takes True.
            show()
        End Using
        Return grid
    End Function

    ' J-002-53
    <Fact>
    Public Sub CaisseStat_SessionWithTwoTickets_ShowsTotal_AndCaisseInfo()
        ' A session with two tickets, 30 and 20.5. Row 1 is expected to hold the count 2 in column
        ' 4, 30 in column 5, 20.5 in column 7 and 50.5 in column 10; row 2 repeats 50.5 in column
        ' 10, for three rows in all.
        Dim idCaisse As Integer = NewCaisse(Today, False, 30, 20.5)
        Using f As New frmCaisseStat
            Dim g As C1FlexGrid = Search(f, Function() f.ShowDialog())
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal(2, CInt(g(1, 4)))
            Assert.Equal(30.0, CDbl(g(1, 5)))
            Assert.Equal(20.5, CDbl(g(1, 7)))
            Assert.Equal(50.5, CDbl(g(1, 10)))
            Assert.Equal(50.5, CDbl(g(2, 10)))
        End Using
        ' cCaisseInfo reads the same session directly: two sales, two pieces, 50.5 sold, and a
        ' marge of 2.0, which equals 50.5 sold over 25.25 bought at NewCaisse's half price.
        Dim info As New cCaisseInfo(idCaisse)
        Assert.Equal(2, info.nbrVentes)
        Assert.Equal(2, info.nbrPieces)
        Assert.Equal(50.5, info.PVReel)
        Assert.Equal(2.0, info.marge)
        Assert.Equal(2, info.nbrPassage)
    End Sub

    ' J-002-54
    <Fact>
    Public Sub CaisseEdit_CorrectsPaymentLine()
        ' A closed session with 12 (type 1) and 8 (type 3), opened for the shop and for today's
        ' short date string, which follows the current culture.
        Dim idCaisse As Integer = NewCaisse(Today, True, 12, 8)
        Dim info As String = Nothing
        Using f As New frmCaisseEdit
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                               ' lblInfo is read before any edit, while the session
                                               ' still shows its two sales.
                                               info = SlBaseTests.Ctl(Of Label)(dlg, "lblInfo").Text
                                               ' Row 1 is the first payment. Setting it to Chèque
                                               ' and 14 is expected to store idTypeRegl 2 and
                                               ' montant 14 on the payment with the smallest id of
                                               ' this session, as the queries below check.
                                               g(1, 2) = "Chèque"
                                               g(1, 3) = 14.0
                                               SlBaseTests.Ctl(Of Button)(dlg, "btSave").PerformClick()
                                               dlg.Close()
                                           End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog(idMag, Today.ToShortDateString))
            End Using
        End Using
        Assert.StartsWith("Ventes : 2", info)
        Dim first As Integer = CInt(Scalar("SELECT MIN(r.id) FROM TicketReglement r JOIN Ticket t ON t.id = r.idTicket WHERE t.idCaisse = @p0", idCaisse))
        Assert.Equal(2, CInt(Scalar("SELECT idTypeRegl FROM TicketReglement WHERE id = @p0", first)))
        Assert.Equal(14D, CDec(Scalar("SELECT montant FROM TicketReglement WHERE id = @p0", first)))
    End Sub

    ' J-002-54
    <Fact>
    Public Sub ExportComptable_TwoClosedSessions_WritesTheirLines()
        ' Yesterday's session has 10 (type 1) and 5 (type 3); today's has a single 7, which
        ' NewCaisse gives type 3.
        Dim c1 As Integer = NewCaisse(Today.AddDays(-1), True, 10, 5)
        Dim c2 As Integer = NewCaisse(Today, True, 7)
        Dim opt As New cOptCompta
        ' Only the ca and esp accounts are set for the shop, to 706000 and 530000; today's first
        ' exported line is expected to carry account 0.
        opt.SetNumCompte(idMag, "ca", 706000)
        opt.SetNumCompte(idMag, "esp", 530000)
        opt.Save()
        Dim label As String = "T" & idMag
        Using exp As New cExportComptable
            ' The exporter is disposed before ReadAllLines opens the file; ExportFile(label) gives
            ' its path from the same label.
            exp.Export(New ArrayList From {c1, c2}, label)
        End Using
        Dim lines() As String = IO.File.ReadAllLines(cExportComptable.ExportFile(label))
        ' The file is deleted right after it is read and before any assertion can fail, so a
        ' failing run leaves no export behind.
        IO.File.Delete(cExportComptable.ExportFile(label))
        ' Six lines are expected. lines(1) debits yesterday's 10 cash to 530000, lines(3) credits
        ' 15.00 (10 + 5), and lines(4) and lines(5) start with today's date.
        Assert.Equal(6, lines.Length)
        ' The date column uses dd/MM/yyyy, while the label uses the culture's short date; amounts
        ' have two decimals.
        Assert.Equal(Today.AddDays(-1).ToString("dd/MM/yyyy") & ";530000;" & String.Format("Caisse {0} du {1}", gMagSelector.ElemName(idMag), Today.AddDays(-1).ToShortDateString) & ";10.00;0.00", lines(1))
        Assert.EndsWith(";0.00;15.00", lines(3))
        Assert.StartsWith(Today.ToString("dd/MM/yyyy") & ";0;", lines(4))
        Assert.StartsWith(Today.ToString("dd/MM/yyyy") & ";706000;", lines(5))
    End Sub

    ' J-002-19
    <Fact>
    Public Sub RechArtSpec_NewArticle_IsSaved()
        ' Appending idMag makes the name unique per test shop, so the final query finds only this
        ' article.
        Dim nom As String = "Retouche" & idMag
        Using f As New frmRechArtSpec
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                               SlBaseTests.Ctl(Of Button)(dlg, "btNew").PerformClick()
                                               ' The new row is edited at index Rows.Count - 1,
                                               ' which is read after btNew has been clicked.
                                               g(g.Rows.Count - 1, 1) = nom
                                               g(g.Rows.Count - 1, 2) = 12.5
                                               SlBaseTests.Ctl(Of Button)(dlg, "btSave").PerformClick()
                                               dlg.Close()
                                           End Sub)
                f.ShowDialog()
            End Using
        End Using
        ' The article must be saved active with prix 12.5.
        Assert.Equal(12.5D, CDec(Scalar("SELECT prix FROM ArticleSpecial WHERE nom = @p0 AND actif = 1", nom)))
    End Sub

    ' J-002-57
    <Fact>
    Public Sub AvAc_ShowsDepositsOrCreditNotes()
        ' Two entries dated now: idArt -1 for 15 and idArt 0 for 40. With True passed to
        ' ShowDialog, three grid rows are expected, MARTIN_2 in row 1 column 3 and 40 in row 2
        ' column 4.
        Scalar("INSERT INTO AvAc (idMag, idArt, montant, client, dateAvAc) VALUES (@p0, -1, 15, 'DUPONT_1', @p1)", idMag, Now)
        Scalar("INSERT INTO AvAc (idMag, idArt, montant, client, dateAvAc) VALUES (@p0, 0, 40, 'MARTIN_2', @p1)", idMag, Now)
        Using f As New frmAvAc
            Dim g As C1FlexGrid = Search(f, Function() f.ShowDialog(True))
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal("MARTIN_2", CStr(g(1, 3)))
            Assert.Equal(40.0, CDbl(g(2, 4)))
        End Using
    End Sub

    ' J-002-58
    <Fact>
    Public Sub VentesDiff_ShowsDeferredSale()
        ' Quantity 2 at 10 on article 0. DURAND is expected in column 3, DIVERS as the article in
        ' column 5, and 2 × 10 = 20 in column 9.
        Scalar("INSERT INTO VenteDiffDetail (idArt, idMag, date, quantite, client, prixVente) VALUES (0, @p0, @p1, 2, 'DURAND', 10)", idMag, Now)
        Using f As New frmVentesDiff
            Dim g As C1FlexGrid = Search(f, Function() f.ShowDialog())
            Assert.Equal("DURAND", CStr(g(1, 3)))
            Assert.Equal("DIVERS", CStr(g(1, 5)))
            Assert.Equal(20.0, CDbl(g(1, 9)))
        End Using
    End Sub

    ' J-002-59
    <Fact>
    Public Sub SortieCaisse_ShowsWithdrawals()
        ' 8.4 + 3 = 11.4. Four rows are expected, with the sum in row 3 column 4, compared to six
        ' decimals because 8.4 has no exact binary form.
        Scalar("INSERT INTO Depense (idMag, date, motif, montant) VALUES (@p0, @p1, 'Timbres', 8.4)", idMag, Today)
        Scalar("INSERT INTO Depense (idMag, date, motif, montant) VALUES (@p0, @p1, 'Café', 3)", idMag, Today)
        Using f As New frmSortieCaisse
            Dim g As C1FlexGrid = Search(f, Function() f.ShowDialog())
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal(11.4, CDbl(g(3, 4)), 6)
        End Using
    End Sub

    ' J-002-60
    <Fact>
    Public Sub EchChqDiff_SumsChequesByMonth()
        ' Day 10 of next month, so adding five days stays in the same month whatever the month is.
        ' Both cheques, 100 and 50, fall in one month, and 150 is expected in column 5 of rows 2
        ' and 3.
        Dim nextMonth As New Date(Today.AddMonths(1).Year, Today.AddMonths(1).Month, 10)
        Scalar("INSERT INTO ChequeDiff (idMag, dateEch, nom, montant) VALUES (@p0, @p1, 'A', 100)", idMag, nextMonth)
        Scalar("INSERT INTO ChequeDiff (idMag, dateEch, nom, montant) VALUES (@p0, @p1, 'B', 50)", idMag, nextMonth.AddDays(5))
        Dim g As C1FlexGrid = Nothing
        Using f As New frmEchChqDiff
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               ' No period is set here; the search uses whatever
                                               ' period the form opens on.
                                               SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                               g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                               dlg.Close()
                                           End Sub)
                f.ShowDialog()
            End Using
        End Using
        Assert.Equal(150.0, CDbl(g(2, 5)))
        Assert.Equal(150.0, CDbl(g(3, 5)))
    End Sub

    ' J-002-61
    <Fact>
    Public Sub RechService_ShowsServices()
        ' A service dropped now for 9: its description is expected in column 5, column 3 empty,
        ' and 9 in row 2 column 6.
        Scalar("INSERT INTO Service (idMag, dateDepot, client, description, montant) VALUES (@p0, @p1, 'LEROY', 'Ourlet', 9)", idMag, Now)
        Using f As New frmRechService
            Dim g As C1FlexGrid = Search(f, Function() f.ShowDialog())
            Assert.Equal("Ourlet", CStr(g(1, 5)))
            Assert.Null(g(1, 3))
            Assert.Equal(9.0, CDbl(g(2, 6)))
        End Using
    End Sub

    ' J-002-63
    <Fact>
    Public Sub MergeVendeurs_MovesStatisticsToSecond()
        ' Both salespeople get the name Fus plus the shop id; only v1 has a stat row, 100 over 3
        ' sales today.
        Dim v1 As Integer = NewId("INSERT INTO Vendeur (nom, prenom) VALUES (@p0, 'A')", "Fus" & idMag)
        Dim v2 As Integer = NewId("INSERT INTO Vendeur (nom, prenom) VALUES (@p0, 'B')", "Fus" & idMag)
        Scalar("INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, nbrVente) VALUES (@p0, @p1, @p2, 100, 3)", idMag, v1, Today)
        Using f As New frmMergeVendeurs
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               ' The handler receives the merge form and any other
                                               ' dialog opened while it runs, and tells them apart
                                               ' by type.
                                               If TypeOf dlg Is frmMergeVendeurs Then
                                                   SlBaseTests.Ctl(Of ComboBox)(dlg, "cbSrc").SelectedValue = v1
                                                   SlBaseTests.Ctl(Of ComboBox)(dlg, "cbDest").SelectedValue = v2
                                                   ' BeginInvoke queues the OK click on the form, so it
                                                   ' runs after this handler returns rather than inside
                                                   ' it.
                                                   dlg.BeginInvoke(New Action(AddressOf SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick))
                                               Else
                                                   ' Any other dialog that opens during the merge is
                                                   ' answered with its bt1 button.
                                                   SlBaseTests.Ctl(Of Button)(dlg, "bt1").PerformClick()
                                               End If
                                           End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
            End Using
        End Using
        ' After the merge, v2 holds the 100, v1 has no stat row left, and v1 is inactive.
        Assert.Equal(100D, CDec(Scalar("SELECT SUM(totVente) FROM StatVendeur WHERE idVendeur = @p0", v2)))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StatVendeur WHERE idVendeur = @p0", v1)))
        Assert.False(CBool(Scalar("SELECT actif FROM Vendeur WHERE id = @p0", v1)))
    End Sub
    <Fact>
    Public Sub CaisseInfo_CancelledAndNonSaleTickets_AndDiversArticles()
        ' One ticket of 30, to which a second line is added on article 0: 2 pieces at 5 with
        ' remise 1.
        Dim idCaisse As Integer = NewCaisse(Today, False, 30)
        Dim t As Integer = CInt(Scalar("SELECT MIN(id) FROM Ticket WHERE idCaisse = @p0", idCaisse))
        Scalar("INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente, remise) VALUES (@p0, 0, 2, 5, 1)", t)
        ' Two more tickets, with optionTicket 2 and 4, each add a 50 line on article 1.
        For Each opt As Integer In New Integer() {2, 4}
            Dim tk As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, @p1)", idCaisse, opt)
            Scalar("INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente) VALUES (@p0, 1, 1, 50)", tk)
        Next
        Dim info As New cCaisseInfo(idCaisse)
        ' Expected: one sale; 3 pieces counting the article 0 line but 1 real piece without it;
        ' PVReel 30, leaving out the article 0 line and both extra tickets; remise 1; and 2
        ' passages.
        Assert.Equal(1, info.nbrVentes)
        Assert.Equal(3, info.nbrPieces)
        Assert.Equal(1, info.nbrPiecesReel)
        Assert.Equal(30.0, info.PVReel)
        Assert.Equal(1.0, info.remise)
        Assert.Equal(2, info.nbrPassage)
    End Sub

    <Fact>
    Public Sub CaisseEdit_NoSessionThatDay_ReturnsCancel()
        Dim message As String = Nothing
        Using f As New frmCaisseEdit
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               message = SlBaseTests.Ctl(Of Label)(dlg, "lblMessage").Text
                                               dlg.Close()
                                           End Sub)
                ' No session of this new shop is dated 400 days back, because its sessions are
                ' created today or yesterday. The form is expected to show lblMessage and return
                ' Cancel.
                Assert.Equal(DialogResult.Cancel, f.ShowDialog(idMag, Today.AddDays(-400).ToShortDateString))
            End Using
        End Using
        Assert.Equal("Aucune caisse pour ce magasin à cette date.", message)
    End Sub

    <Fact>
    Public Sub MergeVendeurs_SameSalesperson_IsRefused()
        ' Source and target are the same salesperson. The refusal dialog's label is read, the
        ' merge form is closed after its OK click, and v1 must stay active.
        Dim v1 As Integer = NewId("INSERT INTO Vendeur (nom, prenom) VALUES (@p0, 'C')", "Fus" & idMag)
        Dim message As String = Nothing
        Using f As New frmMergeVendeurs
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               If TypeOf dlg Is frmMergeVendeurs Then
                                                   SlBaseTests.Ctl(Of ComboBox)(dlg, "cbSrc").SelectedValue = v1
                                                   SlBaseTests.Ctl(Of ComboBox)(dlg, "cbDest").SelectedValue = v1
                                                   dlg.BeginInvoke(New Action(Sub()
                                                                                  SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                                                                                  dlg.Close()
                                                                              End Sub))
                                               Else
                                                   message = SlBaseTests.Ctl(Of Label)(dlg, "lblMessage").Text
                                                   dlg.Close()
                                               End If
                                           End Sub)
                Assert.Equal(DialogResult.Cancel, f.ShowDialog())
            End Using
        End Using
        Assert.Equal("Choisissez deux vendeurs différents.", message)
        Assert.True(CBool(Scalar("SELECT actif FROM Vendeur WHERE id = @p0", v1)))
    End Sub

    ''' <summary>Clic sur le bouton name du ruban de Détail, affiché dans son onglet, avec les droits d'administration et de rétrocession et les options de Détail.</summary>
    Friend Shared Sub ClickRibbon(ByVal name As String)
        ' The current rights are kept and put back in Finally, even if the lookup, the click or an
        ' assertion throws.
        Dim saved As cAccessRightsMgr = slBase.defs.gAccessRights
        Dim ar As New cAccessRightsMgr
        ' A fresh manager gets an admin password and the Administration and retrocession rights,
        ' then switches to the admin level; the assertion stops the test if that switch fails.
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.SetAccess(AccessLevel.admin, UserAccess.Administration Or UserAccess.cUaRetrocession, True)
        Assert.True(ar.ChangeLevel("adm"))
        slBase.defs.gAccessRights = ar
        ' Global options and Detail admin options are replaced with fresh instances before
        ' frmDetail is built.
        gGlobalOptions = New cGlobalOptions
        gAdminOptMgr = New cDetailAdminOptMgr(0)
        Try
            Using f As New Syvoza.Detail.frmDetail
                ' The RibbonButton is a non-public instance property of frmDetail named by name,
                ' read through reflection.
                Dim b = CType(f.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), C1.Win.C1Ribbon.RibbonButton)
                Dim ribbon = SlBaseTests.Ctl(Of C1.Win.C1Ribbon.C1Ribbon)(f, "C1Ribbon1")
                ' Selects the first tab whose groups hold the button at any depth, searched by
                ' Holds.
                ribbon.SelectedTab = ribbon.Tabs.First(Function(t) Holds(t.Groups, b))
                ' The button is then searched by its Text among the ToolStrip items found two
                ' control levels under the ribbon, including drop-down items through Views, and
                ' that item is clicked.
                Views(ribbon.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control)).SelectMany(Function(gb) gb.Controls.OfType(Of ToolStrip)) _
                    .SelectMany(Function(ts) ts.Items.Cast(Of ToolStripItem))).First(Function(i) i.Text = b.Text).PerformClick()
            End Using
        Finally
            slBase.defs.gAccessRights = saved
        End Try
    End Sub

    Private Shared Function Holds(ByVal items As IEnumerable, ByVal b As Object) As Boolean
        ' An entry matches if it is b itself, or if it exposes an Items property whose contents
        ' hold b, searched recursively, so buttons nested in groups or menus are found.
        Return items.Cast(Of Object).Any(Function(i) i Is b OrElse (i.GetType.GetProperty("Items") IsNot Nothing AndAlso Holds(CType(i.GetType.GetProperty("Items").GetValue(i), IEnumerable), b)))
    End Function

    ''' <summary>Les éléments affichés et ceux de leurs menus déroulants.</summary>
    Private Shared Function Views(ByVal items As IEnumerable(Of ToolStripItem)) As IEnumerable(Of ToolStripItem)
        ' Each item comes first and is followed by its drop-down items, expanded recursively in
        ' order; an item without a drop-down contributes only itself.
        Return items.SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Views(CType(i, ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)), {})))
    End Function

    ' J-002-54 : 100 vendus pour 59 achetés : la marge n'est pas arrondie, le total d'achat validé est 59 exactement.
    <Fact>
    Public Sub ValidStats_FromTheRibbon_KeepsTheExactPurchaseTotal()
        ' One ticket sold at 100 and paid with type 3; its purchase price is raised from
        ' NewCaisse's 50 to 59.
        Dim idCaisse As Integer = NewCaisse(Today, True, 100)
        Scalar("UPDATE TicketLigne SET prixAchat = 59 WHERE idTicket IN (SELECT id FROM Ticket WHERE idCaisse = @p0)", idCaisse)
        Using boxes = DetailTests.CloseBoxes(New List(Of String)), dialogs = SlBaseTests.OnEachDialog(Sub(dlg)
                ' Only the validation window is driven; the handler returns at once for any other
                ' dialog.
                If Not TypeOf dlg Is Syvoza.Detail.frmCaisseValidStats Then Return
                Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "ucDateSel")
                range.StartDate(Today) : range.EndDate(Today)
                SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                ' Validation follows the one-day search, and StatMag.totAchat for this shop must
                ' then be exactly 59.
                SlBaseTests.Ctl(Of Button)(dlg, "btValidStats").PerformClick()
                SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
            End Sub)
            ClickRibbon("cmd_CsValidMultiMag")
        End Using
        Assert.Equal(59D, CDec(Scalar("SELECT totAchat FROM StatMag WHERE idMag = @p0", idMag)))
    End Sub

    ' J-002-56 : ventes du jour à 10 h 30 et à 15 h : la journée les montre toutes deux, la plage de 10 h à 12 h, tapée dans les heures des sélecteurs (dessinés avant le clic, comme l'utilisateur les voit), la première seule, puis la journée de nouveau les deux.
    <Fact>
    Public Sub Reassort_FromTheRibbon_ListsTheSalesOfTheChosenHours()
        ' Two articles, one per hour (10:30 and 15:00), each sold 2 at 25 with a purchase price of
        ' 10, each on its own new model.
        Dim arts As New List(Of Long)
        For Each h As String In {"1030", "1500"}
            Dim idMod As Integer = NewId("INSERT INTO Model (nom) VALUES (@p0)", Guid.NewGuid.ToString("N").Substring(0, 12))
            ' The id is MAX(id) + 1 and is inserted explicitly; the second pass reads the first
            ' new article's id and adds one.
            arts.Add(CLng(Scalar("SELECT MAX(id) + 1 FROM Article")))
            Scalar("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", arts.Last, idMod)
            Scalar("INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, heure, prixAchat, prixVente, quantite) VALUES (@p0, @p1, @p2, 0, 0, @p3, @p4, 10, 25, 2)", idMag, arts.Last, idMod, Today, h)
        Next
        Dim found As New List(Of String)
        Using dialogs = SlBaseTests.OnEachDialog(Sub(dlg)
                If Not TypeOf dlg Is Syvoza.Detail.frmReassort Then Return
                Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "UcDateRange1")
                range.StartDate(Today) : range.EndDate(Today)
                For Each t In {"dtFrom|10", "dtTo|12"}
                    ' Each picker is drawn first. A left click at x = 8, half height, is replayed
                    ' through the non-public OnMouseDown and OnMouseUp, and the digits go one by
                    ' one through OnKeyPress: 10 for dtFrom, 12 for dtTo. The resulting hour is
                    ' recorded.
                    Dim p = SlBaseTests.Ctl(Of DateTimePicker)(dlg, t.Split("|"c)(0))
                    p.Refresh()
                    For Each m As String In {"OnMouseDown", "OnMouseUp"}
                        GetType(Control).GetMethod(m, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(p, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 8, p.Height \ 2, 0)})
                    Next
                    For Each ch As Char In t.Split("|"c)(1)
                        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(p, New Object() {New KeyPressEventArgs(ch)})
                    Next
                    found.Add(p.Value.ToString("HH"))
                Next
                ' Three searches: without the time filter, with it (10 to 12), then without it
                ' again.
                For Each hours As Boolean In {False, True, False}
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkFilterTime").Checked = hours
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    ' Records each row whose column 1 is numeric as id|quantity, taking the
                    ' quantity from column 4, joined by commas.
                    found.Add(String.Join(",", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Where(Function(r) IsNumeric(g(r, 1))).Select(Function(r) g(r, 1) & "|" & g(r, 4))))
                Next
                SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
            End Sub)
            ClickRibbon("cmd_CaisseReassort")
        End Using
        Dim both As String = arts(0) & "|2," & arts(1) & "|2"
        ' Expected: the two typed hours, then both sales, only the 10:30 one, and both again; for
        ' example, with ids 501 and 502: 501|2,502|2, then 501|2, then 501|2,502|2.
        Assert.Equal({"10", "12", both, arts(0) & "|2", both}, found.ToArray())
    End Sub

    ' J-002-56 : après un réassort du jour filtré par heures, la validation des caisses s'ouvre sur ce jour et sa recherche y trouve la caisse de minuit (hors de la plage horaire).
    <Fact>
    Public Sub Reassort_ByHours_NextWindowOpensOnItsDay()
        ' The shared period is saved here and restored in Finally, within the test itself.
        Dim s0 As Date = gLastStartDate, e0 As Date = gLastEndDate, opened As String = Nothing, ids As New List(Of Integer)
        ' The session is dated Today, which is midnight and outside the hour filter set on the
        ' reassort.
        Dim idCaisse As Integer = NewCaisse(Today, True, 40)
        ' The shared period starts from yesterday to today, so an opening from today to today can
        ' only come from the reassort's search.
        gLastStartDate = Today.AddDays(-1) : gLastEndDate = Today
        Try
            Using dialogs = SlBaseTests.OnEachDialog(Sub(dlg)
                    If TypeOf dlg Is Syvoza.Detail.frmReassort Then
                        Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "UcDateRange1")
                        range.StartDate(Today) : range.EndDate(Today)
                        SlBaseTests.Ctl(Of CheckBox)(dlg, "chkFilterTime").Checked = True
                        ' Only the start hour is set, to 10:00; the end picker keeps its value.
                        SlBaseTests.Ctl(Of DateTimePicker)(dlg, "dtFrom").Value = Today.AddHours(10)
                    ElseIf TypeOf dlg Is Syvoza.Detail.frmCaisseValidStats Then
                        Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "ucDateSel")
                        ' opened is set only in the validation window, so ids below are collected
                        ' from its grid and never from the reassort grid.
                        opened = range.StartDateStr & "-" & range.EndDateStr
                    Else
                        Return
                    End If
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    ' Column 5 of the validation grid holds session ids; rows whose value is not
                    ' numeric are skipped.
                    If opened IsNot Nothing Then ids.AddRange(Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Where(Function(r) IsNumeric(g(r, 5))).Select(Function(r) CInt(g(r, 5))))
                    SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                End Sub)
                ClickRibbon("cmd_CaisseReassort")
                ClickRibbon("cmd_CsValidMultiMag")
            End Using
        Finally
            gLastStartDate = s0 : gLastEndDate = e0
        End Try
        Assert.Equal(Today.ToShortDateString & "-" & Today.ToShortDateString, opened)
        Assert.Contains(idCaisse, ids)
    End Sub

    ' Issue 65 : la période cherchée dans Recherche caisses, Synthèse des ventes puis Statistiques est celle où s'ouvre la fenêtre suivante.
    <Fact>
    Public Sub CaisseEtStats_NextWindowOpensOnTheSearchedPeriod()
        Dim opened As New List(Of String)
        ' Starting from today to today, so the first window is expected to open on that period.
        gLastStartDate = Today : gLastEndDate = Today
        ' period(n) is the seven days ending n days before today: period(1) runs from Today-7 to
        ' Today-1.
        Dim period As Func(Of Integer, String) = Function(n) Today.AddDays(-6 - n).ToShortDateString & "-" & Today.AddDays(-n).ToShortDateString
        Using dialogs = SlBaseTests.OnEachDialog(Sub(dlg)
                ' Dialogs without a ucDateSel are left alone.
                If dlg.Controls.Find("ucDateSel", True).Length = 0 Then Return
                Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "ucDateSel")
                opened.Add(range.StartDateStr & "-" & range.EndDateStr)
                ' After recording, window n (n = opened.Count) searches Today-6-n to Today-n, that
                ' is period(n), which the next window is expected to open on.
                range.StartDate(Today.AddDays(-6 - opened.Count)) : range.EndDate(Today.AddDays(-opened.Count))
                SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
            End Sub)
            ' Recherche caisses is clicked again last, to check it opens on the period searched in
            ' Statistiques.
            For Each cmd As String In {"cmd_CaisseRech", "cmd_StatCASyntVente", "cmd_StatVConsultation", "cmd_CaisseRech"}
                ClickRibbon(cmd)
            Next
        End Using
        Assert.Equal({Today.ToShortDateString & "-" & Today.ToShortDateString, period(1), period(2), period(3)}, opened.ToArray())
    End Sub

    ' J-002-56 : deux magasins, trois ventes d'une catégorie (un article dans les deux) : le graphique la compte entière (2 + 4 + 3), et la rétrocession refuse le second destinataire comme expéditeur.
    <Fact>
    Public Sub Reassort_TwoShops_WalksEveryGroup()
        ' A second shop, plus a new category with one subcategory and one model shared by the two
        ' new articles.
        Dim magB As Integer = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", "Zz" & Guid.NewGuid.ToString("N").Substring(0, 10))
        Dim cat As String = Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim idSCat As Integer = NewId("INSERT INTO SousCategorie (nom, idCat) VALUES ('S', @p0)", NewId("INSERT INTO Categorie (nom) VALUES (@p0)", cat))
        Dim idMod As Integer = NewId("INSERT INTO Model (nom, idSCat) VALUES ('M', @p0)", idSCat)
        Dim arts As New List(Of Long)
        For i As Integer = 0 To 1
            arts.Add(CLng(Scalar("SELECT MAX(id) + 1 FROM Article")))
            Scalar("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", arts(i), idMod)
        Next
        ' Sales today: idMag article 0 ×2, magB article 0 ×4, idMag article 1 ×3; all are in one
        ' category, hence the single point cat : 9.
        For Each sale As Integer() In {New Integer() {idMag, 0, 2}, New Integer() {magB, 0, 4}, New Integer() {idMag, 1, 3}}
            Scalar("INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite) VALUES (@p0, @p1, @p2, 0, 0, @p3, 10, 25, @p4)", sale(0), arts(sale(1)), idMod, Today, sale(2))
        Next
        gMagSelector = New cMagSel
        ' SetSelection is non-public on cBaseElemSel; it is called through reflection so that the
        ' fresh selector holds both shops.
        GetType(cBaseElemSel).GetMethod("SetSelection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(gMagSelector, New Object() {New List(Of Integer) From {idMag, magB}})
        Dim points As New List(Of String), messages As New List(Of String), lists As Integer, retroOpened As Boolean
        Using boxes = DetailTests.CloseBoxes(messages), dialogs = Bons2Tests.OnEach(Sub(dlg)
                If TypeOf dlg Is Syvoza.Detail.frmReassort Then
                    Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "UcDateRange1")
                    range.StartDate(Today) : range.EndDate(Today)
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    ' MyPoste is set before btRepartCat and btCreateRetro, since the constructor
                    ' cleared it.
                    slBase.defs.MyPoste = New cPoste
                    SlBaseTests.Ctl(Of Button)(dlg, "btRepartCat").PerformClick()
                    SlBaseTests.Ctl(Of Button)(dlg, "btCreateRetro").PerformClick()
                    SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                ElseIf TypeOf dlg Is frmGraph Then
                    Dim ug = SlBaseTests.Ctl(Of ucGraph)(dlg, "ucGraph1")
                    points.AddRange(Enumerable.Range(0, ug.PointCount(0)).Select(Function(i) ug.GetPoint(0, i)))
                    dlg.Close()
                ElseIf TypeOf dlg Is frmList Then
                    lists += 1
                    Dim lb = dlg.Controls.OfType(Of ListBox)().First()
                    ' Each list selects magB by its cListItem ID; the first list is accepted and
                    ' the second cancelled.
                    lb.SelectedIndex = Enumerable.Range(0, lb.Items.Count).First(Function(k) CType(lb.Items(k), cListItem).ID = magB)
                    CType(If(lists = 1, dlg.AcceptButton, dlg.CancelButton), Button).PerformClick()
                ElseIf TypeOf dlg Is Syvoza.slBons.frmReassortRetro Then
                    retroOpened = True : dlg.Close()
                End If
            End Sub)
            ClickRibbon("cmd_CaisseReassort")
        End Using
        Assert.Equal({cat & " : 9"}, points.ToArray())
        ' Exactly one message is expected, refusing magB as sender because it is one of the
        ' selected destinations; two lists are shown, and the retro form never opens.
        Assert.Equal({"L'expéditeur ne peut être un des magasins destinataires sélectionnés"}, messages.ToArray())
        Assert.Equal(2, lists)
        Assert.False(retroOpened)
    End Sub
End Class
