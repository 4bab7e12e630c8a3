' Tests that the program's dialogs refuse incomplete input while staying open, and that their
' controls fit inside their windows and stay readable. The constructor swaps the shared globals
' (workstation, shop selector, access rights, global options and the saved window-positions file)
' for fresh values with an admin level, and Dispose puts each saved value back. Steps drives a
' modal dialog from a timer: ShowDialog blocks the test in its message loop, and each tick runs
' the next scripted action on the visible form. Outside walks a form's control tree with a
' recursive delegate and returns each layout fault as text. Opened wraps Outside for forms built
' with New.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.Detail
Imports Xunit

''' <summary>Boites de dialogue sous Mono : un refus de saisie les garde ouvertes ; leurs contrôles tiennent dans la fenêtre.</summary>
Public Class DialogLayoutTests
    Implements IDisposable

    ''' <summary>
    ''' VB field initializers run before the constructor body, so these fields hold the globals as
    ''' they were before this test replaced them.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste = slBase.defs.MyPoste
    Private ReadOnly savedMagSel As cMagSel = gMagSelector
    Private ReadOnly savedRights As cAccessRightsMgr = slBase.defs.gAccessRights
    Private ReadOnly savedGlobal As cGlobalOptions = gGlobalOptions
    ''' <summary>
    ''' Both dates are saved in one declaration because the statistics searches in the last test
    ''' change them.
    ''' </summary>
    Private ReadOnly savedStart As Date = gLastStartDate, savedEnd As Date = gLastEndDate
    ' Positions des fenêtres : chaque vérification agrandit la fenêtre, qui garde cette taille à sa fermeture ; d'une
    ' exécution à l'autre elle s'ouvrirait plus grande. Le test part d'un poste neuf et rend ensuite le fichier.
    Private ReadOnly optFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Syvoza", "DialogOptions.xml")
    ''' <summary>
    ''' The bytes are read before the constructor deletes the file. Nothing means no file existed,
    ''' and Dispose then removes the file instead of writing it back.
    ''' </summary>
    Private ReadOnly savedOpts As Byte() = If(IO.File.Exists(optFile), IO.File.ReadAllBytes(optFile), Nothing)

    Public Sub New()
        Connect()
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        gMagSelector = New cMagSel
        gGlobalOptions = New cGlobalOptions
        ' Deleting the file and then reloading makes every dialog open at its default size rather
        ' than at a size enlarged by an earlier run.
        IO.File.Delete(optFile)
        gDialogOptMgr.LoadOptions()
        Dim ar As New cAccessRightsMgr
        ' The password set here is the one ChangeLevel must accept. The assertion stops the test
        ' setup if the switch to admin fails, because otherwise the dialogs would open with lesser
        ' rights.
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.SetAccess(AccessLevel.admin, UserAccess.Write Or UserAccess.Administration Or UserAccess.acAnyAdmin, True)
        Assert.True(ar.ChangeLevel("adm"))
        slBase.defs.gAccessRights = ar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        slBase.defs.MyPoste = savedPoste
        gMagSelector = savedMagSel
        slBase.defs.gAccessRights = savedRights
        gGlobalOptions = savedGlobal
        ' The file is restored before LoadOptions, so the in-memory dialog options match what is
        ' on disk again.
        If savedOpts Is Nothing Then IO.File.Delete(optFile) Else IO.File.WriteAllBytes(optFile, savedOpts)
        gDialogOptMgr.LoadOptions()
        ' Les recherches de statistiques retiennent leur période (gLastStartDate, DateFilter).
        gLastStartDate = savedStart : gLastEndDate = savedEnd
        ' This runs after the dates are put back, so InitStore sees the restored period.
        Using dr As New ucDateRange
            dr.InitStore()
        End Using
        ' The disconnect comes last, after every other restore step.
        slConnect.defs.gTxMgr.Disconnect()
    End Sub

    ''' <summary>Timer qui passe, un tick après l'autre, la fenêtre visible de type T à chaque étape (pas pendant une étape en cours).</summary>
    Private Shared Function Steps(Of T As Form)(ByVal ParamArray acts() As Action(Of T)) As Timer
        ' n counts the actions already started. busy stops a tick from starting a new action while
        ' one is still running, for example while a PerformClick has opened a nested modal box
        ' whose message loop keeps firing ticks.
        Dim n As Integer, busy As Boolean
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' Only a visible form of type T counts. While none is shown, the
                                ' tick does nothing and waits.
                                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                ' With two actions, the first qualifying tick runs acts(0), a
                                ' later tick runs acts(1), and every tick after that returns at
                                ' once until the caller disposes the timer.
                                If busy OrElse f Is Nothing OrElse n >= acts.Length Then Return
                                ' n is raised before the action runs, so a refused OK that leaves
                                ' the form open is never clicked a second time by the same step.
                                busy = True : n += 1
                                acts(n - 1)(f)
                                busy = False
                            End Sub
        ' The timer is returned already started. Callers hold it in a Using block that spans the
        ' ShowDialog call.
        tm.Start()
        Return tm
    End Function

    ' Issue 28 : OK sur une saisie vide garde la boite et son message ; un nom la ferme avec OK.
    <Fact>
    Public Sub EnterName_EmptyEntry_StaysOpen_ThenNameClosesWithOK()
        ' The label text is read inside the second step, while the box is still open. It is
        ' asserted only after the dialog has closed, outside the timer callback.
        Dim message As String = Nothing
        Using dlg As New frmEnterName
            Using Steps(Of frmEnterName)(Sub(f) SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick(),
                                         Sub(f)
                                             message = SlBaseTests.Ctl(Of Label)(f, "Label1").Text
                                             SlBaseTests.Ctl(Of TextBox)(f, "tbName").Text = "Vestes"
                                             SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                         End Sub)
                ' If the first click had closed the box, the second step would never run and
                ' message would stay Nothing, so the final assertion would fail.
                Assert.Equal(DialogResult.OK, dlg.ShowDialog("Nom"))
            End Using
            Assert.Equal("Vestes", dlg.Result)
        End Using
        Assert.Equal("La saisie est obligatoire", message)
    End Sub

    ' Issue 28 : une catégorie sans grille de tailles est refusée, la fiche reste ouverte ; avec sa grille, OK la ferme.
    <Fact>
    Public Sub Cat_WithoutSizeGrid_StaysOpen_ThenClosesWithOK()
        ' The grid, range and category are created directly in the database, with names built by
        ' Uniq.
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim gam As Integer = CInt(Sql("INSERT INTO Gamme (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("R")))
        Dim nom As String = Uniq("Cat")
        Dim cat As Integer = CInt(Sql("INSERT INTO Categorie (nom, idTVA) VALUES (@p0, 2); SELECT CAST(SCOPE_IDENTITY() AS int)", nom))
        ' The category is linked to one grid and one range and gets a subcategory, so the form
        ' opens with that single grid checked.
        Sql("INSERT INTO SousCategorie (nom, idCat) VALUES ('Vestes', @p0); INSERT INTO Cat_Gri (idCat, idGri) VALUES (@p0, @p1); INSERT INTO Cat_Gam (idCat, idGam) VALUES (@p0, @p2)", cat, gri, gam)
        Dim messages As New List(Of String)
        ' grids and index live outside the lambdas so the second step can recheck the same entry
        ' the first step unchecked.
        Dim grids As CheckedListBox = Nothing, index As Integer
        Using frm As New Detail.dtCateg.frmCat, boxes = DetailTests.CloseBoxes(messages)
            Using Steps(Of Detail.dtCateg.frmCat)(Sub(f)
                                                      grids = SlBaseTests.Ctl(Of CheckedListBox)(f, "cLstGri")
                                                      ' CheckedIndices(0) is the only checked entry, the
                                                      ' grid linked above.
                                                      index = grids.CheckedIndices(0)
                                                      grids.SetItemChecked(index, False)
                                                      SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                                  End Sub,
                                                  Sub(f)
                                                      grids.SetItemChecked(index, True)
                                                      SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                                  End Sub)
                Assert.Equal(DialogResult.OK, frm.ShowDialog(cat, nom, 2))
            End Using
        End Using
        ' Exactly one message is expected: only the first OK, made with no grid checked, is
        ' refused.
        Assert.Equal({"Une catégorie doit avoir au moins une grille de taille"}, messages.ToArray())
        ' A count of 1 shows that the link was saved again after being rechecked, neither lost nor
        ' duplicated.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Cat_Gri WHERE idCat = @p0 AND idGri = @p1", cat, gri)))
    End Sub

    ''' <summary>Contrôles visibles de la fenêtre que show affiche qui sortent de leur conteneur, à l'ouverture puis agrandie ;
    ''' à l'ouverture aussi ceux qui en couvrent un autre, les libellés et boutons coupés, ceux en « : » sans champ (autre qu'un bouton) à leur droite
    ''' et les onglets sous des boutons.</summary>
    Private Shared Function Outside(ByVal show As Func(Of DialogResult)) As String()
        Dim bad As New List(Of String)
        ' The delegate is declared before it is assigned so that the lambda can call itself
        ' recursively.
        Dim check As Action(Of Form, Control, Boolean) = Nothing
        check = Sub(f, p, opening)
                    ' Up-down controls are skipped together with their inner parts.
                    If TypeOf p Is UpDownBase Then Return
                    ' Hidden controls are ignored, as are controls 1 pixel wide or high or
                    ' smaller.
                    Dim shown = p.Controls.Cast(Of Control)().Where(Function(x) x.Visible AndAlso x.Width > 1 AndAlso x.Height > 1).ToList()
                    For Each c As Control In shown
                        ' r is expressed in the form's client coordinates and is used only in the
                        ' report text.
                        Dim r As Rectangle = f.RectangleToClient(p.RectangleToScreen(c.Bounds))
                        ' Bounds are in the parent's client coordinates, so they are compared with
                        ' the parent's ClientRectangle. This check runs both at opening and after
                        ' the window is enlarged.
                        If Not p.ClientRectangle.Contains(c.Bounds) Then bad.Add(f.Name & "." & c.Name & " " & r.ToString)
                        ' Overlap is tested only among siblings. An overlapping pair is reported
                        ' twice, once for each control.
                        If opening AndAlso shown.Any(Function(o) o IsNot c AndAlso o.Bounds.IntersectsWith(c.Bounds)) Then bad.Add(f.Name & "." & c.Name & " couvre " & r.ToString)
                        ' A fixed-size label counts as cut when its preferred width is larger than
                        ' its width and its height is under two text lines. For a preferred size
                        ' of 80×13, a 60×20 label is flagged because 26 > 20, but a 60×30 label is
                        ' not.
                        If opening AndAlso TypeOf c Is Label AndAlso Not c.AutoSize AndAlso c.PreferredSize.Width > c.Width AndAlso c.PreferredSize.Height * 2 > c.Height Then bad.Add(f.Name & "." & c.Name & " coupé " & c.Text)
                        If opening AndAlso TypeOf c Is Button AndAlso TextRenderer.MeasureText(c.Text, c.Font).Width > c.Width Then bad.Add(f.Name & "." & c.Name & " coupé " & c.Text)
                        ' A tab control is flagged when any sibling button ends at or above its
                        ' top.
                        If opening AndAlso TypeOf c Is TabControl AndAlso shown.Any(Function(o) TypeOf o Is Button AndAlso o.Bottom <= c.Top) Then bad.Add(f.Name & "." & c.Name & " sous des boutons")
                        ' AndAlso binds tighter than OrElse. A label ending in ":" needs a sibling
                        ' that is not a button and has no colon, either on the same row starting
                        ' between its right edge minus 4 and plus 150, or starting within 8 pixels
                        ' below it and overlapping it horizontally. For a label with Right 100 and
                        ' rows 10–23, a box at Left 105 and rows 8–28 qualifies.
                        If opening AndAlso TypeOf c Is Label AndAlso c.Text.TrimEnd().EndsWith(":") AndAlso
                           Not shown.Any(Function(o) o IsNot c AndAlso Not o.Text.TrimEnd().EndsWith(":") AndAlso Not TypeOf o Is Button AndAlso (o.Top < c.Bottom AndAlso c.Top < o.Bottom AndAlso o.Left >= c.Right - 4 AndAlso o.Left < c.Right + 150 OrElse o.Top >= c.Bottom AndAlso o.Top < c.Bottom + 8 AndAlso o.Left < c.Right AndAlso c.Left < o.Right)) Then bad.Add(f.Name & "." & c.Name & " seul " & c.Text)
                        ' Each page is selected and DoEvents runs so the page is laid out before
                        ' it is checked, always as an opening check.
                        If opening AndAlso TypeOf c Is TabControl Then
                            For Each tp As TabPage In CType(c, TabControl).TabPages
                                CType(c, TabControl).SelectedTab = tp
                                Application.DoEvents()
                                check(f, tp, True)
                            Next
                        Else
                            check(f, c, opening)
                        End If
                    Next
                End Sub
        ' Message boxes are passed over. List pickers are answered instead of checked: their first
        ' entry is chosen and OK is clicked, so the flow goes on to the dialog behind them.
        Using boxes = DetailTests.CloseBoxes(New List(Of String)), dialogs = SlBaseTests.OnEachDialog(Sub(f)
                                                                                                         If TypeOf f Is frmMessageBox Then Return
                                                                                                         If {"frmList", "frmChkList", "frmSeuilSelectLevel"}.Contains(f.GetType.Name) Then
                                                                                                             For Each lb As ListBox In f.Controls.OfType(Of ListBox)()
                                                                                                                 ' Entry 0 must exist, so these pickers need at least
                                                                                                                 ' one item.
                                                                                                                 If TypeOf lb Is CheckedListBox Then CType(lb, CheckedListBox).SetItemChecked(0, True) Else lb.SelectedIndex = 0
                                                                                                             Next
                                                                                                             ' The form's AcceptButton is used if set, otherwise
                                                                                                             ' the first control named btOK found at any depth.
                                                                                                             ' Find(...)(0) throws when there is none.
                                                                                                             Dim ok As IButtonControl = If(f.AcceptButton, CType(f.Controls.Find("btOK", True)(0), IButtonControl))
                                                                                                             ok.PerformClick()
                                                                                                             Return
                                                                                                         End If
                                                                                                         ' The form is checked at opening size, then enlarged
                                                                                                         ' by 120×90 and laid out by DoEvents. After that
                                                                                                         ' only containment is checked again. Closing the
                                                                                                         ' form lets the pending ShowDialog return.
                                                                                                         check(f, f, True)
                                                                                                         f.Size += New Size(120, 90)
                                                                                                         Application.DoEvents()
                                                                                                         check(f, f, False)
                                                                                                         f.Close()
                                                                                                     End Sub)
            ' show runs inside the Using block, so both handlers stay active while the dialog is
            ' modal.
            show()
        End Using
        Return bad.ToArray()
    End Function

    ''' <summary>Contrôles hors de leur conteneur, l'un sur l'autre, coupés ou loin de leur libellé dans la fenêtre T que show ouvre.</summary>
    Private Shared Function Opened(Of T As {Form, New})(ByVal show As Func(Of T, DialogResult)) As String()
        ' The form is built with New T, handed to show, and disposed once Outside returns.
        Using f As New T
            Return Outside(Function() show(f))
        End Using
    End Function

    ' Issues 29, 48 et 61 : détail d'une ligne de commande, graphique, purge, stats de caisse et les fenêtres de stock, factures, caisse et fiches tiennent dans leur fenêtre, chaque libellé à côté de son champ.
    <Fact>
    Public Sub Dialogs_OpenWithEveryControlInsideTheirWindow()
        ' The rows created here (grid, size, colour, model, article, shop, order and order line)
        ' give the stock and order dialogs something to display.
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim taille As Integer = CInt(Sql("INSERT INTO Taille (nom) VALUES ('T1'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim coul As Integer = CInt(Sql("INSERT INTO Couleur (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("C")))
        Dim idMod As Integer = CInt(Sql("INSERT INTO Model (nom, idGri1) VALUES (@p0, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("M"), gri))
        ' The article id is MAX(id) + 1, not an identity value, so the order line below picks this
        ' article again through MAX(id).
        Sql("INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (@p0, @p1, 1); INSERT INTO Article (id, idMod, idCoul, idTail) SELECT MAX(id) + 1, @p2, @p3, @p1 FROM Article", gri, taille, idMod, coul)
        Dim idMag As Integer = CInt(Sql("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("Mag")))
        Dim idCom As Integer = CInt(Sql("INSERT INTO Commande (idFourn, idMag, numero, dateCom, dateLiv) VALUES (@p0, @p0, @p1, @p2, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", idMag, Uniq("N").Substring(0, 8), Date.Today))
        ' 5 units are ordered and 3 remain.
        Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat) SELECT @p0, MAX(id), 5, 3, 10 FROM Article", idCom)
        gMagSelector.MonoSelection = idMag
        Dim bad As New List(Of String)
        Using f As New Detail.dtStock.frmLigneStockCom
            bad.AddRange(Outside(Function() f.ShowDialog(idMod, False)))
        End Using
        Using f As New frmGraph
            ' Two month labels are paired with two values, shown with format "0.00".
            f.SetData({"janv.", "févr."}, {1.5, 2.25}, "0.00")
            bad.AddRange(Outside(Function() f.ShowDialog()))
        End Using
        Using f As New frmDelete
            bad.AddRange(Outside(Function() f.ShowDialog()))
        End Using
        Using f As New frmCaisseValidStats
            bad.AddRange(Outside(Function() f.ShowDialog()))
        End Using
        ' Issue 48 : fenêtres dont la mise en page ajoutée cachait ou dispersait les champs.
        Dim m As Integer() = Bons2FactTests.NewMags(2)
        Sql("UPDATE FournMag SET initiales = 'MA' WHERE id = @p0; INSERT INTO Gamme (nom) VALUES (@p1)", m(0), Uniq("R"))
        ' The selector is replaced by one limited to the first new shop. Dispose restores the
        ' original.
        gMagSelector = New cMagSel With {.MonoSelection = m(0)}
        gGlobalOptions.IdDepot = m(0)
        ' An internal invoice between the two new shops and a free invoice with its delivery give
        ' the invoice-detail forms records to open.
        Dim factInterne As Integer = Bons2FactTests.NewFactInterne(TypeFact.FactureInterne, m(0), m(1), Bons2FactTests.NewBLI(m(0), m(1), 1))
        Dim factLibre As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht) VALUES (@p0, @p1, @p2, 12, 10); SELECT CAST(SCOPE_IDENTITY() AS int)", CInt(TypeFact.FactClientLibre), Uniq("L").Substring(0, 8), Date.Today))
        Sql("INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, idFact) VALUES (@p0, @p1, @p1, 'L', @p2, @p3)", CInt(TypeBonLivraison.cBLLibre), m(0), Date.Today, factLibre)
        bad.AddRange(Opened(Of dtStock.frmStockComRecherche)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtStock.frmRepartStockComMag)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtStock.frmSeuilRech)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtStock.frmHistArt)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtStock.frmHistMod)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtStock.frmRepartStockComGC)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtBons2.frmAtypique)(Function(f) f.ShowDialog(TypeBon.Facture)))
        bad.AddRange(Opened(Of dtBons2.frmFactDispatch)(Function(f) f.ShowDialog(-1, "F1", TypeFact.Facture, 100, New C1.Data.C1DataView)))
        bad.AddRange(Opened(Of dtBons2.frmAutoFactInterne)(Function(f) f.ShowDialog(TypeFact.FactureInterne)))
        bad.AddRange(Opened(Of dtBons2.frmDetailFALibre)(Function(f) f.ShowDialog(factLibre)))
        bad.AddRange(Opened(Of dtBons2.frmDetailFA)(Function(f) f.ShowDialog(factInterne, slBaseGrid.AutoPrintMode.None)))
        bad.AddRange(Opened(Of frmPointeuseDetail)(Function(f) f.ShowDialog(New C1.Data.C1DataView)))
        bad.AddRange(Opened(Of frmCaisseTB)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtBons2.frmRechBLFactInterne)(Function(f) f.ShowDialog(TypeFact.FactureInterne)))
        bad.AddRange(Opened(Of dtBons2.frmRechFAInterne)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtBons2.frmEchFourn)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtCateg.frmCatList)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of Admin.frmVersion)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtCateg.frmClient)(Function(f) f.ShowDialog()))
        bad.AddRange(Opened(Of dtCateg.frmFourn)(Function(f) f.ShowDialog()))
        ' Issue 55 : options d'un poste de Détail, bon interne en réception.
        slBase.defs.MyPoste = New cPoste With {.PosteId = 1, .DispPrintPrev = True}
        bad.AddRange(Opened(Of frmOptions)(Function(f) f.ShowDialog()))
        Dim bli As Integer = Bons2FactTests.NewBLI(m(0), m(1), 1)
        bad.AddRange(Opened(Of slBons.frmDetailBLInterne)(Function(f)
                                                               ' The private receptionMode field is set by
                                                               ' reflection before showing. GetField returns
                                                               ' Nothing if the field is absent, and SetValue then
                                                               ' throws.
                                                               f.GetType.GetField("receptionMode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                               Return f.ShowDialog(bli)
                                                           End Function))
        slBase.defs.MyPoste = New cPoste With {.PosteId = 1, .IsDistant = True}
        bad.AddRange(Opened(Of frmOptions)(Function(f) f.ShowDialog()))
        ' Issues 61 et 65 : commandes, livraisons, bons internes (en réception, l'expéditeur) et factures fournisseur, leur libellé au-dessus du choix Tous / liste,
        ' sans bande vide ; Export comptable.
        Dim reception As New slBons.frmRechBLInterne
        ' This instance is switched to internal-delivery entry, while the array also holds a plain
        ' frmRechBLInterne, so both labellings are checked.
        reception.SetModeSaisie(TypeBonLivraison.LivraisonInterne)
        For Each rech As slBons.frmRechBon In New slBons.frmRechBon() {New slBons.frmRechBC, New slBons.frmRechBL, New slBons.frmRechBLInterne, reception, New dtBons2.frmRechFA}
            Using rech
                Dim lbl As Control = SlBaseTests.Ctl(Of Label)(rech, "Label1"), choice As Control = SlBaseTests.Ctl(Of RadioButton)(rech, "rbAllFournMag")
                ' The label must share a parent with the "all" radio button and end at or above
                ' its top.
                If lbl.Parent IsNot choice.Parent OrElse lbl.Bottom > choice.Top Then bad.Add(rech.Name & ".Label1 loin du choix")
                If rech Is reception AndAlso lbl.Text <> "Expéditeur" Then bad.Add(rech.Name & ".Label1 " & lbl.Text & " en réception")
                Dim crit As Control = SlBaseTests.Ctl(Of GroupBox)(rech, "gbFilter"), shops As Control = SlBaseTests.Ctl(Of Control)(rech, "elemSel")
                ' A gap of more than 8 pixels between the shop selector and the filter group, or a
                ' balance panel taller than 30, counts as an empty band.
                If crit.Top > shops.Bottom + 8 OrElse SlBaseTests.Ctl(Of Panel)(rech, "pnlSolde").Height > 30 Then bad.Add(rech.Name & " : bande vide")
                ' AddressOf binds the parameterless ShowDialog, which matches Func(Of
                ' DialogResult).
                bad.AddRange(Outside(AddressOf rech.ShowDialog))
            End Using
        Next
        bad.AddRange(Opened(Of Admin.frmExportComptable)(Function(f) f.ShowDialog()))
        ' Issues 69 et 73 : « Aucun résultat » se voit dans les recherches de statistiques, le stock détaillé d'un code inconnu et le stock par modèle d'un magasin sans stock.
        gMagSelector.MonoSelection = idMag
        For Each stat As Form In New Form() {New dtStat.frmCASyntVente, New dtStat.frmStatRecherche, New dtStat.frmHitParade, New dtStat.frmSyntCAVendeur, New slStock.frmArticleRecherche, New slStock.frmModeleRech}
            ' The dates fall in 2099 and the code is 999999, so each search should return nothing.
            ' lblNoResult must then be visible, inside its parent, and not covered by any visible
            ' sibling.
            Using s As Form = stat, t = SlBaseTests.OnEachDialog(Sub(f)
                                                                     ' Find searches all descendants. Forms without a
                                                                     ' date range or a code field simply skip these
                                                                     ' loops.
                                                                     For Each range As ucDateRange In f.Controls.Find("ucDateSel", True)
                                                                         range.StartDate(#12/20/2099#) : range.EndDate(#12/25/2099#)
                                                                     Next
                                                                     For Each code As Control In f.Controls.Find("tbCode", True)
                                                                         code.Text = "999999"
                                                                     Next
                                                                     SlBaseTests.Ctl(Of Button)(f, "btSearch").PerformClick()
                                                                     Dim lbl As Label = SlBaseTests.Ctl(Of Label)(f, "lblNoResult")
                                                                     If Not lbl.Visible OrElse Not lbl.Parent.ClientRectangle.Contains(lbl.Bounds) OrElse
                                                                        lbl.Parent.Controls.Cast(Of Control)().Any(Function(o) o IsNot lbl AndAlso o.Visible AndAlso o.Bounds.IntersectsWith(lbl.Bounds)) Then bad.Add(f.Name & ".lblNoResult caché " & lbl.Bounds.ToString)
                                                                     f.Close()
                                                                 End Sub)
                stat.ShowDialog()
            End Using
        Next
        ' Postes et magasins d'Admin, sur une base neuve que la licence DEMO (une caisse) ouvre.
        BaseGridTests.OnFreshDemoBase(Sub() bad.AddRange(Opened(Of Admin.frmPostes)(Function(f) f.ShowDialog())))
        ' Faults are joined one per line, so a single run reports every failing form rather than
        ' stopping at the first.
        Assert.True(bad.Count = 0, String.Join(vbLf, bad))
    End Sub
End Class
