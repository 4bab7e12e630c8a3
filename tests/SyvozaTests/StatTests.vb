' Tests the statistics windows of Detail against rows the tests write directly into the database.
' The constructor creates two stores and a seller with unique names and sets gMagSelector to a
' selector that picks exactly those stores. Each test then inserts its own statistics rows and
' opens a window through Search. Search installs a dialog hook that sets the date range, clicks
' search, keeps the result grid and closes the form. The asserts check the grid's cells, where row
' 0 is the header and, in most tests, the last row holds the totals. Dispose puts back the
' remembered search period, because searches store it in globals that outlast the test.
Imports System.Data.SqlClient
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.Detail.dtStat
Imports Xunit

''' <summary>Syvoza.Detail.dtStat : les fenêtres de statistiques de Détail sur des lignes de statistiques écrites par le test.</summary>
Public Class StatTests
    Implements IDisposable

    ''' <summary>
    ''' Keys of the rows the constructor inserts. Test data is linked to these stores, so other data
    ''' in the same tables does not enter the totals.
    ''' </summary>
    Private ReadOnly idMag, idMag2, idVend As Integer
    Private Shared ReadOnly rnd As New Random
    ''' <summary>
    ''' Fixed month starts. Each test sets its search period from these values, so the expected
    ''' totals do not depend on today's date.
    ''' </summary>
    Private Shared ReadOnly jan As New Date(2021, 1, 1), fev As New Date(2021, 2, 1), mar As New Date(2021, 3, 1)

    ''' <summary>Sélection de magasins choisis par le test (sans le dialogue de choix).</summary>
    Private Class cTestMagSel
        Inherits cMagSel
        Public Sub SelectIds(ByVal ParamArray ids() As Integer)
            ' SetSelection is inherited from cMagSelector, so the windows see this list of stores
            ' as if it had been chosen in the dialog.
            SetSelection(ids.ToList())
        End Sub
    End Class

    Public Sub New()
        Connect()
        ' MyPoste is cleared. The graph test sets it only for its own run and resets it
        ' afterwards.
        slBase.defs.MyPoste = Nothing
        Dim tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
        idMag = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", "StatA" & tag)
        idMag2 = NewId("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0)", "StatB" & tag)
        idVend = NewId("INSERT INTO Vendeur (nom, prenom, idMag) VALUES ('Martin', 'Paul', @p0)", idMag)
        Dim sel As New cTestMagSel
        sel.SelectIds(idMag, idMag2)
        ' Only these two stores are selected, so a search ignores statistics of other stores.
        gMagSelector = sel
    End Sub

    ' Les recherches retiennent leur période (gLastStartDate, DateFilter) : les tests suivants retrouvent la leur.
    Private ReadOnly savedStart As Date = gLastStartDate, savedEnd As Date = gLastEndDate

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Field initializers run before the constructor, so savedStart and savedEnd hold the
        ' period that was in place before this test ran.
        gLastStartDate = savedStart : gLastEndDate = savedEnd
        Using dr As New ucDateRange
            ' The ucDateRange is created and disposed only so it can run InitStore after the
            ' globals are restored.
            dr.InitStore()
        End Using
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function NewId(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        ' SCOPE_IDENTITY is read in the same batch as the INSERT, so it returns the identity value
        ' of that insert, cast to int.
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>Un modèle et un de ses articles ; rend l'article.</summary>
    Private Shared Function NewArt(ByVal nomMod As String) As Long
        Dim idMod As Integer = NewId("INSERT INTO Model (nom) VALUES (@p0)", nomMod)
        ' Article ids are not generated by the database, so the id is 800000000000 plus a random
        ' number from 1 to Integer.MaxValue - 1. That gives ids from 800000000001 to 802147483646.
        Dim idArt As Long = 800000000000L + rnd.Next(1, Integer.MaxValue)
        Sql("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", idArt, idMod)
        Return idArt
    End Function

    Private Shared Sub Stat(ByVal table As String, ByVal idMag As Integer, ByVal idArt As Long, ByVal d As Date, ByVal qte As Integer, ByVal pa As Double, ByVal pv As Double)
        ' The row is filled by a SELECT on Article so that idMod is copied from the article. If no
        ' article has that id, nothing is inserted. Colour and size are always 0. The parameters
        ' are matched by number, not by name: @p2 is the date, @p3 the purchase price, @p4 the
        ' sale price and @p5 the quantity.
        Sql("INSERT INTO " & table & " (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite) " &
            "SELECT @p0, id, idMod, 0, 0, @p2, @p3, @p4, @p5 FROM Article WHERE id = @p1", idMag, idArt, d, pa, pv, qte)
    End Sub

    Private Shared Sub StatMag(ByVal idMag As Integer, ByVal d As Date, ByVal ca As Double, ByVal nbrVente As Integer, ByVal passages As Integer)
        ' The pre-tax total is ca / 1.2, the discount is always 5, and the article count is twice
        ' the number of sales. For example, ca = 120 with 4 sales gives a pre-tax total of 100 and
        ' 8 articles.
        Sql("INSERT INTO StatMag (idMag, date, totVente, totVenteHT, totremise, nbrVente, nbrArticle, nbrPassage) VALUES (@p0, @p1, @p2, @p3, 5, @p4, @p5, @p6)",
            idMag, d, ca, ca / 1.2, nbrVente, nbrVente * 2, passages)
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    ''' <summary>Ouvre la fenêtre (show), règle la période, prépare (before), lance la recherche, lit la grille et ferme.</summary>
    Private Shared Function Search(ByVal du As Date, ByVal au As Date, ByVal show As Func(Of DialogResult), Optional ByVal before As Action(Of Form) = Nothing) As C1FlexGrid
        ' The grid is caught inside the hook and read after ShowDialog returns. It can still be
        ' read because the form is only disposed at the end of the caller's Using block.
        Dim grid As C1FlexGrid = Nothing
        Using SlBaseTests.OnEachDialog(Sub(dlg)
                                           Dim range = Ctl(Of ucDateRange)(dlg, "ucDateSel")
                                           range.StartDate(du) : range.EndDate(au)
                                           ' The optional before step runs after the dates are set
                                           ' and before the search, so it can change settings such
                                           ' as grouping or the top count.
                                           If before IsNot Nothing Then before(dlg)
                                           Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                           grid = Ctl(Of C1FlexGrid)(dlg, "fgResult")
                                           Ctl(Of Button)(dlg, "btClose").PerformClick()
                                       End Sub)
            ' show() must run inside the Using block. Otherwise the hook is gone before the dialog
            ' opens and nothing would close the modal form.
            show()
        End Using
        Return grid
    End Function

    ' J-002-64
    <Fact>
    Public Sub StatRecherche_Ventes_GroupsByModel_SumsQuantitiesAndAmounts()
        Dim a1 As Long = NewArt("StatModA"), a2 As Long = NewArt("StatModB")
        Stat("StatVente", idMag, a1, jan.AddDays(2), 2, 4, 10)
        Stat("StatVente", idMag2, a1, jan.AddDays(5), 3, 4, 10)
        Stat("StatVente", idMag, a2, jan.AddDays(9), 1, 8, 20)
        Stat("StatVente", idMag, a2, fev.AddDays(3), 7, 8, 20)
        Using f As New frmStatRecherche
            ' Sales in jan: StatModA has 2 + 3 = 5 units across both stores, costing 5×4 = 20 and
            ' selling for 5×10 = 50, a margin of 30. StatModB counts only its 1 unit, because the
            ' 7 units in fev fall outside the period. The totals row holds 6 units and 50 + 20 =
            ' 70.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeStatEnum.Ventes))
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal("StatModA", CStr(g(1, 1)))
            Assert.Equal(5, CInt(g(1, 2)))
            Assert.Equal(20.0, CDbl(g(1, 3)))
            Assert.Equal(50.0, CDbl(g(1, 4)))
            Assert.Equal(30.0, CDbl(g(1, 5)))
            Assert.Equal(1, CInt(g(2, 2)))
            Assert.Equal(6, CInt(g(3, 2)))
            Assert.Equal(70.0, CDbl(g(3, 4)))
        End Using
    End Sub

    <Fact>
    Public Sub StatRecherche_CVentes_CountsOnlySalesOfArticlesBoughtBeforeTheYear()
        Dim ancien As Long = NewArt("StatAncien"), nouveau As Long = NewArt("StatNouveau")
        Stat("StatAchat", idMag, ancien, jan.AddYears(-1), 10, 4, 10)
        Stat("StatAchat", idMag, nouveau, jan.AddDays(1), 10, 4, 10)
        Stat("StatVente", idMag, ancien, jan.AddDays(3), 2, 4, 10)
        Stat("StatVente", idMag, nouveau, jan.AddDays(3), 3, 4, 10)
        Using f As New frmStatRecherche
            ' Only the old article was bought before the year started, so the window shows just
            ' that article (2 units) plus the totals row. The 3 units of the new article are
            ' excluded.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeStatEnum.CVentes))
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal("StatAncien", CStr(g(1, 1)))
            Assert.Equal(2, CInt(g(1, 2)))
        End Using
    End Sub

    <Fact>
    Public Sub StatRecherche_Achats_GroupedByStore()
        Dim a As Long = NewArt("StatParMag")
        Stat("StatAchat", idMag, a, jan.AddDays(1), 4, 5, 10)
        Stat("StatAchat", idMag2, a, jan.AddDays(1), 6, 5, 10)
        Stat("StatVente", idMag, a, jan.AddDays(1), 1, 5, 10)
        Using f As New frmStatRecherche
            ' Grouping option 4 turns the first column into "Magasin". Purchases are 4 units in
            ' the first store, 6×5 = 30 in the second and 50 in total. The sale line does not
            ' count toward purchases.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeStatEnum.Achats), Sub(dlg) Ctl(Of ComboBox)(dlg, "cbGroupe").SelectedIndex = 4)
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal("Magasin", g.Cols(1).Caption)
            Assert.Equal(4, CInt(g(1, 2)))
            Assert.Equal(30.0, CDbl(g(2, 3)))
            Assert.Equal(50.0, CDbl(g(3, 3)))
        End Using
    End Sub

    ' J-002-65
    <Fact>
    Public Sub RepartStat_Ventes_GivesEachStoreItsShare()
        Dim a As Long = NewArt("StatRepart")
        Stat("StatVente", idMag, a, jan.AddDays(1), 3, 4, 10)
        Stat("StatVente", idMag2, a, jan.AddDays(2), 1, 4, 10)
        Using f As New frmRepartStat
            ' Store shares of the 4 units sold: 3/4 = 0.75 for the first store and 1/4 = 0.25 for
            ' the second. The totals row shows 4×10 = 40.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeStatEnum.Ventes))
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal(3, CInt(g(1, 2)))
            Assert.Equal(0.75, CDbl(g(1, 4)), 6)
            Assert.Equal(0.25, CDbl(g(2, 5)), 6)
            Assert.Equal(40.0, CDbl(g(3, 3)))
        End Using
    End Sub

    ' J-002-66
    <Fact>
    Public Sub HitParade_Achats_KeepsTheFirstModelsByQuantity()
        Dim a1 As Long = NewArt("StatHit1"), a2 As Long = NewArt("StatHit2"), a3 As Long = NewArt("StatHit3")
        Stat("StatAchat", idMag, a1, jan.AddDays(1), 2, 4, 10)
        Stat("StatAchat", idMag, a2, jan.AddDays(1), 9, 4, 10)
        Stat("StatAchat", idMag, a3, jan.AddDays(1), 5, 4, 10)
        Using f As New frmHitParade
            ' Purchase quantities are 2, 9 and 5, and the top count is set to 2. StatHit2 is
            ' ranked 1 with 9×4 = 36 and StatHit3 comes second. StatHit1 is left out, so the
            ' totals row shows 9 + 5 = 14.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeStatEnum.Achats), Sub(dlg) Ctl(Of NumericUpDown)(dlg, "nudTop").Value = 2)
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal(1, CInt(g(1, 0)))
            Assert.Equal("StatHit2", CStr(g(1, 2)))
            Assert.Equal(36.0, CDbl(g(1, 5)))
            Assert.Equal("StatHit3", CStr(g(2, 2)))
            Assert.Equal(14, CInt(g(3, 4)))
        End Using
    End Sub

    ' J-002-67
    <Fact>
    Public Sub StatHistorique_Ventes_OneRowPerMonth()
        Dim a As Long = NewArt("StatHisto")
        Stat("StatVente", idMag, a, jan.AddDays(4), 2, 4, 10)
        Stat("StatVente", idMag, a, jan.AddDays(20), 1, 4, 10)
        Stat("StatVente", idMag2, a, mar.AddDays(1), 4, 4, 10)
        Using f As New frmStatHistorique
            ' Three months are searched. The first month sums 2 + 1 = 3 units, fev shows 0 but
            ' still has its own row, and mar sells 4 units for 40 from the second store. The
            ' totals row is 7×10 = 70.
            Dim g = Search(jan, mar.AddDays(30), Function() f.ShowDialog(TypeStatEnum.Ventes))
            Assert.Equal(5, g.Rows.Count)
            Assert.Equal("01/2021", CStr(g(1, 1)))
            Assert.Equal(3, CInt(g(1, 2)))
            Assert.Equal(0, CInt(g(2, 2)))
            Assert.Equal(40.0, CDbl(g(3, 4)))
            Assert.Equal(70.0, CDbl(g(4, 4)))
        End Using
    End Sub

    ' J-002-68
    <Fact>
    Public Sub StatRemises_GivesTheSellersDiscounts()
        ' Two rows for the same seller give sales of 90 + 180 = 270 and discounts of 10 + 20 = 30.
        ' The expected rate 0.1 equals 30 / (270 + 30).
        Sql("INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, remise, nbrVente, nbrArticle) VALUES (@p0, @p1, @p2, 90, 10, 3, 4)", idMag, idVend, jan.AddDays(1))
        Sql("INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, remise, nbrVente, nbrArticle) VALUES (@p0, @p1, @p2, 180, 20, 5, 6)", idMag, idVend, jan.AddDays(2))
        Using f As New frmStatRemises
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog())
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal("Martin Paul", CStr(g(1, 2)))
            Assert.Equal(270.0, CDbl(g(1, 3)))
            Assert.Equal(30.0, CDbl(g(1, 4)))
            Assert.Equal(0.1, CDbl(g(1, 5)), 6)
        End Using
    End Sub

    ' J-002-68
    <Fact>
    Public Sub StatArticlesSpeciaux_Ventes_SumsTheSpecialLinesOfValidTickets()
        Dim idSpec As Integer = NewId("INSERT INTO ArticleSpecial (nom, prix) VALUES (@p0, 15)", "StatRetouche" & idMag)
        Dim idCaisse As Integer = NewId("INSERT INTO Caisse (idMag, date, closed) VALUES (@p0, @p1, 1)", idMag, jan.AddDays(3))
        ' Three tickets each carry a line of 2 special items at 15. Only the two tickets with
        ' option 0 are expected to count, giving 4 items and 60.
        For Each opt As Integer In {0, 0, 2}
            Dim idTicket As Integer = NewId("INSERT INTO Ticket (idCaisse, optionTicket) VALUES (@p0, @p1)", idCaisse, opt)
            Sql("INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente, idArtSpecial) VALUES (@p0, 0, 2, 15, @p1)", idTicket, idSpec)
        Next
        Using f As New frmStatArticlesSpeciaux
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog(TypeArticleSpecial.Ventes))
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal(4, CInt(g(1, 2)))
            Assert.Equal(60.0, CDbl(g(1, 3)))
        End Using
    End Sub

    ' J-002-69
    <Fact>
    Public Sub CASyntVente_SumsTheStoreStatistics_WithTheAverageBasket()
        StatMag(idMag, jan.AddDays(1), 100, 4, 10)
        StatMag(idMag, jan.AddDays(2), 200, 6, 10)
        StatMag(idMag2, jan.AddDays(2), 50, 5, 10)
        Using f As New frmCASyntVente
            ' The first store makes 100 + 200 = 300 over 4 + 6 = 10 sales, an average basket of
            ' 30. The totals row gives (300 + 50) / (10 + 5) = 350/15.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog())
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal(10, CInt(g(1, 2)))
            Assert.Equal(300.0, CDbl(g(1, 4)))
            Assert.Equal(30.0, CDbl(g(1, 7)))
            Assert.Equal(20, CInt(g(1, 8)))
            Assert.Equal(350.0 / 15, CDbl(g(3, 7)), 6)
        End Using
    End Sub

    ' J-002-69
    <Fact>
    Public Sub SyntCAVendeur_GivesEachSellersTurnover()
        Sql("INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, remise, nbrVente, nbrArticle) VALUES (@p0, @p1, @p2, 90, 10, 3, 4)", idMag, idVend, jan.AddDays(1))
        Sql("INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, remise, nbrVente, nbrArticle) VALUES (@p0, @p1, @p2, 60, 0, 2, 2)", idMag2, idVend, jan.AddDays(1))
        Using f As New frmSyntCAVendeur
            ' The same seller sells in both stores, so the row sums 3 + 2 = 5 sales and 90 + 60 =
            ' 150, an average of 150 / 5 = 30.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog())
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal(5, CInt(g(1, 2)))
            Assert.Equal(150.0, CDbl(g(1, 4)))
            Assert.Equal(30.0, CDbl(g(1, 6)))
        End Using
    End Sub

    ' J-002-69
    <Fact>
    Public Sub CAEvolution_ComparesEachMonthWithThePreviousYear()
        StatMag(idMag, jan.AddDays(1), 120, 4, 10)
        StatMag(idMag, jan.AddYears(-1).AddDays(5), 100, 4, 10)
        StatMag(idMag2, fev.AddDays(1), 50, 4, 10)
        Using f As New frmCAEvolution
            ' The first month compares 120 with 100 from the year before, a change of (120 − 100)
            ' / 100 = 0.2. fev has no sales the year before, so its change cell is Nothing. The
            ' totals row shows 120 + 50 = 170.
            Dim g = Search(jan, fev.AddDays(27), Function() f.ShowDialog())
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal(120.0, CDbl(g(1, 2)))
            Assert.Equal(100.0, CDbl(g(1, 3)))
            Assert.Equal(0.2, CDbl(g(1, 4)), 6)
            Assert.Null(g(2, 4))
            Assert.Equal(170.0, CDbl(g(3, 2)))
        End Using
        ' Issue 69 : le bouton Graphe met les deux années en barres sur le même axe.
        Dim groups As Integer() = Nothing
        ' The graph is only checked with DispPrintPrev set on the station. The setting is cleared
        ' again after the form closes.
        slBase.defs.MyPoste = New cPoste With {.DispPrintPrev = True}
        Using f As New frmCAEvolution, t = Bons2Tests.OnEach(Sub(dlg)
                                                                 ' The hook fires for both forms. In frmCAEvolution
                                                                 ' it searches and opens the graph. In frmGraph it
                                                                 ' records the number of bar series and the number of
                                                                 ' points in series 1, then closes.
                                                                 If TypeOf dlg Is frmGraph Then
                                                                     Dim ug As ucGraph = Ctl(Of ucGraph)(dlg, "ucGraph1")
                                                                     groups = {ug.GetChart().ChartGroups(0).ChartData.SeriesList.Count, ug.PointCount(1)} ' barres ; points de la courbe (axe Y2)
                                                                     dlg.Close()
                                                                     Return
                                                                 End If
                                                                 Ctl(Of Button)(dlg, "btSearch").PerformClick()
                                                                 Ctl(Of Button)(dlg, "btGraph").PerformClick()
                                                                 dlg.Close()
                                                             End Sub)
            f.ShowDialog()
        End Using
        slBase.defs.MyPoste = Nothing
        ' Two bar series, one per year, and no points in series 1.
        Assert.Equal({2, 0}, groups)
    End Sub

    ' J-002-69
    <Fact>
    Public Sub PassageEvolution_GivesPassagesAndTransformation()
        StatMag(idMag, jan.AddDays(1), 120, 4, 16)
        StatMag(idMag, jan.AddYears(-1).AddDays(1), 100, 4, 20)
        Using f As New frmPassageEvolution
            ' Passages are 16 against 20 the year before, a change of (16 − 20) / 20 = −0.2.
            ' Transformation is 4 sales / 16 passages = 0.25.
            Dim g = Search(jan, jan.AddDays(30), Function() f.ShowDialog())
            Assert.Equal(16, CInt(g(1, 2)))
            Assert.Equal(20, CInt(g(1, 3)))
            Assert.Equal(-0.2, CDbl(g(1, 4)), 6)
            Assert.Equal(0.25, CDbl(g(1, 6)), 6)
        End Using
    End Sub

    ' J-002-70
    <Fact>
    Public Sub SaisieObj_SavesTheTargets_ThatCompareObjCAComparesWithTheTurnover()
        ' Only the first store is selected, so the targets are saved and compared for that store
        ' alone.
        CType(gMagSelector, cTestMagSel).SelectIds(idMag)
        Dim msg As String = Nothing
        Using f As New frmSaisieObj
            ' BeginInvoke defers the work until the dialog's message loop is running. The same
            ' hook also catches the confirmation box and keeps its text.
            Using SlBaseTests.OnEachDialog(Sub(dlg) dlg.BeginInvoke(New MethodInvoker(
                Sub()
                    If TypeOf dlg Is frmMessageBox Then
                        msg = Ctl(Of Label)(dlg, "lblMessage").Text : dlg.Close() : Return
                    End If
                    Dim range = Ctl(Of ucDateRange)(dlg, "ucDateSel")
                    range.StartDate(mar) : range.EndDate(mar.AddDays(2))
                    Ctl(Of Button)(dlg, "btSearch").PerformClick()
                    Dim g = Ctl(Of C1FlexGrid)(dlg, "fgResult")
                    ' Only grid rows 1 and 3, the first and third day of the period, get a target.
                    ' Two Objectif rows are therefore expected, with 150 stored for the third day.
                    g(1, 2) = 100.0 : g(3, 2) = 150.0
                    Ctl(Of Button)(dlg, "btSave").PerformClick()
                    Ctl(Of Button)(dlg, "btClose").PerformClick()
                End Sub)))
                f.ShowDialog()
            End Using
        End Using
        Assert.Equal("Les objectifs ont été enregistrés.", msg)
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM Objectif WHERE idMag = @p0", idMag)))
        Assert.Equal(150D, CDec(Sql("SELECT montant FROM Objectif WHERE idMag = @p0 AND date = @p1", idMag, mar.AddDays(2))))
        StatMag(idMag, mar.AddDays(1), 200, 4, 10)
        Using f As New frmCompareObjCA
            ' The targets are 100 + 150 = 250 and the turnover is 200. The gap is 200 − 250 = −50
            ' and the ratio is 200/250 = 0.8.
            Dim g = Search(mar, mar.AddDays(30), Function() f.ShowDialog())
            Assert.Equal(3, g.Rows.Count)
            Assert.Equal(250.0, CDbl(g(1, 2)))
            Assert.Equal(200.0, CDbl(g(1, 3)))
            Assert.Equal(-50.0, CDbl(g(1, 4)))
            Assert.Equal(0.8, CDbl(g(1, 5)), 6)
        End Using
    End Sub

    ' J-002-71 : RAZ des objectifs du magasin choisi du 1er au 31 mars : ceux d'avril et ceux de l'autre magasin restent.
    <Fact>
    Public Sub ObjectifsRAZ_FromTheRibbon_DeletesTheChosenShopsPeriod()
        For Each d As Date In {mar, mar.AddDays(30), mar.AddMonths(1)}
            Sql("INSERT INTO Objectif (idMag, date, montant) VALUES (@p0, @p1, 100)", idMag, d)
        Next
        Sql("INSERT INTO Objectif (idMag, date, montant) VALUES (@p0, @p1, 100)", idMag2, mar.AddDays(14))
        ' The hook ticks only the first store in the checklist, then enters the first to the 31st
        ' day of mar as the period. The ribbon command is expected to delete those targets.
        Using boxes = DetailTests.CloseBoxes(New List(Of String)), dialogs = SlBaseTests.OnEachDialog(Sub(dlg)
                If dlg.GetType.Name = "frmChkList" Then
                    Dim lst = Ctl(Of CheckedListBox)(dlg, "lstItems")
                    For i As Integer = 0 To lst.Items.Count - 1
                        lst.SetItemChecked(i, CType(lst.Items(i), cListItem).ID = idMag)
                    Next
                    Ctl(Of Button)(dlg, "btOK").PerformClick()
                ElseIf TypeOf dlg Is frmEnterDates Then
                    CType(dlg, frmEnterDates).StartDate = mar : CType(dlg, frmEnterDates).EndDate = mar.AddDays(30)
                    Ctl(Of Button)(dlg, "btOK").PerformClick()
                End If
            End Sub)
            CaisseTests.ClickRibbon("cmd_StatCAObjRAZ")
        End Using
        ' HAVING COUNT(*) = 1 makes the query return a row only when exactly one target is left
        ' for the first store. That target must be the one dated mar.AddMonths(1), outside the
        ' period, and the target of the second store must remain untouched.
        Assert.Equal(mar.AddMonths(1), CDate(Sql("SELECT MAX(date) FROM Objectif WHERE idMag = @p0 HAVING COUNT(*) = 1", idMag)))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Objectif WHERE idMag = @p0", idMag2)))
    End Sub
End Class
