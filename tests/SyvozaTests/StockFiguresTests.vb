' Checks the figures that the stock windows show against values worked out by hand from rows the
' tests insert. The constructor connects and resets the workstation and global options. It then
' creates two shops, Nord and Sud, and one supplier, and selects both shops in gMagSelector. Each
' test seeds articles and delivery or order slips with NewArt and Bon, may narrow the shop
' selection, and opens a window through Run, whose act clicks search and copies grid cells into a
' list. Assertions run only after the window has closed, usually on sorted copies so that the
' grid's row order does not matter.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.Detail.dtStock
Imports Xunit

''' <summary>Chiffres des fenêtres de stock avec deux magasins, Nord et Sud, calculés à la main.</summary>
Public Class StockFiguresTests
    Implements IDisposable

    ''' <summary>
    ''' Ids of the two shops (type 2) and the supplier (type 1) made for this instance; xUnit builds
    ''' a new instance for each test, so every test gets fresh rows.
    ''' </summary>
    Private ReadOnly nord, sud, fourn As Integer
    ''' <summary>
    ''' Nord's unique name is kept because several assertions compare shop-name cells with it.
    ''' </summary>
    Private ReadOnly nomNord As String

    ''' <summary>Sélection de magasins choisie par le test (sans le dialogue de choix).</summary>
    Private Class cTestMagSel
        Inherits cMagSel
        ''' <summary>
        ''' The ids go straight to SetSelection in the order given, so a test can fix the shop
        ''' selection without opening the choice dialog.
        ''' </summary>
        Public Sub New(ByVal ParamArray ids() As Integer)
            SetSelection(ids.ToList())
        End Sub
    End Class

    Public Sub New()
        Connect()
        ' The workstation and global options are replaced, so settings left by an earlier test in
        ' the same process do not carry over.
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        gGlobalOptions = New cGlobalOptions
        nomNord = Uniq("Nord")
        nord = NewFournMag(2, nomNord)
        sud = NewFournMag(2, Uniq("Sud"))
        fourn = NewFournMag(1, Uniq("Alpha"))
        ' The default selection is both shops; tests that need Nord alone replace gMagSelector
        ' before opening their window.
        gMagSelector = New cTestMagSel(nord, sud)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the connection opened by Connect; the rows inserted by the test are left in the
        ' database.
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function NewId(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        ' SELECT SCOPE_IDENTITY() runs in the same batch as the insert, so the identity that
        ' insert created is what comes back; args bind to @p0, @p1… in order.
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    Private Shared Function NewFournMag(ByVal type As Integer, ByVal nom As String) As Integer
        ' In these tests type 1 makes a supplier, 2 a shop and 3 a client; only the type and the
        ' name vary.
        Return NewId("INSERT INTO FournMag (type, raison_sociale, initiales) VALUES (@p0, @p1, 'XX')", type, nom)
    End Function

    ''' <summary>Article d'un modèle (nouveau si idMod = 0) du fournisseur ; stock (quantité, PAM) à Nord puis à Sud.</summary>
    Private Function NewArt(ByRef idMod As Integer, ByVal qNord As Integer, ByVal qSud As Integer, ByVal pam As Double) As Long
        ' idMod is ByRef: when it is 0 a model of the supplier is created and written back, so a
        ' second call with the same variable adds another article to that model.
        If idMod = 0 Then idMod = NewId("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1)", Uniq("M"), fourn)
        ' Article ids are not generated by the database here: the new id is one past the current
        ' maximum.
        Dim id As Long = CLng(Sql("SELECT MAX(id) + 1 FROM Article"))
        Sql("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", id, idMod)
        ' One statement inserts both stock rows: p0 id, p1 Nord, p2 qNord, p3 Sud, p4 pam, p5
        ' qSud. Both shops therefore share the same average price, and each gets threshold alarm1
        ' = 5. E.g. NewArt(idMod, 1, 1, 10) gives stock 1 against threshold 5 in each shop.
        Sql("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, alarm1) VALUES (@p0, @p1, @p2, @p4, 5), (@p0, @p3, @p5, @p4, 5)", id, nord, qNord, sud, pam, qSud)
        Return id
    End Function

    Private Shared Sub Bon(ByVal table As String, ByVal type As Integer, ByVal idMag As Integer, ByVal idFourn As Integer, ByVal idArt As Long, ByVal qte As Integer)
        ' Any table name other than "Livraison" makes an order; type is used only for deliveries.
        If table = "Livraison" Then
            Dim l As Integer = NewId("INSERT INTO Livraison (type, idMag, idFourn, dateLivr) VALUES (@p0, @p1, @p2, @p3)", type, idMag, idFourn, Today)
            Sql("INSERT INTO LigneLivr (idLivr, idArt, quantite) VALUES (@p0, @p1, @p2)", l, idArt, qte)
        Else
            ' An order dated and due today whose line has remaining quantity equal to ordered
            ' quantity (both @p2) at purchase price 10, so the whole quantity still counts as on
            ' order.
            Dim c As Integer = NewId("INSERT INTO Commande (idFourn, idMag, dateCom, dateLiv) VALUES (@p0, @p1, @p2, @p2)", idFourn, idMag, Today)
            Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat) VALUES (@p0, @p1, @p2, @p2, 10)", c, idArt, qte)
        End If
    End Sub

    ''' <summary>Ouvre la fenêtre par show ; act la remplit et lance sa recherche ; les autres fenêtres passent par other.</summary>
    Private Shared Sub Run(ByVal frm As Form, ByVal show As Func(Of DialogResult), ByVal act As Action(Of Form), Optional ByVal other As Action(Of Form) = Nothing)
        ' err carries an exception raised by act or other out of the hook; it is rethrown only
        ' after the dialog has closed and the hook is disposed, so a failing assertion cannot
        ' leave a modal window open.
        Dim err As Exception = Nothing
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           Try
                                               ' frm is matched by reference; every other window
                                               ' the test triggers goes to other, or is only closed
                                               ' when other is Nothing.
                                               If f Is frm Then act(f) Else If other IsNot Nothing Then other(f)
                                           Catch ex As Exception
                                               err = ex
                                           End Try
                                           ' Closing whatever is still visible after its handler
                                           ' lets the ShowDialog that opened it return.
                                           If f.Visible Then f.Close()
                                       End Sub)
            show()
        End Using
        ' The exception raised in the window becomes the inner exception of the one thrown here.
        If err IsNot Nothing Then Throw New Exception("Fenêtre", err)
    End Sub

    Private Shared Function Grid(ByVal f As Control) As C1FlexGrid
        ' Each window checked here shows its results in a grid named fgResult.
        Return SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
    End Function

    Private Shared Function Row(ByVal g As C1FlexGrid, ByVal r As Integer, ByVal ParamArray cols() As Integer) As String
        ' Cells are joined with "|" in the order of cols, and an empty cell gives an empty field;
        ' e.g. Row(g, r, 3, 1) gives the quantity, then "|", then the shop name.
        Return String.Join("|", cols.Select(Function(c) Convert.ToString(g(r, c))))
    End Function

    ''' <summary>J-005-1 : avec Nord seul, l'historique n'a que ses mouvements (livraison +4, vente client -1), sous son nom ; les libellés disent code et stock.</summary>
    <Fact>
    Public Sub HistArt_OnlyTheSelectedShopsRows_WithTheShopsName()
        ' cli is a client (type 3); the type 5 slip with it below is a sale from Nord.
        Dim idMod As Integer, cli As Integer = NewFournMag(3, Uniq("Client"))
        Dim art As Long = NewArt(idMod, 3, 2, 10)
        Bon("Livraison", 1, nord, fourn, art, 4)
        Bon("Livraison", 5, nord, cli, art, 1)
        ' Sud's delivery of 6 and its inventory gap of −2 must not appear, since only Nord is
        ' selected before the window opens.
        Bon("Livraison", 1, sud, fourn, art, 6)
        Dim idLog As Integer = NewId("INSERT INTO InventLog (idMag, dateOp) VALUES (@p0, @p1)", sud, Today)
        Sql("INSERT INTO InventLogDetail (idLog, idArt, ecart) VALUES (@p0, @p1, -2)", idLog, art)
        gMagSelector = New cTestMagSel(nord)
        Dim rows As New List(Of String), labels As String = Nothing
        Using frm As New frmHistArt
            Run(frm, AddressOf frm.ShowDialog, Sub(f)
                                                   SlBaseTests.Ctl(Of TextBox)(f, "tbCodeBarre").Text = CStr(art)
                                                   SlBaseTests.Ctl(Of CheckBox)(f, "chkToutesPeriodes").Checked = True
                                                   SlBaseTests.Ctl(Of Button)(f, "btSearch").PerformClick()
                                                   Dim g = Grid(f)
                                                   For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                       ' Only movement rows hold a Date in column 0; column
                                                       ' 3 is the quantity and column 1 the shop name.
                                                       If TypeOf g(r, 0) Is Date Then rows.Add(Row(g, r, 3, 1))
                                                   Next
                                                   labels = SlBaseTests.Ctl(Of Label)(f, "Label1").Text & "|" & SlBaseTests.Ctl(Of Label)(f, "Label2").Text
                                               End Sub)
        End Using
        rows.Sort()
        Assert.Equal({"-1|" & nomNord, "4|" & nomNord}, rows.ToArray())
        Assert.Equal("Code article|Stock :", labels)
    End Sub

    ''' <summary>J-005-16 : P.A. moyen = valeur du stock / quantité : Nord (2 × 20 + 3 × 12) / 5 = 15,20 ; Sud 20 / 1 = 20.</summary>
    <Fact>
    Public Sub SeuilSaisie_PAMoyen_IsTheStockValueOverTheQuantity()
        Dim idMod As Integer
        ' Both calls share idMod, so the two articles belong to one model and the window sums them
        ' per shop.
        NewArt(idMod, 2, 1, 20)
        NewArt(idMod, 3, 0, 12)
        Dim nomMod As String = CStr(Sql("SELECT nom FROM Model WHERE id = @p0", idMod))
        Dim rows As New List(Of String)
        Using frm As New frmSeuilSaisie
            Run(frm, AddressOf frm.ShowDialog, Sub(f)
                                                   SlBaseTests.Ctl(Of Button)(f, "btSearch").PerformClick()
                                                   Dim g = Grid(f)
                                                   For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                       ' Node (outline) rows are skipped; data rows of the
                                                       ' model give quantity (7), average price (11) and
                                                       ' shop name (6).
                                                       If Convert.ToString(g(r, 5)) = nomMod AndAlso Not g.Rows(r).IsNode Then rows.Add(Row(g, r, 7, 11, 6))
                                                   Next
                                               End Sub)
        End Using
        rows.Sort()
        ' Sud's name is read back from the database because only Nord's is kept in a field.
        Assert.Equal({"1|20|" & CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", sud)), "5|15,2|" & nomNord}, rows.ToArray())
    End Sub

    ''' <summary>J-005-20 : stock en commande ajouté : à Nord, la commande fournisseur (2) compte, la commande client (3) non : 1 + 2 - 5 = -2.</summary>
    <Fact>
    Public Sub SeuilRech_StockOnOrder_LeavesOutCustomerOrders()
        Dim idMod As Integer, cli As Integer = NewFournMag(3, Uniq("Client"))
        Dim art As Long = NewArt(idMod, 1, 1, 10)
        ' The type argument is ignored for orders; what separates the two orders is the partner:
        ' fourn is a supplier and cli a client, each due today with the whole quantity remaining.
        Bon("Commande", 0, nord, fourn, art, 2)
        Bon("Commande", 0, nord, cli, art, 3)
        Dim rows As New List(Of String)
        Using frm As New frmSeuilRech
            Run(frm, AddressOf frm.ShowDialog, Sub(f)
                                                   SlBaseTests.Ctl(Of CheckBox)(f, "chkStockCom").Checked = True
                                                   SlBaseTests.Ctl(Of Button)(f, "btSearch").PerformClick()
                                                   Dim g = Grid(f)
                                                   For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                       ' Columns 15, 10, 11 and 13 hold shop id, stock,
                                                       ' stock on order and the gap to the threshold 5 set
                                                       ' by NewArt; Sud has no order, so 1 + 0 − 5 = −4.
                                                       If Not g.Rows(r).IsNode AndAlso Convert.ToString(g(r, 1)) = CStr(art) Then rows.Add(Row(g, r, 15, 10, 11, 13))
                                                   Next
                                               End Sub, Sub(d) SlBaseTests.Ctl(Of Button)(d, "btOK").PerformClick())
        End Using
        rows.Sort()
        Assert.Equal({nord & "|1|2|-2", sud & "|1|0|-4"}, rows.ToArray())
    End Sub

    ''' <summary>J-005-13 : les lignes d'Alpha (Nord 3, Sud 4), séparées par une commande d'un autre fournisseur, donnent une seule ligne : 3 et 4.</summary>
    <Fact>
    Public Sub RepartStockComMag_OneRowPerSupplier()
        Dim idMod As Integer
        ' Zero stock in both shops, so only the orders feed this window.
        Dim art As Long = NewArt(idMod, 0, 0, 10)
        Bon("Commande", 0, nord, fourn, art, 3)
        ' The Beta order is inserted between Alpha's two, so Alpha's lines are not consecutive in
        ' insertion order.
        Bon("Commande", 0, nord, NewFournMag(1, Uniq("Beta")), art, 1)
        Bon("Commande", 0, sud, fourn, art, 4)
        Dim nomF As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", fourn))
        Dim rows As New List(Of String)
        Using frm As New frmRepartStockComMag
            Run(frm, AddressOf frm.ShowDialog, Sub(f)
                                                   SlBaseTests.Ctl(Of Button)(f, "btSearch").PerformClick()
                                                   Dim g = Grid(f)
                                                   For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                       ' Column 0 is the supplier name; columns 1 and 2 are
                                                       ' the shop columns, Nord then Sud, giving 3 and 4.
                                                       If Convert.ToString(g(r, 0)) = nomF Then rows.Add(Row(g, r, 1, 2))
                                                   Next
                                               End Sub)
        End Using
        Assert.Equal({"3|4"}, rows.ToArray())
    End Sub

    ''' <summary>J-002-45 : le stock d'un article dans tous les magasins (Nord 2, Sud 3) laisse ensuite Nord seul choisi.</summary>
    <Fact>
    Public Sub DisplayStockArt_AllShops_ThenTheSelectionIsKept()
        Dim idMod As Integer
        Dim art As Long = NewArt(idMod, 2, 3, 10)
        ' Only Nord is selected before DisplayStockArt; the window lists every shop anyway, and
        ' the selection must come back unchanged.
        gMagSelector = New cTestMagSel(nord)
        Dim stocks As New List(Of String)
        Using SlBaseTests.OnEachDialog(Sub(f)
                                           ' la recherche automatique (à Shown) laisse passer les messages : la grille se lit une fois remplie
                                           Dim g = Grid(f), t As New Timer With {.Interval = 200}
                                           AddHandler t.Tick, Sub()
                                                                  ' Polls every 200 ms until the wait cursor is gone
                                                                  ' and at least one data row exists; the timer is
                                                                  ' disposed before reading, so the rows are read
                                                                  ' once.
                                                                  If f.Cursor = Cursors.WaitCursor OrElse g.Rows.Count <= g.Rows.Fixed Then Return
                                                                  t.Dispose()
                                                                  For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                                      If Convert.ToString(g(r, 0)) = CStr(art) Then stocks.Add(Convert.ToString(g(r, 6)))
                                                                  Next
                                                                  f.Close()
                                                              End Sub
                                           t.Start()
                                       End Sub)
            ' Called directly rather than through a constructed form; the hook above reads and
            ' closes whatever window it opens.
            slStock.Utils.DisplayStockArt(CStr(art), -1)
        End Using
        stocks.Sort()
        Assert.Equal({"2", "3"}, stocks.ToArray())
        ' The selection's title is Nord's name, the single shop selected before the call.
        Assert.Equal(nomNord, gMagSelector.Title)
    End Sub

    ''' <summary>J-005-8 : le stock en commande du dépôt s'ouvre sur le dépôt, puis rend la sélection Nord et Sud.</summary>
    <Fact>
    Public Sub StockComDepot_ThenTheSelectionIsKept()
        ' IdDepot is saved, set to Sud, and restored in Finally even when Run throws.
        Dim oldDepot As Integer = gGlobalOptions.IdDepot
        gGlobalOptions.IdDepot = sud
        Dim during As Integer
        Try
            Using frm As New frmStockComRecherche
                ' ShowDialog(True) opens on the depot; act only records the shop selected while
                ' the window is open.
                Run(frm, Function() frm.ShowDialog(True), Sub(f) during = gMagSelector.SelectedElemId)
            End Using
        Finally
            gGlobalOptions.IdDepot = oldDepot
        End Try
        Assert.Equal(sud, during)
        ' After the window closes, the two-shop selection made by the constructor is back.
        Assert.Equal(2, gMagSelector.SelectedElemCount)
    End Sub
End Class
