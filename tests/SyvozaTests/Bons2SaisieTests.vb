' These tests drive the order, delivery and invoice entry windows end to end and then check the
' rows written to the database through Sql. Each test builds a form and passes a handler to
' Bons2Tests.OnEach inside a Using block. The handler branches on the type of the form it is
' handed: it fills fields and clicks buttons on the expected windows, and it closes any other
' window after storing its name in Bons2Tests.lastMessage, which the assertions use as their
' failure text. The constructor opens the connection, builds fresh global selectors and options,
' and saves MyPoste and gClientSelector; Dispose restores both and disconnects. IsPreview and
' CloseAfterPreview share a per-test preview counter, which is how the printing tests prove that a
' print preview appeared and still let the modal loop end.
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.Detail.dtBons2
Imports Xunit

''' <summary>Syvoza.Detail.dtBons2 : saisie de factures (par article, libres) et de documents clients sur les fenêtres de saisie de slBons, sous Xvfb.</summary>
Public Class Bons2SaisieTests
    Implements IDisposable

    ''' <summary>
    ''' Saved so that Dispose can put back the poste that the constructor replaces, and the client
    ''' selector that the free-invoice tests replace, so neither leaks into later tests.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste
    Private ReadOnly savedClients As cClientSel

    ''' <summary>
    ''' Clearing lastMessage here stops a message left by an earlier test from satisfying or
    ''' spoiling the assertions at the end of this one.
    ''' </summary>
    Public Sub New()
        Connect()
        gMagSelector = New cMagSel
        gGlobalOptions = New cGlobalOptions
        gAdminOptMgr = New cDetailAdminOptMgr(0)
        savedClients = gClientSelector
        savedPoste = MyPoste
        ' The printing tests assert that at least one PrintPreviewDialog is counted when this
        ' poste is in place.
        MyPoste = New cPoste With {.DispPrintPrev = True}
        Bons2Tests.lastMessage = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MyPoste = savedPoste
        gClientSelector = savedClients
        ' The connection opened by Connect in the constructor is closed here, after the globals
        ' are restored.
        gTxMgr.Disconnect()
    End Sub

    ''' <summary>Compte l'aperçu avant impression (fermé par CloseAfterPreview) et ferme la boite « No printers » de Mono ; True si f en était.</summary>
    Private Shared Function IsPreview(ByVal f As Form, ByRef previews As Integer) As Boolean
        ' The dialog is counted but left open: returning True makes the handler skip it, and
        ' CloseAfterPreview closes it later.
        If TypeOf f Is PrintPreviewDialog Then
            previews += 1
            Return True
        End If
        ' The Mono message box is matched by its type name. It is closed without being counted;
        ' any other form returns False, so the handler goes on to its own branches.
        If f.GetType.Name <> "MessageBoxForm" Then Return False
        f.Close()
        Return True
    End Function

    ''' <summary>Ferme l'aperçu, puis f (s'il y en a : imprimé à son affichage), une fois la boite de Mono fermée.</summary>
    Private Shared Sub CloseAfterPreview(ByVal f As Form, ByVal previews As Func(Of Integer))
        ' The timer polls every 200 ms. Nothing is closed while the count is still zero or while a
        ' Mono message box is open. Each later tick closes one open preview. The first tick that
        ' finds no preview disposes the timer and closes f. For example, if a preview is counted
        ' before tick 1, tick 1 closes it and tick 2 closes f.
        Dim t As New Timer With {.Interval = 200}
        ' previews is a Func, so each tick reads the test's current counter, which IsPreview has
        ' been incrementing by reference.
        AddHandler t.Tick, Sub()
                               Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
                               If previews() = 0 OrElse open.Any(Function(o) o.GetType.Name = "MessageBoxForm") Then Return
                               If open.Any(Function(o) TypeOf o Is PrintPreviewDialog) Then
                                   open.First(Function(o) TypeOf o Is PrintPreviewDialog).Close()
                                   Return
                               End If
                               ' The timer is disposed before f is closed so that it cannot fire
                               ' again on a closed form.
                               t.Dispose()
                               If f IsNot Nothing Then f.Close()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Saisit une ligne de grille comme l'utilisateur : chaque cellule passe par l'éditeur (AfterEdit).</summary>
    Private Shared Sub Edit(ByVal g As C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal v As Object)
        ' Going through StartEditing and the editor means the grid's edit events run, as they
        ' would for typed input. FinishEditing(False) commits the value rather than cancelling it.
        g.Select(r, c)
        g.StartEditing(r, c)
        ' CStr formats numbers with the current culture, so a price such as 15.5 is typed in that
        ' culture's format.
        g.Editor.Text = CStr(v)
        g.FinishEditing(False)
    End Sub

    ''' <summary>Saisie par modèle dans une fenêtre de frmCommande : partenaire, magasin, qte articles art au prix pa (colonne PA, ou PV d'un bon client).</summary>
    Private Shared Sub SaisieModele(ByVal f As Form, ByVal idPart As Integer, ByVal idMag As Integer, ByVal art As Long, ByVal qte As Integer, ByVal prix As Double, ByVal colPrix As Integer)
        ' The partner combo holds the supplier for an invoice and the client for a client
        ' document.
        SlBaseTests.Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = idPart
        SlBaseTests.Ctl(Of ComboBox)(f, "cbMag").SelectedValue = idMag
        ' The model is looked up from the article so that the article grid lists that article. The
        ' quantity is then placed in row 1, column 3.
        SlBaseTests.Ctl(Of ComboBox)(f, "cbMod").SelectedValue = CInt(Sql("SELECT idMod FROM Article WHERE id = @p0", art))
        SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgArt")(1, 3) = qte
        Bons2Tests.Click(f, "btAjouter")
        Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgRecap")
        ' Row 1 of the recap grid is where the line added by btAjouter is expected. colPrix is 5
        ' in the invoice test and 6 in the client-order test.
        Edit(g, 1, colPrix, prix)
    End Sub

    ''' <summary>J-003-28, 11 : facture sans BL saisie par article (3 × 10, TVA 20 %) : facture HT 30, TVA 6, le bon de livraison créé lui est lié, le stock monte ; elle s'imprime par frmDetailFA.</summary>
    <Fact>
    Public Sub FactureSansBL_ParArticle_BonLieEtImprime()
        ' The NewFournMag argument chooses the kind of record in this file: 2 for a magasin, 1 for
        ' a supplier, 3 for a client.
        Dim idMag As Integer = Bons2Tests.NewFournMag(2), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim art As Long = Bons2Tests.NewArticle(idFourn)
        ' An eight-character unique number lets the later queries by numero find only this test's
        ' invoice and delivery.
        Dim num As String = Uniq("").Substring(0, 8), previews As Integer, sawFin As Boolean
        Using frm As New frmSaisieFact
            Using Bons2Tests.OnEach(Sub(f)
                                        ' Previews and message boxes are dealt with first, so the
                                        ' type branches below only ever see the real windows.
                                        If IsPreview(f, previews) OrElse Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieFact Then
                                            SaisieModele(f, idFourn, idMag, art, 3, 10, 5)
                                            SlBaseTests.Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbNum").Text = num
                                            SlBaseTests.Ctl(Of CheckBox)(f, "chkPrintBon").Checked = True
                                            Bons2Tests.Click(f, "btValidTout")
                                        ElseIf TypeOf f Is frmFinSaisieFact Then
                                            ' Recorded so the test can prove that the end-of-entry
                                            ' dialog actually appeared before it was confirmed.
                                            sawFin = True
                                            Bons2Tests.Click(f, "btOK")
                                        ElseIf TypeOf f Is frmDetailFA Then
                                            CloseAfterPreview(f, Function() previews)
                                        Else
                                            ' Any unexpected window is closed so that ShowDialog
                                            ' can return, and its name becomes the failure text.
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.True(frm.ShowDialog(TypeBon.Facture) = DialogResult.OK, Bons2Tests.lastMessage)
            End Using
        End Using
        Assert.True(sawFin)
        Dim idFact As Integer = CInt(Sql("SELECT id FROM FactureAvoir WHERE numero = @p0 AND type = @p1", num, CInt(TypeFact.Facture)))
        Assert.Equal(30D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        ' The VAT amount column is chosen by where 20 % sits in the VAT table: if 0.2 is the
        ' second key, IndexOf gives 1 and the column is montanttva2. 3 × 10 = 30 HT and 30 × 0.2 =
        ' 6.
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        Assert.Equal(6D, CDec(Sql("SELECT montanttva" & col & " FROM FactureAvoir WHERE id = @p0", idFact)))
        ' The delivery created with the invoice takes the invoice's number and links back to it
        ' through idFact.
        Assert.Equal(num, CStr(Sql("SELECT numero FROM Livraison WHERE idFact = @p0 AND idFourn = @p1 AND idMag = @p2", idFact, idFourn, idMag)))
        ' The new article starts with no stock, so receiving 3 leaves exactly 3 in the magasin.
        Assert.Equal(3, CInt(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", art, idMag)))
        Assert.True(previews >= 1, Bons2Tests.lastMessage)
    End Sub

    ''' <summary>J-003-28 : facture sans BL abandonnée à la fin de saisie : ni facture, ni bon de livraison, ni stock ; la saisie reste ouverte.</summary>
    <Fact>
    Public Sub FactureSansBL_Abandonnee_RienNeReste()
        Dim idMag As Integer = Bons2Tests.NewFournMag(2), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim art As Long = Bons2Tests.NewArticle(idFourn)
        Dim num As String = Uniq("").Substring(0, 8), stillOpen As Boolean
        Using frm As New frmSaisieFact
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieFact Then
                                            SaisieModele(f, idFourn, idMag, art, 2, 10, 5)
                                            SlBaseTests.Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbNum").Text = num
                                            Bons2Tests.Click(f, "btValidTout")
                                            ' This is read right after btValidTout, whose end
                                            ' dialog the handler cancels. The entry window must
                                            ' still be shown with no DialogResult set, and only
                                            ' then does btAnnuler end it with Cancel.
                                            stillOpen = f.Visible AndAlso f.DialogResult = DialogResult.None
                                            Bons2Tests.Click(f, "btAnnuler")
                                        ElseIf TypeOf f Is frmFinSaisieFact Then
                                            Bons2Tests.Click(f, "btCancel")
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.Equal(DialogResult.Cancel, frm.ShowDialog(TypeBon.Facture))
            End Using
        End Using
        Assert.True(stillOpen, Bons2Tests.lastMessage)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM FactureAvoir WHERE numero = @p0", num)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Livraison WHERE numero = @p0", num)))
        ' No row may hold a non-zero quantity, because a cancelled entry must leave stock as it
        ' was.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM StockMag WHERE idArt = @p0 AND quantite <> 0", art)))
    End Sub

    ''' <summary>J-003-29 : une facture libre sans ligne est refusée (message), rien n'est enregistré.</summary>
    <Fact>
    Public Sub FactureLibre_SansLigne_Refusee()
        Dim idClient As Integer = Bons2Tests.NewFournMag(3)
        ' A fresh selector is installed before the form is built; Dispose restores the saved one.
        gClientSelector = New cClientSel
        Using frm As New frmSaisieFactLibre
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieFactLibre Then
                                            ' The client is chosen through the first element
                                            ' selector on the form, which is how the free invoice
                                            ' is tied to idClient.
                                            f.Controls.OfType(Of ucBaseElemSel)().First().MonoSelectionId = idClient
                                            Bons2Tests.Click(f, "btOk")
                                            ' A refused btOk leaves DialogResult at None, so
                                            ' Cancel is clicked to end the dialog. If btOk were
                                            ' accepted, the dialog would not return Cancel and the
                                            ' assertion below would fail.
                                            If f.DialogResult = DialogResult.None Then Bons2Tests.Click(f, "btCancel")
                                        Else
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.Equal(DialogResult.Cancel, frm.ShowDialog(TypeFact.FactClientLibre))
            End Using
        End Using
        Assert.Equal("La pièce doit avoir au moins une ligne de détails", Bons2Tests.lastMessage)
        ' Delivery rows are keyed by idFourn, which for a client document holds the client id.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Livraison WHERE idFourn = @p0", idClient)))
    End Sub

    ''' <summary>J-003-26 : commande client par modèle (2 articles à 25) : commande du client au magasin, imprimée par frmDetailBCClient.</summary>
    <Fact>
    Public Sub CommandeClientParModele_EnregistreeEtImprimee()
        Dim idMag As Integer = Bons2Tests.NewFournMag(2), idClient As Integer = Bons2Tests.NewFournMag(3)
        ' No supplier is given to NewArticle here; 0 is passed instead.
        Dim art As Long = Bons2Tests.NewArticle(0)
        Dim idBC As Integer, previews As Integer
        Using frm As New frmSaisieBonClient
            Using Bons2Tests.OnEach(Sub(f)
                                        If IsPreview(f, previews) OrElse Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieBonClient Then
                                            ' The timer is started before validating so that the
                                            ' previews raised while the order prints get closed.
                                            ' No form is passed because the entry window ends on
                                            ' its own with OK.
                                            CloseAfterPreview(Nothing, Function() previews)
                                            SaisieModele(f, idClient, idMag, art, 2, 25, 6)
                                            SlBaseTests.Ctl(Of CheckBox)(f, "chkPrintBon").Checked = True
                                            Bons2Tests.Click(f, "btValidTout")
                                        ElseIf TypeOf f IsNot frmDetailBCClient Then
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.True(frm.ShowDialog(TypeBon.CommandeClient) = DialogResult.OK, Bons2Tests.lastMessage)
            End Using
            ' IdBon is read after the handler's Using has ended but while the form object is still
            ' in scope.
            idBC = frm.IdBon
        End Using
        Assert.Equal(idClient, CInt(Sql("SELECT idFourn FROM Commande WHERE id = @p0 AND idMag = @p1", idBC, idMag)))
        Assert.Equal(2, CInt(Sql("SELECT quantiteCom FROM LigneCom WHERE idCom = @p0 AND idArt = @p1", idBC, art)))
        Assert.Equal(25D, CDec(Sql("SELECT prixVente FROM LigneCom WHERE idCom = @p0", idBC)))
        Assert.True(previews >= 1, Bons2Tests.lastMessage)
    End Sub

    ''' <summary>J-003-27 : livraison client par code barre : bon client numéroté, le stock du magasin baisse, le bon s'ouvre dans frmDetailBLClient (saisie code barre) ; son journal est une livraison client (ShowBonClient aux Opérations).</summary>
    <Fact>
    Public Sub LivraisonClientParCodeBarre_StockEtAffichage()
        Dim idMag As Integer = Bons2Tests.NewFournMag(2), idClient As Integer = Bons2Tests.NewFournMag(3)
        Dim art As Long = Bons2Tests.NewArticle(0)
        ' Stock is seeded at 5 with a sale price of 30. The test never types a price, so the
        ' line's PV of 30 must come from this row, and delivering 2 must leave 3.
        Sql("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente) VALUES (@p0, @p1, 5, 12, 30)", art, idMag)
        Dim idBL As Integer, shown As Integer = -1
        Using frm As New frmSaisieBonClientCB
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieBonClientCB Then
                                            SlBaseTests.Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = idClient
                                            SlBaseTests.Ctl(Of ComboBox)(f, "cbMag").SelectedValue = idMag
                                            ' The article id is typed as its code.
                                            SlBaseTests.Ctl(Of TextBox)(f, "tbCode").Text = CStr(art)
                                            SlBaseTests.Ctl(Of TextBox)(f, "tbQte").Text = "2"
                                            Bons2Tests.Click(f, "btAjouter")
                                            Bons2Tests.Click(f, "btValidTout")
                                        ElseIf TypeOf f Is frmDetailBLClient Then
                                            ' shown starts at -1, so a count above 0 proves that
                                            ' the detail window was opened and its grid filled.
                                            shown = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult").Rows.Count
                                            f.Close()
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.True(frm.ShowDialog(TypeBon.BLClient) = DialogResult.OK, Bons2Tests.lastMessage)
            End Using
            idBL = frm.IdBon
        End Using
        Assert.True(shown > 0, Bons2Tests.lastMessage)
        Assert.Equal(CInt(TypeBonLivraison.BLClient), CInt(Sql("SELECT type FROM Livraison WHERE id = @p0 AND idFourn = @p1 AND numero IS NOT NULL", idBL, idClient)))
        Assert.Equal(30D, CDec(Sql("SELECT PV FROM LigneLivr WHERE idLivr = @p0", idBL)))
        Assert.Equal(3, CInt(Sql("SELECT quantite FROM StockMag WHERE idArt = @p0 AND idMag = @p1", art, idMag)))
        ' The operation log entry for the delivery must be typed as a delivery.
        Assert.Equal(CInt(TypeOperation.BonLivraison), CInt(Sql("SELECT typeOp FROM [Log] WHERE idInterne = @p0 AND idMag = @p1", idBL, idMag)))
    End Sub

    ''' <summary>J-003-29, 11, 9 : facture libre d'un client (deux lignes) : AddFact, bon "F_n" de type cBLLibre et ses lignes, puis le détail les montre et s'imprime (mode Print de 002).</summary>
    <Fact>
    Public Sub FactureLibre_BonF_Lignes_DetailLesMontre()
        Dim idClient As Integer = Bons2Tests.NewFournMag(3)
        gClientSelector = New cClientSel
        Dim idFact As Integer, detailRows As Integer = -1
        Using frm As New frmSaisieFactLibre
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmSaisieFactLibre Then
                                            Dim es As ucBaseElemSel = f.Controls.OfType(Of ucBaseElemSel)().First()
                                            es.MonoSelectionId = idClient
                                            Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgSaisie")
                                            ' Each line holds label, quantity and price, indexed
                                            ' by grid column 0, 1 and 2. The totals are 2 × 15.5 +
                                            ' 1 × 40 = 71 HT for a quantity of 3, as asserted
                                            ' below.
                                            For Each l In {New Object() {"Pose", 2, 15.5}, New Object() {"Conseil", 1, 40}}
                                                ' The loop relies on the grid's last row being the
                                                ' blank entry row for each new line.
                                                Dim r As Integer = g.Rows.Count - 1
                                                ' The price is typed before the quantity: the quantity edit computes the line total too.
                                                For Each c As Integer In {0, 2, 1}
                                                    Edit(g, r, c, l(c))
                                                Next
                                            Next
                                            Bons2Tests.Click(f, "btOk")
                                        ElseIf TypeOf f Is frmFinSaisieFact Then
                                            Bons2Tests.Click(f, "btOK")
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                Assert.True(frm.ShowDialog(TypeFact.FactClientLibre) = DialogResult.OK, Bons2Tests.lastMessage)
            End Using
            idFact = frm.IdFact
        End Using
        Assert.Equal(71D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(3, CInt(Sql("SELECT qtt FROM FactureAvoir WHERE id = @p0", idFact)))
        ' A free invoice is backed by a delivery of type cBLLibre for the same client, linked
        ' through idFact.
        Dim idBL As Integer = CInt(Sql("SELECT id FROM Livraison WHERE idFact = @p0 AND type = @p1 AND idFourn = @p2", idFact, CInt(TypeBonLivraison.cBLLibre), idClient))
        Dim num As String = CStr(Sql("SELECT numero FROM FactureAvoir WHERE id = @p0", idFact))
        ' That delivery is numbered with F_ followed by the invoice number.
        Assert.Equal("F_" & num, CStr(Sql("SELECT numero FROM Livraison WHERE id = @p0", idBL)))
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM LigneLivrLibre WHERE idLivr = @p0", idBL)))
        Assert.Equal(15.5D, CDec(Sql("SELECT prix FROM LigneLivrLibre WHERE idLivr = @p0 AND libelle = 'Pose'", idBL)))

        Dim previews As Integer
        ' Reset so that the check at the end sees only messages raised while the detail window
        ' opens and prints.
        Bons2Tests.lastMessage = Nothing
        Using frm As New frmDetailFALibre
            Using Bons2Tests.OnEach(Sub(f)
                                        If IsPreview(f, previews) OrElse Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmDetailFALibre Then
                                            Dim g As C1FlexGrid = SlBaseTests.Ctl(Of C1FlexGrid)(f, "fgResult")
                                            detailRows = 0
                                            ' Rows are counted from the first non-fixed row, and
                                            ' only those labelled with the two entered lines, so
                                            ' header or total rows do not change the count of 2.
                                            For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
                                                If CStr(g(r, 0)) = "Pose" OrElse CStr(g(r, 0)) = "Conseil" Then detailRows += 1
                                            Next
                                            CloseAfterPreview(f, Function() previews)
                                        End If
                                    End Sub)
                ' The detail window is opened in Print mode, which is expected to raise the
                ' preview that CloseAfterPreview closes along with the form.
                frm.ShowDialog(idFact, AutoPrintMode.Print)
            End Using
        End Using
        Assert.Equal(2, detailRows)
        Assert.True(previews >= 1 AndAlso Bons2Tests.lastMessage Is Nothing, Bons2Tests.lastMessage)
    End Sub
End Class
