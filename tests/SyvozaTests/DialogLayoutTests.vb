Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.Detail
Imports Xunit

''' <summary>Boites de dialogue sous Mono : un refus de saisie les garde ouvertes ; leurs contrôles tiennent dans la fenêtre.</summary>
Public Class DialogLayoutTests
    Implements IDisposable

    Private ReadOnly savedPoste As cPoste = slBase.defs.MyPoste
    Private ReadOnly savedMagSel As cMagSel = gMagSelector
    Private ReadOnly savedRights As cAccessRightsMgr = slBase.defs.gAccessRights
    Private ReadOnly savedGlobal As cGlobalOptions = gGlobalOptions

    Public Sub New()
        Connect()
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        gMagSelector = New cMagSel
        gGlobalOptions = New cGlobalOptions
        Dim ar As New cAccessRightsMgr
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
        slConnect.defs.gTxMgr.Disconnect()
    End Sub

    ''' <summary>Timer qui passe, un tick après l'autre, la fenêtre visible de type T à chaque étape (pas pendant une étape en cours).</summary>
    Private Shared Function Steps(Of T As Form)(ByVal ParamArray acts() As Action(Of T)) As Timer
        Dim n As Integer, busy As Boolean
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                If busy OrElse f Is Nothing OrElse n >= acts.Length Then Return
                                busy = True : n += 1
                                acts(n - 1)(f)
                                busy = False
                            End Sub
        tm.Start()
        Return tm
    End Function

    ' Issue 28 : OK sur une saisie vide garde la boite et son message ; un nom la ferme avec OK.
    <Fact>
    Public Sub EnterName_EmptyEntry_StaysOpen_ThenNameClosesWithOK()
        Dim message As String = Nothing
        Using dlg As New frmEnterName
            Using Steps(Of frmEnterName)(Sub(f) SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick(),
                                         Sub(f)
                                             message = SlBaseTests.Ctl(Of Label)(f, "Label1").Text
                                             SlBaseTests.Ctl(Of TextBox)(f, "tbName").Text = "Vestes"
                                             SlBaseTests.Ctl(Of Button)(f, "btOK").PerformClick()
                                         End Sub)
                Assert.Equal(DialogResult.OK, dlg.ShowDialog("Nom"))
            End Using
            Assert.Equal("Vestes", dlg.Result)
        End Using
        Assert.Equal("La saisie est obligatoire", message)
    End Sub

    ' Issue 28 : une catégorie sans grille de tailles est refusée, la fiche reste ouverte ; avec sa grille, OK la ferme.
    <Fact>
    Public Sub Cat_WithoutSizeGrid_StaysOpen_ThenClosesWithOK()
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim gam As Integer = CInt(Sql("INSERT INTO Gamme (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("R")))
        Dim nom As String = Uniq("Cat")
        Dim cat As Integer = CInt(Sql("INSERT INTO Categorie (nom, idTVA) VALUES (@p0, 2); SELECT CAST(SCOPE_IDENTITY() AS int)", nom))
        Sql("INSERT INTO SousCategorie (nom, idCat) VALUES ('Vestes', @p0); INSERT INTO Cat_Gri (idCat, idGri) VALUES (@p0, @p1); INSERT INTO Cat_Gam (idCat, idGam) VALUES (@p0, @p2)", cat, gri, gam)
        Dim messages As New List(Of String)
        Dim grids As CheckedListBox = Nothing, index As Integer
        Using frm As New Detail.dtCateg.frmCat, boxes = DetailTests.CloseBoxes(messages)
            Using Steps(Of Detail.dtCateg.frmCat)(Sub(f)
                                                      grids = SlBaseTests.Ctl(Of CheckedListBox)(f, "cLstGri")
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
        Assert.Equal({"Une catégorie doit avoir au moins une grille de taille"}, messages.ToArray())
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Cat_Gri WHERE idCat = @p0 AND idGri = @p1", cat, gri)))
    End Sub

    ''' <summary>Contrôles visibles de la fenêtre que show affiche qui sortent de sa zone cliente, à l'ouverture puis agrandie.</summary>
    Private Shared Function Outside(ByVal show As Func(Of DialogResult)) As String()
        Dim bad As New List(Of String)
        Dim check As Action(Of Form, Control) = Nothing
        check = Sub(f, p)
                    For Each c As Control In p.Controls
                        If Not c.Visible Then Continue For
                        Dim r As Rectangle = f.RectangleToClient(p.RectangleToScreen(c.Bounds))
                        If Not f.ClientRectangle.Contains(r) Then bad.Add(f.Name & "." & c.Name & " " & r.ToString)
                        check(f, c)
                    Next
                End Sub
        Using boxes = DetailTests.CloseBoxes(New List(Of String)), dialogs = SlBaseTests.OnEachDialog(Sub(f)
                                                                                                         If TypeOf f Is frmMessageBox Then Return
                                                                                                         check(f, f)
                                                                                                         f.Size += New Size(120, 90)
                                                                                                         Application.DoEvents()
                                                                                                         check(f, f)
                                                                                                         f.Close()
                                                                                                     End Sub)
            show()
        End Using
        Return bad.ToArray()
    End Function

    ' Issue 29 : détail d'une ligne de commande, graphique, purge et validation des stats de caisse tiennent dans leur fenêtre.
    <Fact>
    Public Sub Dialogs_OpenWithEveryControlInsideTheirWindow()
        Dim gri As Integer = CInt(Sql("INSERT INTO Grille (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("G")))
        Dim taille As Integer = CInt(Sql("INSERT INTO Taille (nom) VALUES ('T1'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
        Dim coul As Integer = CInt(Sql("INSERT INTO Couleur (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("C")))
        Dim idMod As Integer = CInt(Sql("INSERT INTO Model (nom, idGri1) VALUES (@p0, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("M"), gri))
        Sql("INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (@p0, @p1, 1); INSERT INTO Article (id, idMod, idCoul, idTail) SELECT MAX(id) + 1, @p2, @p3, @p1 FROM Article", gri, taille, idMod, coul)
        Dim idMag As Integer = CInt(Sql("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", Uniq("Mag")))
        Dim idCom As Integer = CInt(Sql("INSERT INTO Commande (idFourn, idMag, numero, dateCom, dateLiv) VALUES (@p0, @p0, @p1, @p2, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", idMag, Uniq("N").Substring(0, 8), Date.Today))
        Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat) SELECT @p0, MAX(id), 5, 3, 10 FROM Article", idCom)
        gMagSelector.MonoSelection = idMag
        Using f As New Detail.dtStock.frmLigneStockCom
            Assert.Empty(Outside(Function() f.ShowDialog(idMod, False)))
        End Using
        Using f As New frmGraph
            f.SetData({"janv.", "févr."}, {1.5, 2.25}, "0.00")
            Assert.Empty(Outside(Function() f.ShowDialog()))
        End Using
        Using f As New frmDelete
            Assert.Empty(Outside(Function() f.ShowDialog()))
        End Using
        Using f As New frmCaisseValidStats
            Assert.Empty(Outside(Function() f.ShowDialog()))
        End Using
    End Sub
End Class
