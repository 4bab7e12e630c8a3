' Drives the supplier and client invoice, credit-note, order and delivery windows end to end. Each
' test seeds rows through Sql, opens a form modally and lets the OnEach timer script every dialog
' that appears, then checks the database with more Sql queries. Handlers dispatch on the form's
' type, so one callback answers search forms, totals windows, message boxes and number prompts in
' whatever order the code under test opens them. Helpers such as NewFournMag, NewArticle, NewBL
' and NewCommandeClient create the fixtures. lastMessage and messages collect message-box text,
' exceptions and unexpected form names, so failing assertions show why a dialog chain stopped. The
' constructor sets the global selectors, admin rights and a print-preview poste before each test,
' and Dispose restores the poste and disconnects.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.Detail.dtBons2
Imports Xunit

''' <summary>Syvoza.Detail.dtBons2 : factures, avoirs et documents clients, par les fenêtres sous Xvfb.</summary>
Public Class Bons2Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a fresh instance for each test, so this setup runs before every test. It
    ''' connects, replaces the shop selector, the global options and the admin option manager, and
    ''' moves to admin level. It asserts that the level change succeeds before any form is opened.
    ''' </summary>
    Public Sub New()
        Connect()
        gMagSelector = New cMagSel
        gGlobalOptions = New cGlobalOptions
        gAdminOptMgr = New cDetailAdminOptMgr(0)
        Dim ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        Assert.True(ar.ChangeLevel("ADM"))
        slBase.defs.gAccessRights = ar
        ' The current poste is kept so Dispose can put it back. The replacement sets DispPrintPrev
        ' to True for the duration of the test.
        savedPoste = MyPoste
        MyPoste = New cPoste With {.DispPrintPrev = True}
    End Sub

    ''' <summary>
    ''' Poste in effect before the test. It is written once in the constructor and restored by
    ''' Dispose.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste

    ''' <summary>
    ''' Runs after each test: it undoes the poste swap and disconnects gTxMgr.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MyPoste = savedPoste
        gTxMgr.Disconnect()
    End Sub

    ''' <summary>
    ''' Inserts a FournMag row of the given type and discount and returns its identity through
    ''' SCOPE_IDENTITY in the same batch. The name is FM followed by 10 hex digits of a new Guid, so
    ''' repeated calls give distinct names that assertions later read back by id. The tests pass 2
    ''' for the idMag or idDepot row, 1 for the supplier and 3 for the client.
    ''' </summary>
    Friend Shared Function NewFournMag(ByVal type As Integer, Optional ByVal remise As Double = 0) As Integer
        Return CInt(Sql("INSERT INTO FournMag (type, raison_sociale, remise) VALUES (@p0, @p1, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", type, "FM" & Guid.NewGuid.ToString("N").Substring(0, 10), remise))
    End Function

    ''' <summary>Un article (catégorie DIVERS, TVA 20 %).</summary>
    Friend Shared Function NewArticle(ByVal idFourn As Integer) As Long
        ' Each article gets its own Model row, named M plus 8 Guid hex digits and tied to idFourn;
        ' callers with no supplier pass 0.
        Dim idMod As Integer = CInt(Sql("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", "M" & Guid.NewGuid.ToString("N").Substring(0, 8), idFourn))
        ' The insert supplies the Article id itself, so the next id is taken as MAX(id) + 1, which
        ' is 1 on an empty table.
        Dim id As Long = CLng(Sql("SELECT COALESCE(MAX(id), 0) + 1 FROM Article"))
        ' Colour and size ids are fixed at 0.
        Sql("INSERT INTO Article (id, idMod, idCoul, idTail) VALUES (@p0, @p1, 0, 0)", id, idMod)
        Return id
    End Function

    ''' <summary>Bon (type de Livraison) numéroté d'une ligne : quantité q, PA pa, PV pv.</summary>
    Friend Shared Function NewBL(ByVal type As Integer, ByVal idMag As Integer, ByVal idFourn As Integer, ByVal remise As Double, ByVal idArt As Long, ByVal q As Integer, ByVal pa As Double, Optional ByVal pv As Double = 0) As Integer
        ' The bon is inserted with the placeholder numero 'N', because its id is only known after
        ' the insert.
        Dim id As Integer = CInt(Sql("INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, remise, obs) VALUES (@p0, @p1, @p2, 'N', @p3, @p4, ''); SELECT CAST(SCOPE_IDENTITY() AS int)", type, idMag, idFourn, Date.Today, remise))
        ' The numero then becomes the id as text; for example, id 512 gives '512'. The
        ' client-invoice test relies on this in its 'Total bon N°' captions.
        Sql("UPDATE Livraison SET numero = CAST(id AS nvarchar(10)) WHERE id = @p0", id)
        ' The bon has a single line. PAExp is bound to the same parameter as PA, so the expected
        ' purchase price always equals pa.
        Sql("INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) VALUES (@p0, @p1, @p2, @p3, @p4, @p3)", id, idArt, q, pa, pv)
        Return id
    End Function

    ''' <summary>
    ''' Holds the last message-box text, exception text or unexpected form name seen by a handler.
    ''' Assertions show it as their failure message; it is reset only where a test needs a clean
    ''' value.
    ''' </summary>
    Friend Shared lastMessage As String

    ''' <summary>
    ''' Wraps SlBaseTests.OnEachDialog so that act runs on each reported dialog, posted with
    ''' BeginInvoke to the form's UI thread so it runs after the current event finishes. If act
    ''' throws, the exception text goes to lastMessage and the form is closed, so the pending
    ''' ShowDialog returns instead of blocking the test. The caller disposes the returned Timer with
    ''' a Using block.
    ''' </summary>
    Friend Shared Function OnEach(ByVal act As Action(Of Form)) As Timer
        Return SlBaseTests.OnEachDialog(Sub(f)
                                            f.BeginInvoke(New MethodInvoker(Sub()
                                                                                Try
                                                                                    act(f)
                                                                                Catch ex As Exception
                                                                                    lastMessage = ex.ToString
                                                                                    f.Close()
                                                                                End Try
                                                                            End Sub))
                                        End Sub)
    End Function

    ''' <summary>
    ''' Stores a frmMessageBox's lblMessage text in lastMessage, closes the box and returns True so
    ''' the handler can stop there. Any other form is left untouched and gives False.
    ''' </summary>
    Friend Shared Function IsMessage(ByVal f As Form) As Boolean
        If Not TypeOf f Is frmMessageBox Then Return False
        lastMessage = Ctl(Of Label)(f, "lblMessage").Text
        f.Close()
        Return True
    End Function

    ''' <summary>
    ''' Finds a child control by name and type through SlBaseTests.Ctl.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    ''' <summary>
    ''' PerformClick runs the named button's Click handlers as if the user had pressed it.
    ''' </summary>
    Friend Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Double-clic sur la ligne r de fgResult.</summary>
    Friend Shared Sub Zoom(ByVal f As Form, ByVal r As Integer)
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        ' The row is selected first so that the double-click acts on row r.
        g.Row = r
        ' OnDoubleClick is protected, so it is reached by reflection on Control. Invoking it
        ' raises the grid's DoubleClick handlers, which the tests use to open the detail window.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Returns the first non-fixed row of fgResult whose cell in column col is numeric and equals
    ''' id, or -1 when none does. Empty and non-numeric cells are skipped rather than converted.
    ''' </summary>
    Friend Shared Function FindRow(ByVal f As Form, ByVal col As Integer, ByVal id As Integer) As Integer
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
            If g(r, col) IsNot Nothing AndAlso IsNumeric(g(r, col)) AndAlso CInt(g(r, col)) = id Then Return r
        Next
        Return -1
    End Function

    ''' <summary>J-003-6, 8, 10 : deux livraisons facturées ensemble (F8) donnent une facture aux totaux des bons, remise du fournisseur comprise (TVA enregistrée avant remise), au numéro tapé, que le journal nomme avec le fournisseur.</summary>
    <Fact>
    Public Sub FactureDeDeuxLivraisons()
        ' The supplier has a 10 % discount, and both bons carry the same 10 in their own remise.
        Dim idMag As Integer = NewFournMag(2), idFourn As Integer = NewFournMag(1, 10)
        Dim art As Long = NewArticle(idFourn)
        ' At purchase price, bl1 is 2 × 10 = 20 and bl2 is 3 × 20 = 60, so the invoice HT is 80.
        Dim bl1 As Integer = NewBL(1, idMag, idFourn, 10, art, 2, 10)
        Dim bl2 As Integer = NewBL(1, idMag, idFourn, 10, art, 3, 20)
        ' sawTot proves that the totals window appeared. num is a unique invoice number that is
        ' typed into tbNum later.
        Dim sawTot As Boolean, num As String = "F" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Using frm As New frmRechBLFact
            Using OnEach(Sub(f)
                             ' Message boxes are handled first, so their text lands in lastMessage
                             ' whatever form is expected.
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmRechBLFact Then
                                 ' The supplier is chosen before searching. In the result grid,
                                 ' column 1 holds the bon id and column 0 the tick box.
                                 Ctl(Of ComboBox)(f, "cbFournMag").SelectedValue = idFourn
                                 Click(f, "btSearch")
                                 For Each id In {bl1, bl2}
                                     Ctl(Of C1FlexGrid)(f, "fgResult")(FindRow(f, 1, id), 0) = True
                                 Next
                                 ' btFactAv works on the ticked rows; the branches below expect
                                 ' frmDetailFATot and then frmDetailFA to follow.
                                 Click(f, "btFactAv")
                             ElseIf TypeOf f Is frmDetailFATot Then
                                 sawTot = True
                                 Click(f, "btOK")
                             ElseIf TypeOf f Is frmDetailFA Then
                                 ' OK s'ouvre une fois les totaux confirmés.
                                 Dim t As New Timer With {.Interval = 100}
                                 AddHandler t.Tick, Sub()
                                                        If Not Ctl(Of Button)(f, "btOK").Enabled Then Return
                                                        t.Dispose()
                                                        ' Printing is switched off before OK saves the
                                                        ' invoice with the typed number.
                                                        Ctl(Of CheckBox)(f, "chkPrint").Checked = False
                                                        Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbNum").Text = num
                                                        Click(f, "btOK")
                                                    End Sub
                                 t.Start()
                             Else
                                 ' Any other form is unexpected. Its name is recorded for the
                                 ' failure message and it is closed so the dialog chain can end.
                                 lastMessage = f.Name
                                 f.Close()
                             End If
                         End Sub)
                ' ShowDialog blocks until the scripted handlers have closed every window opened
                ' from the search.
                frm.ShowDialog(TypeBonLivraison.Livraison)
            End Using
        End Using
        Assert.True(sawTot, lastMessage)
        ' Both bons must point at the same FactureAvoir row.
        Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl1))
        Assert.Equal(idFact, CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl2)))
        ' HT is the bons' total before the discount: 20 + 60 = 80.
        Assert.Equal(80D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        ' TVA amounts are stored in numbered columns montanttva1, montanttva2 and so on. The
        ' column is the 1-based position of the 0.2 key among the TVATable keys.
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        ' 16 is 20 % of 80, the TVA before the discount.
        Assert.Equal(16D, CDec(Sql("SELECT montanttva" & col & " FROM FactureAvoir WHERE id = @p0", idFact)))
        ' The total applies the 10 % discount to both parts: 80 × 0.9 = 72 HT plus 16 × 0.9 = 14.4
        ' TVA gives 86.4.
        Assert.Equal(86.4D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(num, CStr(Sql("SELECT numero FROM FactureAvoir WHERE id = @p0", idFact)))
        Dim nom As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idFourn))
        ' The log row is found by the invoice id in idInterne and by the shop. Its text combines
        ' the typed number and the supplier's raison_sociale.
        Assert.Equal(String.Format("Création Facture N°{0} ({1})", num, nom), CStr(Sql("SELECT operation FROM Log WHERE idInterne = @p0 AND idMag = @p1", idFact, idMag)))
    End Sub

    ''' <summary>TVA de 20 % : montant de TVA avant remise dans la table des taux.</summary>
    Friend Shared Sub Tva20(ByVal montant As Double)
        ' InitHashTVA runs before the 0.2 key is overwritten with montant. The tests then expect
        ' that amount as the TVA before the discount.
        slCommun.Utils.InitHashTVA()
        slCommun.defs.TVATable(0.2) = montant
    End Sub

    ''' <summary>J-003-11, 13 : fin de saisie d'une facture, deux échéances réparties (F2) ; AddFact puis AddEchFact par échéance.</summary>
    <Fact>
    Public Sub FinSaisieFacture_DeuxEcheances()
        Tva20(20)
        Dim num As String = "F" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim idFact As Integer
        Using frm As New frmFinSaisieFact
            Using OnEach(Sub(f)
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmFinSaisieFact Then
                                 ' btDispatch is clicked before OK, so the split into due dates is
                                 ' set up before the form ends.
                                 Click(f, "btDispatch")
                                 Click(f, "btOK")
                             ElseIf TypeOf f Is frmFactDispatch Then
                                 Click(f, "btRepart")
                                 Click(f, "btOK")
                             ElseIf TypeOf f Is slCommun.frmEnterNumber Then
                                 f.Controls.OfType(Of TextBox)().First().Text = "2"
                                 f.AcceptButton.PerformClick()
                             End If
                         End Sub)
                ' The form gets the typed number, the invoice type, 90, a 0.1 discount and today's
                ' date as text, and it must end with OK.
                Assert.Equal(DialogResult.OK, frm.ShowDialog(num, TypeFact.Facture, 90, 0.1, Date.Today.ToShortDateString))
            End Using
            ' idFact is read after the OnEach timer is disposed but while the form still exists.
            idFact = frm.idFact
        End Using
        ' The invoice is matched on both its id and its typed number. Its due dates must add up
        ' exactly to its 108 total.
        Assert.Equal(108D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0 AND numero = @p1", idFact, num)))
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM EchFact WHERE idFact = @p0", idFact)))
        Assert.Equal(108D, CDec(Sql("SELECT SUM(montant) FROM EchFact WHERE idFact = @p0", idFact)))
    End Sub

    ''' <summary>J-003-10 : totaux d'une facture (remise 10 %, sans annulation) écrits par UpdateFactTot.</summary>
    <Fact>
    Public Sub TotauxFacture_UpdateFactTot()
        ' A bare invoice row with 100 HT. The totals window is left to write montant, remise and
        ' the TVA column.
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montantht) VALUES (0, '', @p0, 100); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Tva20(20)
        ' Starts at True, so the assertion fails if the handler never read the button.
        Dim cancelVisible As Boolean = True
        Using frm As New frmDetailFATot
            Using OnEach(Sub(f)
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmDetailFATot Then
                                 cancelVisible = Ctl(Of Button)(f, "btCancel").Visible
                                 Click(f, "btOK")
                             End If
                         End Sub)
                Assert.Equal(DialogResult.OK, frm.ShowDialog(idFact, 100, 0.1, 0, 0, 0, 0.196, False, True))
            End Using
        End Using
        Assert.False(cancelVisible)
        ' 100 less 10 % is 90, and the TVA of 20 less 10 % is 18, which gives 108.
        Assert.Equal(108D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
        ' The 0.1 fraction is stored as 10.
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        ' The TVA column keeps 20, the amount before the discount.
        Assert.Equal(20D, CDec(Sql("SELECT montanttva" & col & " FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>Client sélectionné seul (gClientSelector) le temps de act.</summary>
    Private Shared Sub WithClient(ByVal idClient As Integer, ByVal act As Action)
        ' The current selector is saved, and a new one set to the single client is used while act
        ' runs. Finally disposes the temporary selector and restores the saved one even when act
        ' throws, so later tests see the previous selection.
        Dim saved As cClientSel = gClientSelector
        gClientSelector = New cClientSel
        Try
            gClientSelector.MonoSelection = idClient
            act()
        Finally
            gClientSelector.Dispose()
            gClientSelector = saved
        End Try
    End Sub

    ''' <summary>Commande client d'un article (4 commandés à 25, PA exp. 10) depuis le dépôt ; art reçoit l'article.</summary>
    Private Shared Function NewCommandeClient(ByVal idDepot As Integer, ByVal idClient As Integer, ByRef art As Long) As Integer
        ' art is ByRef so the caller receives the article. The article has no supplier (idFourn
        ' 0).
        art = NewArticle(0)
        ' The order row stores the client in idFourn and the depot in idMag, with no discount.
        Dim idBC As Integer = CInt(Sql("INSERT INTO Commande (idFourn, idMag, numero, dateCom, remise) VALUES (@p0, @p1, @p2, @p3, 0); SELECT CAST(SCOPE_IDENTITY() AS int)", idClient, idDepot, Uniq("C").Substring(0, 8), Date.Today))
        ' One line with 4 ordered and 4 remaining, purchase price 10, sale price 25 and expected
        ' purchase price 10. The margin test expects a global gain of 4 × (25 − 10) = 60.
        Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur) VALUES (@p0, @p1, 4, 4, 10, 25, 10)", idBC, art)
        Return idBC
    End Function

    ''' <summary>La recherche de commandes en saisie trouve la commande, le zoom la copie (CopyBCToBL) dans frmDetailBLClient, où act agit.</summary>
    Private Shared Function LivrerCommande(ByVal idClient As Integer, ByVal idBC As Integer, ByVal act As Action(Of Form)) As Integer
        ' Stays at -1 if frmDetailBLClient never opens, and callers assert on that.
        Dim shownBL As Integer = -1
        WithClient(idClient, Sub()
                                 Using frm As New frmRechBCClient
                                     frm.SetModeSaisie()
                                     Using OnEach(Sub(f)
                                                      If IsMessage(f) Then Return
                                                      If TypeOf f Is frmRechBCClient Then
                                                          ' The search is limited to today, the date the order
                                                          ' was inserted with.
                                                          Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                                          Click(f, "btSearch")
                                                          Dim r As Integer = FindRow(f, frmRechBCClient.colDef.id, idBC)
                                                          ' The zoom runs only when the order was found;
                                                          ' otherwise r is -1 and shownBL stays at -1.
                                                          If r > 0 Then Zoom(f, r)
                                                          ' The search form is closed if the zoom left it
                                                          ' open, so that ShowDialog returns.
                                                          If f.Visible Then f.Close()
                                                      ElseIf TypeOf f Is frmDetailBLClient Then
                                                          ' The bon shown in the detail window already exists
                                                          ' by now, so the newest Livraison for this order is
                                                          ' taken as its id before act can validate or delete
                                                          ' it.
                                                          shownBL = CInt(Sql("SELECT MAX(id) FROM Livraison WHERE idCom = @p0", idBC))
                                                          act(f)
                                                      End If
                                                  End Sub)
                                         frm.ShowDialog()
                                     End Using
                                 End Using
                             End Sub)
        Return shownBL
    End Function

    ''' <summary>J-003-22, 25 : livraison d'une commande client : CopyBCToBL crée le bon (type livraison de commande) avec les quantités commandées ; Valider le numérote, sort le stock du dépôt et le passe en livraison client.</summary>
    <Fact>
    Public Sub LivraisonCommandeClient_CopyBCToBL()
        ' The depot holds 10 of the article, so the 4 ordered units can leave stock.
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long
        Dim idBC As Integer = NewCommandeClient(idDepot, idClient, art)
        Sql("INSERT INTO StockMag (idArt, idMag, quantite) VALUES (@p0, @p1, 10)", art, idDepot)
        Dim typeLu As Integer = -1, qteGrille As Object = Nothing
        Dim shownBL As Integer = LivrerCommande(idClient, idBC, Sub(f)
                                                                    ' The type is read while the detail window is still
                                                                    ' open, before OK changes it.
                                                                    typeLu = CInt(Sql("SELECT type FROM Livraison WHERE idCom = @p0", idBC))
                                                                    ' Row 2, column 5 of the detail grid must hold the
                                                                    ' quantity copied from the order.
                                                                    qteGrille = Ctl(Of C1FlexGrid)(f, "fgResult")(2, 5)
                                                                    Click(f, "btOK")
                                                                End Sub)
        Assert.True(shownBL > 0, lastMessage)
        Assert.Equal(CInt(BonType.BLCdeClient), typeLu)
        Assert.Equal(4, CInt(qteGrille))
        ' After OK, the bon carries the 4 units, has the client as idFourn, is of type BLClient
        ' and has a non-null numero.
        Assert.Equal(4, CInt(Sql("SELECT SUM(quantite) FROM LigneLivr WHERE idLivr = @p0", shownBL)))
        Assert.Equal(idClient, CInt(Sql("SELECT idFourn FROM Livraison WHERE id = @p0", shownBL)))
        Assert.Equal(CInt(TypeBonLivraison.BLClient), CInt(Sql("SELECT type FROM Livraison WHERE id = @p0", shownBL)))
        Assert.False(IsDBNull(Sql("SELECT numero FROM Livraison WHERE id = @p0", shownBL)))
        ' Stock falls from 10 to 6, the order has nothing left to deliver, and the sales
        ' statistics record the 4 units for the depot.
        Assert.Equal(6, CInt(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", art, idDepot)))
        Assert.Equal(0, CInt(Sql("SELECT quantiteRest FROM LigneCom WHERE idCom = @p0", idBC)))
        Assert.Equal(4, CInt(Sql("SELECT SUM(quantite) FROM StatVente WHERE idArt = @p0 AND idMag = @p1", art, idDepot)))
    End Sub

    ''' <summary>Messages vus par AnswerYes.</summary>
    Private Shared ReadOnly messages As New List(Of String)

    ''' <summary>Boîte de message : retenue puis acceptée (Oui ou OK).</summary>
    Private Shared Function AnswerYes(ByVal f As Form) As Boolean
        ' Stores a frmMessageBox's text in messages, then presses bt1 when it is visible and
        ' otherwise closes the box. Any other form returns False.
        If Not TypeOf f Is frmMessageBox Then Return False
        messages.Add(Ctl(Of Label)(f, "lblMessage").Text)
        Dim b As Button = f.Controls.Find("bt1", True).OfType(Of Button)().First()
        If b.Visible Then b.PerformClick() Else f.Close()
        Return True
    End Function

    ''' <summary>Saisie d'un nombre (frmEnterNumber).</summary>
    Private Shared Function EnterNumber(ByVal f As Form, ByVal v As String) As Boolean
        ' Types v into the first TextBox of a frmEnterNumber and presses its AcceptButton; other
        ' forms return False, so handlers can chain this after IsMessage. Values are typed as a
        ' user would, for example '1,5' with a decimal comma.
        If Not TypeOf f Is slCommun.frmEnterNumber Then Return False
        f.Controls.OfType(Of TextBox)().First().Text = v
        f.AcceptButton.PerformClick()
        Return True
    End Function

    ''' <summary>Recherche du jour d'une fenêtre de recherche client : dates, case éventuelle, bouton Rechercher, puis act.</summary>
    Private Shared Sub RechClient(ByVal frm As Form, ByVal chk As String, ByVal act As Action(Of Form), Optional ByVal inner As Action(Of Form) = Nothing)
        ' A single handler runs frm modally. Message boxes go to AnswerYes. frm itself searches
        ' today's dates, ticks chk when one is given, clicks btSearch, runs act and then closes if
        ' it is still visible. Other forms go to inner or, without inner, are recorded in
        ' lastMessage and closed.
        Using OnEach(Sub(f)
                         If AnswerYes(f) Then Return
                         If f Is frm Then
                             Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                             If chk IsNot Nothing Then Ctl(Of CheckBox)(f, chk).Checked = True
                             Click(f, "btSearch")
                             act(f)
                             If f.Visible Then f.Close()
                         ElseIf inner IsNot Nothing Then
                             inner(f)
                         Else
                             lastMessage = f.Name
                             f.Close()
                         End If
                     End Sub)
            ' ShowDialog without parameters is looked up on frm's runtime type and invoked by
            ' reflection. A parameterless ShowDialog declared on the form class is therefore used
            ' instead of the one inherited from Form.
            frm.GetType().GetMethod("ShowDialog", Type.EmptyTypes).Invoke(frm, Nothing)
        End Using
    End Sub

    ''' <summary>
    ''' Column 0 of fgResult is the selection tick box. Setting it to True marks row r for the next
    ''' action button.
    ''' </summary>
    Private Shared Sub Tick(ByVal f As Form, ByVal r As Integer)
        Ctl(Of C1FlexGrid)(f, "fgResult")(r, 0) = True
    End Sub

    ''' <summary>J-003-24 : commande client détaillée (dépôt, client, quantités restantes) ; la marge changée (UpdateBCComRetro) est enregistrée.</summary>
    <Fact>
    Public Sub DetailCommandeClient_ChangeMarge()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long
        Dim idBC As Integer = NewCommandeClient(idDepot, idClient, art)
        Dim cols As Integer, reste As Object = Nothing, source As String = Nothing, dest As String = Nothing, gain As String = Nothing
        Using frm As New frmDetailBCClient
            Using OnEach(Sub(f)
                             ' '1,5' is the margin typed into the prompt opened by btChangeMarge;
                             ' it must be stored as 1.5 in comretro.
                             If IsMessage(f) OrElse EnterNumber(f, "1,5") Then Return
                             ' Every non-message, non-prompt form here is the detail window, so
                             ' its grid and labels are read before btChangeMarge changes anything.
                             Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                             ' Row 1, column 5 holds the remaining quantity, which is 4 from
                             ' NewCommandeClient.
                             cols = g.Cols.Count : reste = g(1, 5)
                             source = Ctl(Of Control)(f, "lblSource").Text : dest = Ctl(Of Control)(f, "lblDest").Text
                             gain = Ctl(Of Control)(f, "lblGainGlobal").Text
                             Click(f, "btChangeMarge")
                             f.Close()
                         End Sub)
                frm.ShowDialog(idBC)
            End Using
        End Using
        Assert.Equal(17, cols)
        Assert.Equal(4, CInt(reste))
        Assert.Equal(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idDepot)), source)
        Assert.Equal(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idClient)), dest)
        ' The gain is 4 × (25 − 10) = 60, compared as text in the current culture's N2 format.
        Assert.Equal(60.0.ToString("N2"), gain)
        Assert.Equal(1.5, CDbl(Sql("SELECT comretro FROM Commande WHERE id = @p0", idBC)), 6)
    End Sub

    ''' <summary>J-003-25 : remise d'une livraison client changée : UpdateBLRemise, montants remisés dans la grille, statistiques de vente du bon refaites (celles d'un autre bon et de la caisse du jour restent), journal de l'écart.</summary>
    <Fact>
    Public Sub DetailLivraisonClient_ChangeRemise()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long = NewArticle(0)
        Dim bl As Integer = NewBL(CInt(TypeBonLivraison.BLClient), idDepot, idClient, 0, art, 2, 10, 30)
        ' Two client bons from the same depot and client, each of 2 units: the other one at sale
        ' price 40 and bl at 30. AddStatVFromBL writes their sales statistics with sortieStock set
        ' to True.
        For Each id In {NewBL(CInt(TypeBonLivraison.BLClient), idDepot, idClient, 0, art, 2, 10, 40), bl}
            ExecSimpleProc("AddStatVFromBL", "idBL", id, "sortieStock", True)
        Next
        ' A third StatVente row at 35 with no bon plays the till sales of the day, which must not
        ' change.
        Sql("INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite) SELECT @p0, id, idMod, 0, 0, @p1, 10, 35, 2 FROM Article WHERE id = @p2", idDepot, Date.Today, art)
        Dim total As Object = Nothing
        Using frm As New frmDetailBLClient
            Using OnEach(Sub(f)
                             ' 10 is the discount typed into the prompt opened by btChangeRemise.
                             If IsMessage(f) OrElse EnterNumber(f, "10") Then Return
                             Click(f, "btChangeRemise")
                             Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                             ' Column 14 of the last grid row is read as the discounted total: 2 ×
                             ' 30 = 60 less 10 % is 54.
                             total = g(g.Rows.Count - 1, 14)
                             f.Close()
                         End Sub)
                frm.ShowDialog(bl, AutoPrintMode.None)
            End Using
        End Using
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM Livraison WHERE id = @p0", bl)), 6)
        Assert.Equal(54.0, CDbl(total), 6)
        ' bl's statistics row must now be at 30 × 0.9 = 27. The rows at 35 and 40 are excluded
        ' from this match and must still exist, which makes 3 rows in all.
        Assert.Equal(27D, CDec(Sql("SELECT prixVente FROM StatVente WHERE idArt = @p0 AND idMag = @p1 AND quantite = 2 AND prixVente NOT IN (35, 40)", art, idDepot)))
        Assert.Equal(3, CInt(Sql("SELECT COUNT(*) FROM StatVente WHERE idArt = @p0 AND idMag = @p1", art, idDepot)))
        ' The log records the change in amount, 54 − 60 = −6.
        Assert.Equal(-6D, CDec(Sql("SELECT montant FROM [Log] WHERE idInterne = @p0 AND operation LIKE 'Modification%'", bl)))
    End Sub

    ''' <summary>J-003-22 : sans stock au dépôt, la livraison de commande est refusée ; le bon fermé est supprimé et la commande reste à livrer.</summary>
    <Fact>
    Public Sub LivraisonCommandeClient_StockInsuffisant()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long
        Dim idBC As Integer = NewCommandeClient(idDepot, idClient, art)
        ' Only 1 unit is in stock against the 4 ordered.
        Sql("INSERT INTO StockMag (idArt, idMag, quantite) VALUES (@p0, @p1, 1)", art, idDepot)
        ' Cleared so that the Contains below checks a message from this run only.
        lastMessage = Nothing
        Dim shownBL As Integer = LivrerCommande(idClient, idBC, Sub(f)
                                                                    ' Validation with OK is expected to fail. The window
                                                                    ' is then closed, and the assertions require that
                                                                    ' the bon read into shownBL is deleted.
                                                                    Click(f, "btOK")
                                                                    f.Close()
                                                                End Sub)
        Assert.True(shownBL > 0, lastMessage)
        Assert.Contains("validation du bon a échoué", lastMessage)
        ' The bon is gone, the order still has 4 to deliver and the stock is still 1.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Livraison WHERE id = @p0", shownBL)))
        Assert.Equal(4, CInt(Sql("SELECT quantiteRest FROM LigneCom WHERE idCom = @p0", idBC)))
        Assert.Equal(1, CInt(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", art, idDepot)))
    End Sub

    ''' <summary>J-003-23, 20 : livraisons et retours d'un client, solde ; la suppression refuse le bon facturé et efface l'autre (DeleteBL).</summary>
    <Fact>
    Public Sub RechercheLivraisonsClient_SoldeEtSuppression()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long = NewArticle(0)
        ' bl sells 3 at 30 = 90; br returns 1 at 30 = 30.
        Dim bl As Integer = NewBL(CInt(TypeBonLivraison.BLClient), idDepot, idClient, 0, art, 3, 10, 30)
        Dim br As Integer = NewBL(CInt(TypeBonLivraison.blClientARetourner), idDepot, idClient, 0, art, 1, 5, 30)
        ' br gets a non-null idFact of 0. The assertions expect the delete to refuse br as
        ' invoiced and to remove bl.
        Sql("UPDATE Livraison SET idFact = 0 WHERE id = @p0", br)
        Dim rows(1) As Integer, solde As Object = Nothing
        ' messages is emptied so the Contains below only sees messages from this deletion.
        messages.Clear()
        WithClient(idClient, Sub()
                                 Using frm As New frmRechBLClient
                                     RechClient(frm, "chkAvecFact", Sub(f)
                                                                        rows(0) = FindRow(f, frmRechBLClient.colDef.id, bl) : rows(1) = FindRow(f, frmRechBLClient.colDef.id, br)
                                                                        ' The solde is read before the deletion: 90 for the
                                                                        ' delivery less 30 for the return gives 60.
                                                                        solde = Ctl(Of C1.Win.C1Input.C1Label)(f, "lblSolde").Value
                                                                        Tick(f, rows(0)) : Tick(f, rows(1))
                                                                        Click(f, "btDelete")
                                                                    End Sub)
                                 End Using
                             End Sub)
        Assert.True(rows(0) > 0 AndAlso rows(1) > 0, lastMessage)
        Assert.Equal(60.0, CDbl(solde), 6)
        Assert.Contains(messages, Function(m) m.Contains("impossible de supprimer le(s) 1 bon(s) facturé(s)"))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Livraison WHERE id = @p0", bl)))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Livraison WHERE id = @p0", br)))
    End Sub

    ''' <summary>J-003-21 : commandes d'un client avec les livrées ; F6 (btUpdate) coche la commande livrée, supprimée par DeleteBC ; le zoom ouvre l'autre dans frmDetailBCClient.</summary>
    <Fact>
    Public Sub RechercheCommandesClient_LivreesSupprimees()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long
        ' Both calls overwrite art. bc1 is then marked fully delivered by zeroing its remaining
        ' quantity, while bc2 keeps 4 to deliver.
        Dim bc1 As Integer = NewCommandeClient(idDepot, idClient, art), bc2 As Integer = NewCommandeClient(idDepot, idClient, art)
        Sql("UPDATE LigneCom SET quantiteRest = 0 WHERE idCom = @p0", bc1)
        Dim ticked(1) As Object, zoomed As Boolean
        WithClient(idClient, Sub()
                                 Using frm As New frmRechBCClient
                                     ' chkIncludeDelivered makes the search list bc1 as well.
                                     RechClient(frm, "chkIncludeDelivered", Sub(f)
                                                                                Dim r1 As Integer = FindRow(f, frmRechBCClient.colDef.id, bc1), r2 As Integer = FindRow(f, frmRechBCClient.colDef.id, bc2)
                                                                                ' btUpdate must tick only the delivered order; both
                                                                                ' ticks are read right after.
                                                                                Click(f, "btUpdate")
                                                                                Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                                                                ticked(0) = g(r1, 0) : ticked(1) = g(r2, 0)
                                                                                ' The zoom on bc2 opens a window that the inner
                                                                                ' handler checks and closes. btDelete then removes
                                                                                ' only the ticked bc1.
                                                                                Zoom(f, r2)
                                                                                Click(f, "btDelete")
                                                                            End Sub, Sub(d)
                                                                                         zoomed = TypeOf d Is frmDetailBCClient
                                                                                         d.Close()
                                                                                     End Sub)
                                 End Using
                             End Sub)
        Assert.True(CBool(ticked(0)), lastMessage)
        Assert.False(CBool(ticked(1)))
        Assert.True(zoomed)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Commande WHERE id = @p0", bc1)))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Commande WHERE id = @p0", bc2)))
    End Sub

    ''' <summary>J-003-19 : factures et avoirs d'un client (état N), solde ; l'avoir coché est supprimé (DeleteFacture) et son bon n'est plus facturé ; une recherche sans résultat ne garde aucun chiffre de la précédente (issue 84).</summary>
    <Fact>
    Public Sub RechercheFacturesClient_SoldeEtSuppression()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long = NewArticle(0)
        Dim ids(1) As Integer, bls(1) As Integer
        For i As Integer = 0 To 1
            ' i = 0 inserts a client invoice of 120 total / 100 HT and i = 1 a client credit note
            ' of 30 / 25, both with etat 0.
            ids(i) = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht, qtt, etat) VALUES (@p0, @p1, @p2, @p3, @p4, -1, 0); SELECT CAST(SCOPE_IDENTITY() AS int)",
                              If(i = 0, CInt(TypeFact.FactureClient), CInt(TypeFact.AvoirClient)), "F" & i, Date.Today, If(i = 0, 120, 30), If(i = 0, 100, 25)))
            ' Each document gets one bon of 1 unit at purchase 10 and sale 30, a delivery for the
            ' invoice and a return for the credit note, linked through idFact.
            bls(i) = NewBL(If(i = 0, CInt(TypeBonLivraison.BLClient), CInt(TypeBonLivraison.blClientARetourner)), idDepot, idClient, 0, art, 1, 10, 30)
            Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", ids(i), bls(i))
        Next
        Dim rows(1) As Integer, solde As Object = Nothing, etat As Object = Nothing, figures As New List(Of String)
        WithClient(idClient, Sub()
                                 Using frm As New frmRechFAClient
                                     RechClient(frm, Nothing, Sub(f)
                                                                  rows(0) = FindRow(f, frmRechFAClient.colDef.id, ids(0)) : rows(1) = FindRow(f, frmRechFAClient.colDef.id, ids(1))
                                                                  solde = Ctl(Of C1.Win.C1Input.C1Label)(f, "lblSolde").Value
                                                                  ' The etat column must show the stored 0 as 'N'.
                                                                  etat = Ctl(Of C1FlexGrid)(f, "fgResult")(rows(0), frmRechFAClient.colDef.etat)
                                                                  Tick(f, rows(1))
                                                                  Click(f, "btDelete")
                                                                  ' After the deletion, the search runs for today and
                                                                  ' then for 1 January 1990, a day with no rows. Each
                                                                  ' time, the three summary labels are joined with '|'
                                                                  ' for comparison.
                                                                  For Each day As Date In {Date.Today, New Date(1990, 1, 1)}
                                                                      Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(day, day)
                                                                      Click(f, "btSearch")
                                                                      figures.Add(String.Join("|", {"lblSoldeHT", "lblGain", "lblMarge"}.Select(Function(n) Ctl(Of Label)(f, n).Text)))
                                                                  Next
                                                              End Sub)
                                 End Using
                             End Sub)
        Assert.True(rows(0) > 0 AndAlso rows(1) > 0, lastMessage)
        ' With only the invoice left, today's search shows Solde HT 100, Gain 90 and Marge 10. The
        ' empty 1990 search must reset all three to zero instead of keeping those figures. Amounts
        ' use the current culture's C format.
        Assert.Equal({String.Format("Solde H.T.: {0:C} |Gain: {1:C} |Marge: 10", 100.0, 90.0), String.Format("Solde H.T.: {0:C} |Gain: {0:C} |Marge: 0", 0.0)}, figures)
        ' The solde was read before the deletion: 120 − 30 = 90.
        Assert.Equal(90.0, CDbl(solde), 6)
        Assert.Equal("N", CStr(etat))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM FactureAvoir WHERE id = @p0", ids(1))))
        ' Deleting the credit note sets its bon's idFact back to NULL, while the invoice itself is
        ' kept.
        Assert.True(IsDBNull(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bls(1))))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM FactureAvoir WHERE id = @p0", ids(0))))
    End Sub

    ''' <summary>J-003-7, 8, 19 : facture client de deux livraisons (F8) : facture client au total des prix de vente, bons liés, ouverte dans frmDetailFA ; dans la recherche elle n'est pas libre, le double-clic l'ouvre dans frmDetailFA, bons et modèles aux prix de vente, un sous-total par bon quand les deux bons ont les mêmes modèles (issue 64).</summary>
    <Fact>
    Public Sub FactureClientDeDeuxLivraisons()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3), art As Long = NewArticle(0), art2 As Long = NewArticle(0)
        Dim bl1 As Integer = NewBL(CInt(TypeBonLivraison.BLClient), idDepot, idClient, 0, art, 2, 10, 30)
        Dim bl2 As Integer = NewBL(CInt(TypeBonLivraison.BLClient), idDepot, idClient, 0, art, 3, 10, 20)
        ' Each bon gets a second line of art2, 1 unit at 10. This makes bl1 2 × 30 + 10 = 70 and
        ' bl2 3 × 20 + 10 = 70, so the invoice HT is 140, and both bons share the same two models.
        Sql("INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) SELECT id, @p0, 1, 10, 10, 10 FROM Livraison WHERE id IN (@p1, @p2)", art2, bl1, bl2)
        Dim sawFA As Boolean
        WithClient(idClient, Sub()
                                 Using frm As New frmRechBLFactClient
                                     Using OnEach(Sub(f)
                                                      If IsMessage(f) Then Return
                                                      If TypeOf f Is frmRechBLFactClient Then
                                                          Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                                          Click(f, "btSearch")
                                                          For Each id In {bl1, bl2}
                                                              Tick(f, FindRow(f, frmRechBLClient.colDef.id, id))
                                                          Next
                                                          Click(f, "btFactAv")
                                                          ' The search form is closed if it is still open, so
                                                          ' its modal loop returns after the invoice windows.
                                                          If f.Visible Then f.Close()
                                                      ElseIf TypeOf f Is frmDetailFATot Then
                                                          Click(f, "btOK")
                                                      ElseIf TypeOf f Is frmDetailFA Then
                                                          sawFA = True
                                                          Ctl(Of CheckBox)(f, "chkPrint").Checked = False
                                                          ' Setting DialogResult ends the modal detail window
                                                          ' with OK.
                                                          f.DialogResult = DialogResult.OK
                                                      Else
                                                          lastMessage = f.Name
                                                          f.Close()
                                                      End If
                                                  End Sub)
                                         frm.ShowDialog(TypeBonLivraison.FactClient)
                                     End Using
                                 End Using
                             End Sub)
        Assert.True(sawFA, lastMessage)
        Dim idFact As Object = Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl1)
        Assert.False(IsDBNull(idFact), lastMessage)
        Assert.Equal(CInt(idFact), CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl2)))
        Assert.Equal(CInt(TypeFact.FactureClient), CInt(Sql("SELECT type FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(140D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        Dim libre As Object = Nothing, bons As Double = -1, detail As Object = Nothing, totals As New List(Of String), subtotals As New List(Of String), previews(0) As Integer
        WithClient(idClient, Sub()
                                 ' previews is handed to Bons2FactTests.ClosePrints and disposed
                                 ' together with frm. Afterwards, previews(0) must be 1, following
                                 ' btPrintDetail.
                                 Using frm As New frmRechFAClient, closer = Bons2FactTests.ClosePrints(previews)
                                     RechClient(frm, Nothing, Sub(f)
                                                                  Dim r As Integer = FindRow(f, frmRechFAClient.colDef.id, CInt(idFact))
                                                                  libre = Ctl(Of C1FlexGrid)(f, "fgResult")(r, frmRechFAClient.colDef.libre)
                                                                  Zoom(f, r)
                                                              End Sub, Sub(d)
                                                                           ' Print windows other than frmDetailFA are left to
                                                                           ' the ClosePrints helper.
                                                                           If Bons2FactTests.IsPrint(d) AndAlso Not TypeOf d Is frmDetailFA Then Return
                                                                           If TypeOf d Is frmDetailFA Then
                                                                               Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(d, "fgResult")
                                                                               ' Column 1 of fgResult is summed over every
                                                                               ' non-header row: 70 + 70 = 140.
                                                                               bons = Enumerable.Range(1, g.Rows.Count - 1).Sum(Function(r) CDbl(g(r, 1)))
                                                                               g = Ctl(Of C1FlexGrid)(d, "fgCumulModel")
                                                                               ' Column 8 of the last fgCumulModel row holds the
                                                                               ' grand total, also 140.
                                                                               detail = g(g.Rows.Count - 1, 8)
                                                                               ' Node rows between the header and the last row are
                                                                               ' the per-bon subtotals. Their caption and column 6
                                                                               ' give the quantities 2 + 1 = 3 and 3 + 1 = 4.
                                                                               subtotals.AddRange(From r In Enumerable.Range(1, g.Rows.Count - 2) Where g.Rows(r).IsNode Select CStr(g(r, 1)) & "|" & CStr(g(r, 6)))
                                                                               Click(d, "btPrintDetail") ' Imprimer le détail (F6)
                                                                               g = Ctl(Of C1FlexGrid)(d, "fgDetail")
                                                                               ' After printing, the node rows of fgDetail give the
                                                                               ' grand-total caption and one caption per bon. They
                                                                               ' are sorted before comparison, so their order does
                                                                               ' not matter.
                                                                               totals.AddRange(From r In Enumerable.Range(1, g.Rows.Count - 1) Where g.Rows(r).IsNode Select CStr(g(r, 1)))
                                                                           End If
                                                                           d.Close()
                                                                       End Sub)
                                 End Using
                             End Sub)
        ' An invoice built from bons must have a False libre cell.
        Assert.False(CBool(libre), lastMessage)
        Assert.Equal(140.0, bons, 6)
        Assert.Equal(140.0, CDbl(detail), 6)
        ' Captions use the bon id as its number, because NewBL sets numero to the id, and today's
        ' date in the current culture.
        Assert.Equal({"Total bon N°" & bl1 & " du " & CStr(Date.Today) & "|3", "Total bon N°" & bl2 & " du " & CStr(Date.Today) & "|4"}, subtotals)
        Assert.Equal({"Total", "Total bon N°" & bl1 & " du " & CStr(Date.Today), "Total bon N°" & bl2 & " du " & CStr(Date.Today)}, totals.OrderBy(Function(t) t))
        Assert.Equal(1, previews(0))
    End Sub

    ''' <summary>J-003-12 : TVA saisie à la main (F2) dans les totaux : la facture garde ce montant (tvaFixe).</summary>
    <Fact>
    Public Sub TotauxFacture_TvaSaisie()
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montantht) VALUES (0, '', @p0, 100); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Tva20(20)
        Using frm As New frmDetailFATot
            Using OnEach(Sub(f)
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmDetailFATot Then
                                 Click(f, "btEditTVA")
                                 Click(f, "btOK")
                             ElseIf TypeOf f Is frmSaisieTVA Then
                                 Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgTVA")
                                 ' Rows 1 to Count − 2 leave out the grid's last row. Only the row
                                 ' for the 0.2 rate gets the typed 15.
                                 For r As Integer = 1 To g.Rows.Count - 2
                                     If CDbl(g(r, 0)) = 0.2 Then g(r, 1) = 15.0
                                 Next
                                 Click(f, "btOK")
                             End If
                         End Sub)
                Assert.Equal(DialogResult.OK, frm.ShowDialog(idFact, 100, 0.1, 0, 0, 0, 0.196, False, True))
            End Using
        End Using
        ' 100 less 10 % is 90, and adding the typed 15 unchanged gives 105. By contrast, the
        ' computed 20 in TotauxFacture_UpdateFactTot is reduced to 18.
        Assert.Equal(105D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.True(CBool(Sql("SELECT tvaFixe FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>J-003-5 : transport d'un destinataire (fixe + % du net + par pièce) et ses conditions, lus par GetFactTalonInfo.</summary>
    <Fact>
    Public Sub CalcFact_TransportEtConditions()
        ' The destination has a 5 % discount, which PRemise must return.
        Dim idDest As Integer = NewFournMag(2, 5)
        ' Transport is set to 5 fixed, 2 % of the total and 0.5 per piece, with 20 % TVA, plus a 2
        ' % escompte.
        Sql("UPDATE FournMag SET pEscompte = 2, transportMontant = 5, transportPTotal = 2, transportMontantPiece = 0.5, transportTVA = 20 WHERE id = @p0", idDest)
        ' With 200 as the total and 4 as the piece count, transport is 5 + 2 % × 200 + 0.5 × 4 = 5
        ' + 4 + 2 = 11.
        Dim c As New cCalcFact(idDest, 200, 4)
        ' The properties are non-public, so v reads them by name through reflection.
        Dim v = Function(n As String) GetType(cCalcFact).GetProperty(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c)
        Assert.Equal(11.0, CDbl(v("Transport")), 6)
        Assert.Equal(20.0, CDbl(v("PTVATransport")), 6)
        Assert.Equal(5.0, CDbl(v("PRemise")), 6)
        Assert.Equal(2.0, CDbl(v("PEscompte")), 6)
    End Sub

    ''' <summary>J-003-16 : la recherche des factures fournisseur mémorise la période choisie (vue RechFacture) et trouve la facture du jour de ses bons, dont le détail
    ''' montre chaque bon à son montant, le magasin et le fournisseur sous leur nom (issue 72) ; avec tous les magasins la sélection reste entière, un autre magasin seul ne la trouve pas (issue 68).</summary>
    <Fact>
    Public Sub RechercheFactures_PeriodeMemorisee()
        ' other is a second shop with no bons, used to check the shop filter.
        Dim idMag As Integer = NewFournMag(2), other As Integer = NewFournMag(2), idFourn As Integer = NewFournMag(1)
        Dim bl As Integer = NewBL(1, idMag, idFourn, 0, NewArticle(idFourn), 1, 127.5)
        ' An invoice of the day at 127.5 HT, linked to the bon of the same amount.
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht) VALUES (0, 'R1', @p0, 153, 127.5); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", idFact, bl)
        ' The global period is saved here and restored in Finally; the lists collect what the
        ' handler reads.
        Dim s0 As Date = gLastStartDate, e0 As Date = gLastEndDate, rows As New List(Of Integer), title As String = "", montant As String = ""
        gMagSelector = New cMagSel ' tous les magasins, comme au démarrage
        Try
            ' A January 2000 period is put in the globals, and InitStore runs on a throwaway
            ' ucDateRange while it is in effect. The Finally block runs InitStore again after
            ' restoring the previous dates.
            gLastStartDate = #1/1/2000# : gLastEndDate = #1/31/2000#
            Using dr As New ucDateRange
                dr.InitStore()
            End Using
            Using frm As New frmRechFA
                Using OnEach(Sub(f)
                                 If IsMessage(f) Then Return
                                 ' The zoom opens frmDetailFA. Its source and destination labels
                                 ' and its first amount cell are captured before the window is
                                 ' closed.
                                 If TypeOf f Is frmDetailFA Then
                                     montant = String.Join(" ", {"lblTSource", "lblSource", "lblTDest", "lblDest"}.Select(Function(n) Ctl(Of Control)(f, n).Text)) & " " & Ctl(Of C1FlexGrid)(f, "fgResult").GetDataDisplay(1, 1)
                                     f.Close()
                                     Return
                                 End If
                                 ' Any other form is the search window.
                                 Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                 Click(f, "btSearch")
                                 ' The title is read right after the first search, while every
                                 ' shop is still selected.
                                 title = gMagSelector.Title
                                 ' Column 2 of the result grid holds the invoice id.
                                 rows.Add(FindRow(f, 2, idFact))
                                 Zoom(f, rows(0))
                                 ' Selecting only the other shop must drop the invoice from the
                                 ' results, so FindRow gives -1.
                                 Ctl(Of ucBaseElemSel)(f, "elemSel").MonoSelectionId = other
                                 Click(f, "btSearch")
                                 rows.Add(FindRow(f, 2, idFact))
                                 f.Close()
                             End Sub)
                    frm.ShowDialog()
                End Using
            End Using
        Finally
            gLastStartDate = s0 : gLastEndDate = e0
            Using dr As New ucDateRange
                dr.InitStore()
            End Using
        End Try
        Assert.True(rows(0) > 0, lastMessage)
        Assert.Equal("Tous les magasins", title)
        ' The detail text joins the captions, the two names and the bon amount formatted with a
        ' decimal comma, 127,50.
        Assert.Equal(String.Format("Magasin : {0} Fournisseur : {1} 127,50", Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idMag), Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", idFourn)), montant)
        Assert.Equal(-1, rows(1))
    End Sub
End Class
