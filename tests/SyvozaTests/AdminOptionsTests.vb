' xUnit tests that open the Options, Help and other menus of frmAdmin by calling their private
' click handlers through reflection against the test database, then check the rows, SQL logins,
' files and messages left behind. xUnit builds a new instance for each test, so the constructor
' prepares the connection and the access password before every test. Dispose then runs the queued
' cleanup actions and restores the shared globals captured by the field initializers. The modal
' windows a handler opens are answered by a Windows Forms timer whose Serve method runs inside
' their message loop: it types passwords, records and closes message boxes, enters queued names,
' and hands any other window to the callback that Menu sets. Sa seeds and reads rows with plain
' SQL, outside the program.
Imports System.Data.SqlClient
Imports System.Reflection
Imports Syvoza.Admin
Imports Syvoza.slConnect
Imports Xunit

''' <summary>Part 001 : le menu Options de frmAdmin, par les gestionnaires des fenêtres contre le serveur de remplacement.</summary>
Public Class AdminOptionsTests
    Implements IDisposable

    ''' <summary>
    ''' Srv and Db name the server and database for both the program's connection, set in the
    ''' constructor, and Sa. Pwd is what Serve types into frmPassword and what StoreAccess receives
    ''' for level 1.
    ''' </summary>
    Private Const Srv As String = "127.0.0.1", Db As String = "DetailTest", Pwd As String = "admtest"
    Private f As frmAdmin
    ''' <summary>
    ''' Text of each frmMessageBox that Serve met, in order; tests assert on it after the handler
    ''' returns.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Callback that Serve offers each other visible window to; Menu sets it to accept only windows
    ''' of its type.
    ''' </summary>
    Private other As Func(Of Form, Boolean)
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread only while a message loop pumps, such as
    ''' the modal loop of a window a handler opened. So Serve runs while the invoked handler is
    ''' still waiting on that window.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Windows already handed to other; HashSet.Add returns False for them, so a window is not
    ''' offered again on later ticks.
    ''' </summary>
    Private ReadOnly served As New HashSet(Of Form)
    ''' <summary>
    ''' Undo actions, run in the order they were added by Dispose; xUnit disposes the instance after
    ''' each test, whether it passed or failed.
    ''' </summary>
    Private ReadOnly cleanup As New List(Of Action)
    ''' <summary>
    ''' Names Serve types, one per frmEnterName, in queue order; with the queue empty such a window
    ''' falls through to the other branch.
    ''' </summary>
    Private ReadOnly names As New Queue(Of String)
    ''' <summary>
    ''' DialogResult given to each message box: OK unless a test changes it, as J001_33 does with
    ''' No.
    ''' </summary>
    Private answer As DialogResult = DialogResult.OK
    ''' <summary>
    ''' Field initializers run before the constructor body, so these capture the globals as they
    ''' were before this test cleared or changed them; Dispose puts them back.
    ''' </summary>
    Private ReadOnly savedSel As slCommun.cMagSel = slCommun.defs.gMagSelector, savedOpt As slCommun.cGlobalOptions = slCommun.defs.gGlobalOptions
    Private ReadOnly savedPr As slCommun.cPrixReventeMgr = slCommun.defs.gPrixReventeMgr, savedPoste As slBase.cPoste = slBase.defs.MyPoste

    ''' <summary>
    ''' Points the program at the test database with saveOptionsToFile off, calls StoreAccess with
    ''' Pwd for level 1, and sets the Database row of Version to '98'. It then starts the timer that
    ''' answers dialogs.
    ''' </summary>
    Public Sub New()
        ' frmAdmin refait la liste des magasins du test (sinon celle d'un test précédent, sans ses magasins)
        slCommun.defs.gMagSelector = Nothing : slBase.defs.MyPoste = Nothing
        commandLineServerName = Srv : commandLineDatabaseName = Db
        gDBConfigMgr.saveOptionsToFile = False
        gDBConfigMgr.LoadOptions()
        Sa("EXEC StoreAccess 1, @p0, 0", Pwd)
        Sa("UPDATE Version SET valeur = '98' WHERE nom = 'Database'")
        AddHandler timer.Tick, AddressOf Serve
        timer.Start()
    End Sub

    ''' <summary>
    ''' The timer stops first so Serve no longer touches windows being disposed. frmAdmin is
    ''' disposed and the connection dropped before the cleanup SQL runs, and the globals are
    ''' restored last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        If f IsNot Nothing Then f.Dispose()
        gTxMgr.Disconnect()
        For Each a As Action In cleanup
            a()
        Next
        slCommun.defs.gMagSelector = savedSel : slCommun.defs.gGlobalOptions = savedOpt
        slCommun.defs.gPrixReventeMgr = savedPr : slBase.defs.MyPoste = savedPoste
    End Sub

    Private Shared Function Sa(ByVal sql As String, ParamArray v() As Object) As Object
        Using cx As New SqlConnection("Data Source=" & Srv & ";Initial Catalog=" & Db & ";User ID=sa;Password=x"), c As New SqlCommand(sql, cx)
            cx.Open()
            For i As Integer = 0 To v.Length - 1
                c.Parameters.AddWithValue("@p" & i, v(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Reads a field or property by name up the whole class chain, because GetField with NonPublic
    ''' does not return private members declared on a base class. The property lookup also reaches
    ''' the controls VB declares WithEvents, which it compiles as properties. Throws
    ''' MissingMemberException when no class has the name.
    ''' </summary>
    Private Shared Function Fld(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            Dim pi As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If pi IsNot Nothing Then Return pi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(name)
    End Function

    ''' <summary>
    ''' Calls a method by name on the runtime type, private ones included; menu handlers get
    ''' (Nothing, Nothing) as sender and e. An exception thrown inside comes back wrapped in
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Sub Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object)
        o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Sub

    ''' <summary>
    ''' The ToList snapshot lets windows open or close while the loop runs.
    ''' </summary>
    Private Sub Serve(ByVal sender As Object, ByVal e As EventArgs)
        For Each w As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not w.Visible Then Continue For
            If TypeOf w Is frmPassword Then
                ' Only an empty box on the visible password panel is filled, so the password is
                ' not typed and validated again on every tick.
                If CType(Fld(w, "pnlPassword"), Panel).Visible AndAlso CType(Fld(w, "tbPassword"), TextBox).Text = "" Then
                    CType(Fld(w, "tbPassword"), TextBox).Text = Pwd : Run(w, "ValidatePass")
                End If
            ElseIf w.GetType().Name = "frmMessageBox" Then
                messages.Add(w.Controls.Find("lblMessage", True)(0).Text) : w.DialogResult = answer
            ElseIf TypeOf w Is slBase.frmEnterName AndAlso names.Count > 0 Then
                w.Controls.Find("tbName", True)(0).Text = names.Dequeue()
                CType(w.Controls.Find("btOK", True)(0), Button).PerformClick()
            ElseIf other IsNot Nothing AndAlso served.Add(w) AndAlso other(w) Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Ouvre la fenêtre par le menu de frmAdmin ; act la remplit puis on clique OK (ou on la ferme, sans OK).</summary>
    Private Sub Menu(Of T As Form)(ByVal handler As String, ByVal act As Action(Of T))
        ' Locals captured by the lambdas and read after the handler returns, so each Menu call
        ' starts with fresh values.
        Dim seen As Boolean, err As Exception = Nothing
        ' Replaces the callback of any earlier Menu call; windows offered before stay in served
        ' and are not offered again.
        other = Function(w)
                    If TypeOf w IsNot T Then Return False
                    seen = True
                    ' hors du tick du timer, pour que les boites ouvertes par act soient servies
                    w.BeginInvoke(Sub()
                                      Try
                                          act(CType(w, T))
                                          Dim ok As Control() = w.Controls.Find("btOK", True)
                                          ' A window that act already closed, or one without btOK,
                                          ' is closed instead of clicked; either way the modal
                                          ' loop ends and the handler can return.
                                          If w.Visible AndAlso ok.Length > 0 Then CType(ok(0), Button).PerformClick() Else w.Close()
                                      Catch ex As Exception
                                          ' The window is closed so the handler does not wait
                                          ' forever; the exception is rethrown once the handler
                                          ' has returned.
                                          err = ex : w.Close()
                                      End Try
                                  End Sub)
                    Return True
                End Function
        ' Single-line If: Show runs only when frmAdmin is created here; a test that already made f
        ' reuses it.
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' The handler opens T and returns once it is closed, by which time act has run and OK has
        ' been clicked.
        Run(f, handler, Nothing, Nothing)
        If err IsNot Nothing Then Throw err
        ' Fails when no visible window of type T appeared while the handler ran.
        Assert.True(seen)
    End Sub

    ''' <summary>
    ''' Inserts a poste described as "T" plus 8 hex digits of a new GUID, so tests don't collide,
    ''' with the given shop and version. DBNull.Value as idMag gives a poste without a shop. Cleanup
    ''' deletes its magView rows before the poste row.
    ''' </summary>
    Private Function AddPoste(ByVal idMag As Object, ByVal version As String) As Integer
        Dim id As Integer = CInt(Sa("INSERT INTO Poste (description, idMag, version) VALUES (@p0, @p1, @p2); SELECT SCOPE_IDENTITY()", "T" & Guid.NewGuid.ToString("N").Substring(0, 8), idMag, version))
        cleanup.Add(Sub() Sa("DELETE FROM magView WHERE idPoste = @p0; DELETE FROM Poste WHERE id = @p0", id))
        Return id
    End Function

    ''' <summary>
    ''' Creates a FournMag row of type 2, which the tests count as a shop. Its id is one above the
    ''' largest one (1 on an empty table), and its name is "MagOpt" &amp; id, the text later
    ''' expected in the Magasin column. Cleanup removes the rows the filter and accounting windows
    ''' may have written for it.
    ''' </summary>
    Private Function AddMag() As Integer
        Dim id As Integer = CInt(Sa("SELECT ISNULL(MAX(id), 0) + 1 FROM FournMag"))
        Sa("INSERT INTO FournMag (id, type, raison_sociale, initiales) VALUES (@p0, 2, @p1, 'TO')", id, "MagOpt" & id)
        cleanup.Add(Sub() Sa("DELETE FROM magView WHERE idMag = @p0; DELETE FROM OptCompta WHERE idMag = @p0; DELETE FROM filterMag WHERE id = @p0; DELETE FROM FournMag WHERE id = @p0", id))
        Return id
    End Function

    <Fact>
    Public Sub J001_19_PostesAddsAShopWithItsTillStocksAndLoginWithinTheDemoLicence()
        ' caisse is the name the till of the new shop is expected to get: the shop name plus "_1".
        Dim nom As String = TestDb.Uniq("Mag"), caisse As String = nom & "_1"
        ' Cleanup goes by name because the program creates these rows itself; it also drops the
        ' SQL login made for the till.
        cleanup.Add(Sub()
                        Sa("DELETE FROM StockMag WHERE idMag IN (SELECT id FROM FournMag WHERE raison_sociale = @p0); DELETE FROM magView WHERE idPoste IN (SELECT id FROM Poste WHERE description = @p1); DELETE FROM Poste WHERE description = @p1; DELETE FROM filterMag WHERE id IN (SELECT id FROM FournMag WHERE raison_sociale = @p0); DELETE FROM FournMag WHERE raison_sociale = @p0", nom, caisse)
                        serverMgr.DeleteDBUser(Db, caisse)
                    End Sub)
        Assert.True(0 = CInt(Sa("SELECT COUNT(*) FROM FournMag WHERE type = 2")), "la licence DEMO (1 caisse) n'ouvre frmPostes que sur une base sans magasin, comme une base neuve")
        f = New frmAdmin : f.Show()
        Dim savedLic As String = adminOpt.licenseString
        adminOpt.licenseString = "DEMO" : licenseMgr = New cLicMgr
        Try
            ' Serve types this name into the frmEnterName opened when the shop is added.
            names.Enqueue(nom)
            Menu(Of frmPostes)("mnuOptPostes_Click", Sub(w)
                                                         Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgResult"), C1.Win.C1FlexGrid.C1FlexGrid)
                                                         ' sans magasin, la licence DEMO propose DEMO_CAISSE et DEMO_DETAIL : on les retire
                                                         For r As Integer = g.Rows.Count - 1 To 1 Step -1
                                                             If CStr(g(r, frmPostes.coldef.nomMag)) = "DEMO_CAISSE" Then Run(w, "DeleteMag", r)
                                                         Next
                                                         For r As Integer = g.Rows.Count - 1 To 1 Step -1
                                                             If CStr(g(r, frmPostes.coldef.nom)) = "DEMO_DETAIL" Then Run(w, "DeleteDetail", CInt(g(r, frmPostes.coldef.id)), "DEMO_DETAIL")
                                                         Next
                                                         ' The first click adds the shop named from names.
                                                         ' The second must be refused with the one-till
                                                         ' message asserted below.
                                                         CType(Fld(w, "btAddMag"), Button).PerformClick()
                                                         CType(Fld(w, "btAddMag"), Button).PerformClick()
                                                     End Sub)
        Finally
            adminOpt.licenseString = savedLic
        End Try
        Assert.Contains(messages, Function(m) m.Contains("au maximum 1 poste(s) de caisse"))
        Dim idMag As Integer = CInt(Sa("SELECT id FROM FournMag WHERE raison_sociale = @p0 AND type = 2", nom))
        Assert.Equal(idMag, CInt(Sa("SELECT idMag FROM Poste WHERE description = @p0", caisse)))
        ' The new shop gets one StockMag row per Article.
        Assert.Equal(CInt(Sa("SELECT COUNT(*) FROM Article")), CInt(Sa("SELECT COUNT(*) FROM StockMag WHERE idMag = @p0", idMag)))
        Assert.Equal(1, CInt(Sa("SELECT COUNT(*) FROM magView v JOIN Poste p ON p.id = v.idPoste WHERE p.description = @p0 AND v.idMag = @p1", caisse, idMag)))
        Assert.True(serverMgr.UserExists(Db, caisse))
    End Sub

    <Fact>
    Public Sub J001_19_PostesDeletesAPosteWithItsLogin()
        Dim id As Integer = AddPoste(DBNull.Value, "8.5.0"), nom As String = CStr(Sa("SELECT description FROM Poste WHERE id = @p0", id))
        f = New frmAdmin : f.Show()
        ' The login named after the poste is made here so the deletion has one to remove; cleanup
        ' drops it if the test stops earlier.
        Assert.Equal(slSQL.cSQLServerMgr.SQLRetCodeEnum.OK, serverMgr.AddDBUser(nom, Db, slSQL.cSQLServerMgr.userTypeEnum.Standard))
        cleanup.Add(Sub() serverMgr.DeleteDBUser(Db, nom))
        Menu(Of frmPostes)("mnuOptPostes_Click", Sub(w)
                                                     Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgResult"), C1.Win.C1FlexGrid.C1FlexGrid)
                                                     ' Selects the row whose id column holds the poste,
                                                     ' searching from row 1 past the header.
                                                     g.Row = Enumerable.Range(1, g.Rows.Count - 1).First(Function(r) CInt(g(r, frmPostes.coldef.id)) = id)
                                                     CType(Fld(w, "btDelDetail"), Button).PerformClick()
                                                 End Sub)
        ' No message box was shown during the deletion.
        Assert.Empty(messages)
        Assert.Equal(0, CInt(Sa("SELECT COUNT(*) FROM Poste WHERE id = @p0", id)))
        Assert.False(serverMgr.UserExists(Db, nom))
    End Sub

    <Fact>
    Public Sub J001_23_ExportComptableSavesTheAccountOfAShopAndReadsItBack()
        Dim m As Integer = AddMag()
        ' Writes 531000 into the shop's cash cell and lets OK save it. Reopening the window with v
        ' Nothing only reads the cell back.
        Menu(Of frmExportComptable)("mnuOptExportComptable_Click", Sub(w) Cash(w, m, 531000))
        Assert.Equal(531000, CInt(Sa("SELECT numCompte FROM OptCompta WHERE idMag = @p0 AND cle = 'esp'", m)))
        Dim shown As Object = Nothing
        Menu(Of frmExportComptable)("mnuOptExportComptable_Click", Sub(w) shown = Cash(w, m, Nothing))
        Assert.Equal(531000, CInt(shown))
    End Sub

    ''' <summary>Compte « Espèces » (ligne 3) du magasin idMag dans la grille de frmExportComptable, remplacé par v s'il est donné.</summary>
    Private Shared Function Cash(ByVal w As Form, ByVal idMag As Integer, ByVal v As Object) As Object
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgExport"), C1.Win.C1FlexGrid.C1FlexGrid)
        ' Row 1 of fgExport holds shop ids from column 2 on. Range(2, Count - 2) yields columns 2
        ' to Count - 1, and First throws when no column holds idMag.
        Dim c As Integer = Enumerable.Range(2, g.Cols.Count - 2).First(Function(j) CInt(g(1, j)) = idMag)
        If v IsNot Nothing Then g(3, c) = v
        Return g(3, c)
    End Function

    <Fact>
    Public Sub J001_26_OptionsSavesAVatRateAndShowsItAgain()
        ' Un taux à lui : modifier une ligne existante changerait l'ordre des lignes lues sans ORDER BY par les autres classes.
        Dim id As Integer = CInt(Sa("INSERT INTO TVA (TVA) VALUES (1.5); SELECT CAST(SCOPE_IDENTITY() AS int)")), taux As Decimal = 19.6D
        cleanup.Add(Sub() Sa("DELETE FROM TVA WHERE id = @p0", id))
        Dim shown As Object = Nothing
        ' 19.6 replaces the 1.5 the row was inserted with, so the assert can tell a saved value
        ' from the original one.
        Menu(Of frmOptions)("mnuPrefs_Click", Sub(w) Vat(w, id, taux))
        Assert.Equal(taux, CDec(Sa("SELECT TVA FROM TVA WHERE id = @p0", id)))
        Menu(Of frmOptions)("mnuPrefs_Click", Sub(w) shown = Vat(w, id, Nothing))
        Assert.Equal(taux, CDec(shown))
    End Sub

    ''' <summary>Taux de la ligne id de la grille TVA de frmOptions, remplacé par v s'il est donné.</summary>
    Private Shared Function Vat(ByVal w As Form, ByVal id As Integer, ByVal v As Object) As Object
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgTVA"), C1.Win.C1FlexGrid.C1FlexGrid)
        ' Searches from row 1, past the header, and skips rows whose id cell is empty.
        Dim r As Integer = Enumerable.Range(1, g.Rows.Count - 1).First(Function(i) g(i, "id") IsNot Nothing AndAlso CInt(g(i, "id")) = id)
        If v IsNot Nothing Then g(r, "TVA") = v
        Return g(r, "TVA")
    End Function

    <Fact>
    Public Sub J001_27_VersionMarksTheOlderPostesWithTheRunningVersion()
        Dim old As Integer = AddPoste(DBNull.Value, "1.0.0"), cur As Integer = AddPoste(DBNull.Value, "8.5.0")
        ' Nothing to fill: Menu just clicks OK.
        Menu(Of frmVersion)("mnuPrepareUpdate_Click", Sub(w) Return)
        ' The 1.0.0 poste gets reqVersion 8.5.0, while the poste already at 8.5.0 keeps NULL, read
        ' back as DBNull.Value.
        Assert.Equal("8.5.0", Sa("SELECT reqVersion FROM Poste WHERE id = @p0", old))
        Assert.Equal(DBNull.Value, Sa("SELECT reqVersion FROM Poste WHERE id = @p0", cur))
    End Sub

    <Fact>
    Public Sub J001_25_AccessStoresFourPasswordsThatLogInAtTheirLevels()
        ' Level 1 holds Pwd from the constructor, so only the rows above it are removed.
        cleanup.Add(Sub() Sa("DELETE FROM Access WHERE level > 1"))
        Menu(Of frmAccess)("mnuAccess_Click", Sub(w)
                                                  w.Controls.Find("tbPass2", True)(0).Text = "mod2"
                                                  w.Controls.Find("tbPass3", True)(0).Text = "cre3"
                                                  w.Controls.Find("tbPass4", True)(0).Text = "for4"
                                              End Sub)
        Assert.Equal("cre3", Sa("SELECT password FROM Access WHERE level = 3"))
        Dim ar As New slBase.cAccessRightsMgr
        ' The fresh manager ar sits in the global while LoadAccessRights runs, and the old one is
        ' restored in Finally; the asserts then read ar.
        Dim saved As slBase.cAccessRightsMgr = slBase.defs.gAccessRights
        slBase.defs.gAccessRights = ar
        Try
            slCommun.Utils.LoadAccessRights()
        Finally
            slBase.defs.gAccessRights = saved
        End Try
        ' Each password must move ar to its level: for4 to formation, mod2 to modif and Pwd to
        ' admin.
        Assert.True(ar.ChangeLevel("for4"))
        Assert.Equal(slBase.AccessLevel.formation, ar.GetLevel)
        Assert.True(ar.ChangeLevel("mod2"))
        Assert.Equal(slBase.AccessLevel.modif, ar.GetLevel)
        Assert.True(ar.ChangeLevel(Pwd))
        Assert.Equal(slBase.AccessLevel.admin, ar.GetLevel)
    End Sub

    <Fact>
    Public Sub J001_21_CaisseFilterSavesTheTicksAndEachTillSeesItsShop()
        Dim m1 As Integer = AddMag(), m2 As Integer = AddMag()
        ' till is a till poste of shop m1; det has no shop.
        Dim till As Integer = AddPoste(m1, Nothing), det As Integer = AddPoste(DBNull.Value, Nothing)
        Menu(Of frmCaisseFilter)("mnuMagFilter_Click", Sub(w) Tick(w, till, m2))
        Assert.Equal(1, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0 AND idMag = @p1", till, m2)))
        ' The till also keeps a row for its own shop m1, and the detail poste gets no row from
        ' this window.
        Assert.Equal(1, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0 AND idMag = @p1", till, m1)))
        Assert.Equal(0, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0", det)))
    End Sub

    <Fact>
    Public Sub J001_22_DetailFilterSavesTheTicksOfDetailPostes()
        Dim m1 As Integer = AddMag(), det As Integer = AddPoste(DBNull.Value, Nothing)
        Menu(Of frmDetailFilter)("mnuPosteFilter_Click", Sub(w) Tick(w, det, m1))
        Assert.Equal(1, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0 AND idMag = @p1", det, m1)))
    End Sub

    <Fact>
    Public Sub J001_22_DoubleClickOnAPosteTicksEveryShopOfItsRow()
        Dim m1 As Integer = AddMag(), m2 As Integer = AddMag(), det As Integer = AddPoste(DBNull.Value, Nothing)
        Menu(Of frmDetailFilter)("mnuPosteFilter_Click", Sub(w)
                                                             Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgResult"), C1.Win.C1FlexGrid.C1FlexGrid)
                                                             ' Poste rows start at 2, with the poste id in column
                                                             ' 1, as in Tick.
                                                             Dim r As Integer = Enumerable.Range(2, g.Rows.Count - 2).First(Function(i) CInt(g(i, 1)) = det)
                                                             ' double-clic de la souris sur l'en-tête de la ligne, là où la grille le dessine
                                                             Dim p As Point = (From y In Enumerable.Range(0, g.Height) From x In Enumerable.Range(0, g.Width)
                                                                               Let ht = g.HitTest(x, y) Where ht.Row = r AndAlso ht.Column = 0 Select New Point(x, y)).First()
                                                             ' The order Windows sends for a double-click: button
                                                             ' down, up, double-click, up (0x201, 0x202, 0x203,
                                                             ' 0x202). wParam is 1 while the button is held and 0
                                                             ' on release. lParam packs y in the high word and x
                                                             ' in the low, so point (10, 40) gives 40 << 16 Or
                                                             ' 10.
                                                             For Each msg As Integer In {&H201, &H202, &H203, &H202}
                                                                 ' WndProc is called directly through reflection, so
                                                                 ' the grid handles each message at once instead of
                                                                 ' through the message queue.
                                                                 GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {Message.Create(g.Handle, msg, New IntPtr(If(msg = &H202, 0, 1)), New IntPtr(p.Y << 16 Or p.X))})
                                                             Next
                                                         End Sub)
        Assert.Equal(2, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0 AND idMag IN (@p1, @p2)", det, m1, m2)))
        ' Besides ticking both test shops, the double-click puts no row on an id that is not a
        ' shop.
        Assert.Equal(0, CInt(Sa("SELECT COUNT(*) FROM magView WHERE idPoste = @p0 AND idMag NOT IN (SELECT id FROM FournMag WHERE type = 2)", det)))
    End Sub

    <Fact>
    Public Sub J001_20_OrderMagListsTheShopOrdersToTheDepotOnly()
        ' This local other hides the field of the same name in this method only; Menu still sets
        ' the field.
        Dim depot As Integer = AddMag(), m As Integer = AddMag(), num As String = TestDb.Uniq("C"), other As String = TestDb.Uniq("A")
        cleanup.Add(Sub() Sa("DELETE FROM Commande WHERE numero IN (@p0, @p1)", num, other))
        ' Two orders: num has the depot as supplier (idFourn) and m as shop; the order named other
        ' goes the opposite way. Only the first is expected in the list.
        Sa("INSERT INTO Commande (idFourn, idMag, numero, dateCom) VALUES (@p0, @p1, @p2, GETDATE()), (@p1, @p0, @p3, GETDATE())", depot, m, num, other)
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' gGlobalOptions is restored in Dispose.
        slCommun.defs.gGlobalOptions.IdDepot = depot
        Dim shown As New List(Of String)
        Menu(Of frmOrderMag)("mnuOrderMag_Click", Sub(w)
                                                      Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fld(w, "fgOrders"), C1.Win.C1FlexGrid.C1FlexGrid)
                                                      For r As Integer = 1 To g.Rows.Count - 1
                                                          shown.Add(g(r, "Magasin") & "|" & g(r, "Numéro"))
                                                      Next
                                                  End Sub)
        ' Expected row: the shop name AddMag gave m and the order number, joined by "|".
        Assert.Equal({"MagOpt" & m & "|" & num}, shown.ToArray())
    End Sub

    <Fact>
    Public Sub J001_28_MessageWrittenToAPosteIsReadThereAndMarkedRead()
        Dim dest As Integer = AddPoste(DBNull.Value, Nothing), title As String = TestDb.Uniq("Objet")
        cleanup.Add(Sub() Sa("DELETE FROM Message WHERE idPosteDest = @p0", dest))
        Menu(Of slCommun.frmMessageCreate)("mnuMessage_Click", Sub(w)
                                                                   Dim cb As ComboBox = CType(w.Controls.Find("cbDest", True)(0), ComboBox)
                                                                   cb.SelectedItem = cb.Items.Cast(Of slBase.cListItem)().First(Function(i) i.ID = dest)
                                                                   w.Controls.Find("tbTitle", True)(0).Text = title
                                                                   w.Controls.Find("tbMessage", True)(0).Text = "Inventaire lundi"
                                                               End Sub)
        ' The message is stored unread.
        Assert.False(CBool(Sa("SELECT lu FROM Message WHERE idPosteDest = @p0 AND title = @p1", dest, title)))
        ' MyPoste is restored from savedPoste in Dispose.
        slBase.defs.MyPoste = New slBase.cPoste With {.PosteId = dest}
        Using r As New slCommun.frmMessage
            r.Show()
            ' dest was just created, so its list is expected to hold this message only. Selecting
            ' it shows the text and marks it read, as the last assert checks.
            CType(r.Controls.Find("lvMessages", True)(0), ListView).Items(0).Selected = True
            Assert.Equal("Inventaire lundi", r.Controls.Find("tbMessage", True)(0).Text)
        End Using
        Assert.True(CBool(Sa("SELECT lu FROM Message WHERE idPosteDest = @p0 AND title = @p1", dest, title)))
    End Sub

    <Fact>
    Public Sub J001_24_TransferQueuesACheckedImageForARemotePosteThenDeletesIt()
        ' Unique folder, image and poste names keep runs from seeing each other's files or rows.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), TestDb.Uniq("img")), img As String = TestDb.Uniq("photo") & ".jpg", desc As String = TestDb.Uniq("Dist")
        IO.Directory.CreateDirectory(dir)
        Using b As New Bitmap(4, 4)
            b.Save(IO.Path.Combine(dir, img), Imaging.ImageFormat.Jpeg)
        End Using
        Dim id As Integer = CInt(Sa("INSERT INTO Poste (description, distant) VALUES (@p0, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", desc))
        cleanup.Add(Sub() Sa("DELETE FROM FileTransfer WHERE idPoste = @p0; DELETE FROM Poste WHERE id = @p0", id))
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' imageDirectory points at the temporary folder holding the new image; cleanup restores it
        ' and deletes the folder.
        Dim saved As String = adminOpt.imageDirectory
        adminOpt.imageDirectory = dir
        cleanup.Add(Sub()
                        adminOpt.imageDirectory = saved : IO.Directory.Delete(dir, True)
                    End Sub)
        Dim queued As Integer = -1
        Menu(Of frmTransfer)("mnuTransfer_Click", Sub(w)
                                                      Dim imgs As CheckedListBox = CType(Fld(w, "lstImages"), CheckedListBox), lp As ListBox = CType(Fld(w, "lstPostes"), ListBox)
                                                      imgs.SetItemChecked(imgs.Items.IndexOf(img), True)
                                                      lp.SetSelected(Enumerable.Range(0, lp.Items.Count).First(Function(i) lp.GetItemText(lp.Items(i)) = desc), True)
                                                      CType(Fld(w, "btTransferPoste"), Button).PerformClick()
                                                      ' Counted inside act, between the two clicks,
                                                      ' because btDeletePoste removes the queued row
                                                      ' before Menu returns.
                                                      queued = CInt(Sa("SELECT COUNT(*) FROM FileTransfer WHERE idPoste = @p0 AND fichier = @p1 AND type = 0", id, img))
                                                      CType(Fld(w, "btDeletePoste"), Button).PerformClick()
                                                  End Sub)
        Assert.Equal(1, queued)
        Assert.Equal(0, CInt(Sa("SELECT COUNT(*) FROM FileTransfer WHERE idPoste = @p0", id)))
    End Sub

    <Fact>
    Public Sub J001_31_TraceConfigTellsThatTheProgramIsMissing()
        ' The unique suffix keeps File.Move from failing on a copy set aside by an earlier run.
        Dim exe As String = IO.Path.Combine(Application.StartupPath, "traceconfig.exe"), aside As String = exe & "." & TestDb.Uniq("absent")
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' le programme de remplacement est mis de côté le temps de l'appel
        If IO.File.Exists(exe) Then IO.File.Move(exe, aside)
        Try
            ' Run instead of Menu: the handler only shows a message box, which Serve records.
            Run(f, "mnuHelpTrace_Click", Nothing, Nothing)
        Finally
            If IO.File.Exists(aside) Then IO.File.Move(aside, exe)
        End Try
        Assert.Contains(messages, Function(m) m.Contains("traceconfig.exe n'a pu être trouvé"))
    End Sub

    ''' <summary>
    ''' Returns the ids of processes whose /proc/&lt;pid&gt;/cmdline, the Linux file holding their
    ''' NUL-separated arguments, contains traceconfig.exe. A process that has ended, or whose file
    ''' can't be read, counts as no match.
    ''' </summary>
    Private Shared Function TraceConfigProcesses() As Integer()
        Return Process.GetProcesses().Where(Function(p)
                                                Try
                                                    Return IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("traceconfig.exe")
                                                Catch ex As Exception
                                                    Return False
                                                End Try
                                            End Function).Select(Function(p) p.Id).ToArray()
    End Function

    <Fact>
    Public Sub J001_31_TraceConfigStartsTheProgram()
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "traceconfig.exe")))
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' Processes running before the click are excluded, so an earlier instance is not counted.
        Dim before As Integer() = TraceConfigProcesses(), started As Integer() = {}
        Run(f, "mnuHelpTrace_Click", Nothing, Nothing)
        ' Polls every 100 ms for up to 10 s, as the program starts in a process of its own.
        Dim until As Date = Now.AddSeconds(10)
        While started.Length = 0 AndAlso Now < until
            Threading.Thread.Sleep(100)
            started = TraceConfigProcesses().Except(before).ToArray()
        End While
        ' New instances are killed before the asserts so none stay running after a failure.
        ' GetProcessById throws ArgumentException for one that has already exited.
        For Each id As Integer In started
            Try
                Process.GetProcessById(id).Kill()
            Catch ex As ArgumentException
            End Try
        Next
        Assert.Single(started)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub J001_31_TraceConfigSavesTheLevelThatTheProgramsTraceReads()
        ' The config file is kept as bytes and written back by cleanup, since saving rewrites it.
        Dim cfg As String = IO.Path.Combine(Application.StartupPath, "SyvozaAdmin.exe.config"), saved As Byte() = IO.File.ReadAllBytes(cfg)
        cleanup.Add(Sub() IO.File.WriteAllBytes(cfg, saved))
        Using w As New traceconfig.frmTraceConfig
            w.Show()
            ' Selecting the program first makes the form load its current level into cbLevel;
            ' Warning is set afterwards so that load does not overwrite it.
            CType(Fld(w, "cbProgram"), ComboBox).SelectedItem = "SyvozaAdmin.exe"
            CType(Fld(w, "cbLevel"), ComboBox).SelectedItem = "Warning"
            CType(Fld(w, "btSave"), Button).PerformClick()
        End Using
        ' CBaseTrace lit son commutateur dans le fichier de configuration du programme : un domaine qui a ce fichier
        Dim d As AppDomain = AppDomain.CreateDomain("SyvozaAdmin", Nothing, New AppDomainSetup With {.ApplicationBase = Application.StartupPath, .ConfigurationFile = cfg})
        Dim log As String
        slBase.CBaseTrace.Close() ' son fichier est celui de ce domaine-ci
        Try
            ' DoCallBack runs the Shared TraceInfoAndWarning in the new domain, which needs no
            ' instance of this class there; the log text comes back through SetData and GetData.
            d.DoCallBack(AddressOf TraceInfoAndWarning)
            log = CStr(d.GetData("log"))
        Finally
            AppDomain.Unload(d)
        End Try
        ' The Warning line is kept and the Info line dropped, because the saved switch level
        ' Warning (2) is below Info (3).
        Assert.Contains("warning-line", log)
        Assert.DoesNotContain("info-line", log)
    End Sub

    ''' <summary>
    ''' Runs in the other domain: writes one Info and one Warning line, closes the trace before
    ''' reading its file, and stores the file's text under "log".
    ''' </summary>
    Private Shared Sub TraceInfoAndWarning()
        Dim tr As slBase.CBaseTrace = slBase.CBaseTrace.GetTracePtr()
        tr.TraceMsg("info-line", TraceLevel.Info)
        tr.TraceMsg("warning-line", TraceLevel.Warning)
        slBase.CBaseTrace.Close()
        AppDomain.CurrentDomain.SetData("log", IO.File.ReadAllText(tr.FileName))
    End Sub

    <Fact>
    Public Sub J001_32_SqlTraceStartGivesATraceIdAndStopClosesIt()
        Dim ini As String = IO.Path.Combine(Application.StartupPath, "Traces", "ActivityTrace.ini")
        Dim id As Integer = -1, startStatus As Object = Nothing, afterStop As Integer = 0
        Menu(Of frmSQLTrace)("mnuHelpSQLTrace_Click", Sub(w)
                                                          CType(Fld(w, "btStart"), Button).PerformClick()
                                                          ' traceId is read from the window after each click:
                                                          ' a positive id while the trace runs, -1 after stop.
                                                          id = CInt(Fld(w, "traceId"))
                                                          ' status is read before btStop, which changes it
                                                          ' from 1 to 2.
                                                          startStatus = Sa("SELECT status FROM SqlTrace WHERE id = @p0", id)
                                                          CType(Fld(w, "btStop"), Button).PerformClick()
                                                          afterStop = CInt(Fld(w, "traceId"))
                                                      End Sub)
        ' Deletes the SqlTrace row and the ini file written at start.
        cleanup.Add(Sub()
                        Sa("DELETE FROM SqlTrace WHERE id = @p0", id)
                        IO.File.Delete(ini)
                    End Sub)
        Assert.True(id > 0)
        Assert.Equal(1, CInt(startStatus))
        Assert.Equal(2, CInt(Sa("SELECT status FROM SqlTrace WHERE id = @p0", id)))
        Assert.Equal(-1, afterStop)
        ' Backslashes become slashes on both sides, so the separator stored doesn't matter.
        Assert.Equal(ini.Replace("\", "/"), CStr(Sa("SELECT traceini FROM SqlTrace WHERE id = @p0", id)).Replace("\", "/"))
        Assert.Contains("@events            = 10,11,12,13,16,17,19,33,55", IO.File.ReadAllText(ini))
    End Sub

    <Fact>
    Public Sub J001_32_SqlTraceSendWithoutATraceFileSaysSo()
        ' Precondition: no trace file exists, so Send must report that it is missing.
        Assert.False(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Traces", "ActivityTrace.trc")))
        Menu(Of frmSQLTrace)("mnuHelpSQLTrace_Click", Sub(w) CType(Fld(w, "btSend"), Button).PerformClick())
        Assert.Contains(messages, Function(m) m.Contains("Impossible de trouver le fichier de trace"))
    End Sub

    <Fact>
    Public Sub J001_34_AboutShowsTheProgramVersion()
        Dim v As String = Nothing
        Menu(Of slCommun.frmAbout)("mnuAbout_Click", Sub(w) v = w.Controls.Find("lblVersion", True)(0).Text)
        ' Three dot-separated numbers, as in "Version 1.2.3".
        Assert.Matches("^Version \d+\.\d+\.\d+$", v)
    End Sub


    <Fact>
    Public Sub J001_33_TeamViewerAsksBeforeDownloadingAndNoStopsThere()
        ' Precondition: the program file is absent from the folder above the program.
        Assert.False(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "..", "TeamViewer.exe")))
        If f Is Nothing Then f = New frmAdmin : f.Show()
        ' Serve answers No to the download question; a single message means nothing else was shown
        ' after the refusal.
        answer = DialogResult.No
        Run(f, "mnuHelpTeamViewer_Click", Nothing, Nothing)
        Assert.Single(messages)
        Assert.Contains("n'a pas encore été téléchargée", messages(0))
    End Sub

    ''' <summary>
    ''' Finds the row whose column 1 holds the poste id (rows from 2) and the column whose row 1
    ''' holds the shop id (columns from 2), keeping the last match of each, and sets that check cell
    ''' to True. An r or c left at -1 fails the assert.
    ''' </summary>
    Private Shared Sub Tick(ByVal w As Form, ByVal idPoste As Integer, ByVal idMag As Integer)
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(w.Controls.Find("fgResult", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
        Dim r As Integer = -1, c As Integer = -1
        For i As Integer = 2 To g.Rows.Count - 1
            If CInt(g(i, 1)) = idPoste Then r = i
        Next
        For j As Integer = 2 To g.Cols.Count - 1
            If CInt(g(1, j)) = idMag Then c = j
        Next
        Assert.True(r > 0 AndAlso c > 0, "poste ou magasin absent de la grille")
        g(r, c) = True
    End Sub
End Class
