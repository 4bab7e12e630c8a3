' Drives the Detail windows against the test database. Each test inserts its own rows, opens a
' form, and steers it through private handlers, grid cells and timer callbacks that answer modal
' dialogs as they appear. It then checks both what the form shows and what it wrote back. The
' constructor swaps process-wide globals (store selector, access rights, global and admin options)
' for fresh ones bound to a new store, and Dispose restores the saved ones and disconnects, so no
' test inherits another's globals. Tests that change machine settings or stored configuration run
' their body inside WithSavedOptions, which restores them in a Finally.
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.Detail
Imports Xunit

''' <summary>Part 002 (Syvoza.Detail) : tableau de bord, réassort, fidélité, inventaire, messages et options, sur la base de test.</summary>
Public Class Detail2Tests
    Implements IDisposable

    ''' <summary>
    ''' Store created for this test instance. Seeded rows point at it, and the selector is narrowed
    ''' to it, so store-filtered searches find only this test's data.
    ''' </summary>
    Private ReadOnly idMag As Integer
    ''' <summary>
    ''' Field initializers run before the constructor body, so these capture the globals as they
    ''' were before this test replaced them. Dispose writes back exactly this set.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste = slBase.defs.MyPoste
    Private ReadOnly savedMagSel As cMagSel = gMagSelector
    Private ReadOnly savedRights As cAccessRightsMgr = slBase.defs.gAccessRights
    Private ReadOnly savedGlobal As cGlobalOptions = gGlobalOptions
    Private ReadOnly savedAdminOpt As cBaseAdminOptMgr = gAdminOptMgr
    Private ReadOnly savedOptMgr As cDetailOptMgr = Detail.defs.gDetailOptMgr

    Public Sub New()
        ' The connection must exist before NewId can insert the store row that everything else
        ' hangs on.
        Connect()
        idMag = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", Uniq("Det2"))
        gMagSelector = New cMagSel
        ' Single-store selection makes the dashboards and searches below work on this test's store
        ' only.
        gMagSelector.MonoSelection = idMag
        gGlobalOptions = New cGlobalOptions
        Dim ar As New cAccessRightsMgr
        ' A password is set for the admin level and then used to switch to it. The Assert stops
        ' the test at once if the switch is refused, rather than letting later form checks fail
        ' for an unrelated reason.
        ar.ChangePassword(AccessLevel.admin, "adm")
        Assert.True(ar.ChangeLevel("adm"))
        slBase.defs.gAccessRights = ar
        gAdminOptMgr = New cDetailAdminOptMgr(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores every global captured by the field initializers, including MyPoste and the
        ' Detail option manager that individual tests replace.
        slBase.defs.MyPoste = savedPoste
        gMagSelector = savedMagSel
        slBase.defs.gAccessRights = savedRights
        gGlobalOptions = savedGlobal
        gAdminOptMgr = savedAdminOpt
        Detail.defs.gDetailOptMgr = savedOptMgr
        ' Disconnects last, after the globals are back, so the next test's constructor starts from
        ' a fresh connection.
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function NewId(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        ' Appends an identity query to the same batch, so SCOPE_IDENTITY returns the id generated
        ' by this insert in this scope. It only suits tables whose insert produces an identity
        ' value.
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>Session de caisse du jour du magasin, un ticket payé en espèces par montant.</summary>
    Private Function NewCaisse(ByVal ParamArray montants() As Double) As Integer
        ' Opens an unclosed cash session dated today for the test store, which is what the daily
        ' dashboard reads.
        Dim idCaisse As Integer = NewId("INSERT INTO Caisse (idMag, date, closed) VALUES (@p0, @p1, 0)", idMag, Today)
        AddTickets(idCaisse, montants)
        Return idCaisse
    End Function

    Private Shared Sub AddTickets(ByVal idCaisse As Integer, ByVal ParamArray montants() As Double)
        ' Each amount becomes one ticket with a single payment row of type 1. For example, (20, 7)
        ' yields two tickets worth 27 in total.
        For Each m As Double In montants
            Dim idTicket As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, 0)", idCaisse)
            Sql("INSERT INTO TicketReglement (idTicket, idTypeRegl, montant) VALUES (@p0, 1, @p1)", idTicket, m)
        Next
    End Sub

    ''' <summary>Article d'un nouveau modèle (code unique) ; rend son code.</summary>
    Private Shared Function NewArticle(ByVal nomMod As String) As Long
        Dim idMod As Integer = NewId("INSERT INTO Model (nom) VALUES (@p0)", nomMod)
        ' Random.Next(1, Integer.MaxValue) excludes its upper bound, so codes range from
        ' 900000000001 to 902147483646.
        Dim id As Long = 900000000000L + CLng(New Random().Next(1, Integer.MaxValue))
        Sql("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", id, idMod)
        Return id
    End Function

    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        ' Finds the private instance method by name and calls it as an event handler with no
        ' sender and empty args. If the handler is renamed, GetMethod returns Nothing and the test
        ' fails with a null reference.
        o.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Agit sur chaque fenêtre de type T qui s'ouvre, puis la ferme si elle est encore ouverte (un timer par type : il tourne pendant la boucle modale d'un autre).</summary>
    Private Shared Function OnEach(Of T As Form)(ByVal act As Action(Of T)) As Timer
        Return SlBaseTests.OnEachDialog(Sub(d)
            ' All OnEach timers see every dialog, so each callback ignores the types it was not
            ' written for.
            If Not TypeOf d Is T Then Return
            Try
                act(CType(d, T))
            Finally
                ' Closing in Finally ends the modal loop even when act throws or leaves the window
                ' open, so ShowDialog returns instead of blocking the test.
                If d.Visible Then d.Close()
            End Try
        End Sub)
    End Function

    ''' <summary>Lignes de données dont la colonne col vaut v.</summary>
    Private Shared Function RowsWhere(ByVal g As C1FlexGrid, ByVal col As Integer, ByVal v As Object) As List(Of Integer)
        ' Scans only data rows, from Rows.Fixed to the last row, and compares string forms so an
        ' Integer id matches a cell holding the same number as another type. With one fixed row
        ' and Count = 4, rows 1 to 3 are checked.
        Return Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Where(Function(r) Equals(CStr(g(r, col)), CStr(v))).ToList()
    End Function

    ' J-002-55
    <Fact>
    Public Sub CaisseTB_ShowsTodaysTakings_F5Refreshes_GridModeIsKept()
        ' Two tickets of 20 and 7 give the 27 expected in the store's row before refreshing.
        Dim idCaisse As Integer = NewCaisse(20, 7)
        Dim f As New frmCaisseTB
        ' The view mode is kept as a dialog option per form, so it is saved first and forced to
        ' the graph view for a known starting state.
        Dim saved As String = gDialogOptMgr.GetOption(f, "GridView", "False")
        gDialogOptMgr.SetOption(f, "GridView", "False")
        Try
            f.Show()
            Application.DoEvents()
            ' In graph mode the chart control is visible and the grid panel is hidden.
            Assert.True(SlBaseTests.Ctl(Of Control)(f, "ucCaisseTBGraph1").Visible)
            Assert.False(SlBaseTests.Ctl(Of Control)(f, "pnlGrid").Visible)
            Assert.Contains(Today.ToShortDateString, f.Text)
            Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
            ' Single fails if the store's row is missing or duplicated. Column 5 holds the store
            ' id.
            Dim r As Integer = RowsWhere(g, 5, idMag).Single()
            Assert.Equal(27D, CDec(g(r, 1)))
            AddTickets(idCaisse, 10)
            ' Calls Control.OnKeyDown on the form, which reaches the form's own key handling as if
            ' F5 were pressed.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {New KeyEventArgs(Keys.F5)})
            r = RowsWhere(g, 5, idMag).Single()
            ' Adding a 10 ticket and refreshing moves the total from 27 to 37 and the ticket count
            ' in column 3 to 3.
            Assert.Equal(37D, CDec(g(r, 1)))
            Assert.Equal(3, CInt(g(r, 3)))
            SlBaseTests.Ctl(Of Button)(f, "btSwitchToGrid").PerformClick()
            Assert.True(SlBaseTests.Ctl(Of Control)(f, "pnlGrid").Visible)
            f.Close()
            ' Switching to grid and closing must persist the option as "True".
            Assert.Equal("True", gDialogOptMgr.GetOption(f, "GridView", ""))
            Using again As New frmCaisseTB
                again.Show()
                ' A new dashboard reads the persisted option and opens directly in grid mode with
                ' the chart hidden.
                Assert.True(SlBaseTests.Ctl(Of Control)(again, "pnlGrid").Visible)
                Assert.False(SlBaseTests.Ctl(Of Control)(again, "ucCaisseTBGraph1").Visible)
                again.Close()
            End Using
        Finally
            f.Dispose()
            ' Puts back the option value that was in place before the test, whatever it was.
            gDialogOptMgr.SetOption(f, "GridView", saved)
        End Try
    End Sub

    ' J-002-56
    <Fact>
    Public Sub Reassort_ListsTodaysSoldArticles_WithDepotStock()
        ' A second store of type 2, used as the depot whose stock the restocking list shows in its
        ' own column.
        Dim idDepot As Integer = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", Uniq("Depot"))
        Dim arts As Long() = {NewArticle(Uniq("Pull")), NewArticle(Uniq("Jupe"))}
        For Each a In arts
            Dim idMod As Integer = CInt(Sql("SELECT idMod FROM Article WHERE id = @p0", a))
            ' Each article sells 2 units today in the test store, so both must appear with
            ' quantity 2.
            Sql("INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite) VALUES (@p0, @p1, @p2, 0, 0, @p3, 10, 25, 2)", idMag, a, idMod, Today)
        Next
        ' Only the first article has stock: 4 in the store and 9 in the depot. The second is
        ' expected to show 0 in the depot column.
        Sql("INSERT INTO StockMag (idArt, idMag, quantite) VALUES (@p0, @p1, 4), (@p0, @p2, 9)", arts(0), idMag, idDepot)
        ' Without a depot id in the global options the depot column has no source. The
        ' constructor's fresh options object is restored in Dispose.
        gGlobalOptions.IdDepot = idDepot
        Dim codes As New List(Of Long), sold As New List(Of Integer), stock As New List(Of Object), depot As New List(Of Object), depotShown As Boolean
        ' The timer is created before ShowDialog, so its callback runs inside the modal loop and
        ' drives the dialog from there.
        Using f As New frmReassort, opener = OnEach(Of frmReassort)(Sub(dlg)
                Dim range = SlBaseTests.Ctl(Of ucDateRange)(dlg, "UcDateRange1")
                ' Limits the period to today, so the two sales inserted above are in range.
                range.StartDate(Today) : range.EndDate(Today)
                SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                ' Ticking the depot box after the search must still show and fill the depot
                ' column.
                SlBaseTests.Ctl(Of CheckBox)(dlg, "chkShowDepot").Checked = True
                Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                    ' Rows without a numeric article code are skipped, so only article lines are
                    ' collected.
                    If g(r, frmReassort.colDef.idArt) Is Nothing OrElse Not IsNumeric(g(r, frmReassort.colDef.idArt)) Then Continue For
                    codes.Add(CLng(g(r, frmReassort.colDef.idArt))) : sold.Add(CInt(g(r, frmReassort.colDef.qte)))
                    stock.Add(g(r, frmReassort.colDef.qteStock)) : depot.Add(g(r, frmReassort.colDef.stockDepot))
                Next
                depotShown = g.Cols(frmReassort.colDef.stockDepot).Visible
                ' Closing through the dialog's own button ends ShowDialog. OnEach's Finally then
                ' finds the window already hidden.
                SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
            End Sub)
            f.ShowDialog()
        End Using
        Assert.True(depotShown)
        ' The list is expected in ascending article code order.
        Assert.Equal(arts.OrderBy(Function(a) a), codes)
        Assert.Equal({2, 2}, sold.ToArray())
        ' i0 locates the stocked article. With exactly two rows, 1 - i0 is the other one, whose
        ' depot stock must read 0.
        Dim i0 As Integer = codes.IndexOf(arts(0))
        Assert.Equal(4, CInt(stock(i0)))
        Assert.Equal(9, CInt(depot(i0)))
        Assert.Equal(0, CInt(depot(1 - i0)))
    End Sub

    ' J-002-76
    <Fact>
    Public Sub FidelRecherche_ByCreationDate_AddsFoundCardsToPrintList()
        ' 18000 days is about 49 years, so the creation day falls long ago and, with luck, on no
        ' other card. Searching by that day then isolates these two cards.
        Dim created As Date = New Date(1900, 1, 1).AddDays(New Random().Next(0, 18000))
        ' Keeps the first 11 characters of the generated name.
        Dim nom As String = Uniq("F").Substring(0, 11)
        Dim ids As New List(Of Integer)
        For Each p In {"Anne", "Paul"}
            ' CarteFidel ids are supplied explicitly, so the next free one is computed from the
            ' current maximum.
            Dim id As Integer = CInt(Sql("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel"))
            Sql("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, ville, dateCreation, nbrPass, nbrArt, totMontant) VALUES (@p0, @p1, 2, @p2, @p3, 'Lyon', @p4, 3, 5, 89)", id, idMag, nom, p, created)
            ids.Add(id)
        Next
        Dim messages As New List(Of String), found As New List(Of Integer), names As New List(Of String)
        ' day is declared here and reused as the loop variable below, so the date dialog callback
        ' reads whatever day the current iteration set.
        Dim counts As New List(Of Integer), shown As New List(Of String), day As Date
        Try
            Using f As New frmFidelRecherche, boxes = DetailTests.CloseBoxes(messages),
                dates = OnEach(Of frmEnterDates)(Sub(d)
                    d.StartDate = day : d.EndDate = day
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                opener = OnEach(Of frmFidelRecherche)(Sub(dlg)
                    Dim count = SlBaseTests.Ctl(Of C1.Win.C1Input.C1Label)(dlg, "lblPrintCount"), lbl = SlBaseTests.Ctl(Of Label)(dlg, "lblNoResult")
                    counts.Add(CInt(count.Value))
                    ' Searches the creation day, then a day before any possible creation date,
                    ' then the first day again. The expected labels are two cards, none, and two
                    ' cards.
                    For Each day In {created, New Date(1899, 1, 1), created} ' 2 cartes, aucune, 2 cartes (issue 76)
                        ' Unticking then ticking reopens the date dialog, which the dates timer
                        ' answers with the current day.
                        SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDateCrea").Checked = False
                        SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDateCrea").Checked = True
                        SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                        shown.Add(If(lbl.Visible, lbl.Text, ""))
                    Next
                    ' The period filter alone, with no amount or visit criterion, must still
                    ' return the same two cards. Both the label and the status line report them.
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkFilterPeriode").Checked = True ' seule, sans CA ni passages : les totaux (issue 87)
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    shown.Add(lbl.Text & "|" & SlBaseTests.StatusText(dlg))
                    Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    ' Stops one row short to skip the trailing total row.
                    For r As Integer = g.Rows.Fixed To g.Rows.Count - 2 ' sans la ligne de total
                        ' Columns 8, 9 and 10 are compared with nbrPass, nbrArt and totMontant.
                        ' Intitulé 2 is expected to show as "Mme".
                        found.Add(CInt(g(r, 0))) : names.Add(g(r, 2) & "|" & g(r, 8) & "|" & g(r, 9) & "|" & CDec(g(r, 10)))
                    Next
                    For k As Integer = 1 To 2 ' deux fois : chaque clic les ajoute (issue 90)
                        ' Each click queues both cards again, so the count rises by 2 per click.
                        SlBaseTests.Ctl(Of Button)(dlg, "btPrintEtiq").PerformClick()
                        counts.Add(CInt(count.Value))
                    Next
                    ' The stored procedure's count must match what the label shows after the
                    ' second click.
                    counts.Add(SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.EtiqFidel, "cnt", 0))
                    SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                End Sub)
                f.ShowDialog()
            End Using
            Assert.Equal({"2 cartes", "Aucun résultat", "2 cartes", "2 cartes|2 ligne(s)"}, shown)
            Assert.Equal(ids, found.OrderBy(Function(i) i))
            Assert.Contains("Mme " & nom & " Anne|3|5|89", names)
            ' Counts are compared against the first reading, so cards already in the print queue
            ' before the test do not matter: +2, +4, then +4 from the procedure.
            Assert.Equal({counts(0) + 2, counts(0) + 4, counts(0) + 4}, counts.Skip(1))
            Assert.Equal(Enumerable.Repeat("2 cartes de fidélité ont été ajoutées à la liste d'impression", 2), messages)
            ' Two clicks times two cards gives four queue rows for these ids.
            Assert.Equal(4, CInt(Sql("SELECT COUNT(*) FROM FidelPrintQueue WHERE opt = @p0 AND idFidel IN (@p1, @p2)", CInt(EtiqPrintOpt.EtiqFidel), ids(0), ids(1))))
        Finally
            ' Removes queue rows first, then the cards they refer to.
            Sql("DELETE FROM FidelPrintQueue WHERE idFidel IN (@p0, @p1); DELETE FROM CarteFidel WHERE id IN (@p0, @p1)", ids(0), ids(1))
        End Try
    End Sub

    ' J-002-76 : la recherche étendue ne liste que les cartes des magasins choisis (issue 77)
    <Fact>
    Public Sub FidelRecherche_MagasinsChoisis_LeursCartesSeulement()
        Dim created As Date = New Date(1900, 1, 1).AddDays(New Random().Next(0, 18000))
        Dim m2 As Integer = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", Uniq("Det2"))
        ' The selector is rebuilt after m2 exists so its store list includes it. The constructor's
        ' single-store selector would not.
        gMagSelector = New cMagSel ' avec m2
        Dim ids As New List(Of Integer), chosen As Integer() = Nothing, found As New List(Of String), shown As New List(Of String)
        For Each m In {idMag, m2}
            ids.Add(CInt(Sql("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel")))
            Sql("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, dateCreation) VALUES (@p0, @p1, 2, @p2, 'Anne', @p3)", ids.Last(), m, Uniq("F").Substring(0, 11), created)
        Next
        Try
            Using f As New frmFidelRecherche,
                dates = OnEach(Of frmEnterDates)(Sub(d)
                    d.StartDate = created : d.EndDate = created
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                choice = SlBaseTests.OnEachDialog(Sub(d)
                    If d.GetType.Name <> "frmChkList" Then Return
                    Dim lb = SlBaseTests.Ctl(Of CheckedListBox)(d, "lstItems")
                    For k As Integer = 0 To lb.Items.Count - 1
                        ' A null chosen checks every store. Otherwise only the stores whose ids
                        ' are in chosen stay checked.
                        lb.SetItemChecked(k, chosen Is Nothing OrElse chosen.Contains(CType(lb.Items(k), cListItem).ID))
                    Next
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                opener = OnEach(Of frmFidelRecherche)(Sub(dlg)
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDateCrea").Checked = True
                    Dim lbl = SlBaseTests.Ctl(Of Label)(dlg, "lblNoResult")
                    ' chosen is the outer variable, so the store-choice callback sees this
                    ' iteration's selection: first store, second store, then all.
                    For Each chosen In {({idMag}), ({m2}), Nothing}
                        SlBaseTests.Ctl(Of Button)(SlBaseTests.Ctl(Of Control)(dlg, "elemSel"), "btSelect").PerformClick()
                        ' Changing the store selection must clear the grid. The label is hidden
                        ' and the status line is empty, hence "False|".
                        shown.Add(lbl.Visible & "|" & SlBaseTests.StatusText(dlg)) ' grille vidée : ni « N cartes » ni « N ligne(s) » (issue 81)
                        SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                        shown.Add(lbl.Visible & "|" & lbl.Text.EndsWith(" cartes"))
                        Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                        ' Keeps only this test's card ids from the grid, sorted as strings, and
                        ' joins them for comparison.
                        found.Add(String.Join(",", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) CStr(g(r, 0))).Where(Function(v) ids.Contains(CInt(Val(v)))).OrderBy(Function(v) v)))
                    Next
                End Sub)
                f.ShowDialog()
            End Using
            ' Each store's search returns only its own card, and the all-store search returns
            ' both.
            Assert.Equal({CStr(ids(0)), CStr(ids(1)), ids(0) & "," & ids(1)}, found)
            Assert.Equal({"False|", "True|True", "False|", "True|True", "False|", "True|True"}, shown)
        Finally
            Sql("DELETE FROM CarteFidel WHERE id IN (@p0, @p1)", ids(0), ids(1))
        End Try
    End Sub

    ' J-002-76 : dans l'Intervalle, « De » vidé vaut 0 : le chiffre d'affaires de 0 à 300 ; le département (dès 1) refusé par le dialogue (issue 90)
    <Fact>
    Public Sub FidelRecherche_IntervalleDeVide_VautZero()
        Dim ids As New List(Of Integer)
        ' Card totals of 89, 250 and 400. A 0 to 300 range on takings must return the first two
        ' only.
        For Each montant In {89, 250, 400}
            ids.Add(CInt(Sql("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel")))
            Sql("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, dateCreation, nbrPass, nbrArt, totMontant) VALUES (@p0, @p1, 2, @p2, 'Anne', GETDATE(), 1, 1, @p3)", ids.Last(), idMag, Uniq("F").Substring(0, 11), montant)
        Next
        Dim messages As New List(Of String), results As New List(Of String), amounts As New List(Of Decimal), ticked As Boolean
        Try
            Using f As New frmFidelRecherche, boxes = DetailTests.CloseBoxes(messages),
                bounds = OnEach(Of frmEnterInterval)(Sub(d)
                    ' An emptied "From" box is the case under test. The same callback answers both
                    ' interval dialogs opened below.
                    SlBaseTests.Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbDe").Text = ""
                    SlBaseTests.Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbA").Text = "300"
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                    ' Records the result after OK. A refused entry leaves it at None while the
                    ' dialog stays open.
                    results.Add(d.DialogResult.ToString)
                End Sub),
                opener = OnEach(Of frmFidelRecherche)(Sub(dlg)
                    ' For the department, an empty "From" counts as 0, which is outside 1 to
                    ' 99999. The dialog refuses it, OnEach closes it, and the checkbox must end
                    ' unticked.
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDepartement").Checked = True
                    ticked = SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDepartement").Checked
                    ' For takings, the same empty "From" is accepted as 0, giving the range 0 to
                    ' 300.
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkCA").Checked = True
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    For r As Integer = g.Rows.Fixed To g.Rows.Count - 2 ' sans la ligne de total
                        If ids.Contains(CInt(g(r, 0))) Then amounts.Add(CDec(g(r, 10)))
                    Next
                End Sub)
                f.ShowDialog()
            End Using
            ' Exactly one refusal message, from the department attempt.
            Assert.Equal({"Les valeurs doivent être croissantes et comprises entre 1 et 99999."}, messages)
            Assert.Equal({"None", "OK"}, results) ' le département refusé garde le dialogue ouvert
            Assert.False(ticked)
            ' 400 lies above 300 and is left out.
            Assert.Equal({89D, 250D}, amounts.OrderBy(Function(m) m))
        Finally
            Sql("DELETE FROM CarteFidel WHERE id IN (@p0, @p1, @p2)", ids(0), ids(1), ids(2))
        End Try
    End Sub

    ' J-002-76 : « Département » entre deux codes postaux complets, puis entre deux départements (issue 93)
    <Fact>
    Public Sub FidelRecherche_Departement_CodePostalOuDepartement()
        ' Five postcodes. The first range uses full postcodes, the second department numbers.
        Dim ids As New List(Of Integer), cps = {"75011", "75021", "13002", "33000", "97400"}
        For Each cp In cps
            ids.Add(CInt(Sql("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel")))
            Sql("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, cp, dateCreation) VALUES (@p0, @p1, 2, @p2, 'Anne', @p3, GETDATE())", ids.Last(), idMag, Uniq("F").Substring(0, 11), cp)
        Next
        ' Dequeued in pairs, one pair per interval dialog: full postcodes first, then department
        ' numbers.
        Dim bounds As New Queue(Of String)({"75001", "75020", "1", "75"}), found As New List(Of String)
        Try
            Using f As New frmFidelRecherche,
                interval = OnEach(Of frmEnterInterval)(Sub(d)
                    SlBaseTests.Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbDe").Text = bounds.Dequeue()
                    SlBaseTests.Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbA").Text = bounds.Dequeue()
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                opener = OnEach(Of frmFidelRecherche)(Sub(dlg)
                    Dim dep = SlBaseTests.Ctl(Of CheckBox)(dlg, "chkDepartement"), g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    For i As Integer = 1 To 2
                        ' Unticking and ticking reopens the interval dialog for the next pair of
                        ' bounds.
                        dep.Checked = False : dep.Checked = True
                        SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                        ' Records the checkbox caption, which reflects the bounds, with the
                        ' postcodes whose card row is in the grid. Index k ties each postcode to
                        ' its card id.
                        found.Add(dep.Text & ": " & String.Join(" ", cps.Where(Function(cp, k) RowsWhere(g, 0, ids(k)).Any())))
                    Next
                End Sub)
                f.ShowDialog()
            End Using
            ' 75001 to 75020 keeps 75011 but not 75021. Departments 1 to 75 keep 75, 13 and 33 but
            ' not 97400.
            Assert.Equal({"Département entre 75001 et 75020: 75011", "Département entre 1 et 75: 75011 75021 13002 33000"}, found)
        Finally
            Sql("DELETE FROM CarteFidel WHERE id IN (@p0, @p1, @p2, @p3, @p4)", ids(0), ids(1), ids(2), ids(3), ids(4))
        End Try
    End Sub

    ' J-002-76 : « Anniversaire » du 20/12 au 10/01 passe la fin d'année : 25/12 et 05/01, pas 01/07
    <Fact>
    Public Sub FidelRecherche_AnniversaireSurLaFinDAnnee()
        ' Birthdays are stored as month * 100 + day: 1225 is 25 December, 105 is 5 January, 701 is
        ' 1 July.
        Dim ids As New List(Of Integer), naiss = {1225, 105, 701}, found As String = Nothing
        For Each m In naiss
            ids.Add(CInt(Sql("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel")))
            Sql("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, moisNaiss, dateCreation) VALUES (@p0, @p1, 2, @p2, 'Anne', @p3, GETDATE())", ids.Last(), idMag, Uniq("F").Substring(0, 11), m)
        Next
        Try
            Using f As New frmFidelRecherche,
                dates = OnEach(Of frmEnterDates)(Sub(d)
                    ' The range runs from 20 December to 10 January of the next year, so the
                    ' search must wrap past year end.
                    d.StartDate = New Date(2026, 12, 20) : d.EndDate = New Date(2027, 1, 10)
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                opener = OnEach(Of frmFidelRecherche)(Sub(dlg)
                    SlBaseTests.Ctl(Of CheckBox)(dlg, "chkAnniv").Checked = True
                    SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    found = String.Join(" ", naiss.Where(Function(m, k) RowsWhere(g, 0, ids(k)).Any()))
                End Sub)
                f.ShowDialog()
            End Using
            ' 25 December and 5 January match, while 1 July does not.
            Assert.Equal("1225 105", found)
        Finally
            Sql("DELETE FROM CarteFidel WHERE id IN (@p0, @p1, @p2)", ids(0), ids(1), ids(2))
        End Try
    End Sub

    ' J-002-88
    <Fact>
    Public Sub InventDetail_ShowsTheLogWithItsVariances()
        Dim art As Long = NewArticle(Uniq("Veste"))
        Dim desc As String = Uniq("Inventaire ")
        Dim idLog As Integer = NewId("INSERT INTO InventLog (idMag, dateOp, description) VALUES (@p0, @p1, @p2)", idMag, Today, desc)
        ' Two variance lines: -3 on the article and +5 on a line with article id 0.
        Sql("INSERT INTO InventLogDetail (idLog, idArt, ecart) VALUES (@p0, @p1, -3), (@p0, 0, 5)", idLog, art)
        Dim labels As New List(Of String), lines As New List(Of String)
        ' Polls every 100 ms, because the form's search runs while messages keep flowing and must
        ' finish before the grid is read.
        Using f As New frmInventDetail, reader As New Timer With {.Interval = 100}
            ' La recherche lancée à Shown laisse passer les messages (BeginDatabaseSearch) : la fenêtre se lit une fois la recherche finie, sans attendre sous elle.
            AddHandler reader.Tick, Sub()
                Dim status As String = SlBaseTests.StatusText(f)
                ' Waits until the status line shows a final outcome, either a row count or no
                ' result.
                If Not status.EndsWith("ligne(s)") AndAlso status <> "Aucun résultat" Then Return
                ' Stops the timer first, so a slow read cannot be re-entered by the next tick.
                reader.Stop()
                For Each n In {"lblMag", "lblDesc"}
                    labels.Add(SlBaseTests.Ctl(Of Label)(f, n).Text)
                Next
                Dim g = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
                For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                    lines.Add(String.Join("|", g(r, 0), g(r, 1), g(r, 2)))
                Next
                ' Closing from inside the callback ends ShowDialog.
                SlBaseTests.Ctl(Of Button)(f, "btClose").PerformClick()
            End Sub
            reader.Start()
            ' The overload takes the log id, which is the log whose lines the form shows.
            f.ShowDialog(idLog)
        End Using
        Assert.Equal(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idMag)), labels(0))
        Assert.Equal(desc, labels(1))
        ' Two variance lines plus one more row.
        Assert.Equal(3, lines.Count)
        Assert.Contains(lines, Function(l) l.StartsWith(art & "|") AndAlso l.EndsWith("|-3"))
        ' The last row ends with 2, the sum of the variances -3 + 5.
        Assert.EndsWith("|2", lines.Last())
    End Sub

    ' J-002-84
    <Fact>
    Public Sub Messages_ReadMarksTheMessageRead_AndReplyGoesToTheSender()
        Dim idMe As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", Uniq("Bureau"))
        Dim idFrom As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", Uniq("Caisse"))
        Dim title As String = Uniq("Stock ")
        ' The message goes from the second poste to the first, so the first poste's inbox lists
        ' it.
        Dim idMsg As Integer = NewId("INSERT INTO Message (idPosteDest, idPosteSend, title, message) VALUES (@p0, @p1, @p2, 'Recompter les pulls')", idMe, idFrom, title)
        ' Making the recipient the current poste is what puts this message in the list.
        slBase.defs.MyPoste = New cPoste With {.PosteId = idMe}
        Dim text As String = Nothing
        Dim main As New frmDetail
        Try
            ' Assigns the private transfer manager through reflection before the mail command is
            ' pressed.
            main.GetType.GetProperty("myTransferMgr", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(main, New cTransferMgr("127.0.0.1", ""))
            Using reply = OnEach(Of frmMessageCreate)(Sub(d)
                    SlBaseTests.Ctl(Of TextBox)(d, "tbMessage").Text = "C'est fait"
                    SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick()
                End Sub),
                opener = OnEach(Of frmMessage)(Sub(dlg)
                    Dim lv = SlBaseTests.Ctl(Of ListView)(dlg, "lvMessages")
                    ' Finds the message by title in the third column and selects it. Single fails
                    ' if it is listed twice or not at all.
                    lv.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(2).Text = title).Selected = True
                    text = SlBaseTests.Ctl(Of TextBox)(dlg, "tbMessage").Text
                    ' Replying opens the compose window, which the reply timer fills and validates
                    ' during this dialog's modal loop.
                    SlBaseTests.Ctl(Of Button)(dlg, "btReply").PerformClick()
                    SlBaseTests.Ctl(Of Button)(dlg, "btClose").PerformClick()
                End Sub)
                Press(main, "cmd_ToolsMail_Click")
            End Using
        Finally
            main.Dispose()
        End Try
        Assert.Equal("Recompter les pulls", text)
        ' Selecting the message must have marked it read in the database.
        Assert.True(CBool(Sql("SELECT lu FROM Message WHERE id = @p0", idMsg)))
        ' The reply links to the original through idPrevMessage, swaps sender and recipient, and
        ' prefixes the title with "RE: ".
        Assert.Equal("RE: " & title, CStr(Sql("SELECT title FROM Message WHERE idPrevMessage = @p0 AND idPosteDest = @p1 AND idPosteSend = @p2", idMsg, idFrom, idMe)))
    End Sub

    ''' <summary>Options de Détail : réglages Syvoza\Detail2 de la machine, configuration du poste et style d'affichage des filtres remis comme avant.</summary>
    Friend Shared Sub WithSavedOptions(ByVal body As Action)
        ' GetAllSettings returns Nothing when the section does not exist. That case is handled in
        ' the restore.
        Dim reg = GetAllSettings("Syvoza", "Detail2")
        ' Captures both Detail configuration entries, so whatever body writes into them is
        ' overwritten on the way out.
        Dim saved = {"DetailConfig", "DetailConfig2"}.ToDictionary(Function(k) k, Function(k) slConfigMgr.ConfigurationManager.Read(k))
        Dim style As Font = slStVt.Utils.DisplayStyle
        Try
            body()
        Finally
            slStVt.Utils.DisplayStyle = style
            For Each kv In saved
                slConfigMgr.ConfigurationManager.Write(kv.Key, kv.Value)
            Next
            ' Deleting the section first removes keys that body added but that did not exist
            ' before.
            If GetAllSettings("Syvoza", "Detail2") IsNot Nothing Then DeleteSetting("Syvoza", "Detail2")
            If reg IsNot Nothing Then
                ' GetAllSettings returns a two-column array of names and values. Each pair is
                ' written back unchanged.
                For i As Integer = 0 To reg.GetLength(0) - 1
                    SaveSetting("Syvoza", "Detail2", reg(i, 0), reg(i, 1))
                Next
            End If
        End Try
    End Sub

    ' J-002-80, J-002-81
    <Fact>
    Public Sub Options_ImageDirectoryMustExist_ThenOptionsAreSaved()
        Dim name As String = Uniq("Poste")
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", name)
        ' A fresh temporary directory, so the valid path exists and the "-absent" variant does
        ' not.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Uniq("img"))
        IO.Directory.CreateDirectory(dir)
        Dim messages As New List(Of String), stillOpen As Boolean
        WithSavedOptions(Sub()
            slBase.defs.MyPoste = New cPoste With {.PosteId = idPoste, .PosteName = name}
            Detail.defs.gDetailOptMgr = New cDetailOptMgr With {.PosteId = idPoste}
            ' Initializes the date shortcut manager before the main form is built in this options
            ' context.
            gDateShortcutMgr.Initialize()
            Dim main As New frmDetail
            Try
                Using boxes = DetailTests.CloseBoxes(messages), opener = OnEach(Of frmOptions)(Sub(dlg)
                        Dim tb = SlBaseTests.Ctl(Of TextBox)(dlg, "tbImageDir")
                        ' A missing directory must be rejected with a message, leaving the options
                        ' dialog open.
                        tb.Text = dir & "-absent"
                        SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                        stillOpen = dlg.Visible
                        tb.Text = dir
                        ' The second OK uses the existing directory and also changes a checkbox,
                        ' to prove the options are saved.
                        SlBaseTests.Ctl(Of CheckBox)(dlg, "chkHidePrintFourn").Checked = True
                        SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                    End Sub)
                    Press(main, "cmd_ToolsConfig_Click")
                End Using
                ' The main window title must name the poste configured for this test.
                Assert.Contains(name, main.Text)
            Finally
                main.Dispose()
            End Try
            Assert.True(stillOpen)
            Assert.Equal("Le répertoire de stockage des images « " & dir & "-absent » est introuvable, veuillez le corriger", messages.Single())
            ' The accepted directory and the checkbox reach the current poste object.
            Assert.Equal(dir, slBase.defs.MyPoste.ImageDirectory)
            Assert.True(slBase.defs.MyPoste.HideFournOnPrint)
            ' The stored configuration keeps the poste id that was set on the option manager.
            Assert.Equal(idPoste, CType(slConfigMgr.ConfigurationManager.Read("DetailConfig2"), cDetailOptMgr.detOpt).m_posteId)
        End Sub)
        ' Removed only after WithSavedOptions has restored settings. It is not reached if an
        ' assertion above throws.
        IO.Directory.Delete(dir)
    End Sub

    ''' <summary>Première fenêtre de la liste des fenêtres ouvertes qui refuse Application.Exit : la fermeture de l'application s'arrête là.</summary>
    Friend Class frmExitGuard
        Inherits Form
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            ' Cancels only closes caused by Application.Exit, so user or code closes still go
            ' through.
            e.Cancel = e.CloseReason = CloseReason.ApplicationExitCall
        End Sub
    End Class

    ' J-002-81
    <Fact>
    Public Sub Options_FirstAssignment_MarksThePosteAssigned_AndKeepsItsId()
        Dim name As String = Uniq("Poste")
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 0)", name)
        Dim messages As New List(Of String)
        ' Reaches the list behind Application.OpenForms through reflection, so the guard can be
        ' placed ahead of every other open form.
        Dim openForms = CType(GetType(ReadOnlyCollectionBase).GetProperty("InnerList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Application.OpenForms), ArrayList)
        WithSavedOptions(Sub()
            ' Poste id 0 means no poste is assigned yet, which is the first-assignment path under
            ' test.
            slBase.defs.MyPoste = New cPoste With {.PosteId = 0}
            Detail.defs.gDetailOptMgr = New cDetailOptMgr
            Dim main As New frmDetail
            Using guard As New frmExitGuard
                ' Index 0 puts the guard first in the list. When the options change calls
                ' Application.Exit, the guard refuses and the test process keeps running.
                openForms.Insert(0, guard)
                Try
                    Using boxes = DetailTests.CloseBoxes(messages), opener = OnEach(Of frmOptions)(Sub(dlg)
                            ' Picks the unassigned poste created above, through the combo's value.
                            SlBaseTests.Ctl(Of ComboBox)(dlg, "cbPoste").SelectedValue = idPoste
                            SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                        End Sub)
                        Press(main, "cmd_ToolsConfig_Click")
                    End Using
                Finally
                    ' Takes the guard out of the open-forms list before it is disposed.
                    openForms.Remove(guard)
                    main.Dispose()
                End Try
            End Using
            ' The restart path leaves the transaction manager disconnected. The test logs back in
            ' so the queries below and Dispose can run.
            Assert.False(gTxMgr.isConnected)
            Assert.True(gTxMgr.Login("Admin"))
            ' Exactly one message, asking for a restart.
            Assert.Equal("Redémarrez l'application pour que les modifications soient prises en compte", messages.Single())
            Assert.Equal(idPoste, Detail.defs.gDetailOptMgr.PosteId)
            ' Choosing the poste must flag it as assigned in the database, as well as storing its
            ' id in the option manager and configuration.
            Assert.True(CBool(Sql("SELECT assigned FROM Poste WHERE id = @p0", idPoste)))
            Assert.Equal(idPoste, CType(slConfigMgr.ConfigurationManager.Read("DetailConfig2"), cDetailOptMgr.detOpt).m_posteId)
        End Sub)
    End Sub

    ''' <summary>Contrôle ou champ name de f (propriété WithEvents, sinon champ de sa classe ou de frmMain).</summary>
    Private Shared Function Field(Of T)(ByVal f As Object, ByVal name As String) As T
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' A WithEvents control in Visual Basic is exposed as a property, so the property is tried
        ' first.
        Dim p = f.GetType.GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(f), T)
        ' GetField with NonPublic does not return private fields declared on a base class, so
        ' frmMain's own fields are tried next. If both lookups fail, GetValue is called on Nothing
        ' and throws.
        Return CType(If(f.GetType.GetField(name, flags), GetType(frmMain).GetField(name, flags)).GetValue(f), T)
    End Function

    ' J-002-3 à J-002-6, J-002-8, J-002-11, J-002-12 ; un panneau du haut choisi sans aucune information cochée reste au démarrage
    <Fact>
    Public Sub Detail_Start_MenusKeysQatStyleBackupTracesAndPanelConfig()
        Dim idPoste As Integer = NewId("INSERT INTO Poste (description, assigned) VALUES (@p0, 1)", Uniq("Bureau"))
        ' The poste sees only the test store, which is why the group asserted disabled below stays
        ' off.
        Sql("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1)", idPoste, idMag)
        ' One supplier of type 1 and one category exist, which enables the stock and record tabs.
        NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (1, @p0)", Uniq("Fourn"))
        NewId("INSERT INTO Categorie (nom) VALUES (@p0)", Uniq("Cat").Substring(0, 12))
        Dim op As String = Uniq("Livraison "), hidden As String = Uniq("Purge ")
        ' One operation of type 1 worth 12.5 and one of type 6. Type 6 must not appear in the
        ' events grid.
        Sql("INSERT INTO [Log] (idMag, date, nomLieu, operation, montant, typeOp) VALUES (@p0, @p1, 'Lyon', @p2, 12.5, 1), (@p0, @p1, 'Lyon', @p3, 0, 6)", idMag, Now, op, hidden)
        Const password As String = "det2test"
        ' Stores the access password that TypePassword enters when the form asks for it at
        ' startup.
        Sql("EXEC StoreAccess 1, @p0, 0", password)
        ' Panel and toolbar configuration are not covered by WithSavedOptions, so they are saved
        ' here and restored in the Finally.
        Dim cfg = slConfigMgr.ConfigurationManager.Read("PanelConfig"), qat = slConfigMgr.ConfigurationManager.Read("QATConfig")
        Dim style As C1.Win.C1Ribbon.VisualStyle = slBase.defs.gVisualStyle, main As Form = slBase.defs.mainForm
        WithSavedOptions(Sub()
            slConfigMgr.ConfigurationManager.Write("DetailConfig2", New cDetailOptMgr.detOpt With {.m_posteId = idPoste})
            ' An empty info list with a chosen left panel. Startup must keep that panel rather
            ' than reset it.
            slConfigMgr.ConfigurationManager.Write("PanelConfig", New frmDetail.panelOpt With {.m_InfoList = "", .m_PanelLeft = CInt(frmDetail.SupportedQueries.StatVenteModMois)})
            slConfigMgr.ConfigurationManager.Write("QATConfig", "1;0;7")
            ' With no current poste, startup must take the poste from the stored Detail
            ' configuration.
            slBase.defs.MyPoste = Nothing
            Dim messages As New List(Of String)
            Dim f As New frmDetail
            Try
                Using boxes = DetailTests.CloseBoxes(messages), pass = DetailTests.TypePassword(password)
                    f.Show()
                    ' Waits for the form's background workers before any panel or grid is read.
                    DetailTests.WaitWorkers(f)
                    Assert.Equal(CInt(frmDetail.SupportedQueries.StatVenteModMois), Field(Of frmDetail.panelOpt)(f, "panelOptions").m_PanelLeft)
                    ' J-002-8 : base jamais sauvegardée (ou sauvegardée sur le disque de l'application)
                    Assert.Contains(messages, Function(m) m.StartsWith("Attention, il n'y a pas eu de sauvegarde de la base depuis le") OrElse m.StartsWith("Attention, la sauvegarde de la base s'effectue sur le disque local"))
                    ' J-002-3 : une catégorie et un fournisseur existent, le poste ne voit qu'un magasin
                    Assert.True(Field(Of C1.Win.C1Ribbon.RibbonTab)(f, "rbTabStocks").Enabled)
                    Assert.True(Field(Of C1.Win.C1Ribbon.RibbonTab)(f, "rbTabFiches").Enabled)
                    Assert.False(Field(Of C1.Win.C1Ribbon.RibbonGroup)(f, "rbGrpInterneCommande").Enabled)
                    ' J-002-4
                    Dim key As Action(Of Keys) = Sub(k) GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {New KeyEventArgs(k)})
                    ' F12 selects the tools tab. Ctrl+F2 must leave it selected, while plain F2
                    ' moves to the records tab.
                    key(Keys.F12)
                    Assert.True(Field(Of C1.Win.C1Ribbon.RibbonTab)(f, "rbTabTools").Selected)
                    key(Keys.F2 Or Keys.Control)
                    Assert.True(Field(Of C1.Win.C1Ribbon.RibbonTab)(f, "rbTabTools").Selected)
                    key(Keys.F2)
                    Assert.True(Field(Of C1.Win.C1Ribbon.RibbonTab)(f, "rbTabFiches").Selected)
                    Dim bar = Field(Of C1.Win.C1Ribbon.RibbonItem)(f, "RibbonConfigToolBar1")
                    ' The configuration toolbar hides at 900 pixels wide and shows again at 1100.
                    f.Width = 900
                    Assert.False(bar.Visible)
                    f.Width = 1100
                    Assert.True(bar.Visible)
                    ' J-002-5
                    Dim q = Field(Of C1.Win.C1Ribbon.RibbonQat)(f, "RibbonQat1")
                    ' The quick-access bar is rebuilt from the stored string as these three items
                    ' in this order.
                    Assert.Equal(New Object() {Field(Of Object)(f, "cmd_ConsOperations"), Field(Of Object)(f, "RibbonSeparator1"), Field(Of Object)(f, "cmd_CaisseTB")}, q.Items.Cast(Of Object)().ToArray())
                    ' Adding an item here is what makes the saved string gain one entry when the
                    ' form closes.
                    q.Items.Add(Field(Of C1.Win.C1Ribbon.RibbonItem)(f, "cmd_ToolsMail"))
                    ' J-002-6
                    Dim black = Field(Of C1.Win.C1Ribbon.RibbonToggleButton)(f, "Office2007BlackStyleButton")
                    ' Invokes the shared style handler with the black style button as sender, as a
                    ' click would.
                    f.GetType.GetMethod("StyleButton_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {black, EventArgs.Empty})
                    Assert.Equal(C1.Win.C1Ribbon.VisualStyle.Office2007Black, f.VisualStyle)
                    ' The chosen style must reach the form, the current poste and the global
                    ' style.
                    Assert.Equal(C1.Win.C1Ribbon.VisualStyle.Office2007Black, slBase.defs.MyPoste.GlobalVisualStyle)
                    Assert.Equal(C1.Win.C1Ribbon.VisualStyle.Office2007Black, slBase.defs.gVisualStyle)
                    ' J-002-11 : opérations du magasin du poste, sauf celles de type 6
                    Dim ev = SlBaseTests.Ctl(Of C1FlexGrid)(f, "lstEvents")
                    ' Column 2 holds the operation text, column 4 the store name, column 3 a
                    ' currency display, and column 0 a dd/MM/yy HH:mm display.
                    Dim r As Integer = RowsWhere(ev, 2, op).Single()
                    Assert.Equal(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idMag)), CStr(ev(r, 4)))
                    Assert.Equal(12.5D.ToString("c"), ev.GetDataDisplay(r, 3))
                    Assert.Equal(CDate(ev(r, 0)).ToString("dd/MM/yy HH:mm"), ev.GetDataDisplay(r, 0))
                    ' The type 6 operation is filtered out.
                    Assert.Empty(RowsWhere(ev, 2, hidden))
                    ' J-002-12 : onglet des infos, CA du jour ajouté, panneau des traces masqué
                    Dim tab As Integer = -1
                    Using opener = OnEach(Of frmPanelConfig)(Sub(dlg)
                            ' Opening from the infos menu must show the third tab, index 2.
                            tab = SlBaseTests.Ctl(Of C1.Win.C1Command.C1DockingTab)(dlg, "C1DockingTab1").SelectedIndex
                            Dim lst = SlBaseTests.Ctl(Of CheckedListBox)(dlg, "chkLstInfos")
                            ' Checks the single list item with ID 1. Single fails if the list
                            ' holds none or several with that ID.
                            lst.SetItemChecked(Enumerable.Range(0, lst.Items.Count).Single(Function(i) CType(lst.Items(i), cListItem).ID = 1), True)
                            SlBaseTests.Ctl(Of CheckBox)(dlg, "chkHideTrace").Checked = True
                            SlBaseTests.Ctl(Of Button)(dlg, "btOK").PerformClick()
                        End Sub)
                        Press(f, "cMnuConfigInfos_Click")
                    End Using
                    ' Applying panel changes restarts background work, so it is awaited before the
                    ' grids are read again.
                    DetailTests.WaitWorkers(f)
                    Assert.Equal(2, tab)
                    Dim opt = CType(slConfigMgr.ConfigurationManager.Read("PanelConfig"), frmDetail.panelOpt)
                    Assert.Equal("1", opt.m_InfoList)
                    Assert.True(opt.m_hideTrace)
                    ' With traces hidden, the operation cell of the row read earlier is expected
                    ' to display empty.
                    Assert.Equal("", ev.GetDataDisplay(r, 2))
                    Dim infos = SlBaseTests.Ctl(Of C1FlexGrid)(f, "lstInfos")
                    ' Info ID 1 appears as the first line of the info grid.
                    Assert.Equal("CA de la journée", CStr(infos(0, 0)))
                End Using
                f.Close()
                ' Closing saves the toolbar, now with one more entry than the three it started
                ' with.
                Assert.Equal("1;0;7;8", CStr(slConfigMgr.ConfigurationManager.Read("QATConfig")))
            Finally
                f.Dispose()
                ' Restores the global style and main form that startup replaced, then the two
                ' configuration entries saved before the test.
                slBase.defs.gVisualStyle = style : slBase.defs.mainForm = main
                slConfigMgr.ConfigurationManager.Write("PanelConfig", cfg)
                slConfigMgr.ConfigurationManager.Write("QATConfig", qat)
            End Try
        End Sub)
    End Sub

    ' J-002-7
    <Fact>
    Public Sub FirstDayLaunch_DistantPoste_SyncsWhenLastRunIsADayOld()
        Dim lastRun As String = IO.Path.Combine(Application.StartupPath, "lastRun.tmp")
        Dim files = {lastRun, IO.Path.Combine(Application.StartupPath, "Data", "ProdFilter.xml"), IO.Path.Combine(Application.StartupPath, "Data", "ucModelFilter2.xml")}
        ' Records which files existed, so only files created by this test are deleted afterwards.
        Dim had = files.Select(Function(p) IO.File.Exists(p)).ToArray()
        ' The original timestamp is kept so it can be put back if the file already existed.
        Dim written As Date = If(had(0), IO.File.GetLastWriteTime(lastRun), Date.MinValue)
        Dim messages As New List(Of String)
        Dim f As New frmDetail
        Try
            Dim check As Action = Sub()
                f.GetType.GetMethod("CheckFirstDayLaunch", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
                ' The field is read after each call, because a call may start a new sync thread.
                Dim sync = Field(Of Threading.Thread)(f, "syncThread")
                Dim until As Date = Now.AddSeconds(20)
                ' Polls for up to 20 seconds while pumping messages, so a sync that reports back
                ' to the form can finish.
                While Now < until AndAlso sync IsNot Nothing AndAlso sync.IsAlive
                    Application.DoEvents() : Threading.Thread.Sleep(20)
                End While
            End Sub
            If Not had(0) Then IO.File.WriteAllText(lastRun, "")
            Using boxes = DetailTests.CloseBoxes(messages)
                ' 23 hours is under a day, so a distant poste must not sync and the timestamp must
                ' stay older than 22 hours.
                IO.File.SetLastWriteTime(lastRun, Now.AddHours(-23))
                slBase.defs.MyPoste = New cPoste With {.IsDistant = True}
                check()
                Assert.True(IO.File.GetLastWriteTime(lastRun) < Now.AddHours(-22))
                ' 25 hours is over a day, but a local poste must not sync either.
                IO.File.SetLastWriteTime(lastRun, Now.AddHours(-25))
                slBase.defs.MyPoste = New cPoste With {.IsDistant = False}
                check()
                Assert.True(IO.File.GetLastWriteTime(lastRun) < Now.AddHours(-24))
                ' The timestamp is still 25 hours old from the step before, so a distant poste now
                ' syncs.
                slBase.defs.MyPoste = New cPoste With {.IsDistant = True}
                check()
                Application.DoEvents()
            End Using
            ' No message box may appear during any of the three checks.
            Assert.Empty(messages)
            ' The sync rewrites the last-run marker and both filter files, so all three are less
            ' than a minute old.
            Assert.True(IO.File.GetLastWriteTime(lastRun) > Now.AddMinutes(-1))
            Assert.True(IO.File.GetLastWriteTime(files(1)) > Now.AddMinutes(-1))
            Assert.True(IO.File.GetLastWriteTime(files(2)) > Now.AddMinutes(-1))
        Finally
            f.Dispose()
            For i As Integer = 0 To files.Length - 1
                ' Deletes only files that did not exist before the test.
                If Not had(i) AndAlso IO.File.Exists(files(i)) Then IO.File.Delete(files(i))
            Next
            ' A pre-existing marker gets its original timestamp back.
            If had(0) Then IO.File.SetLastWriteTime(lastRun, written)
        End Try
    End Sub
End Class
