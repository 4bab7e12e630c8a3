' Drives the supplier and internal voucher windows of Syvoza.slBons end to end against a live
' database. Each test seeds suppliers, shops and models with direct SQL, fills the entry windows
' from a dialog timer, then checks stock, prices, journal and search results with SQL or by
' reading the search grids. The helpers share one pattern: OnEach installs a timer that serves
' each dialog as it opens, IsMessage records and closes application messages into lastMessage, and
' AssertOK reports that message when a dialog does not end with OK. Each test instance connects in
' its constructor, disconnects in Dispose and starts with a fresh shop selector.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBons
Imports Syvoza.slBaseGrid
Imports Xunit

''' <summary>Syvoza.slBons : saisie et recherche des bons fournisseur et internes, par les fenêtres sous Xvfb.</summary>
Public Class BonsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test opens its own connection here and
    ''' gets a new shop selector, undoing any MonoSelection an earlier test set.
    ''' </summary>
    Public Sub New()
        Connect()
        gMagSelector = New cMagSel
    End Sub

    ''' <summary>
    ''' Called by xUnit after each test; it pairs with the Connect in the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        gTxMgr.Disconnect()
    End Sub

#Region "Données"
    ''' <summary>Fournisseur (1) ou magasin (2).</summary>
    Private Shared Function NewFournMag(ByVal type As Integer) As Integer
        ' SCOPE_IDENTITY in the same batch returns the id of this insert, which becomes the
        ' function's result.
        Return CInt(Sql("INSERT INTO FournMag (type, raison_sociale) VALUES (@p0, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", type, Uniq("FM")))
    End Function

    ''' <summary>Modèle de deux tailles en une couleur ; rend ses deux articles.</summary>
    Private Shared Function NewModel(ByVal idFourn As Integer, ByRef idMod As Integer) As Long()
        ' The grid, colour and model are created first because the grid-size links and articles
        ' below reference them; idMod goes back through ByRef while the article ids are the return
        ' value.
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim coul As Integer = CInt(Sql("INSERT INTO Couleur (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("C")))
        idMod = CInt(Sql("INSERT INTO Model (nom, idFourn, idGri1) VALUES (@p0, @p1, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("M"), idFourn, gri))
        Dim arts As New List(Of Long)
        ' Each pass adds one size at rank i (1 then 2) to the grid and one article for that size
        ' in the single colour, so element 0 of the returned array is always the size of rank 1.
        For i As Integer = 1 To 2
            Dim t As Integer = CInt(Sql("INSERT INTO Taille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "T" & i))
            Sql("INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (@p0, @p1, @p2)", gri, t, i)
            ' The article id is not taken from an identity: it is one more than the largest id
            ' read just before the insert, so the two articles of a model get consecutive ids.
            Dim id As Long = CLng(Sql("SELECT MAX(id) + 1 FROM Article"))
            Sql("INSERT INTO Article (id, idMod, idCoul, idTail) VALUES (@p0, @p1, @p2, @p3)", id, idMod, coul, t)
            arts.Add(id)
        Next
        Return arts.ToArray
    End Function

    ''' <summary>
    ''' When no StockMag row exists the query yields nothing and the result is 0, which is what the
    ''' first test expects before any delivery.
    ''' </summary>
    Private Shared Function Stock(ByVal idArt As Long, ByVal idMag As Integer) As Integer
        Return CInt(If(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", idArt, idMag), 0))
    End Function

    ''' <summary>
    ''' Text of the last application message box seen by IsMessage; shared by all tests and used
    ''' only to explain a failed assertion.
    ''' </summary>
    Private Shared lastMessage As String

    ''' <summary>Comme SlBaseTests.OnEachDialog, act passant après le Tick : les fenêtres qu'il ouvre sont servies à leur tour.</summary>
    Private Shared Function OnEach(ByVal act As Action(Of Form)) As Timer
        ' Deferring act with BeginInvoke lets the tick return before act runs, so a modal window
        ' opened by act, such as a detail after a zoom, does not block the timer and is handed to
        ' act on a later tick.
        Return SlBaseTests.OnEachDialog(Sub(f) f.BeginInvoke(New MethodInvoker(Sub() act(f))))
    End Function

    ''' <summary>Un message de l'application est noté et fermé.</summary>
    Private Shared Function IsMessage(ByVal f As Form) As Boolean
        ' Returns True only for frmMessageBox, so every dialog handler can bail out on messages
        ' first and handle its real window otherwise.
        If Not TypeOf f Is frmMessageBox Then Return False
        lastMessage = Ctl(Of Label)(f, "lblMessage").Text
        f.Close()
        Return True
    End Function

    Private Shared Sub AssertOK(ByVal r As DialogResult)
        ' The failure text carries the actual result and the last message, so a failure shows
        ' which message the window raised.
        Assert.True(r = DialogResult.OK, "Résultat " & r.ToString & " : " & lastMessage)
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Double-clic sur la ligne r de la grille de résultats (ZoomGrid de la fenêtre).</summary>
    Private Shared Sub Zoom(ByVal f As Form, ByVal r As Integer)
        ' The grid's current row is set before the call so the form sees the same selection as for
        ' a double-click on that row.
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        g.Row = r
        ' ZoomGrid is private to each search window, so it is found by reflection with NonPublic
        ' and Instance and called with the Row object.
        f.GetType().GetMethod("ZoomGrid", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {g.Rows(r)})
    End Sub

    ''' <summary>Lignes de la grille de résultats dont la colonne 1 (id) vaut id.</summary>
    Private Shared Function FindRow(ByVal f As Form, ByVal id As Integer) As Integer
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        ' Scanning starts after the fixed rows; cells that are Nothing, DBNull or non-numeric are
        ' skipped so only data rows compare their id.
        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
            If g(r, 1) IsNot Nothing AndAlso Not IsDBNull(g(r, 1)) AndAlso IsNumeric(g(r, 1)) AndAlso CInt(g(r, 1)) = id Then Return r
        Next
        ' -1 marks an absent id; callers test with >= 0 or > 0.
        Return -1
    End Function

    ''' <summary>Saisie par modèle dans frmCommande : (modèle, quantités par ligne d'articles), PA 10 par ligne.</summary>
    Private Shared Function SaisieModele(ByVal type As TypeBon, ByVal idFourn As Integer, ByVal idMag As Integer, ByVal ParamArray lignes() As Object) As Integer
        ' The form is created and disposed here, and IdBon is read after ShowDialog has returned
        ' OK.
        Using frm As New frmCommande
            ' lignes alternates a model id and an Integer() of quantities, one per article row of
            ' that model; an odd count fails at lignes(i + 1).
            Using OnEach(Sub(f)
                                               If IsMessage(f) Then Return
                                               Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = idFourn
                                               Ctl(Of ComboBox)(f, "cbMag").SelectedValue = idMag
                                               ' Example: (m1, {2, 1}, m2, {0, 3}) selects m1,
                                               ' types 2 and 1 in its two article rows, adds them,
                                               ' then does the same for m2, for 6 pieces in all.
                                               For i As Integer = 0 To lignes.Length - 1 Step 2
                                                   Ctl(Of ComboBox)(f, "cbMod").SelectedValue = lignes(i)
                                                   Dim q() As Integer = CType(lignes(i + 1), Integer())
                                                   For r As Integer = 0 To q.Length - 1
                                                       ' Quantities go into column 3 of fgArt from grid row
                                                       ' 1 on, so q(0) lands on the first article row of
                                                       ' the selected model.
                                                       Ctl(Of C1FlexGrid)(f, "fgArt")(r + 1, 3) = q(r)
                                                   Next
                                                   Click(f, "btAjouter")
                                               Next
                                               ' Once all models are added, every recap row gets a
                                               ' purchase price of 10 in column 5; the tests'
                                               ' expected averages and amounts (10, 40, 70) all
                                               ' derive from this value.
                                               Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgRecap")
                                               For r As Integer = 1 To g.Rows.Count - 1
                                                   g(r, 5) = 10.0
                                               Next
                                               ' The TypeBon given to ShowDialog selects which kind
                                               ' of voucher this same entry produces: order,
                                               ' delivery, internal order or stock entry in the
                                               ' tests below.
                                               Click(f, "btValidTout")
                                           End Sub)
                AssertOK(frm.ShowDialog(type))
            End Using
            Return frm.IdBon
        End Using
    End Function

    ''' <summary>Saisie par code barre dans frmSaisieCB : (article, quantité) par lecture.</summary>
    Private Shared Function SaisieCB(ByVal frm As frmSaisieCB, ByVal type As TypeBon, ByVal idFourn As Integer, ByVal idMag As Integer, ByVal ParamArray lectures() As Long) As Integer
        ' Unlike SaisieModele, the caller creates and disposes frm, so it can set properties such
        ' as IdMag, IdDest or CodeFileName before the dialog opens.
        Using OnEach(Sub(f)
                                           If IsMessage(f) Then Return
                                           ' A zero supplier or shop leaves the combo untouched,
                                           ' so a value set through the form's properties or
                                           ' chosen by the form itself stays.
                                           If idFourn > 0 Then Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = idFourn
                                           If idMag > 0 Then Ctl(Of ComboBox)(f, "cbMag").SelectedValue = idMag
                                           ' lectures alternates an article id, typed as the
                                           ' barcode text, and its quantity; each pair is one
                                           ' Ajouter.
                                           For i As Integer = 0 To lectures.Length - 1 Step 2
                                               Ctl(Of TextBox)(f, "tbCode").Text = CStr(lectures(i))
                                               Ctl(Of TextBox)(f, "tbQte").Text = CStr(lectures(i + 1))
                                               Click(f, "btAjouter")
                                           Next
                                           Click(f, "btValidTout")
                                       End Sub)
            AssertOK(frm.ShowDialog(type))
        End Using
        Return frm.IdBon
    End Function

    ''' <summary>Ouvre la recherche, lance la recherche, puis act ; rend le résultat de ShowDialog.</summary>
    Private Shared Function Rech(ByVal frm As frmBaseRech, ByVal act As Action(Of Form), Optional ByVal inner As Action(Of Form) = Nothing) As DialogResult
        Dim first As Boolean = True
        Using OnEach(Sub(f)
                                           ' Messages are recorded and closed; the empty branch
                                           ' only keeps the other cases from running.
                                           If IsMessage(f) Then
                                           ElseIf f Is frm Then
                                               ' The search runs once before act, so act finds
                                               ' results already in fgResult; act may change
                                               ' filters and search again.
                                               Click(f, "btSearch")
                                               act(f)
                                               ' If act neither closed the window nor gave it a
                                               ' result, Close is clicked so ShowDialog returns and
                                               ' the timer can be disposed.
                                               If f.Visible AndAlso f.DialogResult = DialogResult.None Then Click(f, "btClose")
                                           ElseIf inner IsNot Nothing Then
                                               inner(f)
                                           Else
                                               f.Close()
                                           End If
                                       End Sub)
            Return frm.ShowDialog()
        End Using
    End Function
#End Region

    ''' <summary>J-002-20/21/22/24/30 : commande de deux modèles par modèle, trouvée, livrée ; le stock monte et la livraison est au journal.</summary>
    <Fact>
    Public Sub Commande_ParModele_Recherchee_LivreeDepuisLaCommande()
        Dim fourn As Integer = NewFournMag(1), mag As Integer = NewFournMag(2)
        Dim m1, m2 As Integer
        Dim a1() As Long = NewModel(fourn, m1), a2() As Long = NewModel(fourn, m2)
        ' Two models of two sizes: 2 + 1 of the first and 0 + 3 of the second leave 6 pieces to
        ' deliver, and ordering alone leaves the stock at 0.
        Dim idBC As Integer = SaisieModele(TypeBon.Modele, fourn, mag, m1, New Integer() {2, 1}, m2, New Integer() {0, 3})
        Assert.Equal(6, CInt(Sql("SELECT SUM(quantiteRest) FROM LigneCom WHERE idCom = @p0", idBC)))
        Assert.Equal(0, Stock(a1(0), mag))

        ' Issue 114 : sans prix d'achat expéditeur, la marge d'une ligne et du bon est PV / PA.
        Sql("UPDATE LigneCom SET prixVente = 25 WHERE idCom = @p0", idBC)
        ' marge records, for detail window d, the value in column c of the first data row and the
        ' global margin label, so the two detail windows can be compared at the end.
        Dim found As Boolean, marges As New List(Of String)
        Dim marge As Action(Of Form, Integer) = Sub(d, c)
                                                    Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(d, "fgResult")
                                                    marges.Add(CDbl(g(g.Rows.Fixed, c)) & " " & Ctl(Of C1.Win.C1Input.C1Label)(d, "lblMargeGlobale").Text)
                                                End Sub
        ' First pass, in consultation: the order must appear in the results, and zooming it opens
        ' its detail, whose margin is recorded before it is closed.
        Using rc As New frmRechBC
            Rech(rc, Sub(f)
                         found = FindRow(f, idBC) >= 0
                         Zoom(f, FindRow(f, idBC))
                     End Sub, Sub(d)
                                  marge(d, 11)
                                  d.Close()
                              End Sub)
        End Using
        Assert.True(found)

        ' Second pass in entry mode: zooming the order opens its delivery entry; setting an
        ' observation and clicking OK delivers all remaining quantities.
        Using rc As New frmRechBC
            rc.SetModeSaisie()
            AssertOK(Rech(rc, Sub(f) Zoom(f, FindRow(f, idBC)), Sub(d)
                                                                     marge(d, 12)
                                                                     Ctl(Of TextBox)(d, "tbObs").Text = "sweep"
                                                                     Click(d, "btOK")
                                                                 End Sub))
        End Using
        ' With selling price 25 and purchase price 10, both line and voucher margins are 25 / 10 =
        ' 2.5; the comma comes from the formatting culture and the label shows two decimals.
        Assert.Equal({"2,5 2,50", "2,5 2,50"}, marges)
        ' Stock per article equals the ordered quantities: 2 and 1 for the first model, 3 for the
        ' second size of the second model.
        Assert.Equal(2, Stock(a1(0), mag))
        Assert.Equal(1, Stock(a1(1), mag))
        Assert.Equal(3, Stock(a2(1), mag))
        Assert.Equal(0, CInt(Sql("SELECT SUM(quantiteRest) FROM LigneCom WHERE idCom = @p0", idBC)))
        Dim idBL As Integer = CInt(Sql("SELECT id FROM Livraison WHERE idCom = @p0", idBC))
        Assert.Equal("sweep", CStr(Sql("SELECT obs FROM Livraison WHERE id = @p0", idBL)))
        ' The average purchase price of the delivered article takes the price of 10 typed during
        ' the order entry.
        Assert.Equal(10D, CDec(Sql("SELECT prixAchatMoy FROM StockMag WHERE idArt = @p0 AND idMag = @p1", a1(0), mag)))

        ' opRow stays -1 unless the journal has a delivery-creation row for this delivery.
        Dim opRow As Integer = -1, opQte As Integer
        Using ops As New frmOperations
            Rech(ops, Sub(f)
                          Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                          For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                              ' Column 6 holds the operation type, column 7 the voucher id and
                              ' column 5 the quantity.
                              If CInt(g(r, 6)) = TypeOperation.CreationLivraison AndAlso CInt(g(r, 7)) = idBL Then opRow = r : opQte = CInt(g(r, 5))
                          Next
                      End Sub)
        End Using
        Assert.True(opRow > 0)
        ' The journal quantity is the whole delivery, 2 + 1 + 0 + 3 = 6.
        Assert.Equal(6, opQte)
    End Sub

    ''' <summary>J-002-20/22/23/24 : commande par code barre ; livraison manuelle puis retour par code barre : le stock monte puis baisse, la recherche donne le solde.</summary>
    <Fact>
    Public Sub Livraison_Et_Retour_FontBougerLeStock_RechercheSolde()
        Dim fourn As Integer = NewFournMag(1), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        Dim idBC As Integer
        Using cb As New frmSaisieCB
            ' Two reads of the same article, 4 then 1, on one barcode order.
            idBC = SaisieCB(cb, TypeBon.Modele, fourn, mag, a(0), 4, a(0), 1)
        End Using
        ' A single scalar read of quantiteCom giving 5 shows both reads landed on one order line
        ' rather than lines of 4 and 1.
        Assert.Equal(5, CInt(Sql("SELECT quantiteCom FROM LigneCom WHERE idCom = @p0", idBC)))

        ' A manual delivery by model of 5 pieces of the first size at price 10 raises stock to 5;
        ' the barcode return of 2 then brings it to 3.
        Dim idBL As Integer = SaisieModele(TypeBon.Livraison, fourn, mag, m, New Integer() {5, 0})
        Assert.Equal(5, Stock(a(0), mag))
        Dim idBR As Integer
        Using cb As New frmSaisieCB
            idBR = SaisieCB(cb, TypeBon.Retour, fourn, mag, a(0), 2)
        End Using
        Assert.Equal(3, Stock(a(0), mag))

        ' rows has two slots, one for the delivery and one for the return.
        Dim solde As Object = Nothing, rows(1) As Integer
        Using rb As New frmRechBL
            Rech(rb, Sub(f)
                         ' The search is narrowed to this supplier and run again, so the balance
                         ' covers only this test's vouchers.
                         Ctl(Of RadioButton)(f, "rbFournMag").Checked = True
                         Ctl(Of ComboBox)(f, "cbFournMag").SelectedValue = fourn
                         Click(f, "btSearch")
                         rows(0) = FindRow(f, idBL) : rows(1) = FindRow(f, idBR)
                         solde = Ctl(Of C1.Win.C1Input.C1Label)(f, "lblSolde").Value
                     End Sub)
        End Using
        Assert.True(rows(0) > 0 AndAlso rows(1) > 0)
        ' The balance matches 5 × 10 delivered minus 2 × 10 returned = 30.
        Assert.Equal(30.0, CDbl(solde))
    End Sub

    ''' <summary>J-002-31/32/33/34 : commande interne, trouvée par magasin et par groupe, rétrocédée puis réceptionnée.</summary>
    <Fact>
    Public Sub CommandeInterne_Retrocession_Reception()
        ' The warehouse and the shop are both created as type 2; depot only plays the sender role.
        Dim fourn As Integer = NewFournMag(1), depot As Integer = NewFournMag(2), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        ' Ten pieces of each size are delivered into the warehouse first, so it has stock to
        ' transfer.
        SaisieModele(TypeBon.Livraison, fourn, depot, m, New Integer() {10, 10})
        ' The internal order of 4 first-size pieces is entered with the warehouse in the supplier
        ' combo, and the order stores it as idFourn, as the next assertion checks.
        Dim idBCI As Integer = SaisieModele(TypeBon.InterRetro, depot, mag, m, New Integer() {4, 0})
        Assert.Equal(depot, CInt(Sql("SELECT idFourn FROM Commande WHERE id = @p0", idBCI)))

        ' Le détail d'une commande interne et celui de sa rétrocession montrent « PA exp. » et son montant quand la case est cochée.
        Sql("UPDATE LigneCom SET prixAchatExpediteur = 7 WHERE idCom = @p0", idBCI)
        ' The global rights manager is replaced by one switched to admin level for the detail
        ' windows below, and the saved one is put back after the entry-mode search.
        Dim savedRights As cAccessRightsMgr = slBase.defs.gAccessRights, ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.ChangeLevel("ADM")
        slBase.defs.gAccessRights = ar
        Dim paExp As New List(Of String)
        ' tick notes whether column c was hidden before the checkbox is ticked, then the
        ' visibility of columns c - 1 and c and the value in column c of the first data row
        ' afterwards.
        Dim tick As Action(Of Form, Integer) = Sub(d, c)
                                                   Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(d, "fgResult"), hidden As Boolean = Not g.Cols(c).Visible
                                                   Ctl(Of CheckBox)(d, "chkAffichageDesPrixDachatExpediteur").Checked = True
                                                   paExp.Add(d.Name & " " & hidden & " " & g.Cols(c - 1).Visible & " " & g.Cols(c).Visible & " " & CDbl(g(g.Rows.Fixed, c)))
                                               End Sub
        Dim parMag, parGroupe As Boolean
        ' The internal-order searches use the global shop selector: the receiving shop here, the
        ' warehouse for the group search.
        gMagSelector.MonoSelection = mag
        Using r As New frmRechBCInterne
            Rech(r, Sub(f)
                        parMag = FindRow(f, idBCI) >= 0
                        Zoom(f, FindRow(f, idBCI))
                    End Sub, Sub(d)
                                 tick(d, 7)
                                 d.Close()
                             End Sub)
        End Using
        gMagSelector.MonoSelection = depot
        Using r As New frmRechBCIG
            Rech(r, Sub(f) parGroupe = FindRow(f, idBCI) >= 0)
        End Using
        Assert.True(parMag)
        Assert.True(parGroupe)

        ' A new selector clears the single selection before the entry-mode search.
        gMagSelector = New cMagSel
        Using r As New frmRechBCInterne
            r.SetModeSaisie()
            ' In entry mode, zooming the internal order opens its delivery detail; after the check
            ' on column 11, OK creates the internal delivery.
            AssertOK(Rech(r, Sub(f) Zoom(f, FindRow(f, idBCI)), Sub(d)
                                                                   tick(d, 11)
                                                                   Click(d, "btOK")
                                                               End Sub))
        End Using
        slBase.defs.gAccessRights = savedRights
        ' Both detail windows start with the sender-price column hidden, and after ticking show it
        ' with the price 7 set on the order lines.
        Assert.Equal({"frmDetailBCInterne True True True 7", "frmDetailBLInterne True True True 7"}, paExp)
        ' The 4 transferred pieces leave the warehouse (10 - 4 = 6) and arrive in the shop.
        Assert.Equal(6, Stock(a(0), depot))
        Assert.Equal(4, Stock(a(0), mag))
        Dim idBLI As Integer = CInt(Sql("SELECT id FROM Livraison WHERE idCom = @p0", idBCI))
        Assert.Equal(CInt(TypeBonLivraison.LivraisonInterne), CInt(Sql("SELECT type FROM Livraison WHERE id = @p0", idBLI)))

        Using r As New frmRechBLInterne
            ' In entry mode for LivraisonInterne, zooming the delivery and clicking OK marks it
            ' received, which is checked through pointe.
            r.SetModeSaisie(TypeBonLivraison.LivraisonInterne)
            Rech(r, Sub(f) Zoom(f, FindRow(f, idBLI)), Sub(d) Click(d, "btOK"))
        End Using
        Assert.True(CBool(Sql("SELECT pointe FROM Livraison WHERE id = @p0", idBLI)))
    End Sub

    ''' <summary>J-002-33 : rétrocession par code barre depuis un fichier de réassort, au prix de l'expéditeur plus la marge de frmReassortRetro.</summary>
    <Fact>
    Public Sub Reassort_RetrocessionAvecMarge()
        Dim fourn As Integer = NewFournMag(1), depot As Integer = NewFournMag(2), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        SaisieModele(TypeBon.Livraison, fourn, depot, m, New Integer() {5, 0})
        Dim mode As TypeRetro, marge As Double
        Using rr As New frmReassortRetro
            ' The dialog is put in margin mode with 10; ModeRetro and Marge are read once it has
            ' closed.
            Using OnEach(Sub(f)
                                               If IsMessage(f) Then Return
                                               Ctl(Of RadioButton)(f, "rbMarge").Checked = True
                                               Ctl(Of NumericUpDown)(f, "tbMarge").Value = 10
                                               Click(f, "btOK")
                                           End Sub)
                Assert.Equal(DialogResult.OK, rr.ShowDialog())
            End Using
            mode = rr.ModeRetro : marge = rr.Marge
        End Using
        Assert.Equal(TypeRetro.AvecMarge, mode)
        ' The restock file holds one line of article id and quantity 2, read by the barcode entry,
        ' which is why SaisieCB gets no reads.
        Dim file As String = IO.Path.GetTempFileName
        IO.File.WriteAllText(file, a(0) & ";2" & vbCrLf)
        Dim idBL As Integer
        Using cb As New frmSaisieCB
            ' Un seul destinataire : l'expéditeur est choisi dans la fenêtre, après la lecture du fichier (issue 113).
            cb.IdDest = mag : cb.CodeFileName = file
            cb.InitialTypeRetro = mode : cb.MargeRetro = marge
            ' Only the warehouse is passed, as supplier; the shop is 0 because IdDest already sets
            ' the receiver.
            idBL = SaisieCB(cb, TypeBon.InterCommande, depot, 0)
        End Using
        IO.File.Delete(file)
        ' Two of the warehouse's 5 pieces move to the shop.
        Assert.Equal(3, Stock(a(0), depot))
        Assert.Equal(2, Stock(a(0), mag))
        ' The line price is the sender price 10 raised by the 10 margin, 10 × 1.10 = 11, while
        ' PAExp keeps the sender's 10.
        Assert.Equal(11D, CDec(Sql("SELECT PA FROM LigneLivr WHERE idLivr = @p0", idBL)))
        Assert.Equal(10D, CDec(Sql("SELECT PAExp FROM LigneLivr WHERE idLivr = @p0", idBL)))
        ' Issue 64 : le journal de l'expéditeur nomme le destinataire.
        Assert.EndsWith("(" & CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", mag)) & ")", CStr(Sql("SELECT operation FROM Log WHERE idInterne = @p0 AND idMag = @p1", idBL, depot)))
    End Sub

    ''' <summary>J-002-22/23, 64 : une livraison puis un retour fournisseur écrivent leurs lignes de StatAchat (quantités signées, prix d'achat).</summary>
    <Fact>
    Public Sub LivraisonEtRetour_StatAchat()
        Dim fourn As Integer = NewFournMag(1), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        ' A delivery of 3 and 2 pieces over the two sizes at price 10, then a return of 1 of the
        ' first size.
        SaisieModele(TypeBon.Livraison, fourn, mag, m, New Integer() {3, 2})
        Using cb As New frmSaisieCB
            SaisieCB(cb, TypeBon.Retour, fourn, mag, a(0), 1)
        End Using
        Const w As String = " FROM StatAchat WHERE idMag = @p0 AND idMod = @p1"
        ' Three StatAchat rows, one per delivered article and one for the return; signed
        ' quantities give 3 + 2 - 1 = 4, and at price 10 an amount of 40.
        Assert.Equal(3, CInt(Sql("SELECT COUNT(*)" & w, mag, m)))
        Assert.Equal(4, CInt(Sql("SELECT SUM(quantite)" & w, mag, m)))
        Assert.Equal(40D, CDec(Sql("SELECT SUM(quantite * prixAchat)" & w, mag, m)))
    End Sub

    ''' <summary>J-002-33 : la rétrocession au prix de l'expéditeur donne son PAM au destinataire ; au PAM du destinataire, celui-ci ne change pas.</summary>
    <Theory>
    <InlineData(TypeRetro.PrixExpediteur, 10)>
    <InlineData(TypeRetro.SansChangerPAMDestinataire, 7)>
    Public Sub Retrocession_PAMDuDestinataire(ByVal mode As TypeRetro, ByVal pam As Integer)
        Dim fourn As Integer = NewFournMag(1), depot As Integer = NewFournMag(2), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        ' The warehouse receives 5 pieces at 10, which becomes its average purchase price.
        SaisieModele(TypeBon.Livraison, fourn, depot, m, New Integer() {5, 0})
        ' The shop already holds a stock row for the article with an average price of 7, so each
        ' mode's effect on that 7 shows.
        Sql("INSERT INTO StockMag (idArt, idMag, prixAchatMoy) VALUES (@p0, @p1, 7)", a(0), mag)
        Using cb As New frmSaisieCB
            ' Sender and receiver are set through properties, so SaisieCB is called with 0 for
            ' both combos.
            cb.IdMag = depot : cb.IdDest = mag : cb.InitialTypeRetro = mode
            SaisieCB(cb, TypeBon.InterCommande, 0, 0, a(0), 2)
        End Using
        Assert.Equal(2, Stock(a(0), mag))
        ' PrixExpediteur gives the shop the warehouse's 10; SansChangerPAMDestinataire leaves the
        ' prior 7.
        Assert.Equal(CDec(pam), CDec(Sql("SELECT prixAchatMoy FROM StockMag WHERE idArt = @p0 AND idMag = @p1", a(0), mag)))
    End Sub

    ''' <summary>J-002-35/36 : bon de création de stock (par modèle) puis de sortie (par code barre), listés dans les bons internes.</summary>
    <Fact>
    Public Sub EntreeEtSortieDeStock()
        Dim fourn As Integer = NewFournMag(1), mag As Integer = NewFournMag(2)
        Dim m As Integer
        Dim a() As Long = NewModel(fourn, m)
        ' A stock entry has no supplier, hence 0; 7 pieces of the first size at price 10.
        Dim idE As Integer = SaisieModele(TypeBon.Entree, 0, mag, m, New Integer() {7, 0})
        Assert.Equal(7, Stock(a(0), mag))
        Assert.Equal(10D, CDec(Sql("SELECT prixAchatMoy FROM StockMag WHERE idArt = @p0 AND idMag = @p1", a(0), mag)))
        Dim idS As Integer
        Using cb As New frmSaisieCB
            idS = SaisieCB(cb, TypeBon.Sortie, 0, mag, a(0), 3)
        End Using
        ' The barcode exit of 3 brings stock to 7 - 3 = 4.
        Assert.Equal(4, Stock(a(0), mag))
        Dim types(1) As String, montant As Object = Nothing
        Using r As New frmRechBLInterne
            Rech(r, Sub(f)
                        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                        ' Column 3 of the internal-voucher grid holds the voucher type text and
                        ' column 8 its amount.
                        types(0) = CStr(g(FindRow(f, idE), 3)) : types(1) = CStr(g(FindRow(f, idS), 3))
                        montant = g(FindRow(f, idE), 8)
                    End Sub)
        End Using
        Assert.Equal({"Création stock", "Sortie stock"}, types)
        ' 7 pieces × 10 = 70.
        Assert.Equal(70.0, CDbl(montant))
        ' Only the first 20 characters, exactly the fixed prefix, are compared, so the number that
        ' follows does not matter.
        Assert.Equal("Création de stock N°", Left(CStr(Sql("SELECT operation FROM [Log] WHERE idInterne = @p0 AND idMag = @p1", idE, mag)), 20))
    End Sub

    ''' <summary>J-002-18 : création d'un modèle en deux couleurs sur une grille de deux tailles, puis d'un autre sur la grille et la couleur DIVERS de la base neuve ; la fiche rend Retry.</summary>
    <Fact>
    Public Sub FicheModele_CreeLesArticles()
        Dim fourn As Integer = NewFournMag(1)
        Dim m0 As Integer
        ' An existing model supplies a two-size grid and its single colour c1.
        NewModel(fourn, m0)
        Dim gri As Integer = CInt(Sql("SELECT idGri1 FROM Model WHERE id = @p0", m0))
        Dim c2 As Integer = CInt(Sql("INSERT INTO Couleur (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("C")))
        ' All articles of that model share one colour, so MIN returns it.
        Dim c1 As Integer = CInt(Sql("SELECT MIN(idCoul) FROM Article WHERE idMod = @p0", m0))
        Dim nom As String = Uniq("Mod"), nomDivers As String = Uniq("Mod")
        Using fm As New frmMod
            Using OnEach(Sub(f)
                                               If IsMessage(f) Then Return
                                               ' Each array holds name, grid and two colours: the
                                               ' first model uses the two-size grid with c1 and c2,
                                               ' the second passes 0 for grid and both colours.
                                               For Each m In {({nom, gri, c1, c2}), ({nomDivers, 0, 0, 0})}
                                                   Click(f, "btNouveau")
                                                   Ctl(Of TextBox)(f, "tbNom").Text = CStr(m(0))
                                                   Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = fourn
                                                   Ctl(Of ComboBox)(f, "cbSCat").SelectedValue = 0
                                                   Ctl(Of ComboBox)(f, "cbGri").SelectedValue = m(1)
                                                   Dim clb As CheckedListBox = Ctl(Of CheckedListBox)(f, "clbCoul")
                                                   For i As Integer = 0 To clb.Items.Count - 1
                                                       Dim id As Integer = CType(clb.Items(i), cListItem).ID
                                                       ' Only the colours named in the array are checked
                                                       ' and all others unchecked, so the first model gets
                                                       ' exactly c1 and c2.
                                                       clb.SetItemChecked(i, id = CInt(m(2)) OrElse id = CInt(m(3)))
                                                   Next
                                                   Click(f, "btEnregistrer")
                                               Next
                                               Click(f, "btClose")
                                           End Sub)
                Dim res As DialogResult = fm.ShowDialog()
                ' The window is expected to close with Retry; otherwise the last message explains
                ' why.
                Assert.True(res = DialogResult.Retry, lastMessage)
            End Using
        End Using
        Dim idMod As Integer = CInt(Sql("SELECT id FROM Model WHERE nom = @p0", nom))
        ' Two sizes × two colours = 4 articles, spread over 2 colours.
        Assert.Equal(4, CInt(Sql("SELECT COUNT(*) FROM Article WHERE idMod = @p0", idMod)))
        Assert.Equal(2, CInt(Sql("SELECT COUNT(DISTINCT idCoul) FROM Article WHERE idMod = @p0", idMod)))
        ' The model made with grid and colour 0 gets one article with colour 0 and size 0.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Article a JOIN Model m ON m.id = a.idMod WHERE m.nom = @p0 AND a.idCoul = 0 AND a.idTail = 0", nomDivers)))
    End Sub

    ''' <summary>J-002-30 : le zoom d'une opération sur un bon client passe la main au programme par ShowBonClient.</summary>
    <Fact>
    Public Sub Operations_BonClient_LeveShowBonClient()
        Dim mag As Integer = NewFournMag(2)
        ' The AddLog procedure writes one journal entry of type BonClient with internal id 4242
        ' for the shop, so the operations search has such a row.
        Using cp As New cProcExec("AddLog")
            cp.AddParam("idMag", mag) : cp.AddParam("operation", "Commande client N°7") : cp.AddParam("montant", 12D)
            cp.AddParam("quantite", 1) : cp.AddParam("typeOp", CInt(TypeOperation.BonClient)) : cp.AddParam("idInterne", 4242)
            cp.Exec()
        End Using
        Dim got As ShowBonClientEventArgs = Nothing
        Using ops As New frmOperations
            ' The handler keeps the event's arguments for the assertions below.
            AddHandler ops.ShowBonClient, Sub(s, e) got = e
            Rech(ops, Sub(f)
                          Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                          For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                              ' Column 7 holds the internal voucher id; zooming that row is what
                              ' must raise the event.
                              If CInt(g(r, 7)) = 4242 Then Zoom(f, r) : Exit For
                          Next
                      End Sub)
        End Using
        Assert.NotNull(got)
        ' The event carries the operation type and the voucher id of the journal entry.
        Assert.Equal(TypeOperation.BonClient, got.TypeOp)
        Assert.Equal(4242, got.IdBon)
    End Sub
End Class
