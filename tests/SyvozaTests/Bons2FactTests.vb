' Drives the invoice and delivery-note forms through their dialogs and checks the rows they write
' in Livraison, FactureAvoir, EchFact and Log. The constructor saves the global selector, options,
' poste and date range, installs fresh options and admin access rights, and Dispose puts them
' back, so tests do not leak state into each other. Helpers create stores, pointed internal notes
' and invoices with installments; tests show a form modally and, in a Bons2Tests.OnEach callback,
' act on each form by type, closing unexpected ones and keeping their name in lastMessage for
' assertion messages. ClosePrints runs a timer that closes message boxes and print previews as
' they appear. cCreateFactInterne is reached by reflection through its full type name.
Imports System.Globalization
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slBaseGrid
Imports Syvoza.Detail.dtBons2
Imports Xunit

''' <summary>Syvoza.Detail.dtBons2 : saisies atypiques, factures internes, échéancier et consultation des factures, par les fenêtres sous Xvfb.</summary>
Public Class Bons2FactTests
    Implements IDisposable

    Public Sub New()
        Connect()
        ' Each global is saved before being replaced so Dispose can restore it; xUnit builds a new
        ' instance per test.
        savedMags = gMagSelector
        savedOptions = gGlobalOptions
        gGlobalOptions = New cGlobalOptions
        gAdminOptMgr = New cDetailAdminOptMgr(0)
        Dim ar As New cAccessRightsMgr
        ' The admin password is set first so ChangeLevel can succeed with it; the rights object
        ' then becomes the global one.
        ar.ChangePassword(AccessLevel.admin, "adm")
        Assert.True(ar.ChangeLevel("ADM"))
        slBase.defs.gAccessRights = ar
        savedPoste = MyPoste
        MyPoste = New cPoste With {.DispPrintPrev = True}
        ' Cleared so a form name from an earlier test cannot show up in this test's assertion
        ' messages.
        Bons2Tests.lastMessage = Nothing
        savedStart = gLastStartDate : savedEnd = gLastEndDate
        ' gLastStartDate gets a fixed past value; both dates are restored in Dispose.
        gLastStartDate = #1/1/2000#
    End Sub

    ''' <summary>
    ''' ReadOnly fields, assigned only in the constructor and read back in Dispose.
    ''' </summary>
    Private ReadOnly savedStart, savedEnd As Date

    Private ReadOnly savedPoste As cPoste
    Private ReadOnly savedMags As cMagSel
    Private ReadOnly savedOptions As cGlobalOptions

    ''' <summary>
    ''' Restores each saved global, then a throwaway ucDateRange calls InitStore once the saved
    ''' dates are back, and the connection is dropped last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MyPoste = savedPoste
        gMagSelector = savedMags
        gGlobalOptions = savedOptions
        gLastStartDate = savedStart : gLastEndDate = savedEnd
        Using dr As New ucDateRange
            dr.InitStore()
        End Using
        gTxMgr.Disconnect()
    End Sub

    ''' <summary>
    ''' Shorthand for the shared control finder.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    ''' <summary>n nouveaux magasins, que gMagSelector (relu) propose.</summary>
    Friend Shared Function NewMags(ByVal n As Integer) As Integer()
        ' Creates n type 2 rows, then builds a new selector so the new stores are among its
        ' elements.
        Dim ids As Integer() = Enumerable.Range(0, n).Select(Function(i) Bons2Tests.NewFournMag(2)).ToArray()
        gMagSelector = New cMagSel
        Return ids
    End Function

    ''' <summary>
    ''' An 'A' followed by 8 hex digits of a GUID, so queries by numero find only this test's rows.
    ''' </summary>
    Private Shared Function Num() As String
        Return "A" & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Saisie atypique du type t (magasin idMag, fournisseur idFourn, montant 100) ; les autres fenêtres sont validées.</summary>
    Private Shared Sub SaisieAtypique(ByVal t As TypeBon, ByVal idMag As Integer, ByVal idFourn As Integer, ByVal numero As String)
        Using frm As New frmAtypique
            ' Message forms are skipped; the atypical form is filled and accepted, the
            ' end-of-entry form is accepted, and any other form is recorded and closed so the OK
            ' assertion reports which form appeared.
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmAtypique Then
                                            ' Single throws unless the form holds exactly one
                                            ' ucBaseElemSel.
                                            f.Controls.OfType(Of ucBaseElemSel)().Single().MonoSelectionId = idMag
                                            Ctl(Of ComboBox)(f, "cbFourn").SelectedValue = idFourn
                                            Ctl(Of TextBox)(f, "tbNumero").Text = numero
                                            Ctl(Of TextBox)(f, "tbMotif").Text = "motif"
                                            Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbMontant").Value = 100.0
                                            Bons2Tests.Click(f, "btOK")
                                        ElseIf TypeOf f Is frmFinSaisieFact Then
                                            Bons2Tests.Click(f, "btOK")
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                ' The result must be OK; the failure message carries the result and the last
                ' unexpected form name.
                Dim r As DialogResult = frm.ShowDialog(t)
                Assert.True(r = DialogResult.OK, r.ToString & " " & Bons2Tests.lastMessage)
            End Using
        End Using
    End Sub

    ''' <summary>J-003-1 : un B.L. (ou B.R.) atypique est enregistré pointé, sans facture, avec son montant et son motif.</summary>
    <Theory>
    <InlineData(TypeBon.Livraison, TypeBonLivraison.Livraison)>
    <InlineData(TypeBon.Retour, TypeBonLivraison.Retour)>
    Public Sub Atypique_BL(ByVal t As TypeBon, ByVal typeBL As TypeBonLivraison)
        Dim idMag As Integer = NewMags(1)(0), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim n As String = Num()
        SaisieAtypique(t, idMag, idFourn, n)
        ' One query checks number, store, supplier, type, pointe, missing invoice and motif
        ' together, so any mismatch leaves no amount and the assertion fails.
        Assert.Equal(100D, CDec(Sql("SELECT totAtypique FROM Livraison WHERE numero = @p0 AND idMag = @p1 AND idFourn = @p2 AND type = @p3 AND pointe = 1 AND idFact IS NULL AND obs = 'motif'", n, idMag, idFourn, CInt(typeBL))))
    End Sub

    ''' <summary>J-003-1 : une facture (ou un avoir) atypique passe par la fin de saisie (AddFact) ; le bon est lié à la pièce.</summary>
    <Theory>
    <InlineData(TypeBon.Facture, TypeFact.Facture, TypeBonLivraison.Livraison)>
    <InlineData(TypeBon.Avoir, TypeFact.Avoir, TypeBonLivraison.Retour)>
    Public Sub Atypique_Facture(ByVal t As TypeBon, ByVal typeFact As TypeFact, ByVal typeBL As TypeBonLivraison)
        Dim idMag As Integer = NewMags(1)(0), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim n As String = Num()
        SaisieAtypique(t, idMag, idFourn, n)
        ' The invoice id comes from the note; the invoice must then carry the same number, the
        ' expected type and HT 100.
        Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE numero = @p0 AND idMag = @p1 AND type = @p2", n, idMag, CInt(typeBL)))
        Assert.Equal(n, CStr(Sql("SELECT numero FROM FactureAvoir WHERE id = @p0 AND type = @p1", idFact, CInt(typeFact))))
        Assert.Equal(100D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        ' TVA au premier taux tel qu'Admin les garde (20 % avant 2,1 %).
        Assert.Equal(CDec(Sql("SELECT TOP 1 TVA FROM TVA ORDER BY id")), CDec(Sql("SELECT montanttva1 FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>
    ''' Ferme, à chaque tour, la boite « No printers » de Mono, puis les aperçus (comptés dans previews(0)),
    ''' puis les fenêtres de détail restées ouvertes derrière un aperçu (impression Auto).
    ''' </summary>
    Friend Shared Function ClosePrints(ByVal previews As Integer()) As Timer
        ' Each 150 ms tick handles one kind of window, in order: message boxes first, then
        ' previews, counted into previews(0) while the visible frmDetailFA windows are remembered,
        ' then, when neither is open, the remembered detail windows still visible. The caller
        ' disposes the returned timer with Using, which stops the ticks.
        Dim printed As New List(Of Form)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               ' Only visible forms count, so forms already closed but still
                               ' listed are ignored.
                               Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                               ' Message boxes are matched by type name string.
                               Dim boxes = open.Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList()
                               Dim pp = open.OfType(Of PrintPreviewDialog)().ToList()
                               If boxes.Count > 0 Then
                                   boxes.ForEach(Sub(b) b.Close())
                               ElseIf pp.Count > 0 Then
                                   ' previews is a one-element array so the lambda's increments
                                   ' are seen by the caller after the dialog returns.
                                   previews(0) += pp.Count
                                   printed.AddRange(open.OfType(Of frmDetailFA)())
                                   pp.ForEach(Sub(p) p.Close())
                               Else
                                   ' Only those still visible are closed, and the list is emptied
                                   ' for the next preview.
                                   For Each d As Form In printed.Where(Function(x) x.Visible).ToList()
                                       d.Close()
                                   Next
                                   printed.Clear()
                               End If
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Fenêtres que ClosePrints ferme.</summary>
    Friend Shared Function IsPrint(ByVal f As Form) As Boolean
        ' Matches the windows ClosePrints handles, so OnEach callbacks can skip them and let the
        ' timer close them.
        Return TypeOf f Is PrintPreviewDialog OrElse f.GetType.Name = "MessageBoxForm" OrElse TypeOf f Is frmDetailFA
    End Function

    ''' <summary>Bon interne pointé de idMag vers idDest : q pièces à 10 (TVA 20 %).</summary>
    Friend Shared Function NewBLI(ByVal idMag As Integer, ByVal idDest As Integer, ByVal q As Integer) As Integer
        ' An internal note from idMag to idDest with one new article, quantity q at 10, then
        ' marked pointe = 1.
        Dim id As Integer = Bons2Tests.NewBL(TypeBonLivraison.LivraisonInterne, idMag, idDest, 0, Bons2Tests.NewArticle(0), q, 10)
        Sql("UPDATE Livraison SET pointe = 1 WHERE id = @p0", id)
        Return id
    End Function

    ''' <summary>J-003-2 : facturation interne automatique vers deux magasins : une facture validée et imprimée par destinataire, aux montants de ses bons.</summary>
    <Fact>
    Public Sub AutoFactInterne_UneFactureParDestinataire()
        ' m(0) sends, m(1) receives 2 pieces and m(2) receives 3 pieces.
        Dim m As Integer() = NewMags(3)
        Dim bl1 As Integer = NewBLI(m(0), m(1), 2), bl2 As Integer = NewBLI(m(0), m(2), 3)
        Dim previews(0) As Integer, log As String = ""
        Using frm As New frmAutoFactInterne, closer = ClosePrints(previews)
            Using Bons2Tests.OnEach(Sub(f)
                                                                    ' Message boxes and print windows are left to the
                                                                    ' ClosePrints timer.
                                                                    If Bons2Tests.IsMessage(f) OrElse IsPrint(f) Then Return
                                        If TypeOf f Is frmList Then
                                            Dim lb As ListBox = f.Controls.OfType(Of ListBox)().First()
                                            ' The single-choice list is answered with the sending
                                            ' store m(0).
                                            lb.SelectedIndex = Enumerable.Range(0, lb.Items.Count).First(Function(k) CType(lb.Items(k), cListItem).ID = m(0))
                                            f.AcceptButton.PerformClick()
                                        ElseIf f.GetType.Name = "frmChkList" Then
                                            Dim lb As CheckedListBox = Ctl(Of CheckedListBox)(f, "lstItems")
                                            For k As Integer = 0 To lb.Items.Count - 1
                                                lb.SetItemChecked(k, m.Contains(CType(lb.Items(k), cListItem).ID))
                                            Next
                                            Bons2Tests.Click(f, "btOK")
                                        ElseIf TypeOf f Is frmAutoFactInterne Then
                                            ' A one-day range of today limits the run to notes
                                            ' created here; the log text is kept for the failure
                                            ' message.
                                            Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                            Bons2Tests.Click(f, "btStart")
                                            log = Ctl(Of RichTextBox)(f, "tbLog").Text
                                            f.Close()
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                frm.ShowDialog(TypeFact.FactureInterne)
            End Using
        End Using
        ' One preview per destination, hence two.
        Assert.True(previews(0) = 2, log & " " & Bons2Tests.lastMessage)
        ' 2 × 10 = 20 HT and 24 with 20 % TVA; 3 × 10 = 30 HT and 36.
        For Each bl In {New With {.id = bl1, .ttc = 24D, .ht = 20D}, New With {.id = bl2, .ttc = 36D, .ht = 30D}}
            Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl.id))
            ' The invoice must be type 2 and its number must differ from '-1', the same check the
            ' next test makes.
            Assert.Equal(bl.ttc, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0 AND type = 2 AND numero <> '-1'", idFact)))
            Assert.Equal(bl.ht, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        Next
    End Sub

    ''' <summary>J-003-3 : facture interne sur un bon coché (F8) : pièce pré-enregistrée, terminée dans frmDetailFA (totaux forcés, numéro attribué).</summary>
    <Fact>
    Public Sub FactInterneSurBLI_DetailNumerote()
        Dim m As Integer() = NewMags(2)
        Dim bl As Integer = NewBLI(m(0), m(1), 2)
        gGlobalOptions.IdDepot = m(0)
        Dim sawTot, okShown As Boolean, r As DialogResult, shownNum As String = ""
        Using frm As New frmRechBLFactInterne
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmRechBLFactInterne Then
                                            Ctl(Of ComboBox)(f, "cbFournMag").SelectedValue = m(1)
                                            Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                            Bons2Tests.Click(f, "btSearch")
                                            ' Ticks column 0 of the row FindRow returns for the
                                            ' note, then asks for the invoice.
                                            Ctl(Of C1FlexGrid)(f, "fgResult")(Bons2Tests.FindRow(f, 1, bl), 0) = True
                                            Bons2Tests.Click(f, "btFactAv")
                                        ElseIf TypeOf f Is frmDetailFATot Then
                                            sawTot = True
                                            Bons2Tests.Click(f, "btOK")
                                        ElseIf TypeOf f Is frmDetailFA Then
                                            ' La fenêtre est servie pendant les totaux forcés de son chargement : OK attend qu'ils soient validés.
                                            AddHandler f.FormClosed, Sub() shownNum = Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbNum").Text
                                            ' Polls every 100 ms until OK is enabled; the first
                                            ' enabled tick disposes the timer, turns printing off
                                            ' so no preview opens, records whether OK is visible,
                                            ' and clicks it or else closes the form.
                                            Dim ok As Button = Ctl(Of Button)(f, "btOK"), tm As New Timer With {.Interval = 100}
                                            AddHandler tm.Tick, Sub()
                                                                    If Not ok.Enabled Then Return
                                                                    tm.Dispose()
                                                                    Ctl(Of CheckBox)(f, "chkPrint").Checked = False
                                                                    okShown = ok.Visible
                                                                    If okShown Then ok.PerformClick() Else f.Close()
                                                                End Sub
                                            tm.Start()
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                r = frm.ShowDialog(TypeFact.FactureInterne)
            End Using
        End Using
        Assert.True(sawTot, Bons2Tests.lastMessage)
        Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl))
        ' 2 × 10 × 1.2 = 24.
        Assert.Equal(24D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0 AND type = 2", idFact)))
        Dim numero As String = CStr(Sql("SELECT numero FROM FactureAvoir WHERE id = @p0", idFact))
        Assert.True(okShown)
        Assert.NotEqual("-1", numero)
        Assert.Equal(numero, shownNum)
        ' Exactly one Log row for this invoice must contain the assigned number; each % in the
        ' LIKE pattern matches any text.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM [Log] WHERE idInterne = @p0 AND operation LIKE @p1", idFact, "Création % N°" & numero & " (%")))
    End Sub

    ''' <summary>J-003-4 : facture interne validée (cCreateFactInterne) : au PA du bon, remise, escompte et taxe parafiscale sur le HT et la TVA, transport ajouté avec sa TVA, bon lié.</summary>
    <Fact>
    Public Sub CreateFactInterne_RemiseEscompteTPTransport()
        Dim m As Integer() = NewMags(2)
        ' The destination store's remise 5, escompte 2 and transport 5 at 20 % feed the invoice
        ' totals.
        Sql("UPDATE FournMag SET remise = 5, pEscompte = 2, transportMontant = 5, transportTVA = 20 WHERE id = @p0", m(1))
        Dim bl As Integer = NewBLI(m(0), m(1), 10)
        ' Le bon est facturé à son PA (10), non au prix de l'expéditeur (issue 104).
        Sql("UPDATE LigneLivr SET PAExp = 8 WHERE idLivr = @p0", bl)
        ' cCreateFactInterne is created by reflection with sender, destination and the note list;
        ' Create must return True for an internal invoice dated today.
        Dim t As Type = GetType(frmDetailFA).Assembly.GetType("Syvoza.Detail.dtBons2.cCreateFactInterne")
        Dim c As Object = Activator.CreateInstance(t, m(0), m(1), New List(Of Integer) From {bl})
        Assert.True(CBool(t.GetMethod("Create").Invoke(c, New Object() {TypeFact.FactureInterne, Date.Today, True, 1.0})))
        Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl))
        ' 100 × 0,95 × 0,98 × 1,01 = 94,031 ; TVA 20 × les mêmes facteurs = 18,81 ; transport 5 + 20 %.
        Assert.Equal(94.031 + 18.81 + 6, CDbl(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0 AND type = 2", idFact)), 3)
        Assert.Equal(5.0, CDbl(Sql("SELECT transportht FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        Assert.Equal(5.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        ' The Trace property text must contain the assigned invoice number.
        Assert.Contains(CStr(Sql("SELECT numero FROM FactureAvoir WHERE id = @p0", idFact)), CStr(t.GetProperty("Trace").GetValue(c)))
    End Sub

    ''' <summary>Facture fournisseur du magasin idMag (bon lié) à deux échéances : les jours j1 (100) et j2 (50) du mois prochain.</summary>
    Private Shared Function NewFactEch(ByVal idMag As Integer, Optional ByVal j1 As Integer = 5, Optional ByVal j2 As Integer = 15) As Integer
        ' A supplier, a note of one article at 125 and an invoice of 150 (HT 125) linked to it,
        ' plus two installments of 100 and 50.
        Dim idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim bl As Integer = Bons2Tests.NewBL(1, idMag, idFourn, 0, Bons2Tests.NewArticle(idFourn), 1, 125)
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht) VALUES (0, @p0, @p1, 150, 125); SELECT CAST(SCOPE_IDENTITY() AS int)", Num(), Date.Today))
        Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", idFact, bl)
        ' Subtracting Day - 1 days gives the first of this month, then AddMonths(1) the first of
        ' next month; with j1 = 5 the first installment falls on day 1 + 4 = 5.
        Dim m As Date = Date.Today.AddDays(1 - Date.Today.Day).AddMonths(1)
        Sql("INSERT INTO EchFact (idFact, dateEch, montant) VALUES (@p0, @p1, 100), (@p0, @p2, 50)", idFact, m.AddDays(j1 - 1), m.AddDays(j2 - 1))
        Return idFact
    End Function

    ''' <summary>J-003-15 : échéancier d'un magasin : les échéances du mois prochain dans les lignes de leur décade ; le magasin choisi est affiché, un autre choix vide la grille (issue 84).</summary>
    <Fact>
    Public Sub Echeancier_MontantsParDecade()
        ' Installments only on m(0); m(1) is the store switched to.
        Dim m As Integer() = NewMags(2), idMag As Integer = m(0)
        NewFactEch(idMag)
        gMagSelector.MonoSelection = idMag
        Dim g As C1FlexGrid = Nothing, chosen As Integer, shown As New List(Of String)
        Using frm As New frmEchFourn
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        ' The checked list is answered with the store in chosen,
                                        ' read when the list opens.
                                        If f.GetType.Name = "frmChkList" Then
                                            Dim lb = Ctl(Of CheckedListBox)(f, "lstItems")
                                            For k As Integer = 0 To lb.Items.Count - 1
                                                lb.SetItemChecked(k, CType(lb.Items(k), cListItem).ID = chosen)
                                            Next
                                            Bons2Tests.Click(f, "btOK")
                                            Return
                                        End If
                                        Dim sel As Control = Ctl(Of Control)(f, "elemSel")
                                        g = Ctl(Of C1FlexGrid)(f, "fgResult")
                                        ' The first entry is the store label before any search.
                                        shown.Add(Ctl(Of Label)(sel, "lblSel").Text)
                                        ' Après une recherche (lignes, puis « Aucun résultat »), un autre magasin : grille vide, sans compte, Imprimer éteint.
                                        For Each chosen In {m(1), idMag}
                                            Bons2Tests.Click(f, "btSearch")
                                            Bons2Tests.Click(sel, "btSelect")
                                            shown.Add(String.Join("|", Ctl(Of Label)(sel, "lblSel").Text, g.Rows.Count, Ctl(Of Label)(f, "lblNoResult").Visible, SlBaseTests.StatusText(f), Ctl(Of Button)(f, "btPrint").Enabled))
                                        Next
                                        ' A final search on idMag fills the grid read by the
                                        ' assertions.
                                        Bons2Tests.Click(f, "btSearch")
                                        f.Close()
                                    End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.True(g IsNot Nothing, Bons2Tests.lastMessage)
        Dim names As String() = m.Select(Function(id) CStr(Sql("SELECT raison_sociale FROM FournMag WHERE id = @p0", id))).ToArray()
        Assert.Equal({names(0), names(1) & "|1|False||False", names(0) & "|1|False||False"}, shown)
        ' Day 5 falls in the first ten-day row with 100, day 15 in the second with 50; the third
        ' row has no amount.
        Assert.Equal(100.0, CDbl(g(1, 5)))
        Assert.Equal(50.0, CDbl(g(2, 5)))
        Assert.Null(g(3, 5))
    End Sub

    ''' <summary>J-003-17 : le zoom de l'échéancier sur une décade ouvre la recherche des factures ayant une échéance dans cette décade.</summary>
    <Fact>
    Public Sub Echeancier_ZoomFacturesDeLaDecade()
        Dim idMag As Integer = NewMags(1)(0)
        ' The second invoice's installments fall on days 22 and 25, outside the zoomed ten-day
        ' row.
        Dim idFact As Integer = NewFactEch(idMag), autre As Integer = NewFactEch(idMag, 22, 25)
        gMagSelector.MonoSelection = idMag
        Dim rows As New List(Of Integer), title As String = ""
        Using frm As New frmEchFourn
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmEchFourn Then
                                            Bons2Tests.Click(f, "btSearch")
                                            ' Row 2, column 5 is the second ten-day row, holding
                                            ' the first invoice's day 15 installment.
                                            Ctl(Of C1FlexGrid)(f, "fgResult").Select(2, 5)
                                            Bons2Tests.Zoom(f, 2)
                                            f.Close()
                                        ElseIf TypeOf f Is frmRechFA Then
                                            ' La recherche automatique (Shown) laisse passer les messages en cours de route : on attend sa fin.
                                            Dim tm As New Timer With {.Interval = 100}
                                            ' Waits until the automatic search has shown rows or
                                            ' the no-result label before reading the grid.
                                            AddHandler tm.Tick, Sub()
                                                                    If Ctl(Of C1FlexGrid)(f, "fgResult").Rows.Count < 2 AndAlso Not Ctl(Of Label)(f, "lblNoResult").Visible Then Return
                                                                    tm.Dispose()
                                                                    rows.Add(Bons2Tests.FindRow(f, 2, idFact))
                                                                    rows.Add(Bons2Tests.FindRow(f, 2, autre))
                                                                    title = f.Text
                                                                    f.Close()
                                                                End Sub
                                            tm.Start()
                                        End If
                                    End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.True(rows.Count = 2, Bons2Tests.lastMessage)
        Assert.True(rows(0) > 0, title & " " & Bons2Tests.lastMessage)
        ' FindRow gives -1 for the second invoice, whose installments lie outside the zoomed
        ' range.
        Assert.Equal(-1, rows(1))
        Assert.Contains("20/", title)
    End Sub

    ''' <summary>J-003-14 : une facture interne de sortie de stock (expéditeur = destinataire, lignes sans PAExp comme frmSaisieBon les enregistre) vaut le PA de son bon, et son impression demande l'adresse du destinataire.</summary>
    <Fact>
    Public Sub FactureSortieStock_AdresseDemandee()
        Dim idMag As Integer = NewMags(1)(0)
        ' Sender and destination are the same store; its lines get PAExp 0.
        Dim bl As Integer = NewBLI(idMag, idMag, 3)
        Sql("UPDATE LigneLivr SET PAExp = 0 WHERE idLivr = @p0", bl)
        Dim t As Type = GetType(frmDetailFA).Assembly.GetType("Syvoza.Detail.dtBons2.cCreateFactInterne")
        Dim c As Object = Activator.CreateInstance(t, idMag, idMag, New List(Of Integer) From {bl})
        Assert.True(CBool(t.GetMethod("Create").Invoke(c, New Object() {TypeFact.FactureInterne, Date.Today, True, 0.0})))
        ' 3 × 10 = 30 HT, the note's price.
        Assert.Equal(30.0, CDbl(Sql("SELECT montantht FROM FactureAvoir WHERE id = (SELECT idFact FROM Livraison WHERE id = @p0)", bl)), 3)
        Dim previews(0) As Integer, nom As String = Nothing
        Using closer = ClosePrints(previews)
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) OrElse IsPrint(f) Then Return
                                        If TypeOf f Is frmFactSortieStock Then
                                            ' The address dialog is filled and validated, and its
                                            ' Nom property is read back.
                                            Ctl(Of TextBox)(f, "tbNom").Text = "Jean Martin"
                                            Ctl(Of TextBox)(f, "tbSociete").Text = "Atelier"
                                            Bons2Tests.Click(f, "btValider")
                                            nom = CType(f, frmFactSortieStock).Nom
                                        Else
                                            Bons2Tests.lastMessage = f.Name
                                            f.Close()
                                        End If
                                    End Sub)
                ' Print is called by reflection; it must ask for the address and open exactly one
                ' preview.
                t.GetMethod("Print").Invoke(c, New Object() {1})
            End Using
        End Using
        Assert.True(nom = "Jean Martin", Bons2Tests.lastMessage)
        Assert.Equal(1, previews(0))
    End Sub

    ''' <summary>Facture (FactureInterne) ou avoir interne validé sur le bon interne bl, par cCreateFactInterne.</summary>
    Friend Shared Function NewFactInterne(ByVal type As TypeFact, ByVal idMag As Integer, ByVal idDest As Integer, ByVal bl As Integer) As Integer
        ' Creates the piece by reflection on the note bl, then returns the invoice id the note is
        ' now linked to.
        Dim t As Type = GetType(frmDetailFA).Assembly.GetType("Syvoza.Detail.dtBons2.cCreateFactInterne")
        Dim c As Object = Activator.CreateInstance(t, idMag, idDest, New List(Of Integer) From {bl})
        Assert.True(CBool(t.GetMethod("Create").Invoke(c, New Object() {type, Date.Today, True, 0.0})))
        Return CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl))
    End Function

    ''' <summary>J-003-18 : factures internes émises et avoirs internes reçus par le magasin choisi, avec leur solde.</summary>
    <Fact>
    Public Sub RechFactInterne_EmisesEtAvoirsRecus()
        Dim m As Integer() = NewMags(2)
        ' bl sends 2 pieces to m(1); sortie moves 3 pieces from m(0) to itself.
        Dim bl As Integer = NewBLI(m(0), m(1), 2), sortie As Integer = NewBLI(m(0), m(0), 3)
        ' La rétrocession coûte son PA exp. (8) ; la sortie de stock, sans expéditeur (PA exp. 0), son PA.
        Sql("UPDATE LigneLivr SET PAExp = CASE WHEN idLivr = @p0 THEN 8 ELSE 0 END WHERE idLivr IN (@p0, @p1)", bl, sortie)
        Dim fact As Integer = NewFactInterne(TypeFact.FactureInterne, m(0), m(1), bl)
        ' The credit note's note goes from m(1) to m(0) with 1 piece.
        Dim avoir As Integer = NewFactInterne(TypeFact.AvoirInterne, m(0), m(1), NewBLI(m(1), m(0), 1))
        ' The stock-exit invoice is not looked up in the grid but counts in the balance and
        ' margin.
        NewFactInterne(TypeFact.FactureInterne, m(0), m(0), sortie)
        gMagSelector.MonoSelection = m(0)
        Dim rows As New List(Of Integer), solde As Object = Nothing, gainMarge As String = ""
        Using frm As New frmRechFAInterne
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                        Bons2Tests.Click(f, "btSearch")
                                        rows.Add(Bons2Tests.FindRow(f, 2, fact))
                                        rows.Add(Bons2Tests.FindRow(f, 2, avoir))
                                        solde = Ctl(Of C1.Win.C1Input.C1Label)(f, "lblSolde").Value
                                        gainMarge = Ctl(Of Label)(f, "lblGain").Text & Ctl(Of Label)(f, "lblMarge").Text
                                        f.Close()
                                    End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.True(rows.Count = 2 AndAlso rows.All(Function(r) r > 0), Bons2Tests.lastMessage)
        ' Invoices 24 and 36 minus the credit note 1 × 10 × 1.2 = 12.
        Assert.Equal(24.0 + 36.0 - 12.0, CDbl(solde), 3)
        ' H.T. 20 + 30 - 10, coût 16 + 30 - 10.
        Assert.Equal(String.Format("Gain: {0:C} Marge: {1}", 4.0, 1.11), gainMarge)
    End Sub

    ''' <summary>J-003-18 : la recherche ouvre sur un émetteur nommé (le premier magasin), dont elle trouve la facture ; « Tous les magasins » cherche par le destinataire pris parmi les magasins.</summary>
    <Fact>
    Public Sub RechFactInterne_AOuvertureEtTousLesMagasins()
        Dim m As Integer() = NewMags(2)
        ' first is the selector's first store, which may be an older one; dest is one of the new
        ' stores that differs from it.
        Dim first As Integer = CInt(gMagSelector.ElemList()(0)("id")), dest As Integer = m.First(Function(x) x <> first)
        Dim fact As Integer = NewFactInterne(TypeFact.FactureInterne, first, dest, NewBLI(first, dest, 2))
        Dim rows(1) As Integer, sel As String = ""
        Using frm As New frmRechFAInterne
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                        ' The label is read at opening, before any search; it must
                                        ' name the first store.
                                        sel = Ctl(Of Label)(f, "lblSel").Text
                                        Bons2Tests.Click(f, "btSearch")
                                        rows(0) = Bons2Tests.FindRow(f, 2, fact)
                                        ' Second search: all stores checked and the new
                                        ' destination chosen in the combo.
                                        Ctl(Of CheckBox)(f, "chkAllMag").Checked = True
                                        Ctl(Of ComboBox)(f, "cbFournMag").SelectedValue = dest
                                        Bons2Tests.Click(f, "btSearch")
                                        rows(1) = Bons2Tests.FindRow(f, 2, fact)
                                        f.Close()
                                    End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.Equal(gMagSelector.ElemName(first), sel)
        Assert.True(rows.All(Function(r) r > 0), Bons2Tests.lastMessage)
    End Sub

    ''' <summary>J-003-18, issue 72 : l'émetteur choisi par « ... » reste celui cherché après « Tous les magasins » décoché ; les choix s'intitulent Emetteur / Expéditeur.</summary>
    <Fact>
    Public Sub RechFactInterne_TousDecoche_ChercheLEmetteurAffiche()
        Dim m As Integer() = NewMags(2)
        ' shown is a new store other than first; the two invoices go in opposite directions
        ' between them.
        Dim first As Integer = CInt(gMagSelector.ElemList()(0)("id")), shown As Integer = m.First(Function(x) x <> first)
        Dim factShown As Integer = NewFactInterne(TypeFact.FactureInterne, shown, first, NewBLI(shown, first, 2))
        Dim factFirst As Integer = NewFactInterne(TypeFact.FactureInterne, first, shown, NewBLI(first, shown, 1))
        Dim rows(1) As Integer, texts As New List(Of String)
        Using frm As New frmRechFAInterne, frm2 As New frmRechBLFactInterne
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        If TypeOf f Is frmList Then
                                            Dim lb As ListBox = f.Controls.OfType(Of ListBox)().First()
                                            ' The list opened by btSelect is answered with shown.
                                            lb.SelectedIndex = Enumerable.Range(0, lb.Items.Count).First(Function(k) CType(lb.Items(k), cListItem).ID = shown)
                                            f.AcceptButton.PerformClick()
                                            Return
                                        End If
                                        ' Each form's title label is recorded, the search form's
                                        ' first, then the note form's.
                                        texts.Add(Ctl(Of Label)(f, "lblTitle").Text)
                                        If f Is frm Then
                                            Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                            ' Choosing shown, searching over all stores, then
                                            ' unchecking and searching again must find the invoice
                                            ' emitted by shown and not the one emitted by first.
                                            Bons2Tests.Click(f, "btSelect")
                                            Ctl(Of CheckBox)(f, "chkAllMag").Checked = True
                                            Bons2Tests.Click(f, "btSearch")
                                            Ctl(Of CheckBox)(f, "chkAllMag").Checked = False
                                            Ctl(Of RadioButton)(f, "rbAllFournMag").PerformClick()
                                            Bons2Tests.Click(f, "btSearch")
                                            rows = {Bons2Tests.FindRow(f, 2, factShown), Bons2Tests.FindRow(f, 2, factFirst)}
                                            texts.Add(Ctl(Of Label)(f, "lblSel").Text)
                                        End If
                                        f.Close()
                                    End Sub)
                frm.ShowDialog()
                frm2.ShowDialog(TypeFact.FactureInterne)
            End Using
        End Using
        Assert.True(rows(0) > 0 AndAlso rows(1) = -1, Bons2Tests.lastMessage)
        ' Search title, selected store name, then the note form's title.
        Assert.Equal({"Emetteur", gMagSelector.ElemName(shown), "Expéditeur"}, texts.ToArray())
    End Sub

    ''' <summary>J-003-1, 29 : la facture libre et la pièce atypique ouvertes puis annulées laissent la sélection des magasins telle quelle.</summary>
    <Fact>
    Public Sub FactureLibreEtAtypique_Annulees_SelectionGardee()
        NewMags(2)
        ' A client selector is created only if none exists.
        gClientSelector = If(gClientSelector, New cClientSel)
        ' Counts the current user's filterMag rows, compared before and after.
        Dim filtre As Func(Of Integer) = Function() CInt(Sql("SELECT COUNT(*) FROM filterMag WHERE uid = @p0", gDBConfigMgr.userId))
        Dim avant As Integer = filtre()
        ' Every non-message form is cancelled.
        Using Bons2Tests.OnEach(Sub(f) If Not Bons2Tests.IsMessage(f) Then Bons2Tests.Click(f, "btCancel"))
            Using frm As New frmSaisieFactLibre
                frm.ShowDialog(TypeFact.FactureLibre)
            End Using
            Using frm As New frmAtypique
                frm.ShowDialog(TypeBon.FactAtyp)
            End Using
        End Using
        ' After both cancellations every store is still selected and the filter row count is
        ' unchanged.
        Assert.True(gMagSelector.AllElemSelected, Bons2Tests.lastMessage)
        Assert.Equal(avant, filtre())
    End Sub

    ''' <summary>J-003-30 : pied de facture de frmDetailFA : HT 100, remise 10 %, escompte 2 %, TVA 20 (réduite comme le HT), transport 5 à 20 %.</summary>
    <Fact>
    Public Sub DetailFacture_PiedDeFacture()
        Dim idMag As Integer = NewMags(1)(0), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim bl As Integer = Bons2Tests.NewBL(1, idMag, idFourn, 0, Bons2Tests.NewArticle(idFourn), 10, 10)
        Bons2Tests.Tva20(0)
        ' The TVA column is named by the position of 0.2 among the TVA table keys plus one, e.g.
        ' montanttva1 when 0.2 is the first key.
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht, remise, escompte, transportht, transporttva, montanttva" & col & ") " &
                                         "VALUES (0, @p0, @p1, 111.84, 100, 10, 2, 5, 20, 20); SELECT CAST(SCOPE_IDENTITY() AS int)", Num(), Date.Today))
        Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", idFact, bl)
        Dim uc As ucBasFacture = Nothing, ttc As Double, tva As Double
        Using frm As New frmDetailFA
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        uc = Ctl(Of ucBasFacture)(f, "UcBF")
                                        ttc = uc.TotalTTC : tva = uc.TVA
                                        f.Close()
                                    End Sub)
                frm.ShowDialog(idFact, AutoPrintMode.None)
            End Using
        End Using
        Assert.True(uc IsNot Nothing, Bons2Tests.lastMessage)
        ' 20 × 0.9 × 0.98 = 17.64; HT 100 × 0.9 × 0.98 = 88.2 and transport 5 × 1.2 = 6, together
        ' 111.84, the stored amount.
        Assert.Equal(17.64, tva, 3)
        Assert.Equal(88.2 + 17.64 + 6, ttc, 3)
    End Sub

    ''' <summary>J-003-31 : calcul des totaux de frmTotFact (par frmDetailFATot) : remise, escompte et T.P. en cascade, TVA réduite des mêmes taux, transport taxé ajouté.</summary>
    <Fact>
    Public Sub TotFact_ComputeValues()
        Bons2Tests.Tva20(200)
        Dim v As New Dictionary(Of String, Double)
        Using frm As New frmDetailFATot
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        For Each n In {"lblTTP", "lblMTVA", "lblTTC"}
                                            v(n) = CDbl(Ctl(Of C1.Win.C1Input.C1Label)(f, n).Value)
                                        Next
                                        f.Close()
                                    End Sub)
                ' 1000 × 0.9 × 0.98 × 1.01 = 890.82; 200 × the same factors = 178.164, expected as
                ' 178.16; transport 50 × 1.2 = 60.
                frm.ShowDialog(0, 1000, 0.1, 0.02, 0.01, 50, 0.2, False)
            End Using
        End Using
        Assert.True(v.Count = 3, Bons2Tests.lastMessage)
        Assert.Equal(890.82, v("lblTTP"), 6)
        Assert.Equal(178.16, v("lblMTVA"), 6)
        Assert.Equal(890.82 + 178.16 + 60, v("lblTTC"), 6)
    End Sub

    ''' <summary>J-003-8 : facture fournisseur, « Modifier les totaux » (escompte 2 %) : Fermer disparaît, OK (montré) ferme la fenêtre et l'escompte reste.</summary>
    <Fact>
    Public Sub DetailFacture_TotauxModifies_OKFerme()
        Dim idMag As Integer = NewMags(1)(0), idFourn As Integer = Bons2Tests.NewFournMag(1)
        Dim bl As Integer = Bons2Tests.NewBL(1, idMag, idFourn, 0, Bons2Tests.NewArticle(idFourn), 10, 10)
        Bons2Tests.Tva20(0)
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht) VALUES (0, @p0, @p1, 100, 100); SELECT CAST(SCOPE_IDENTITY() AS int)", Num(), Date.Today))
        Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", idFact, bl)
        Dim shown(1) As Boolean, r As DialogResult
        Using frm As New frmDetailFA
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) Then Return
                                        ' The totals dialog gets a 2 % discount and OK.
                                        If TypeOf f Is frmDetailFATot Then
                                            Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbPEscompte").Value = 0.02
                                            Bons2Tests.Click(f, "btOK")
                                        ElseIf TypeOf f Is frmDetailFA Then
                                            Bons2Tests.Click(f, "btChange")
                                            shown = {Ctl(Of Button)(f, "btClose").Visible, Ctl(Of Button)(f, "btOK").Visible}
                                            Bons2Tests.Click(f, "btOK")
                                            ' If OK did not set a DialogResult the form is closed,
                                            ' ShowDialog returns Cancel and the OK assertion
                                            ' fails.
                                            If f.DialogResult = DialogResult.None Then f.Close()
                                        End If
                                    End Sub)
                r = frm.ShowDialog(idFact, AutoPrintMode.None)
            End Using
        End Using
        Assert.Equal({False, True}, shown)
        Assert.Equal(DialogResult.OK, r)
        ' 0.02 typed in the dialog is stored as 2 in the escompte column.
        Assert.Equal(2.0, CDbl(Sql("SELECT escompte FROM FactureAvoir WHERE id = @p0", idFact)), 3)
    End Sub

    ''' <summary>J-003-11/13 : la répartition (F2) d'une facture de 52,88 en deux échéances (26,88 + 26) est acceptée ; celle de 108 en trois, la deuxième mise à 0 et son montant porté sur la troisième, garde 36 et 72.</summary>
    <Fact>
    Public Sub FinSaisie_RepartitionEnDeuxEcheances_Acceptee()
        Bons2Tests.Tva20(0)
        ' Each case gives total, installment count typed in the number dialog, and expected
        ' largest installment.
        For Each c In {New With {.Total = 52.88, .Count = "2", .Max = 26.88D}, New With {.Total = 108.0, .Count = "3", .Max = 72D}}
            Dim idFact As Integer
            Using frm As New frmFinSaisieFact
                Using Bons2Tests.OnEach(Sub(f)
                                            If Bons2Tests.IsMessage(f) Then Return
                                            If TypeOf f Is frmFinSaisieFact Then
                                                Bons2Tests.Click(f, "btDispatch")
                                                Bons2Tests.Click(f, "btOK")
                                            ElseIf TypeOf f Is frmFactDispatch Then
                                                Bons2Tests.Click(f, "btRepart")
                                                ' In the three-way case the second installment is
                                                ' zeroed and its share moved to the third, leaving
                                                ' 36 and 72.
                                                If c.Count = "3" Then
                                                    Ctl(Of C1.Win.C1Input.C1NumericEdit)(f, "tbEch2").Value = 0
                                                    Ctl(Of C1.Win.C1Input.C1NumericEdit)(f, "tbEch3").Value = 72
                                                End If
                                                Bons2Tests.Click(f, "btOK")
                                                If f.DialogResult = DialogResult.None Then f.Close()
                                            ElseIf TypeOf f Is slCommun.frmEnterNumber Then
                                                ' The number dialog gets the installment count.
                                                f.Controls.OfType(Of TextBox)().First().Text = c.Count
                                                f.AcceptButton.PerformClick()
                                            End If
                                        End Sub)
                    Assert.Equal(DialogResult.OK, frm.ShowDialog(Num(), TypeFact.Facture, c.Total, 0, Date.Today.ToShortDateString))
                End Using
                idFact = frm.idFact
            End Using
            Assert.True(Bons2Tests.lastMessage Is Nothing, Bons2Tests.lastMessage)
            ' Both cases end with two installments whose sum equals the invoice total.
            Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM EchFact WHERE idFact = @p0", idFact)))
            Assert.Equal(CDec(c.Total), CDec(Sql("SELECT SUM(montant) FROM EchFact WHERE idFact = @p0", idFact)))
            Assert.Equal(c.Max, CDec(Sql("SELECT MAX(montant) FROM EchFact WHERE idFact = @p0", idFact)))
        Next
    End Sub

    ''' <summary>J-003-10/31 : 10 tapé dans « Remise % » des totaux d'une facture de 70 est 10 % (HT net 63) ; le transport à 0,196 se lit 19,6 %.</summary>
    <Fact>
    Public Sub TotFact_RemiseTapeeEnPourcent()
        ' An invoice with HT 70 and an empty number.
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montantht) VALUES (0, '', @p0, 70); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Bons2Tests.Tva20(0)
        Dim transport As String = ""
        Using frm As New frmDetailFATot
            Using Bons2Tests.OnEach(Sub(f)
                                        If Bons2Tests.IsMessage(f) OrElse Not TypeOf f Is frmDetailFATot Then Return
                                        Dim tb As C1.Win.C1Input.C1TextBox = Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbPRemise")
                                        ' Focus moves into the box and then to OK so the typed
                                        ' value is committed before it is read and saved.
                                        tb.Focus()
                                        tb.Text = "10"
                                        Ctl(Of Button)(f, "btOK").Focus()
                                        transport = Ctl(Of C1.Win.C1Input.C1TextBox)(f, "tbPTransport").Text
                                        Bons2Tests.Click(f, "btOK")
                                    End Sub)
                Assert.Equal(DialogResult.OK, frm.ShowDialog(idFact, 70, 0, 0, 0, 0, 0.196, False))
            End Using
        End Using
        ' 0.196 passed in shows as 19,6, with a comma decimal separator.
        Assert.StartsWith("19,6", transport)
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        ' 70 × 0.9 = 63, so 10 was taken as 10 %.
        Assert.Equal(63D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub
End Class
