' Drives a search window built on frmBaseRech, and several program forms, against a live database,
' checking their grids and the rows they write. frmRechMagTest supplies the column list and a
' FillGrid that reads type 2 FournMag rows filtered by gMagSelector, so its grid can be compared
' with SQL aggregates over the same table. Each test inserts rows, resets the global selectors,
' shows a form modally and acts on it from a callback that receives each dialog. Run posts that
' work onto the form with BeginInvoke and rethrows the first failure once ShowDialog returns.
' OnFreshDemoBase recreates a database with a script, logs in on it and swaps the license for the
' duration of one action.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.Admin
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.Detail.dtStock
Imports Xunit

''' <summary>Syvoza.slBaseGrid : une fenêtre de recherche sur frmBaseRech, ouverte sous Xvfb.</summary>
Public Class BaseGridTests
    Implements IDisposable

    ''' <summary>Recherche des magasins sélectionnés, comme les fenêtres de recherche des programmes.</summary>
    Private Class frmRechMagTest
        Inherits frmBaseRech
        ''' <summary>
        ''' Set by ZoomGrid to column 1 of the zoomed row, so the test can read which store was
        ''' zoomed without a detail window opening.
        ''' </summary>
        Public Zoomed As String
        Public Sub New()
            ' Column indexes matter: FillGrid writes reader columns 0 to 2 into these positions,
            ' the test reads the sum from column 2 at the total row, and it expects column 0 to be
            ' hidden.
            colList = New cGridColDesc() {
                New cGridColDesc("id", cGridColDesc.gridColType.HiddenKey, COL_HIDDEN),
                New cGridColDesc("Magasin", cGridColDesc.gridColType.texte),
                New cGridColDesc("Position", cGridColDesc.gridColType.cInt, COL_TOTAL)}
            ' With a total row the grid holds one row more than the header and the stores, which
            ' the row-count assertion counts; the test reads the sum at the row index exposed by
            ' Total.
            hasTotalRow = True
            totalLabelCol = 1
        End Sub
        ''' <summary>
        ''' Returns the number of rows added, one per reader row, between BeginDatabaseSearch and
        ''' EndDatabaseSearch.
        ''' </summary>
        Protected Overrides Function FillGrid() As Integer
            BeginDatabaseSearch()
            Dim n As Integer
            ' An empty filter adds no AND clause, so every type 2 row is listed.
            Dim filter As String = gMagSelector.BuildElemFilter("id")
            ' ORDER BY id makes the first data row the lowest-id store, which the test compares
            ' with a TOP 1 query using the same ordering.
            Using c As New SqlCommand("SELECT id, raison_sociale, pos FROM FournMag WHERE type = 2" & If(filter = "", "", " AND " & filter) & " ORDER BY id", gTxMgr.cx)
                Using r As SqlDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim row As Row = fgResult.Rows.Add()
                        ' Copies the three reader columns by position into grid columns 0 to 2; n
                        ' counts the rows for the return value.
                        row(0) = r(0) : row(1) = r(1) : row(2) = r(2)
                        n += 1
                    End While
                End Using
            End Using
            EndDatabaseSearch()
            Return n
        End Function
        Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
            ' Records the store name instead of opening anything.
            Zoomed = CStr(gridRow(1))
        End Sub
        ''' <summary>
        ''' Makes the zoomed row current first, then calls the protected ZoomGrid so the test can
        ''' trigger a zoom from outside the class.
        ''' </summary>
        Public Sub Zoom(ByVal r As Integer)
            fgResult.Row = r
            ZoomGrid(fgResult.Rows(r))
        End Sub
        Public ReadOnly Property Grid As C1FlexGrid
            Get
                Return fgResult
            End Get
        End Property
        ''' <summary>
        ''' Exposes the protected totalRow, the index of the total line in fgResult.
        ''' </summary>
        Public ReadOnly Property Total As Integer
            Get
                Return totalRow
            End Get
        End Property
    End Class

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test connects here and disconnects in
    ''' Dispose.
    ''' </summary>
    Public Sub New()
        Connect()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gTxMgr.Disconnect()
    End Sub

    ''' <summary>
    ''' Inserts a type 2 row, the type FillGrid lists, named from the first 10 hex digits of a new
    ''' GUID so names do not collide; the batch's SELECT returns the new identity.
    ''' </summary>
    Private Shared Function NewStore(ByVal pos As Integer) As Integer
        Using c As New SqlCommand("INSERT INTO FournMag (type, raison_sociale, pos) VALUES (2, @n, @p); SELECT CAST(SCOPE_IDENTITY() AS int)", gTxMgr.cx)
            c.Parameters.AddWithValue("@n", "Rech" & Guid.NewGuid.ToString("N").Substring(0, 10))
            c.Parameters.AddWithValue("@p", pos)
            Return CInt(c.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub BaseRech_Opens_SearchFillsGridAndTotal()
        ' Other type 2 rows may already exist, so the assertions below compare with counts and
        ' sums over the whole table rather than with 2 and 7.
        NewStore(3)
        NewStore(4)
        ' The selector is created after the inserts so its list holds the new stores.
        slBase.defs.MyPoste = Nothing
        gMagSelector = New cMagSel
        Dim rows, total As Integer
        Dim noResultShown As Boolean = True, closeShown As Boolean
        Using f As New frmRechMagTest
            ' The callback clicks Search, reads the no-result label, row count and total, zooms
            ' the first data row (index Rows.Fixed), checks the Close button's position and clicks
            ' it, which makes ShowDialog return Cancel.
            Using SlBaseTests.OnEachDialog(Sub(dlg)
                                               SlBaseTests.Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                               noResultShown = SlBaseTests.Ctl(Of Label)(dlg, "lblNoResult").Visible
                                               rows = f.Grid.Rows.Count
                                               ' Reads column 2 (Position) at the total row; it
                                               ' must equal SUM(pos).
                                               total = CInt(f.Grid(f.Total, 2))
                                               f.Zoom(f.Grid.Rows.Fixed)
                                               Dim bt As Button = SlBaseTests.Ctl(Of Button)(dlg, "btClose")
                                               ' Maps the button's bounds to screen coordinates and
                                               ' back into the dialog's client space;
                                               ' Rectangle.Contains is True only when the whole
                                               ' button lies inside the visible client area.
                                               closeShown = dlg.ClientRectangle.Contains(dlg.RectangleToClient(bt.RectangleToScreen(bt.ClientRectangle)))
                                               bt.PerformClick()
                                           End Sub)
                Assert.Equal(DialogResult.Cancel, f.ShowDialog())
            End Using
            Assert.False(noResultShown)
            Assert.True(closeShown)
            Assert.False(f.Grid.Cols(0).Visible)
            ' The zoomed first data row must be the lowest-id type 2 store.
            Assert.Equal(CStr(New SqlCommand("SELECT TOP 1 raison_sociale FROM FournMag WHERE type = 2 ORDER BY id", gTxMgr.cx).ExecuteScalar()), f.Zoomed)
        End Using
        ' Ligne de titres, une ligne par magasin, ligne de total.
        Assert.Equal(CInt(New SqlCommand("SELECT COUNT(*) FROM FournMag WHERE type = 2", gTxMgr.cx).ExecuteScalar()) + 2, rows)
        ' Each store adds its pos to the total, so the total row must equal the table's SUM(pos).
        Assert.Equal(CInt(New SqlCommand("SELECT SUM(pos) FROM FournMag WHERE type = 2", gTxMgr.cx).ExecuteScalar()), total)
    End Sub

    Private Shared Function Ins(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    Private Shared Function NewArticle(ByVal idMod As Integer) As Long
        ' Article ids are inserted explicitly, so the next id is taken as MAX(id) + 1 before the
        ' INSERT.
        Dim id As Long = CLng(Sql("SELECT MAX(id) + 1 FROM Article"))
        Sql("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", id, idMod)
        Return id
    End Function

    Private Shared Sub SelectMags(ByVal ParamArray ids() As Integer)
        ' Resets the poste, global options and store selector, then gives the selector exactly the
        ' listed ids.
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        gGlobalOptions = New cGlobalOptions
        gMagSelector = New cMagSel
        ' SetSelection is non-public on cBaseElemSel, so it is called through reflection with the
        ' ids as a List(Of Integer).
        GetType(cBaseElemSel).GetMethod("SetSelection", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gMagSelector, New Object() {ids.ToList()})
    End Sub

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        SlBaseTests.Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Ouvre show() ; act agit sur main puis la ferme, inner sur les autres fenêtres (fermées s'il rend False).</summary>
    Private Shared Sub Run(ByVal show As Func(Of DialogResult), ByVal main As Form, ByVal act As Action(Of Form), Optional ByVal inner As Func(Of Form, Boolean) = Nothing)
        ' Exceptions thrown inside the posted work would surface in the message loop, not here;
        ' err keeps the first one and it is rethrown after show returns.
        Dim err As Exception = Nothing
        ' BeginInvoke queues the work on the form's UI thread so it runs once the form is shown
        ' and its current handler has finished.
        Using SlBaseTests.OnEachDialog(Sub(f) f.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    ' main gets act and is then closed; another form is closed when inner is
                    ' absent or returns False, and left open when inner returns True, so it can
                    ' close itself through its own buttons.
                    If f Is main Then
                        act(f)
                        f.Close()
                    ElseIf inner Is Nothing OrElse Not inner(f) Then
                        f.Close()
                    End If
                Catch ex As Exception
                    ' The failing form is still closed so ShowDialog returns and the test does not
                    ' hang.
                    err = If(err, ex)
                    f.Close()
                End Try
            End Sub)))
            show()
        End Using
        If err IsNot Nothing Then Throw err
    End Sub

    ''' <summary>J-005-7 : stock en commande de deux modèles : une ligne de regroupement au-dessus des lignes de chacun, de P.A.M. total / quantité.</summary>
    <Fact>
    Public Sub StockCom_DeuxModeles_UneLigneDeRegroupementChacun()
        Dim fourn As Integer = Ins("INSERT INTO FournMag (type, raison_sociale) VALUES (1, @p0)", Uniq("F"))
        Dim mag As Integer = NewStore(1)
        Dim idCom As Integer = Ins("INSERT INTO Commande (idFourn, idMag, numero, dateCom, dateLiv) VALUES (@p0, @p1, 'N1', @p2, @p2)", fourn, mag, Date.Today)
        ' 10 à 5 et 30 à 7 : 260 pour 40, soit 6,5 ; 1 à 2 et 3 à 6 : 20 pour 4, soit 5.
        Dim expected As New Dictionary(Of String, Double)
        ' Each array is quantity, price, quantity, price for the two order lines of one model;
        ' VB's / returns a Double, so the weighted average 260 / 40 gives 6.5 rather than a
        ' truncated integer.
        For Each l As Integer() In {New Integer() {10, 5, 30, 7}, New Integer() {1, 2, 3, 6}}
            Dim nom As String = Uniq("Mod")
            Dim idMod As Integer = Ins("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1)", nom, fourn)
            ' i takes 0 and 2, picking each quantity and price pair; the ordered and remaining
            ' quantities both get the same value.
            For i As Integer = 0 To 2 Step 2
                Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat) VALUES (@p0, @p1, @p2, @p2, @p3)", idCom, NewArticle(idMod), l(i), l(i + 1))
            Next
            expected.Add(nom, (l(0) * l(1) + l(2) * l(3)) / (l(0) + l(2)))
        Next
        SelectMags(mag)
        Dim nodes As New Dictionary(Of String, Double)
        Using frm As New frmStockComRecherche
            Run(Function() frm.ShowDialog(False), frm, Sub(f)
                    SlBaseTests.Ctl(Of CheckBox)(f, "chkDispCoul").Checked = False
                    SlBaseTests.Ctl(Of CheckBox)(f, "chkDispBC").Checked = False
                    Click(f, "btSearch")
                    Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
                    ' Only group (node) rows are kept, keyed by column 3 with the value of column
                    ' 13; Dictionary.Add would throw if two node rows shared a name.
                    For r As Integer = g.Rows.Fixed To g.Rows.Count - 2 ' sans la ligne de total
                        If g.Rows(r).IsNode Then nodes.Add(CStr(g(r, 3)), CDbl(g(r, 13)))
                    Next
                End Sub)
        End Using
        ' xUnit compares the two dictionaries by content, so the grid must show exactly one group
        ' row per model with the expected value.
        Assert.Equal(expected, nodes)
    End Sub

    ''' <summary>J-005-17 : saisie groupée d'un seuil avec deux magasins : écrite pour le modèle dans les deux.</summary>
    <Fact>
    Public Sub Seuils_SaisieGroupee_DeuxMagasins()
        Dim fourn As Integer = Ins("INSERT INTO FournMag (type, raison_sociale) VALUES (1, @p0)", Uniq("F"))
        Dim mags() As Integer = {NewStore(1), NewStore(2)}
        Dim idArt As Long = NewArticle(Ins("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1)", Uniq("Mod"), fourn))
        For Each m As Integer In mags
            ' Both stores get a stock row for the article, so a grouped entry can write to both.
            Sql("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy) VALUES (@p0, @p1, 3, 10)", idArt, m)
        Next
        SelectMags(mags)
        Using frm As New frmSeuilSaisie
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                    Click(f, "btSearch")
                    Click(f, "btSaisieGroupee")
                End Sub, Function(d)
                    ' The threshold dialog gets threshold 1 checked and set to 7 before OK; every
                    ' form except a message box is left open so it closes itself, while message
                    ' boxes are closed by Run.
                    If TypeOf d Is frmModifSeuils Then
                        SlBaseTests.Ctl(Of CheckBox)(d, "chkSeuil1").Checked = True
                        SlBaseTests.Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbSeuil").Value = 7
                        Click(d, "btOK")
                    End If
                    Return Not TypeOf d Is frmMessageBox
                End Function)
        End Using
        ' One grouped entry must write alarm1 = 7 for the article in both stores.
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM StockMag WHERE idArt = @p0 AND alarm1 = 7", idArt)))
    End Sub

    ''' <summary>Clic de la souris dans la colonne col de la ligne r, là où la grille la dessine.</summary>
    Friend Shared Sub ClickCell(ByVal g As C1FlexGrid, ByVal r As Integer, ByVal col As Integer)
        ' Scans every pixel of the grid with HitTest and keeps the first point inside the target
        ' cell; First throws if the cell is not drawn anywhere in the control.
        Dim p As Point = (From y In Enumerable.Range(0, g.Height) From x In Enumerable.Range(0, g.Width)
                          Let ht = g.HitTest(x, y) Where ht.Row = r AndAlso ht.Column = col Select New Point(x, y)).First()
        For Each m As String In {"OnMouseDown", "OnMouseUp"}
            ' Calls the protected OnMouseDown and OnMouseUp through reflection so the grid handles
            ' a left click at that point without going through the system input queue.
            GetType(Control).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
    End Sub

    ''' <summary>act sur une base neuve PostesTest, session Admin, que la licence DEMO (une caisse) laisse ouvrir Postes et magasins (sans magasin).</summary>
    Friend Shared Sub OnFreshDemoBase(ByVal act As Action)
        ' Standard output is read to the end before WaitForExit so a full pipe cannot block the
        ' script; a nonzero exit code fails the test.
        Using p As Process = Process.Start(New ProcessStartInfo("bash", "../db/create-testdb PostesTest") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The old connection is dropped and the database name set before the options are reloaded
        ' and Admin logs in on the new base.
        gTxMgr.Disconnect()
        commandLineDatabaseName = "PostesTest"
        gDBConfigMgr.LoadOptions()
        Assert.True(gTxMgr.Login("Admin"))
        ' License string and manager are saved here and restored in Finally, even when act throws.
        Dim savedLic As String = adminOpt.licenseString, savedMgr As cLicMgr = licenseMgr
        adminOpt.licenseString = "DEMO" : licenseMgr = New cLicMgr
        Try
            act()
        Finally
            adminOpt.licenseString = savedLic : licenseMgr = savedMgr
        End Try
    End Sub

    ''' <summary>J-001-19 : Postes et magasins : les boutons suivent la ligne cliquée (poste détail, puis caisse et son magasin).</summary>
    <Fact>
    Public Sub Postes_LesBoutonsSuiventLaLigneCliquee()
        Dim states As New List(Of String)
        OnFreshDemoBase(Sub()
                            Using frm As New frmPostes
                                Run(AddressOf frm.ShowDialog, frm, Sub(f)
                                        Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
                                        ' First the row whose store column is empty, then the
                                        ' DEMO_CAISSE row; after each click the names of the
                                        ' enabled buttons are joined in a fixed order, giving the
                                        ' two strings asserted below.
                                        For Each mag As String In {"", "DEMO_CAISSE"}
                                            ' Picks the first data row whose store column equals
                                            ' mag and clicks its name column.
                                            ClickCell(g, Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).First(Function(r) CStr(g(r, frmPostes.coldef.nomMag)) = mag), frmPostes.coldef.nom)
                                            states.Add(String.Join(",", {"btEditMag", "btDeleteMag", "btAddCaisse", "btDelCaisse", "btDelDetail"}.Where(Function(b) SlBaseTests.Ctl(Of Button)(f, b).Enabled)))
                                        Next
                                    End Sub)
                            End Using
                        End Sub)
        Assert.Equal(New String() {"btDelDetail", "btEditMag,btDeleteMag,btAddCaisse,btDelCaisse"}, states.ToArray())
    End Sub

    ''' <summary>Issue 61 : premier lancement sur une base qui a un magasin et aucun poste : sa caisse, créée et enregistrée, se renomme dans la même fenêtre et OK enregistre le nouveau nom.</summary>
    <Fact>
    Public Sub Postes_PremierLancement_RenommeLaCaisseCreee()
        Dim names As Object = Nothing
        OnFreshDemoBase(Sub()
                            ' A type 2 row gives the new base one store and no poste.
                            Sql("INSERT INTO FournMag (type, raison_sociale) VALUES (2, 'Lyon')")
                            Assert.Equal(slSQL.cSQLServerMgr.SQLRetCodeEnum.SQLOK, serverMgr.SetServer(gDBConfigMgr.server, "Admin"))
                            Using frm As New frmPostes
                                Run(AddressOf frm.ShowDialog, frm, Sub(f)
                                        Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
                                        ClickCell(g, Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).First(Function(r) CStr(g(r, frmPostes.coldef.nomMag)) = "Lyon"), frmPostes.coldef.nom)
                                        Click(f, "btRename")
                                        Click(f, "btOK")
                                    End Sub, Function(d)
                                        ' The name dialog gets the new name and OK; message boxes
                                        ' are left to Run to close.
                                        If TypeOf d Is frmEnterName Then
                                            SlBaseTests.Ctl(Of TextBox)(d, "tbName").Text = "Paris"
                                            Click(d, "btOK")
                                        End If
                                        Return Not TypeOf d Is frmMessageBox
                                    End Function)
                            End Using
                            ' Joins each store name with the description of its poste; Sql returns
                            ' one value.
                            names = Sql("SELECT m.raison_sociale + ' ' + p.description FROM Poste p JOIN FournMag m ON m.id = p.idMag")
                        End Sub)
        ' Both the store name and the created poste's description must carry the name typed in the
        ' dialog.
        Assert.Equal("Paris Paris_1", names)
    End Sub
End Class
