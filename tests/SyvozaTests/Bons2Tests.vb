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

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
        commandLineServerName = "127.0.0.1"
        commandLineDatabaseName = "DetailTest"
        gDBConfigMgr.saveOptionsToFile = False
        gDBConfigMgr.LoadOptions()
        Assert.True(gTxMgr.Login("Admin"))
        gMagSelector = New cMagSel
        gGlobalOptions = New cGlobalOptions
        gAdminOptMgr = New cDetailAdminOptMgr(0)
        Dim ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        Assert.True(ar.ChangeLevel("ADM"))
        slBase.defs.gAccessRights = ar
        savedPoste = MyPoste
        MyPoste = New cPoste With {.DispPrintPrev = True}
    End Sub

    Private ReadOnly savedPoste As cPoste

    Public Sub Dispose() Implements IDisposable.Dispose
        MyPoste = savedPoste
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function NewFournMag(ByVal type As Integer, Optional ByVal remise As Double = 0) As Integer
        Return CInt(Sql("INSERT INTO FournMag (type, raison_sociale, remise) VALUES (@p0, @p1, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", type, "FM" & Guid.NewGuid.ToString("N").Substring(0, 10), remise))
    End Function

    ''' <summary>Un article (catégorie DIVERS, TVA 20 %).</summary>
    Private Shared Function NewArticle(ByVal idFourn As Integer) As Long
        Dim idMod As Integer = CInt(Sql("INSERT INTO Model (nom, idFourn) VALUES (@p0, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", "M" & Guid.NewGuid.ToString("N").Substring(0, 8), idFourn))
        Dim id As Long = CLng(Sql("SELECT COALESCE(MAX(id), 0) + 1 FROM Article"))
        Sql("INSERT INTO Article (id, idMod, idCoul, idTail) VALUES (@p0, @p1, 0, 0)", id, idMod)
        Return id
    End Function

    ''' <summary>Bon (type de Livraison) numéroté d'une ligne : quantité q, PA pa, PV pv.</summary>
    Private Shared Function NewBL(ByVal type As Integer, ByVal idMag As Integer, ByVal idFourn As Integer, ByVal remise As Double, ByVal idArt As Long, ByVal q As Integer, ByVal pa As Double, Optional ByVal pv As Double = 0) As Integer
        Dim id As Integer = CInt(Sql("INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, remise, obs) VALUES (@p0, @p1, @p2, 'N', @p3, @p4, ''); SELECT CAST(SCOPE_IDENTITY() AS int)", type, idMag, idFourn, Date.Today, remise))
        Sql("UPDATE Livraison SET numero = CAST(id AS nvarchar(10)) WHERE id = @p0", id)
        Sql("INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) VALUES (@p0, @p1, @p2, @p3, @p4, @p3)", id, idArt, q, pa, pv)
        Return id
    End Function

    Private Shared lastMessage As String

    Private Shared Function OnEach(ByVal act As Action(Of Form)) As Timer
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

    Private Shared Function IsMessage(ByVal f As Form) As Boolean
        If Not TypeOf f Is frmMessageBox Then Return False
        lastMessage = Ctl(Of Label)(f, "lblMessage").Text
        f.Close()
        Return True
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SlBaseTests.Ctl(Of T)(f, name)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Sub Zoom(ByVal f As Form, ByVal r As Integer)
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        g.Row = r
        f.GetType().GetMethod("ZoomGrid", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {g.Rows(r)})
    End Sub

    Private Shared Function FindRow(ByVal f As Form, ByVal col As Integer, ByVal id As Integer) As Integer
        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
        For r As Integer = g.Rows.Fixed To g.Rows.Count - 1
            If g(r, col) IsNot Nothing AndAlso IsNumeric(g(r, col)) AndAlso CInt(g(r, col)) = id Then Return r
        Next
        Return -1
    End Function

    ''' <summary>J-003-6, 8, 10 : deux livraisons facturées ensemble (F8) donnent une facture aux totaux des bons, remise du fournisseur comprise (TVA enregistrée avant remise).</summary>
    <Fact>
    Public Sub FactureDeDeuxLivraisons()
        Dim idMag As Integer = NewFournMag(2), idFourn As Integer = NewFournMag(1, 10)
        Dim art As Long = NewArticle(idFourn)
        Dim bl1 As Integer = NewBL(1, idMag, idFourn, 10, art, 2, 10)
        Dim bl2 As Integer = NewBL(1, idMag, idFourn, 10, art, 3, 20)
        Dim sawTot As Boolean
        Using frm As New frmRechBLFact
            Using OnEach(Sub(f)
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmRechBLFact Then
                                 Ctl(Of ComboBox)(f, "cbFournMag").SelectedValue = idFourn
                                 Click(f, "btSearch")
                                 For Each id In {bl1, bl2}
                                     Ctl(Of C1FlexGrid)(f, "fgResult")(FindRow(f, 1, id), 0) = True
                                 Next
                                 Click(f, "btFactAv")
                             ElseIf TypeOf f Is frmDetailFATot Then
                                 sawTot = True
                                 Click(f, "btOK")
                             ElseIf TypeOf f Is frmDetailFA Then
                                 Ctl(Of CheckBox)(f, "chkPrint").Checked = False
                                 f.DialogResult = DialogResult.OK
                             Else
                                 lastMessage = f.Name
                                 f.Close()
                             End If
                         End Sub)
                frm.ShowDialog(TypeBonLivraison.Livraison)
            End Using
        End Using
        Assert.True(sawTot, lastMessage)
        Dim idFact As Integer = CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl1))
        Assert.Equal(idFact, CInt(Sql("SELECT idFact FROM Livraison WHERE id = @p0", bl2)))
        Assert.Equal(80D, CDec(Sql("SELECT montantht FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        Assert.Equal(16D, CDec(Sql("SELECT montanttva" & col & " FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(86.4D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>TVA de 20 % : montant de TVA avant remise dans la table des taux.</summary>
    Private Shared Sub Tva20(ByVal montant As Double)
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
                Assert.Equal(DialogResult.OK, frm.ShowDialog(num, TypeFact.Facture, 90, 0.1, Date.Today.ToShortDateString))
            End Using
            idFact = frm.idFact
        End Using
        Assert.Equal(108D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0 AND numero = @p1", idFact, num)))
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM EchFact WHERE idFact = @p0", idFact)))
        Assert.Equal(108D, CDec(Sql("SELECT SUM(montant) FROM EchFact WHERE idFact = @p0", idFact)))
    End Sub

    ''' <summary>J-003-10 : totaux d'une facture (remise 10 %, sans annulation) écrits par UpdateFactTot.</summary>
    <Fact>
    Public Sub TotauxFacture_UpdateFactTot()
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montantht) VALUES (0, '', @p0, 100); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Tva20(20)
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
        Assert.Equal(108D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.Equal(10.0, CDbl(Sql("SELECT remise FROM FactureAvoir WHERE id = @p0", idFact)), 3)
        Dim col As Integer = slCommun.defs.TVATable.Keys.IndexOf(0.2) + 1
        Assert.Equal(20D, CDec(Sql("SELECT montanttva" & col & " FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>J-003-22 : livraison d'une commande client (zoom en saisie) : CopyBCToBL crée le bon avec les quantités commandées, ouvert dans frmDetailBLClient.</summary>
    <Fact(Skip:="frmDetailBLClient : la grille de slBons.frmDetailBaseBL n'a que 7 colonnes, les bons clients en lisent 17")>
    Public Sub LivraisonCommandeClient_CopyBCToBL()
        Dim idDepot As Integer = NewFournMag(2), idClient As Integer = NewFournMag(3)
        Dim art As Long = NewArticle(0)
        Dim idBC As Integer = CInt(Sql("INSERT INTO Commande (idFourn, idMag, numero, dateCom) VALUES (@p0, @p1, 'C1', @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", idClient, idDepot, Date.Today))
        Sql("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (@p0, @p1, 4, 4, 10, 25)", idBC, art)
        Dim shownBL As Integer = -1
        Using frm As New frmRechBCClient
            frm.SetModeSaisie()
            Using OnEach(Sub(f)
                             If IsMessage(f) Then Return
                             If TypeOf f Is frmRechBCClient Then
                                 Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                 Dim r As Row = g.Rows.Add()
                                 r(2) = idBC : r(4) = Date.Today
                                 Zoom(f, r.Index)
                                 f.Close()
                             ElseIf TypeOf f Is frmDetailBLClient Then
                                 shownBL = CInt(Sql("SELECT MAX(id) FROM Livraison WHERE idCom = @p0", idBC))
                                 f.Close()
                             End If
                         End Sub)
                frm.ShowDialog()
            End Using
        End Using
        Assert.True(shownBL > 0, lastMessage)
        Assert.Equal(4, CInt(Sql("SELECT SUM(quantite) FROM LigneLivr WHERE idLivr = @p0", shownBL)))
        Assert.Equal(idClient, CInt(Sql("SELECT idFourn FROM Livraison WHERE id = @p0", shownBL)))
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
                                 For r As Integer = 1 To g.Rows.Count - 2
                                     If CDbl(g(r, 0)) = 0.2 Then g(r, 1) = 15.0
                                 Next
                                 Click(f, "btOK")
                             End If
                         End Sub)
                Assert.Equal(DialogResult.OK, frm.ShowDialog(idFact, 100, 0.1, 0, 0, 0, 0.196, False, True))
            End Using
        End Using
        Assert.Equal(105D, CDec(Sql("SELECT montant FROM FactureAvoir WHERE id = @p0", idFact)))
        Assert.True(CBool(Sql("SELECT tvaFixe FROM FactureAvoir WHERE id = @p0", idFact)))
    End Sub

    ''' <summary>J-003-5 : transport d'un destinataire (fixe + % du net + par pièce) et ses conditions, lus par GetFactTalonInfo.</summary>
    <Fact>
    Public Sub CalcFact_TransportEtConditions()
        Dim idDest As Integer = NewFournMag(2, 5)
        Sql("UPDATE FournMag SET pEscompte = 2, transportMontant = 5, transportPTotal = 2, transportMontantPiece = 0.5, transportTVA = 20 WHERE id = @p0", idDest)
        Dim c As New cCalcFact(idDest, 200, 4)
        Dim v = Function(n As String) GetType(cCalcFact).GetProperty(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c)
        Assert.Equal(11.0, CDbl(v("Transport")), 6)
        Assert.Equal(20.0, CDbl(v("PTVATransport")), 6)
        Assert.Equal(5.0, CDbl(v("PRemise")), 6)
        Assert.Equal(2.0, CDbl(v("PEscompte")), 6)
    End Sub

    ''' <summary>J-003-16 : la recherche des factures fournisseur mémorise la période choisie (vue RechFacture) et trouve la facture du jour de ses bons.</summary>
    <Fact>
    Public Sub RechercheFactures_PeriodeMemorisee()
        Dim idMag As Integer = NewFournMag(2), idFourn As Integer = NewFournMag(1)
        Dim bl As Integer = NewBL(1, idMag, idFourn, 0, NewArticle(idFourn), 1, 50)
        Dim idFact As Integer = CInt(Sql("INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht) VALUES (0, 'R1', @p0, 60, 50); SELECT CAST(SCOPE_IDENTITY() AS int)", Date.Today))
        Sql("UPDATE Livraison SET idFact = @p0 WHERE id = @p1", idFact, bl)
        Dim s0 As Date = gLastStartDate, e0 As Date = gLastEndDate, row As Integer = -1
        Try
            gLastStartDate = #1/1/2000# : gLastEndDate = #1/31/2000#
            Using dr As New ucDateRange
                dr.InitStore()
            End Using
            Using frm As New frmRechFA
                Using OnEach(Sub(f)
                                 If IsMessage(f) Then Return
                                 Ctl(Of ucDateRange)(f, "ucDateSel").InitValues(Date.Today, Date.Today)
                                 Click(f, "btSearch")
                                 row = FindRow(f, 2, idFact)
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
        Assert.True(row > 0, lastMessage)
    End Sub
End Class
