' Drives the stock windows end to end against the test database. Each test inserts suppliers,
' shops, models, orders or slips with SQL, sets the shared selectors and options, opens a window,
' and answers every dialog it raises. It then checks grid cells, captured texts, or the rows the
' window wrote. OnEach hooks each form that opens and posts the handler onto that form's message
' loop; Rech and Run build on it, sending message boxes to IsMessage, the window under test to act
' and other dialogs to inner, and closing what is left. The shared fields uiError and lastMessage
' carry the first UI failure and the last message text out of the handlers, so tests check them
' only after the window has closed.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.Detail.dtStock
Imports Syvoza.slStock
Imports Xunit

''' <summary>Stock : dtStock (005), slStock et slStVt, par les fenêtres sous Xvfb contre le serveur de test.</summary>
Public Class StockTests
    Implements IDisposable

    Public Sub New()
        Connect()
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        gGlobalOptions = New cGlobalOptions
        ' A fresh cMagSel with no selection set here; tests choose their shops with SelectMags or
        ' SelectAllElem.
        gMagSelector = New cMagSel
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the connection opened by Connect; inserted rows stay in the database.
        gTxMgr.Disconnect()
    End Sub

#Region "Données"
    Private Shared Function NewFournMag(ByVal type As Integer) As Integer
        ' In these tests type 1 makes a supplier, 2 a shop and 3 a client; the name is unique,
        ' because many tests find rows or combo items by this name.
        Return CInt(Sql("INSERT INTO FournMag (type, raison_sociale, initiales) VALUES (@p0, @p1, 'XX'); SELECT CAST(SCOPE_IDENTITY() AS int)", type, Uniq("FM")))
    End Function

    ''' <summary>Modèle d'une couleur en deux tailles, avec stock qtt dans chaque magasin ; rend les articles.</summary>
    Private Shared Function NewModel(ByVal idFourn As Integer, ByRef idMod As Integer, ByVal qtt As Integer, ByVal ParamArray mags() As Integer) As Long()
        ' Each call makes its own size grid, colour and model, so two models never share articles.
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim coul As Integer = CInt(Sql("INSERT INTO Couleur (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("C")))
        idMod = CInt(Sql("INSERT INTO Model (nom, idFourn, idGri1) VALUES (@p0, @p1, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("M"), idFourn, gri))
        Dim arts As New List(Of Long)
        For i As Integer = 1 To 2
            ' Sizes T1 and T2 are linked to the grid with rang 1 and 2; the detail windows list
            ' them in that order, as the "T1/T2" header check shows.
            Dim t As Integer = CInt(Sql("INSERT INTO Taille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "T" & i))
            Sql("INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (@p0, @p1, @p2)", gri, t, i)
            ' Article ids are not generated by the database: each new id is one past the current
            ' maximum.
            Dim id As Long = CLng(Sql("SELECT MAX(id) + 1 FROM Article"))
            Sql("INSERT INTO Article (id, idMod, idCoul, idTail) VALUES (@p0, @p1, @p2, @p3)", id, idMod, coul, t)
            ' With no mags, the articles get no StockMag row at all; the purge tests rely on this
            ' for articles without movement.
            For Each m As Integer In mags
                Sql("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy) VALUES (@p0, @p1, @p2, 10)", id, m, qtt)
            Next
            arts.Add(id)
        Next
        ' arts(0) is the T1 article and arts(1) the T2 article, both of the same colour; each has
        ' quantity qtt at average price 10 in every shop passed.
        Return arts.ToArray
    End Function

    Private Shared Function Stock(ByVal idArt As Long, ByVal idMag As Integer) As Integer
        ' When no StockMag row exists, the query yields Nothing and 0 is returned.
        Return CInt(If(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", idArt, idMag), 0))
    End Function

    Private Shared Sub SelectMags(ByVal ParamArray ids() As Integer)
        gMagSelector = New cMagSel
        ' SetSelection is not public on cBaseElemSel, so it is invoked by reflection on a fresh
        ' cMagSel; the ids become the selection in the order given.
        GetType(cBaseElemSel).GetMethod("SetSelection", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gMagSelector, New Object() {ids.ToList()})
    End Sub

    ''' <summary>
    ''' Text of the last message box IsMessage handled; tests read it after the window has closed.
    ''' </summary>
    Private Shared lastMessage As String

    ''' <summary>
    ''' First exception caught by an OnEach handler; each OnEach call resets it, and tests check it
    ''' with Assert.Null after the window.
    ''' </summary>
    Private Shared uiError As Exception

    ''' <summary>act sur chaque fenêtre ouverte ; une exception est gardée (uiError) et ferme la fenêtre.</summary>
    Private Shared Function OnEach(ByVal act As Action(Of Form)) As Timer
        uiError = Nothing
        ' BeginInvoke posts the handler to the form, so it runs from that form's own message loop
        ' once the loop is pumping, not inside the hook's callback.
        Return SlBaseTests.OnEachDialog(Sub(f) f.BeginInvoke(New MethodInvoker(Sub()
                                Try
                                 act(f)
                                Catch ex As Exception
                                 ' Only the first failure is kept in uiError; every one is written
                                 ' to standard error.
                                 If uiError Is Nothing Then uiError = ex
                                 Console.Error.WriteLine(ex.ToString())
                                 ' Closing the form lets its ShowDialog return, so a failed
                                 ' assertion ends the test instead of leaving a modal window.
                                 f.Close()
                                End Try
                               End Sub)))
    End Function

    Private Shared Function IsMessage(ByVal f As Form) As Boolean
        If Not TypeOf f Is frmMessageBox Then Return False
        lastMessage = Ctl(Of Label)(f, "lblMessage").Text
        Dim yes As Button = Ctl(Of Button)(f, "bt1")
        ' bt1 is clicked only when it is a visible Yes button, which confirms the question; any
        ' other message box is simply closed. In both cases True tells the caller the form has
        ' been handled.
        If yes.Visible AndAlso yes.DialogResult = DialogResult.Yes Then yes.PerformClick() Else f.Close()
        Return True
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        ' Finds a control of type T by name anywhere under f, through the shared helper.
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Function Grid(ByVal f As Control) As C1FlexGrid
        Return Ctl(Of C1FlexGrid)(f, "fgResult")
    End Function

    ''' <summary>Saisie d'une case comme à la main : début d'édition, texte, validation.</summary>
    Private Shared Sub EditCell(ByVal g As C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        ' The cell is selected and edited as a user would; the assertion fails when the cell
        ' cannot be edited, and FinishEditing(False) commits rather than cancels.
        g.Select(r, c)
        Assert.True(g.StartEditing(r, c))
        g.Editor.Text = text
        g.FinishEditing(False)
    End Sub

    ''' <summary>Lignes de la grille dont la colonne col contient text.</summary>
    Private Shared Function Rows(ByVal g As C1FlexGrid, ByVal col As Integer, ByVal text As String) As List(Of Integer)
        Dim l As New List(Of Integer)
        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
            ' Node (outline) rows are left out; cells are compared in their string form, so an
            ' empty cell matches only "".
            If Convert.ToString(g(r, col)) = text AndAlso Not g.Rows(r).IsNode Then l.Add(r)
        Next
        Return l
    End Function

    ''' <summary>Ouvre la fenêtre, lance la recherche, puis act ; les autres fenêtres passent par inner.</summary>
    Private Shared Function Rech(ByVal show As Func(Of DialogResult), ByVal frm As Form, ByVal act As Action(Of Form), Optional ByVal inner As Action(Of Form) = Nothing) As DialogResult
        Using OnEach(Sub(f)
                  If IsMessage(f) Then
                  ElseIf f Is frm Then
                   ' The search is clicked before act, so act always starts from the results.
                   Click(f, "btSearch")
                   act(f)
                   ' If act set a DialogResult the form is already closing, so it is closed only
                   ' when still visible without one.
                   If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.Close()
                  ElseIf inner IsNot Nothing Then
                   inner(f)
                  Else
                   ' Without inner, every other window is closed unanswered.
                   f.Close()
                  End If
                 End Sub)
            ' Returns what the window's ShowDialog returned; the hook is disposed once it has.
            Return show()
        End Using
    End Function
#End Region

    ''' <summary>J-005-16/20 : seuils saisis pour un modèle dans deux magasins ; la vérification montre les articles passés sous le seuil.</summary>
    <Fact>
    Public Sub Seuils_SaisisDansDeuxMagasins_ApparaissentALaVerification()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), idMod As Integer
        ' Both articles get stock 3 in both shops.
        Dim arts() As Long = NewModel(fourn, idMod, 3, m1, m2)
        Dim nomMod As String = CStr(Sql("SELECT nom FROM Model WHERE id = @p0", idMod))
        Dim n1 As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", m1))
        SelectMags(m1, m2)
        Using frm As New frmSeuilSaisie
            Rech(AddressOf frm.ShowDialog, frm, Sub(f)
                         Dim g As C1FlexGrid = Grid(f)
                         Dim rs As List(Of Integer) = Rows(g, 5, nomMod)
                         Assert.Equal(2, rs.Count)
                         ' Two rows, one per shop; they are reversed when needed so that rs(0) is
                         ' the row of m1.
                         If Convert.ToString(g(rs(0), 6)) <> n1 Then rs.Reverse()
                         ' Column 8 takes threshold 1 at model level: 5 in m1 and 2 in m2.
                         EditCell(g, rs(0), 8, "5")
                         EditCell(g, rs(1), 8, "2")
                        End Sub)
        End Using
        ' The two checks use different articles (arts(1) in m1, arts(0) in m2), because one entry
        ' on a model row is written to each article of the model in that shop.
        Assert.Equal(5, CInt(Sql("SELECT alarm1 FROM StockMag WHERE idArt = @p0 AND idMag = @p1", arts(1), m1)))
        Assert.Equal(2, CInt(Sql("SELECT alarm1 FROM StockMag WHERE idArt = @p0 AND idMag = @p1", arts(0), m2)))

        Dim found As New List(Of String)
        Using frm As New frmSeuilRech
            Rech(AddressOf frm.ShowDialog, frm, Sub(f)
                         Dim g As C1FlexGrid = Grid(f)
                         For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                          ' Column 1 is the article, 9 the shop name and 13 the gap: in m1, 3 − 5
                          ' = −2 for both articles; in m2, stock 3 is above threshold 2, so m2 has
                          ' no row.
                          If Not g.Rows(r).IsNode AndAlso Convert.ToString(g(r, 5)) = nomMod Then found.Add(g(r, 1) & "/" & g(r, 9) & "/" & g(r, 13))
                         Next
                        End Sub, Sub(d) Click(d, "btOK"))
        End Using
        Assert.Equal(2, found.Count)
        Assert.All(found, Sub(s) Assert.Contains("/" & n1 & "/-2", s))
    End Sub

    ''' <summary>J-005-1/2 : historique d'un article : stock des magasins choisis, mouvements (l'inventaire fait à l'instant dans une période qui finit aujourd'hui, issue 64), courbe du stock.</summary>
    <Fact>
    Public Sub HistArt_StockMouvementsEtCourbe()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 4, m1)
        ' The inventory log is dated GETDATE(), so it falls inside a period ending today. Its −3
        ' gap is written only to the log, and StockMag keeps 4.
        Dim idLog As Integer = CInt(Sql("INSERT INTO InventLog (idMag, dateOp, description) VALUES (@p0, GETDATE(), 'x'); SELECT CAST(SCOPE_IDENTITY() AS int)", m1))
        Sql("INSERT INTO InventLogDetail (idLog, idArt, ecart) VALUES (@p0, @p1, -3)", idLog, arts(0))
        SelectMags(m1)
        Dim stockText As String = Nothing, qtes As New List(Of String), graph As Boolean, shown As New List(Of String)
        Using frm As New frmHistArt
            Using OnEach(Sub(f)
                   If IsMessage(f) Then Return
                   If f Is frm Then
                    Dim lbl As Label = Ctl(Of Label)(f, "lblNoResult")
                    ' An unknown code is searched first, to record the not-found text.
                    Ctl(Of TextBox)(f, "tbCodeBarre").Text = "999999999"
                    Click(f, "btSearch")
                    shown.Add(lbl.Text)
                    Ctl(Of TextBox)(f, "tbCodeBarre").Text = CStr(arts(0))
                    Ctl(Of CheckBox)(f, "chkToutesPeriodes").Checked = False
                    ' A two-day period eight and nine days back holds no movement.
                    Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today.AddDays(-9), Date.Today.AddDays(-8))
                    Click(f, "btSearch")
                    ' When the no-result label is hidden, an empty string is stored, so a last
                    ' entry of "" means rows were found.
                    shown.Add(If(lbl.Visible, lbl.Text, ""))
                    Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today.AddDays(-1), Date.Today)
                    Click(f, "btSearch")
                    shown.Add(If(lbl.Visible, lbl.Text, ""))
                    stockText = Ctl(Of Label)(f, "lblStock").Text
                    Dim g As C1FlexGrid = Grid(f)
                    For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                     ' Column 3 is the quantity and column 2 the label; the inventory gap must
                     ' appear as a line starting with −3.
                     qtes.Add(Convert.ToString(g(r, 3)) & "|" & Convert.ToString(g(r, 2)))
                    Next
                    ' btGraph opens the stock curve, which the Else branch below receives.
                    Click(f, "btGraph")
                    f.Close()
                   Else
                    ' Any window other than frm and message boxes counts as the graph; its type is
                    ' recorded and it is closed.
                    graph = TypeOf f Is frmGraphLine
                    f.Close()
                   End If
                  End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.Null(uiError)
        Assert.Equal({"Code inexistant", "Aucun résultat", ""}, shown) ' issue 76
        Assert.Equal("4", stockText)
        Assert.Contains(qtes, Function(q) q.StartsWith("-3|"))
        Assert.True(graph)
    End Sub

    ''' <summary>J-005-3 : purge d'un article sans mouvement dans aucun magasin : l'article disparaît, chaque magasin a sa ligne de journal.</summary>
    <Fact>
    Public Sub HistArt_PurgeArticleSansMouvement()
        Dim fourn As Integer = NewFournMag(1), idMod As Integer
        ' No shop is passed, so neither article has any stock row; with all shops selected the
        ' article has no movement anywhere and may be purged.
        Dim arts() As Long = NewModel(fourn, idMod, 0)
        gMagSelector = New cMagSel
        gMagSelector.SelectAllElem()
        Dim purgeEnabled As Boolean
        Using frm As New frmHistArt
            Using OnEach(Sub(f)
                   If IsMessage(f) Then Return
                   If f Is frm Then
                    Ctl(Of TextBox)(f, "tbCodeBarre").Text = CStr(arts(0))
                    Ctl(Of CheckBox)(f, "chkToutesPeriodes").Checked = True
                    Click(f, "btSearch")
                    purgeEnabled = Ctl(Of Button)(f, "btPurge").Enabled
                    ' The purge asks for confirmation: message boxes go to IsMessage, and any
                    ' other dialog gets btOK.
                    Click(f, "btPurge")
                    f.Close()
                   Else
                    Click(f, "btOK")
                   End If
                  End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.Null(uiError)
        Assert.True(purgeEnabled)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Article WHERE id = @p0", arts(0))))
        ' Only the searched article is removed; its sibling in the same model stays.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Article WHERE id = @p0", arts(1))))
        ' The log operation text names the purged article id.
        Assert.True(CInt(Sql("SELECT COUNT(*) FROM Log WHERE operation = @p0", "Purge article " & arts(0))) > 0)
    End Sub

    ''' <summary>J-005-4/5/6 : historique d'un modèle (stock, courbe) puis purge du modèle sans mouvement.</summary>
    <Fact>
    Public Sub HistMod_StockCourbeEtPurge()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, m1)
        gMagSelector = New cMagSel
        gMagSelector.SelectAllElem()
        Dim stockText As String = Nothing, graph As Boolean, purge As Boolean, shown As New List(Of String)
        Using frm As New frmHistMod
            Using OnEach(Sub(f)
                   If IsMessage(f) Then Return
                   If f Is frm Then
                    Dim lbl As Label = Ctl(Of Label)(f, "lblNoResult")
                    ' Searching before a model is chosen fills lblNoResult with the invalid-model
                    ' text.
                    Click(f, "btSearch")
                    shown.Add(lbl.Text)
                    Dim mf As Syvoza.slBons.ucModelFilter2 = Ctl(Of Syvoza.slBons.ucModelFilter2)(f, "modelFilter")
                    ' The model combo sits inside the modelFilter control, so it is found in two
                    ' steps.
                    Ctl(Of ComboBox)(mf, "cbModel").SelectedValue = idMod
                    Ctl(Of CheckBox)(f, "chkToutesPeriodes").Checked = True
                    Click(f, "btSearch")
                    shown.Add(If(lbl.Visible, lbl.Text, ""))
                    stockText = Ctl(Of Label)(f, "lblStock").Text
                    purge = Ctl(Of Button)(f, "btPurge").Enabled
                    ' The model's stock rows hold 0 and no slip exists, so the purge button is
                    ' enabled.
                    Click(f, "btPurge")
                    f.Close()
                   Else
                    Click(f, "btOK")
                   End If
                  End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.Null(uiError)
        Assert.Equal({"Modèle invalide", "Aucun résultat"}, shown) ' issue 76
        Assert.Equal("0", stockText)
        Assert.True(purge)
        ' Purging the model removes the model row and all of its articles.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Model WHERE id = @p0", idMod)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Article WHERE idMod = @p0", idMod)))
    End Sub

    ''' <summary>J-005-1/4 : historique article et modèle des bons de chaque sorte : une ligne par magasin dont le bon a fait bouger le stock, au signe de ce mouvement ; le total est le mouvement du stock (issue 77).</summary>
    <Fact>
    Public Sub HistArtMod_BonsDeChaqueSorte_UneLigneParMagasinAuSigneDuStock()
        Dim fourn As Integer = NewFournMag(1), nord As Integer = NewFournMag(2), sud As Integer = NewFournMag(2), cli As Integer = NewFournMag(3), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, nord, sud)
        ' type, magasin, fournisseur / client / destinataire, quantité, sortie : comme frmSaisieBon les enregistre
        For Each b As Integer() In {({1, nord, fourn, 4, 0}), ({2, nord, fourn, 1, 1}), ({5, nord, cli, 2, 1}), ({6, nord, cli, 1, 0}), ({3, nord, sud, 2, 1}), ({3, sud, sud, 1, 1}), ({4, sud, sud, 3, 0})}
            Dim id As Integer = CInt(Sql("INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr) VALUES (@p0, @p1, @p2, 'H', @p3); SELECT CAST(SCOPE_IDENTITY() AS int)", b(0), b(1), b(2), Date.Today))
            Sql("INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) VALUES (@p0, @p1, @p2, 10, 20, 10)", id, arts(0), b(3))
            ' AddStockFromBL receives the slip, a Boolean for an outgoing slip (b(4) = 1), and a
            ' Boolean for type 3, the internal delivery.
            Sql("EXEC AddStockFromBL @p0, @p1, @p2, 0", id, b(4) = 1, b(0) = 3)
            ' Only the slips with the client go through AddStatVFromBL, which is where the sale
            ' lines of the history come from.
            If b(2) = cli Then Sql("EXEC AddStatVFromBL @p0, @p1", id, b(4) = 1)
        Next
        ' Shop names in the order nord, sud, used to build the expected lines.
        Dim n As String() = {nord, sud}.Select(Function(m) CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", m))).ToArray()
        Dim expected As String() = {n(0) & "|Entrée stock: Bon de livraison|4", n(0) & "|Sortie stock: Bon de retour|-1", n(0) & "|Vente|-2", n(0) & "|Vente|1",
            n(0) & "|Sortie stock: Bon de livraison interne|-2", n(1) & "|Entrée stock: Bon de livraison interne|2", n(1) & "|Sortie stock: Bon de livraison interne|-1", n(1) & "|Entrée stock: Bon de retour interne|3"}
        SelectMags(nord, sud)
        Dim lines As New List(Of String)(), stocks As New List(Of String)()
        Dim read As Action(Of Form) = Sub(f)
                                          Ctl(Of CheckBox)(f, "chkToutesPeriodes").Checked = True
                                          Click(f, "btSearch")
                                          Dim g As C1FlexGrid = Grid(f)
                                          For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                              ' Rows without a label in column 2 are not
                                              ' movements; each kept line is shop|label|signed
                                              ' quantity.
                                              If g(r, 2) IsNot Nothing Then lines.Add(g(r, 1) & "|" & g(r, 2) & "|" & g(r, 3))
                                          Next
                                          ' lblStock is read after each window: total 0 + 4 = 4
                                          ' both times.
                                          stocks.Add(Ctl(Of Label)(f, "lblStock").Text)
                                      End Sub
        Using frm As New frmHistArt
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                                                   Ctl(Of TextBox)(f, "tbCodeBarre").Text = CStr(arts(0))
                                                   read(f)
                                               End Sub)
        End Using
        Using frm As New frmHistMod
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                                                   ' The model combo is reached through its parent
                                                   ' filter control, as in HistMod_StockCourbeEtPurge.
                                                   Ctl(Of ComboBox)(Ctl(Of Control)(f, "modelFilter"), "cbModel").SelectedValue = idMod
                                                   read(f)
                                               End Sub)
        End Using
        ' The first eight lines come from the article window and the rest from the model window;
        ' both must hold the same lines, compared after sorting.
        Assert.Equal(expected.OrderBy(Function(x) x), lines.Take(8).OrderBy(Function(x) x))
        Assert.Equal(expected.OrderBy(Function(x) x), lines.Skip(8).OrderBy(Function(x) x))
        Assert.Equal({"4", "4"}, stocks)
        ' Final stock in the database: Nord 0 and Sud 4, matching the trace above.
        Assert.Equal({0, 4}, {nord, sud}.Select(Function(m) CInt(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", arts(0), m))))
    End Sub

    ''' <summary>Commande fournisseur datée du jour : une ligne par article, qtés commandée / restante.</summary>
    Private Shared Function NewCommande(ByVal idFourn As Integer, ByVal idMag As Integer, ByVal arts() As Long, ByVal qteCom As Integer, ByVal qteRest As Integer) As Integer
        ' numero is the first 8 characters of Uniq("N"), which must be at least that long; dateCom
        ' and dateLiv are both today (@p3).
        Dim id As Integer = CInt(Sql("INSERT INTO Commande (idFourn, idMag, numero, dateCom, dateLiv) VALUES (@p0, @p1, @p2, @p3, @p3); SELECT CAST(SCOPE_IDENTITY() AS int)", idFourn, idMag, Uniq("N").Substring(0, 8), Date.Today))
        For Each a As Long In arts
            ' Each article in arts gets the same ordered and remaining quantity at purchase price
            ' 10.
            Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat) VALUES (@p0, @p1, @p2, @p3, 10)", id, a, qteCom, qteRest)
        Next
        Return id
    End Function

    ''' <summary>J-005-7/9/10 : stock en commande fournisseur : lignes restantes, regroupement par couleur, détail couleur × taille du modèle.</summary>
    <Fact>
    Public Sub StockCom_Fournisseur_RechercheEtDetail()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, m1)
        ' 5 ordered and 3 still to receive for each of the two articles.
        NewCommande(fourn, m1, arts, 5, 3)
        SelectMags(m1)
        Dim rows As Integer, rest As Double, detail As New List(Of String)
        Using frm As New frmStockComRecherche
            Using OnEach(Sub(f)
                   If IsMessage(f) Then Return
                   If f Is frm Then
                    Click(f, "btSearch")
                    Dim g As C1FlexGrid = Grid(f)
                    For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                     ' Counts non-node rows whose first cell is not empty; at least one is
                     ' expected.
                     If g(r, 0) IsNot Nothing AndAlso Convert.ToString(g(r, 0)).Length > 0 AndAlso Not g.Rows(r).IsNode Then rows += 1
                    Next
                    Ctl(Of CheckBox)(f, "chkDispCoul").Checked = True
                    g.Row = g.Rows.Fixed
                    ' ZoomGrid is private, so it is invoked by reflection on the first data row;
                    ' it opens frmLigneStockCom.
                    f.GetType().GetMethod("ZoomGrid", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {g.Rows(g.Rows.Fixed)})
                    f.Close()
                   ElseIf TypeOf f Is frmLigneStockCom Then
                    Dim uc As ucCTLStockCom = Ctl(Of ucCTLStockCom)(f, "ucCTLStockCom1")
                    Dim cg As C1FlexGrid = Ctl(Of C1FlexGrid)(uc, "fgDetail")
                    ' Row 2 of the colour × size detail gives the remaining quantity under T1
                    ' (column 2) and T2 (column 3): 3 and 3.
                    detail.Add(Convert.ToString(cg(2, 2)) & "/" & Convert.ToString(cg(2, 3)))
                    f.Close()
                   Else
                    f.Close()
                   End If
                  End Sub)
                ' False is the supplier-order view; StockCom_CommandesClientsDuDepot passes True
                ' for the depot.
                frm.ShowDialog(False)
            End Using
        End Using
        Assert.Null(uiError)
        Assert.True(rows >= 1)
        Assert.Equal(New String() {"3/3"}, detail.ToArray())
    End Sub

    ''' <summary>J-002-51 : une saisie d'inventaire change le stock et est journalisée.</summary>
    <Fact>
    Public Sub Inventaire_Saisie_ChangeLeStockEtJournalise()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 4, m1)
        Dim file As String = IO.Path.GetTempFileName()
        ' Lines are article;count. arts(1) appears twice with 1, and the counts add up, giving 2.
        IO.File.WriteAllLines(file, {arts(0) & ";6", arts(1) & ";1", arts(1) & ";1"})
        Using frm As New frmInvent
            frm.idMag = m1
            Using OnEach(Sub(f)
                   If IsMessage(f) Then Return
                   ' Each window that is not a message box loads the file and validates; frm is
                   ' the only one expected here.
                   frm.LoadFile(file)
                   Click(f, "btValid")
                   f.Close()
                  End Sub)
                ' ShowDialog(True) shows btValid; with False it is hidden, as
                ' Inventaire_PreparationEditionComparaison asserts.
                frm.ShowDialog(True)
            End Using
        End Using
        Assert.Equal(6, Stock(arts(0), m1))
        Assert.Equal(2, Stock(arts(1), m1))
        Dim idLog As Integer = CInt(Sql("SELECT MAX(id) FROM InventLog WHERE idMag = @p0", m1))
        ' Gaps against stock 4: 6 − 4 = 2 for arts(0) and 2 − 4 = −2 for arts(1).
        Assert.Equal(2, CInt(Sql("SELECT ecart FROM InventLogDetail WHERE idLog = @p0 AND idArt = @p1", idLog, arts(0))))
        Assert.Equal(-2, CInt(Sql("SELECT ecart FROM InventLogDetail WHERE idLog = @p0 AND idArt = @p1", idLog, arts(1))))
        Assert.Equal(0, CInt(Sql("SELECT quantite FROM Log WHERE idMag = @p0 AND typeOp = 9", m1)))
    End Sub

    ''' <summary>Ouvre show() ; la fenêtre principale passe par main, les autres par inner (fermées sinon).</summary>
    Private Shared Sub Run(ByVal show As Func(Of DialogResult), ByVal main As Form, ByVal act As Action(Of Form), Optional ByVal inner As Func(Of Form, Boolean) = Nothing)
        Using OnEach(Sub(f)
                  If IsMessage(f) Then Return
                  If f Is main Then
                   act(f)
                   If f.Visible Then f.Close()
                  ElseIf inner Is Nothing OrElse Not inner(f) Then
                   f.Close()
                  End If
                 End Sub)
            show()
        End Using
        ' Failures caught inside the handlers surface here, once the window has closed.
        Assert.Null(uiError)
    End Sub

    Private Shared Sub Zoom(ByVal f As Form, ByVal r As Integer)
        Dim g As C1FlexGrid = Grid(f)
        g.Row = r
        ' The current row is set to r, then the private ZoomGrid is invoked by reflection with
        ' that same row.
        f.GetType().GetMethod("ZoomGrid", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {g.Rows(r)})
    End Sub

    Private Shared Function Alarm(ByVal n As Integer, ByVal idArt As Long, ByVal idMag As Integer) As Integer
        ' n picks alarm1, alarm2 or alarm3; only the column name is concatenated, and the ids stay
        ' parameters.
        Return CInt(Sql("SELECT alarm" & n & " FROM StockMag WHERE idArt = @p0 AND idMag = @p1", idArt, idMag))
    End Function

    ''' <summary>J-005-17 : saisie groupée des seuils 1 et 3 pour tous les modèles trouvés, dans une fenêtre d'avancement.</summary>
    <Fact>
    Public Sub Seuils_SaisieGroupee()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 3, m1)
        SelectMags(m1)
        Using frm As New frmSeuilSaisie
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        ' btSaisieGroupee opens frmModifSeuils. inner returns True for other
                        ' windows too, so Run leaves them, such as a progress window, to close
                        ' themselves.
                        Click(f, "btSaisieGroupee")
                       End Sub, Function(d)
                           If Not TypeOf d Is frmModifSeuils Then Return True
                           Ctl(Of CheckBox)(d, "chkSeuil1").Checked = True
                           Ctl(Of CheckBox)(d, "chkSeuil3").Checked = True
                           ' One value, 7, is applied to thresholds 1 and 3; threshold 2 is not
                           ' checked and keeps 0.
                           Ctl(Of C1.Win.C1Input.C1NumericEdit)(d, "tbSeuil").Value = 7
                           Click(d, "btOK")
                           Return True
                          End Function)
        End Using
        ' The checks span both articles, arts(0) for threshold 1 and arts(1) for threshold 3,
        ' because the grouped entry covers every article of the models found.
        Assert.Equal(7, Alarm(1, arts(0), m1))
        Assert.Equal(0, Alarm(2, arts(0), m1))
        Assert.Equal(7, Alarm(3, arts(1), m1))
    End Sub

    ''' <summary>J-005-18 : détail couleur × taille des seuils d'un modèle : saisie d'une case, OK enregistre par UpdateSeuilArt.</summary>
    <Fact>
    Public Sub Seuils_ConsultationDuModele_SaisieParTaille()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 3, m1)
        SelectMags(m1)
        Dim cells As String = Nothing
        Using frm As New frmSeuilSaisie
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        Zoom(f, Grid(f).Rows.Fixed)
                       End Sub, Function(d)
                           ' Only frmSeuilConsult is handled here; Run closes any other window.
                           If Not TypeOf d Is frmSeuilConsult Then Return False
                           Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(Ctl(Of ucCTLSeuil)(d, "UcCTLSeuil1"), "fgDetail")
                           ' Row 1 holds the size headers and row 2 the values; column 3 is T2, so
                           ' 4 goes to arts(1) and arts(0) keeps 0.
                           EditCell(g, 2, 3, "4")
                           cells = Convert.ToString(g(1, 2)) & "/" & Convert.ToString(g(1, 3)) & "=" & Convert.ToString(g(2, 2)) & "/" & Convert.ToString(g(2, 3))
                           Click(d, "btOK")
                           Return True
                          End Function)
        End Using
        Assert.Equal("T1/T2=0/4", cells)
        Assert.Equal(0, Alarm(1, arts(0), m1))
        Assert.Equal(4, Alarm(1, arts(1), m1))
    End Sub

    ''' <summary>J-005-21/22 : un article sous son seuil : zoom en lecture seule, puis commande fournisseur préparée en fichier d'inventaire.</summary>
    <Fact>
    Public Sub Seuils_Verification_ZoomEtCommandeFournisseur()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 1, m1)
        ' Stock 1 with threshold 2 at 5 for arts(0) only; arts(1) keeps threshold 0 and stays off
        ' the list.
        Sql("UPDATE StockMag SET alarm2 = 5 WHERE idArt = @p0 AND idMag = @p1", arts(0), m1)
        Dim poste As Integer = CInt(Sql("INSERT INTO Poste (description) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("P")))
        Sql("INSERT INTO magView (idPoste, idMag) VALUES (@p0, @p1)", poste, m1)
        ' A new workstation is linked to m1 through magView and becomes MyPoste.
        slBase.defs.MyPoste = New cPoste With {.PosteId = poste, .DispPrintPrev = True}
        SelectMags(m1)
        Dim okVisible As Boolean = True, fileLines() As String = Nothing, bonType As String = Nothing
        Using frm As New frmSeuilRech
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Dim pf As Control = f.Controls.Find("UcProdFilter1", True)(0)
                        ' The supplier combo is the second child control of UcProdFilter1; the
                        ' item whose ID is fourn is selected.
                        Dim cb As ComboBox = CType(pf.Controls(1), ComboBox)
                        For i As Integer = 0 To cb.Items.Count - 1
                         If CType(cb.Items(i), cListItem).ID = fourn Then cb.SelectedIndex = i
                        Next
                        Click(f, "btSearch")
                        Assert.Equal(1, Rows(Grid(f), 1, CStr(arts(0))).Count)
                        ' The zoom opens frmSeuilConsult, which must be read-only here: its btOK
                        ' is hidden.
                        Zoom(f, Rows(Grid(f), 1, CStr(arts(0)))(0))
                        Click(f, "btCommandeFournisseur")
                       End Sub, Function(d)
                           If TypeOf d Is frmSeuilSelectLevel Then
                            ' Level 2 is chosen, the level of alarm2.
                            Ctl(Of RadioButton)(d, "rbNiveau2").Checked = True
                            Click(d, "btOK")
                           ElseIf TypeOf d Is frmSeuilConsult Then
                            okVisible = Ctl(Of Button)(d, "btOK").Visible
                            d.Close()
                           ElseIf TypeOf d Is Syvoza.slBons.frmSaisieCB Then
                            Dim cb As Syvoza.slBons.frmSaisieCB = CType(d, Syvoza.slBons.frmSaisieCB)
                            ' The prepared code file holds arts(0);4, that is threshold 5 minus
                            ' stock 1.
                            fileLines = IO.File.ReadAllLines(cb.CodeFileName)
                            bonType = cb.Text
                            d.Close()
                           Else
                            Return False
                           End If
                           Return True
                          End Function)
        End Using
        Assert.False(okVisible)
        Assert.Equal(New String() {arts(0) & ";4"}, fileLines)
    End Sub

    ''' <summary>J-005-11 : le bon de commande de la ligne s'ouvre depuis la recherche du stock en commande.</summary>
    <Fact>
    Public Sub StockCom_OuvreLeBonDeCommande()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, m1)
        NewCommande(fourn, m1, arts, 2, 2)
        SelectMags(m1)
        Dim opened As Boolean
        Using frm As New frmStockComRecherche
            Run(Function() frm.ShowDialog(False), frm, Sub(f)
                          ' chkDispBC is checked before the search, then the first data row is
                          ' made current for btEditBC.
                          Ctl(Of CheckBox)(f, "chkDispBC").Checked = True
                          Click(f, "btSearch")
                          Grid(f).Row = Grid(f).Rows.Fixed
                          Click(f, "btEditBC")
                         End Sub, Function(d)
                             ' inner records whether the window is frmDetailBon and returns False,
                             ' so Run closes every other window; opened keeps the result for the
                             ' last one seen.
                             opened = TypeOf d Is Syvoza.slBons.frmDetailBon
                             Return False
                            End Function)
        End Using
        Assert.True(opened)
    End Sub

    ''' <summary>J-005-13 : répartition du stock en commande : une ligne par fournisseur, une colonne par magasin, leur total.</summary>
    <Fact>
    Public Sub StockCom_RepartitionParMagasin()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, m1, m2)
        ' m1 has 3 remaining for each of 2 articles = 6, and m2 has 4 for arts(0); the total is
        ' 10.
        NewCommande(fourn, m1, arts, 5, 3)
        NewCommande(fourn, m2, {arts(0)}, 5, 4)
        SelectMags(m1, m2)
        Dim nomF As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", fourn)), line As String = Nothing
        Using frm As New frmRepartStockComMag
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        Dim g As C1FlexGrid = Grid(f)
                        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                         ' The supplier name may sit in column 0 or column 1; only visible columns
                         ' are joined.
                         If Convert.ToString(g(r, 1)) = nomF OrElse Convert.ToString(g(r, 0)) = nomF Then
                          line = String.Join("|", Enumerable.Range(0, g.Cols.Count).Where(Function(c) g.Cols(c).Visible).Select(Function(c) Convert.ToString(g(r, c))))
                         End If
                        Next
                       End Sub)
        End Using
        Assert.NotNull(line)
        ' After dropping the first field and any blanks, the values are sorted as strings, so "10"
        ' comes before "4".
        Assert.Equal(New String() {"10", "4", "6"}, line.Split("|"c).Skip(1).Where(Function(x) x <> "").OrderBy(Function(x) x).ToArray())
    End Sub

    ''' <summary>J-002-44/45 : recherche détaillée du stock, et consultation par code article ; un autre fournisseur dans le filtre vide la grille et son compte (issue 84).</summary>
    <Fact>
    Public Sub ArticleRecherche_EtStockParCode()
        ' autre is a second supplier with no articles.
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), idMod As Integer, autre As Integer = NewFournMag(1)
        Dim arts() As Long = NewModel(fourn, idMod, 2, m1, m2)
        SelectMags(m1)
        Dim n As Integer, total As Object = Nothing, shown As New List(Of String)
        Using frm As New frmArticleRecherche
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        ' One row for each article in the selected shop m1: 2 in all.
                        n = Rows(Grid(f), 0, CStr(arts(0))).Count + Rows(Grid(f), 0, CStr(arts(1))).Count
                        ' The supplier combo is the first ComboBox of the first ucBaseProdFilter
                        ' inside szDialog.
                        Dim cbFourn As ComboBox = Ctl(Of Control)(f, "szDialog").Controls.OfType(Of slStVt.ucBaseProdFilter)().First().Controls.OfType(Of ComboBox)().First()
                        ' For autre, then fourn, three texts are stored. First the status before
                        ' the change. Then the status right after it: empty, label hidden, no
                        ' rows, print disabled. Searching autre then gives the no-result text with
                        ' the label shown, and searching fourn again gives 2 lines.
                        For Each id In {autre, fourn}
                         shown.Add(SlBaseTests.StatusText(f) & "|" & Ctl(Of Label)(f, "lblNoResult").Visible)
                         cbFourn.SelectedIndex = cbFourn.FindStringExact(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", id)))
                         shown.Add(SlBaseTests.StatusText(f) & "|" & Ctl(Of Label)(f, "lblNoResult").Visible & "|" & (Grid(f).Rows.Count - Grid(f).Rows.Fixed) & "|" & Ctl(Of Button)(f, "btPrint").Enabled)
                         Click(f, "btSearch")
                        Next
                        shown.Add(SlBaseTests.StatusText(f))
                       End Sub)
        End Using
        Assert.Equal(2, n)
        Assert.Equal({"2 ligne(s)|False", "|False|0|False", "Aucun résultat|True", "|False|0|False", "2 ligne(s)"}, shown)
        Dim rowsFound As New List(Of String)
        Using OnEach(Sub(f)
                  ' Only the article window is read; any other window is closed.
                  If TypeOf f IsNot frmArticleRecherche Then f.Close() : Return
                  ' la recherche automatique (à Shown) laisse passer les messages : la grille se lit une fois remplie
                  Dim g As C1FlexGrid = Grid(f), t As New Timer With {.Interval = 200}
                  AddHandler t.Tick, Sub()
                                         If f.Cursor = Cursors.WaitCursor OrElse g.Rows.Count <= g.Rows.Fixed Then Return
                                         t.Dispose()
                                         For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                          ' IsNumeric keeps article rows; column 6 is the stock, 2
                                          ' in m1 and 2 in m2, though only m1 is selected.
                                          If IsNumeric(g(r, 0)) Then rowsFound.Add(g(r, 0) & "/" & g(r, 6))
                                         Next
                                         f.Close()
                                     End Sub
                  t.Start()
                 End Sub)
            ' Same call as in the other stock-by-code test; the hook above reads and closes the
            ' window.
            slStock.Utils.DisplayStockArt(CStr(arts(1)), -1)
        End Using
        Assert.Equal(New String() {arts(1) & "/2", arts(1) & "/2"}, rowsFound.ToArray())
    End Sub

    ''' <summary>J-002-46/47 : stock par modèle ; répartition du stock et du stock en commande par magasin.</summary>
    <Fact>
    Public Sub StockParModele_EtRepartition()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 2, m1, m2)
        ' arts(0) in m2 is raised to 5, so the model's stock is 2 + 2 = 4 in m1 and 5 + 2 = 7 in
        ' m2.
        Sql("UPDATE StockMag SET quantite = 5 WHERE idArt = @p0 AND idMag = @p1", arts(0), m2)
        ' m2 orders 3 of each article with all 3 remaining: 6 on order.
        NewCommande(fourn, m2, arts, 3, 3)
        SelectMags(m1, m2)
        Dim nomMod As String = CStr(Sql("SELECT nom FROM Model WHERE id = @p0", idMod)), nomF As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", fourn))
        Dim parMod As New List(Of String), repart As String = Nothing, repartCom As String = Nothing
        Using frm As New frmModeleRech
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        ' Column 2 is the model name and column 4 its stock in each shop.
                        For Each r As Integer In Rows(Grid(f), 2, nomMod)
                         parMod.Add(Convert.ToString(Grid(f)(r, 4)))
                        Next
                       End Sub)
        End Using
        parMod.Sort()
        Assert.Equal(New String() {"4", "7"}, parMod.ToArray())
        For Each com As Boolean In {False, True}
            Using frm As New frmRepartStock
                ' com picks the view: False for stock, True for stock on order; the matching
                ' string field receives the row.
                Run(Function() frm.ShowDialog(com), frm, Sub(f)
                           Click(f, "btSearch")
                           ' The row is the supplier's, found by name in column 0; columns from 1
                           ' on are joined.
                           Dim g As C1FlexGrid = Grid(f), r As Integer = Rows(g, 0, nomF)(0)
                           Dim s As String = String.Join("|", Enumerable.Range(1, g.Cols.Count - 1).Select(Function(c) Convert.ToString(g(r, c))))
                           If com Then repartCom = s Else repart = s
                          End Sub)
            End Using
        Next
        ' The last column is the total: 4 + 7 = 11 in stock, 0 + 6 = 6 on order.
        Assert.Equal(11, repart.Split("|"c).Select(Function(x) CInt(x)).Last())
        Assert.Equal(6, repartCom.Split("|"c).Select(Function(x) CInt(x)).Last())
    End Sub

    ''' <summary>J-002-51 : préparation (feuille de comptage), édition (valeur du stock) et comparaison d'inventaire.</summary>
    <Fact>
    Public Sub Inventaire_PreparationEditionComparaison()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 3, m1)
        SelectMags(m1)
        Dim sheet As Integer, valeur As String = Nothing, ecarts As New List(Of String)
        Using frm As New frmPrepareInvent
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        ' The counting sheet lists both articles of the model.
                        sheet = Rows(Grid(f), 1, CStr(arts(0))).Count + Rows(Grid(f), 1, CStr(arts(1))).Count
                       End Sub)
        End Using
        Using frm As New frmInventStock
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        Dim g As C1FlexGrid = Grid(f)
                        ' Columns 3 and 4 of the first data row: quantity 3 + 3 = 6 and value 6 ×
                        ' 10 = 60, from the average price 10 that NewModel sets.
                        valeur = Convert.ToString(g(g.Rows.Fixed, 3)) & "/" & Convert.ToString(g(g.Rows.Fixed, 4))
                       End Sub)
        End Using
        Dim file As String = IO.Path.GetTempFileName()
        ' Only arts(0) is counted, at 3.
        IO.File.WriteAllLines(file, {arts(0) & ";3"})
        Using frm As New frmInvent
            frm.idMag = m1
            Run(Function() frm.ShowDialog(False), frm, Sub(f)
                          ' With ShowDialog(False), btValid is hidden, so only the comparison can
                          ' run.
                          Assert.False(Ctl(Of Button)(f, "btValid").Visible)
                          frm.LoadFile(file)
                          Click(f, "btCompare")
                          Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgInvent")
                          ' fgInvent is read from row 1; column 4 is the gap: arts(0) 3 − 3 = 0,
                          ' and arts(1), absent from the file, 0 − 3 = −3.
                          For r As Integer = 1 To g.Rows.Count - 1
                           If g(r, 0) IsNot Nothing Then ecarts.Add(g(r, 0) & ":" & g(r, 4))
                          Next
                         End Sub)
        End Using
        Assert.Equal(2, sheet)
        Assert.Equal("6/60", valeur)
        Assert.Equal(New String() {arts(0) & ":0", arts(1) & ":-3"}, ecarts.ToArray())
        ' The stock of arts(1) stays 3: the comparison writes nothing.
        Assert.Equal(3, Stock(arts(1), m1))
    End Sub

    ''' <summary>Options : la police des grilles enregistrée par frmStyles est relue par les grilles de modèle.</summary>
    <Fact>
    Public Sub Styles_PoliceDesGrilles()
        Using frm As New frmStyles
            Run(Function() frm.ShowDialog(0), frm, Sub(f)
                         ' The sample label's font is what btOK saves, here 11 points.
                         Ctl(Of Label)(f, "lblSample").Font = New Font("DejaVu Sans", 11)
                         Click(f, "btOK")
                        End Sub)
        End Using
        Assert.Null(slStVt.Utils.DisplayStyle)
        Assert.Equal(11, CInt(slStVt.Utils.LoadStyleFont(0).SizeInPoints))
        ' The saved style file is deleted, so the grid font no longer comes from this test.
        IO.File.Delete(slStVt.Utils.StyleFile(0))
    End Sub

    ''' <summary>J-005-8/14 : commandes clients du dépôt : recherche, répartition par client.</summary>
    <Fact>
    Public Sub StockCom_CommandesClientsDuDepot()
        Dim fourn As Integer = NewFournMag(1), dep As Integer = NewFournMag(2), cli As Integer = NewFournMag(3), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, dep)
        ' The order's partner is the client (type 3) and its shop the depot: 4 ordered and 3
        ' remaining for each article.
        NewCommande(cli, dep, arts, 4, 3)
        Dim nomCli As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", cli))
        Dim oldDepot As Integer = gGlobalOptions.IdDepot
        gGlobalOptions.IdDepot = dep
        ' A fresh gCliMagSelector, as in the other client-order tests.
        gCliMagSelector = New cCliMagSel
        Dim found As Integer, repart As String = Nothing
        Try
            SelectMags(dep)
            Using frm As New frmStockComRecherche
                Run(Function() frm.ShowDialog(True), frm, Sub(f)
                           Click(f, "btSearch")
                           ' RealCol finds the column holding the client's name; one row per
                           ' article gives 2.
                           found = Rows(Grid(f), RealCol(f, nomCli), nomCli).Count
                          End Sub)
            End Using
            Using frm As New frmRepartStockComGC
                Run(Function() frm.ShowDialog(False), frm, Sub(f)
                           Click(f, "btSearch")
                           Dim g As C1FlexGrid = Grid(f)
                           For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                            ' The row is found by any cell equal to the client's name, and all its
                            ' cells are joined.
                            If Enumerable.Range(0, g.Cols.Count).Any(Function(c) Convert.ToString(g(r, c)) = nomCli) Then
                             repart = String.Join("|", Enumerable.Range(0, g.Cols.Count).Select(Function(c) Convert.ToString(g(r, c))))
                            End If
                           Next
                          End Sub)
            End Using
        Finally
            gGlobalOptions.IdDepot = oldDepot
        End Try
        Assert.Equal(2, found)
        Assert.NotNull(repart)
        ' Reçu = commandé - reste : 8 - 6 = 2 pièces, 80 - 60 = 20 €.
        Assert.Contains("|8|6|2|", repart)
        Assert.Contains("|80|60|20|", repart)
    End Sub

    ''' <summary>J-005-23 : rétrocession vers deux magasins sous leur seuil depuis un troisième : un bon de rétrocession par destinataire.</summary>
    <Fact>
    Public Sub Seuils_Verification_Retrocession()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), m3 As Integer = NewFournMag(2), idMod As Integer
        ' Stock 1 in three shops; threshold 4 for arts(0) in m1 and m2, so each of them needs 4 −
        ' 1 = 3.
        Dim arts() As Long = NewModel(fourn, idMod, 1, m1, m2, m3)
        Sql("UPDATE StockMag SET alarm1 = 4 WHERE idArt = @p0 AND idMag IN (@p1, @p2)", arts(0), m1, m2)
        SelectMags(m1, m2)
        Dim bons As New List(Of String)
        Using frm As New frmSeuilRech
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                Click(f, "btSearch")
                Click(f, "btRetrocession")
            End Sub, Function(d)
                If TypeOf d Is frmSeuilSelectLevel Then
                    ' The level dialog is accepted as it opens.
                    Click(d, "btOK")
                ElseIf TypeOf d Is frmList Then
                    Dim lb As ListBox = d.Controls.OfType(Of ListBox)().First()
                    For k As Integer = 0 To lb.Items.Count - 1
                        ' The sending shop m3 is picked by its ID in the list.
                        If CType(lb.Items(k), cListItem).ID = m3 Then lb.SelectedIndex = k
                    Next
                    d.Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                ElseIf TypeOf d Is Syvoza.slBons.frmReassortRetro Then
                    Click(d, "btOK")
                ElseIf TypeOf d Is Syvoza.slBons.frmSaisieCB Then
                    Dim cb As Syvoza.slBons.frmSaisieCB = CType(d, Syvoza.slBons.frmSaisieCB)
                    ' Each slip window records its title, label, sender>receiver and the lines of
                    ' its code file; one slip is expected per destination.
                    bons.Add(cb.Text & " " & Ctl(Of Label)(cb, "lblFournT").Text & " " & cb.IdMag & ">" & cb.IdDest & ":" & String.Join(",", IO.File.ReadAllLines(cb.CodeFileName)))
                    d.Close()
                Else
                    Return False
                End If
                Return True
            End Function)
        End Using
        bons.Sort()
        ' L'entrée de la rétrocession (Expéditeur / Destinataire), pas celle d'une commande interne.
        Dim expected As New List(Of String) From {"Rétrocession Expéditeur " & m3 & ">" & m1 & ":" & arts(0) & ";3", "Rétrocession Expéditeur " & m3 & ">" & m2 & ":" & arts(0) & ";3"}
        expected.Sort()
        Assert.Equal(expected, bons)
        ' The m1 and m2 selection survives the retrocession.
        Assert.Equal(2, gMagSelector.SelectedElemCount)
    End Sub

    ''' <summary>J-005-20 : seuils avec le stock en commande sur une période de livraison : seule la commande livrable dans la période compte.</summary>
    <Fact>
    Public Sub Seuils_Verification_PeriodeDeLivraison()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 1, m1)
        Sql("UPDATE StockMag SET alarm1 = 4 WHERE idArt = @p0 AND idMag = @p1", arts(0), m1)
        ' Two orders: 2 pieces due today and 5 pieces whose dateLiv is moved a month ahead.
        NewCommande(fourn, m1, {arts(0)}, 2, 2)
        Sql("UPDATE Commande SET dateLiv = @p1 WHERE id = @p0", NewCommande(fourn, m1, {arts(0)}, 5, 5), Today.AddMonths(1))
        SelectMags(m1)
        Dim com As Object = Nothing
        Using OnEach(Sub(f)
                  If IsMessage(f) Then Return
                  ' The level dialog is accepted and returns before the Close below; every other
                  ' non-message window is closed after handling.
                  If TypeOf f Is frmSeuilSelectLevel Then
                   Click(f, "btOK")
                   Return
                  ElseIf TypeOf f Is frmSeuilRech Then
                   Ctl(Of CheckBox)(f, "chkStockCom").Checked = True
                   Dim range = Ctl(Of ucDateRange)(f, "ucDateSel")
                   ' The delivery period is today to today.
                   range.StartDate(Today) : range.EndDate(Today)
                   Click(f, "btSearch")
                   ' Column 11 of the arts(0) row is the stock on order.
                   com = Grid(f)(Rows(Grid(f), 1, CStr(arts(0)))(0), 11)
                  End If
                  f.Close()
                 End Sub)
            ' The window is opened by the ribbon command rather than from a constructed form; the
            ' hook recognises it by type.
            CaisseTests.ClickRibbon("cmd_StockSeuilVerif")
        End Using
        Assert.Null(uiError)
        ' La ligne livrable dans un mois (5) est hors de la période.
        Assert.Equal(2, CInt(com))
    End Sub

    ''' <summary>Aperçu avant impression : ses pages sont rendues (nombre dans pages, titre dans titles) puis il est fermé, avec la boite « No printers are installed. » de Mono.</summary>
    Private Shared Function Preview(ByVal pages As List(Of Integer), Optional ByVal titles As List(Of String) = Nothing) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Progress windows are left alone.
                   If TypeOf f Is ProgressWindow Then Return True
                   Dim p As PrintPreviewDialog = Application.OpenForms.OfType(Of PrintPreviewDialog)().LastOrDefault()
                   ' Without an open preview the handler returns False, so Run closes f, or the
                   ' caller handles it.
                   If p Is Nothing Then Return False
                   ' These boxes are matched by type name because they are not frmMessageBox; each
                   ' one is closed.
                   For Each b As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList()
                       b.Close()
                   Next
                   ' While a preview is open, windows other than the preview itself are left as
                   ' they are.
                   If f IsNot p Then Return True
                   ' Après la fermeture de la boite de Mono, dans la boucle de l'aperçu.
                   p.BeginInvoke(New MethodInvoker(Sub()
                        Try
                            Dim doc As Drawing.Printing.PrintDocument = p.Document, fl As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                            ' OnBeginPrint and OnPrintPage are protected, so they are invoked by
                            ' reflection to render the document without a printer.
                            doc.GetType.GetMethod("OnBeginPrint", fl).Invoke(doc, New Object() {New Drawing.Printing.PrintEventArgs})
                            Dim n As Integer, e As Drawing.Printing.PrintPageEventArgs
                            ' Pages are drawn onto an 850 × 1100 bitmap with a 50-pixel margin,
                            ' giving margin bounds of 750 × 1000.
                            Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                                Do
                                    e = New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                                    doc.GetType.GetMethod("OnPrintPage", fl).Invoke(doc, New Object() {e})
                                    n += 1
                                Loop While e.HasMorePages AndAlso n < 100
                            End Using
                            pages.Add(n)
                            ' The title gets " (paysage)" when the private landscape field of the
                            ' document's default page settings is True.
                            If titles IsNot Nothing Then titles.Add(p.Text & If(CBool(GetType(Drawing.Printing.PageSettings).GetField("landscape", fl).GetValue(doc.DefaultPageSettings)), " (paysage)", ""))
                        Catch ex As Exception
                            ' Only the first failure is kept, as in OnEach.
                            If uiError Is Nothing Then uiError = ex
                        End Try
                        ' The preview is closed in every case, even after an error.
                        p.Close()
                    End Sub))
                   Return True
               End Function
    End Function

    ''' <summary>J-005-12 : l'impression détaillée du stock en commande passe par l'aperçu avec la grille trouvée.</summary>
    <Fact>
    Public Sub StockCom_ImpressionDetaillee()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, m1)
        NewCommande(fourn, m1, arts, 5, 3)
        SelectMags(m1)
        Dim pages As New List(Of Integer)
        Using frm As New frmStockComRecherche
            Run(Function() frm.ShowDialog(False), frm, Sub(f)
                          Click(f, "btSearch")
                          Click(f, "btPrintDetail")
                          ' Column 18 of the first data row must be True once the detailed print
                          ' has run.
                          Assert.True(CBool(Grid(f)(Grid(f).Rows.Fixed, 18)), "ligne non marquée imprimée par le détail")
                         End Sub, Preview(pages))
        End Using
        ' One preview opened, with at least one page.
        Assert.Equal(1, pages.Count)
        Assert.True(pages(0) >= 1)
    End Sub

    ''' <summary>J-005-15 : graphique de la répartition des commandes clients : une barre par client, même quand ses lignes de commande ne se suivent pas (issue 64), la plus grosse commande d'abord ;
    ''' après un clic sur l'en-tête d'un montant, les montants commandés, et sur celui d'une quantité, les parts (issue 69) ; sur celui des noms, les parts, et du rang, les rangs (issue 73).</summary>
    <Fact>
    Public Sub StockCom_RepartitionClients_Graphique()
        Dim fourn As Integer = NewFournMag(1), dep As Integer = NewFournMag(2), c1 As Integer = NewFournMag(3), c2 As Integer = NewFournMag(3), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, dep)
        NewCommande(c1, dep, {arts(0)}, 1, 1)
        NewCommande(c2, dep, arts, 3, 2)
        ' c1's two one-piece orders surround c2's, so c1's lines are not consecutive; c2 ordered 3
        ' of each article. Out of 8 pieces, c1 has 2 (share 0.25) and c2 has 6 (share 0.75); at
        ' price 10 that is 20 and 60.
        NewCommande(c1, dep, {arts(0)}, 1, 1)
        Dim n1 As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", c1)), n2 As String = CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", c2))
        Dim oldDepot As Integer = gGlobalOptions.IdDepot
        gGlobalOptions.IdDepot = dep
        gCliMagSelector = New cCliMagSel
        ' The current rights are saved. A new manager at admin level with VisuMarges replaces
        ' them, and the old rights return in Finally.
        Dim points As New List(Of String), rights As cAccessRightsMgr = slBase.defs.gAccessRights, ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.SetAccess(AccessLevel.admin, UserAccess.VisuMarges, True) ' les colonnes de montants se voient
        Assert.True(ar.ChangeLevel("adm"))
        slBase.defs.gAccessRights = ar
        Try
            SelectMags(dep)
            Using frm As New frmRepartStockComGC
                Run(Function() frm.ShowDialog(False), frm, Sub(f)
                           Click(f, "btGraph") ' à l'ouverture puis après une recherche vide : pas de graphique (issue 76)
                           Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today.AddDays(-9), Date.Today.AddDays(-8))
                           Click(f, "btSearch")
                           Click(f, "btGraph")
                           ' Today's period finds the orders, and the first graph gives points 0
                           ' and 1: shares, largest first.
                           Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                           Click(f, "btSearch")
                           Click(f, "btGraph")
                           For Each col As Integer In {7, 2, 1, 0} ' A rec. (montant), Com. (quantité), Magasin/Client, Rang
                            ' Each header click sorts, then a graph follows: points 2–3 are
                            ' amounts ascending (20, 60), 4–5 shares in that order, 6–7 shares in
                            ' either order, and 8–9 ranks.
                            BaseGridTests.ClickCell(Grid(f), 1, col)
                            Click(f, "btGraph")
                           Next
                           ' Filtre, période ou « livré » changé : ni Graphique ni F6 jusqu'à la recherche suivante (issue 81)
                           Dim f6 As Action = Sub() GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {New KeyEventArgs(Keys.F6)})
                           Dim cbFourn As ComboBox = Ctl(Of Control)(f, "UcProdFilter1").Controls.OfType(Of ComboBox)().First()
                           For Each change As Action In {Sub() cbFourn.SelectedIndex = cbFourn.FindStringExact(CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", fourn))),
                                                         Sub() Ctl(Of C1.Win.C1Input.C1DateEdit)(f, "dtpDu").Value = Date.Today.AddDays(-1),
                                                         Sub() Ctl(Of CheckBox)(f, "chkLivr").Checked = Not Ctl(Of CheckBox)(f, "chkLivr").Checked}
                            Click(f, "btSearch")
                            Assert.True(Ctl(Of Button)(f, "btGraph").Enabled)
                            ' Each change must disable btGraph; the click and the F6 that follow
                            ' must add no point.
                            change()
                            Assert.False(Ctl(Of Button)(f, "btGraph").Enabled)
                            Click(f, "btGraph")
                            f6()
                           Next
                           Ctl(Of CheckBox)(f, "chkLivr").Checked = False
                           Click(f, "btSearch")
                           ' A final search with chkLivr off; F6 then yields the last graph,
                           ' points 10 and 11.
                           f6()
                          End Sub, Function(d)
                              If Not TypeOf d Is frmGraph Then Return False
                              Dim ug As ucGraph = Ctl(Of ucGraph)(d, "ucGraph1")
                              For i As Integer = 0 To ug.PointCount(0) - 1
                               ' Each point of series 0 is read as text of the form "name :
                               ' value".
                               points.Add(ug.GetPoint(0, i))
                              Next
                              d.Close()
                              Return True
                             End Function)
            End Using
        Finally
            gGlobalOptions.IdDepot = oldDepot : slBase.defs.gAccessRights = rights
        End Try
        Assert.Equal(12, points.Count) ' aucun graphique entre les changements et la recherche suivante
        Assert.StartsWith(n2 & " : 0,75", points(0))
        Assert.StartsWith(n1 & " : 0,25", points(1))
        Assert.StartsWith(n1 & " : 20,00", points(2))
        Assert.StartsWith(n2 & " : 60,00", points(3))
        Assert.StartsWith(n1 & " : 0,25", points(4))
        Assert.StartsWith(n2 & " : 0,75", points(5))
        Assert.Equal(2, points.Skip(6).Take(2).Intersect({n1 & " : 0,25", n2 & " : 0,75"}).Count()) ' des parts, pas des euros
        Assert.Equal({n2 & " : 1", n1 & " : 2"}, points.Skip(8).Take(2))
        Assert.StartsWith(n2 & " : 0,75", points(10))
        Assert.StartsWith(n1 & " : 0,25", points(11))
    End Sub

    ''' <summary>J-005-15 : répartition des commandes clients filtrée sur un fournisseur : le filtre produit liste fournisseurs et modèles, la grille ne compte que ses articles.</summary>
    <Fact>
    Public Sub StockCom_RepartitionClients_FiltreProduit()
        Dim f1 As Integer = NewFournMag(1), f2 As Integer = NewFournMag(1), dep As Integer = NewFournMag(2), cli As Integer = NewFournMag(3), mod1 As Integer, mod2 As Integer
        ' f1's model has 2 articles ordered once each; f2's has 2 articles ordered 3 times each;
        ' both orders belong to the same client.
        NewCommande(cli, dep, NewModel(f1, mod1, 0, dep), 1, 1)
        NewCommande(cli, dep, NewModel(f2, mod2, 0, dep), 3, 3)
        Dim noms() As String = {f1, f2, cli}.Select(Function(id) CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", id))).ToArray()
        Dim oldDepot As Integer = gGlobalOptions.IdDepot
        gGlobalOptions.IdDepot = dep
        gCliMagSelector = New cCliMagSel
        Dim fourns, mods As String(), row As String = Nothing
        Try
            SelectMags(dep)
            Using frm As New frmRepartStockComGC
                Run(Function() frm.ShowDialog(False), frm, Sub(f)
                           ' By position among the filter's ComboBoxes, cbs(0) is the supplier
                           ' combo and cbs(3) the model combo.
                           Dim cbs = Ctl(Of Control)(f, "UcProdFilter1").Controls.OfType(Of ComboBox)().ToArray()
                           Dim items = Function(cb As ComboBox) cb.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
                           fourns = items(cbs(0))
                           ' Choosing f1 narrows the model combo to "(tous)" and f1's model.
                           cbs(0).SelectedIndex = Array.IndexOf(fourns, noms(0))
                           mods = items(cbs(3))
                           Click(f, "btSearch")
                           Dim g As C1FlexGrid = Grid(f)
                           ' Column 2 of the client's row holds the quantity.
                           row = String.Join("|", Rows(g, 1, noms(2)).Select(Function(r) g(r, 2)))
                          End Sub)
            End Using
        Finally
            gGlobalOptions.IdDepot = oldDepot
        End Try
        Assert.Contains(noms(1), fourns)
        Assert.Equal({"(tous)", CStr(Sql("SELECT nom FROM Model WHERE id = @p0", mod1))}, mods)
        ' 2 articles commandés 1 fois chez f1 ; les 2 × 3 de f2 sont filtrés.
        Assert.Equal("2", row)
    End Sub

    ''' <summary>J-005-14 : répartition des commandes clients sur le seul client coché dans « Destinataires », montant au centime (3 × 12,60 €).</summary>
    <Fact>
    Public Sub StockCom_RepartitionClients_Destinataires()
        Dim fourn As Integer = NewFournMag(1), dep As Integer = NewFournMag(2), c1 As Integer = NewFournMag(3), c2 As Integer = NewFournMag(3), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 0, dep)
        ' c1's order lines are priced 12.6: 3 × 12.6 = 37.8.
        Sql("UPDATE LigneCom SET prixAchat = 12.6 WHERE idCom = @p0", NewCommande(c1, dep, {arts(0)}, 3, 3))
        NewCommande(c2, dep, arts, 1, 1)
        gGlobalOptions.IdDepot = dep
        gCliMagSelector = New cCliMagSel
        Dim n() As String = {c1, c2}.Select(Function(id) CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", id))).ToArray(), found As String = Nothing
        Using frm As New frmRepartStockComGC
            Run(Function() frm.ShowDialog(False), frm, Sub(f)
                       ' btSelect inside elemSel opens frmChkList, which is matched by type name
                       ' below; only c1 is checked.
                       Click(Ctl(Of Control)(f, "elemSel"), "btSelect")
                       Click(f, "btSearch")
                       Dim g As C1FlexGrid = Grid(f)
                       ' Column 6 of c1's row is the amount; the number of c2 rows must be 0.
                       found = CDbl(g(Rows(g, 1, n(0))(0), 6)) & "|" & Rows(g, 1, n(1)).Count
                      End Sub, Function(d)
                          If d.GetType.Name <> "frmChkList" Then Return False
                          Dim lb As CheckedListBox = Ctl(Of CheckedListBox)(d, "lstItems")
                          For k As Integer = 0 To lb.Items.Count - 1
                           lb.SetItemChecked(k, CType(lb.Items(k), cListItem).ID = c1)
                          Next
                          Click(d, "btOK")
                          Return True
                         End Function)
        End Using
        Assert.Equal(37.8 & "|0", found)
    End Sub

    ''' <summary>J-005-19 : impression des seuils d'un modèle depuis leur détail couleur × taille.</summary>
    <Fact>
    Public Sub Seuils_ConsultationDuModele_Impression()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 3, m1)
        SelectMags(m1)
        ' pv is built once, so pages and titles collect across every window it sees.
        Dim pages As New List(Of Integer), titles As New List(Of String), pv As Func(Of Form, Boolean) = Preview(pages, titles)
        Using frm As New frmSeuilSaisie
            Run(AddressOf frm.ShowDialog, frm, Sub(f)
                        Click(f, "btSearch")
                        Zoom(f, Grid(f).Rows.Fixed)
                       End Sub, Function(d)
                           ' pv goes first, for progress and preview windows; when no preview is
                           ' open it returns False and the consultation is handled below.
                           If pv(d) Then Return True
                           If Not TypeOf d Is frmSeuilConsult Then Return False
                           Click(d, "btPrint")
                           d.Close()
                           Return True
                          End Function)
        End Using
        Assert.Equal(1, pages.Count)
        Assert.True(pages(0) >= 1)
        Assert.Equal("Impression des seuils (paysage)", titles(0))
    End Sub

    ''' <summary>J-002-50 : remise à zéro des seuils de niveau 2 depuis Détail, pour le magasin choisi seulement.</summary>
    <Fact>
    Public Sub Seuils_RemiseAZero_DepuisDetail()
        Dim fourn As Integer = NewFournMag(1), m1 As Integer = NewFournMag(2), m2 As Integer = NewFournMag(2), idMod As Integer
        Dim arts() As Long = NewModel(fourn, idMod, 1, m1, m2)
        ' Thresholds 1/2/3 are set in both shops for both articles.
        Sql("UPDATE StockMag SET alarm1 = 1, alarm2 = 2, alarm3 = 3 WHERE idArt IN (@p0, @p1)", arts(0), arts(1))
        gMagSelector = New cMagSel
        ' Le gestionnaire du ruban ne se sert pas de la fenêtre : il est appelé sans la construire.
        Dim det As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Syvoza.Detail.frmDetail))
        GC.SuppressFinalize(det)
        ' Reset so that the message checked below comes from this test.
        lastMessage = Nothing
        Using OnEach(Sub(f)
                  If IsMessage(f) Then Return
                  If f.GetType.Name = "frmChkList" Then
                   Dim lb As CheckedListBox = Ctl(Of CheckedListBox)(f, "lstItems")
                   For k As Integer = 0 To lb.Items.Count - 1
                    ' Only m1 is checked.
                    lb.SetItemChecked(k, CType(lb.Items(k), cListItem).ID = m1)
                   Next
                   Click(f, "btOK")
                  ElseIf TypeOf f Is frmList Then
                   Dim lb As ListBox = f.Controls.OfType(Of ListBox)().First()
                   For k As Integer = 0 To lb.Items.Count - 1
                    ' Level 2 is chosen by its ID.
                    If CInt(CType(lb.Items(k), cListItem).ID) = 2 Then lb.SelectedIndex = k
                   Next
                   f.Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                  Else
                   f.Close()
                  End If
                 End Sub)
            ' The private handler is invoked with a null sender and empty args.
            det.GetType.GetMethod("cmd_StockSeuilRAZ_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(det, New Object() {Nothing, EventArgs.Empty})
        End Using
        Assert.Null(uiError)
        Assert.Contains("2", lastMessage)
        For Each a As Long In arts
            ' In m1 only threshold 2 is zeroed; m2 keeps 1/2/3.
            Assert.Equal("1/0/3", Alarm(1, a, m1) & "/" & Alarm(2, a, m1) & "/" & Alarm(3, a, m1))
            Assert.Equal("1/2/3", Alarm(1, a, m2) & "/" & Alarm(2, a, m2) & "/" & Alarm(3, a, m2))
        Next
    End Sub

    ''' <summary>Colonne de la grille qui contient text sur une ligne de données (0 sinon).</summary>
    Private Shared Function RealCol(ByVal f As Form, ByVal text As String) As Integer
        Dim g As C1FlexGrid = Grid(f)
        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
            For c As Integer = 0 To g.Cols.Count - 1
                ' Scans data rows in row order, node rows included, and returns the first column
                ' that matches; 0 when nothing matches, which callers cannot tell apart from a
                ' match in column 0.
                If Convert.ToString(g(r, c)) = text Then Return c
            Next
        Next
        Return 0
    End Function
End Class
