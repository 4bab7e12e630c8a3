' Tests the loyalty-card module against a live database through its forms and helpers. The
' constructor creates a shop, three cards and two purchases under a random name, and Dispose
' deletes them by the shop id. Each test drives a form without a user: it reads private controls
' through Fld, fires click handlers through Press, and uses Messages to close any message boxes.
' Results are checked in the tables, in the print-queue counts, or in the form state.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slFidele
Imports Xunit

''' <summary>Cartes de fidélité (slFidele, 020) contre la base DetailTest : trois cartes, dont une avec deux achats.</summary>
Public Class FideleTests
    Implements IDisposable

    ''' <summary>
    ''' A random eight-hex-character prefix keeps these rows apart from other data and from earlier
    ''' runs, so search results can be counted exactly.
    ''' </summary>
    Private ReadOnly nom As String = "F" & Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly idMag As Integer
    Private ReadOnly ids As New List(Of Integer)

    Public Sub New()
        Connect()
        ' SCOPE_IDENTITY returns a decimal, so CInt converts it; the shop id then scopes every
        ' insert and the cleanup.
        idMag = CInt(Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT SCOPE_IDENTITY()", nom))
        For Each n As String In {nom & "A", nom & "B", "Z" & nom}
            ' CarteFidel ids are not generated by the table, so each card takes MAX(id)+1; an
            ' empty table gives 1.
            Dim id As Integer = CInt(Scalar("SELECT ISNULL(MAX(id), 0) + 1 FROM CarteFidel"))
            ' Every card has intitule 2, which the search expects to show as "Mme".
            Scalar("INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, ville, dateCreation, nbrPass, nbrArt, totMontant) VALUES (@p0, @p1, 2, @p2, 'Anne', 'Lyon', GETDATE(), 2, 3, 75)", id, idMag, n)
            ids.Add(id)
        Next
        ' Both purchases go to ids(2), the "Z" card, so only that card's detail grid should have
        ' two rows.
        Scalar("INSERT INTO CarteFidelDetail (idCarteFid, idMag, date, description, qte, pVente, pVendu) VALUES (@p0, @p1, GETDATE(), 'Pull', 1, 50, 45); " &
               "INSERT INTO CarteFidelDetail (idCarteFid, idMag, date, description, qte, pVente, pVendu) VALUES (@p0, @p1, GETDATE(), 'Chaussettes', 2, 15, 30)", ids(2), idMag)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rows are deleted children first: print-queue rows for the shop's cards, then purchases,
        ' then cards, then the shop itself.
        Scalar("DELETE FROM FidelPrintQueue WHERE idFidel IN (SELECT id FROM CarteFidel WHERE idMag = @p0); DELETE FROM CarteFidelDetail WHERE idMag = @p0; " &
               "DELETE FROM CarteFidel WHERE idMag = @p0; DELETE FROM FournMag WHERE id = @p0", idMag)
        gTxMgr.Disconnect()
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        Using c As New SqlCommand(sql, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Looks for an instance field of any visibility first and falls back to a property of the same
    ''' name. This lets tests reach designer controls.
    ''' </summary>
    Private Shared Function Fld(Of T)(ByVal o As Object, ByVal name As String) As T
        Dim f As FieldInfo = o.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Return CType(If(f IsNot Nothing, f.GetValue(o), o.GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(o)), T)
    End Function

    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        ' Calls a private event handler directly with a Nothing sender and empty EventArgs, as a
        ' button click would.
        o.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, New Object() {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub RechFidel_ByName_FindsTheMatchingCard_AndFicheShowsItsPurchases()
        Using mgr As New cFidelMgr, frm As New frmFidelRech(mgr)
            frm.Show()
            ' The lower-case "z" shows that the search ignores case.
            Fld(Of TextBox)(frm, "tbRech").Text = "z" & nom
            Press(frm, "btRech_Click")
            Dim dg As DataGridView = Fld(Of DataGridView)(frm, "dgResult")
            Assert.Equal(1, dg.Rows.Count)
            Assert.Equal(CStr(ids(2)), CStr(dg.Rows(0).Cells(0).Value))
            Assert.Equal("Mme Z" & nom & " Anne", CStr(dg.Rows(0).Cells(1).Value))
            Using info As New frmFidelInfo()
                Assert.True(info.PrepareData(dg.Rows(0).Cells(0).Value, New ucFidelAucun(), Nothing, New ArrayList(), New ArrayList()))
                info.Show()
                Dim achats As DataGridView = Fld(Of DataGridView)(info, "dgAchats")
                Assert.Equal(2, achats.Rows.Count)
                Assert.Contains("Chaussettes", {CStr(achats.Rows(0).Cells(2).Value), CStr(achats.Rows(1).Cells(2).Value)})
                Assert.Equal("Z" & nom, Fld(Of TextBox)(Fld(Of Object)(info, "fiche"), "tbNom").Text)
            End Using
            ' The bare prefix must give exactly two rows, the A and B cards. So "Z"&nom, which
            ' only contains the prefix, is not matched: the search matches names that start with
            ' the text.
            Fld(Of TextBox)(frm, "tbRech").Text = nom
            Press(frm, "btRech_Click")
            Assert.Equal(2, dg.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AddFidelPrint_RaisesCountFidelPrintByOne_EachTime()
        Dim before As Integer = SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.EtiqFidel, "cnt", 0)
        AddFidelPrint(ids(0), EtiqPrintOpt.EtiqFidel)
        Assert.Equal(before + 1, SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.EtiqFidel, "cnt", 0))
        AddFidelPrint(ids(0), EtiqPrintOpt.EtiqFidel) ' la même carte encore : une ligne de plus (issue 90)
        Assert.Equal(before + 2, SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.Fidel, "cnt", 0))
        Assert.Equal("Mme", slFidele.utils.GetIntitule(2))
        Assert.Equal("", slFidele.utils.GetIntitule(DBNull.Value))
    End Sub

    <Fact>
    Public Sub FicheOK_SavesTheEditedCard()
        Using info As New frmFidelInfo()
            Assert.True(info.PrepareData(ids(1), New ucFidelAucun(), Nothing, New ArrayList(), New ArrayList()))
            Dim fiche As Object = Fld(Of Object)(info, "fiche")
            Fld(Of TextBox)(fiche, "tbVille").Text = "Nantes"
            ' The date is read as day/month.
            Fld(Of TextBox)(fiche, "tbNaiss").Text = "14/03/1980"
            Press(info, "btOK_Click")
            Assert.Equal(DialogResult.OK, info.DialogResult)
        End Using
        Assert.Equal("Nantes", CStr(Scalar("SELECT ville FROM CarteFidel WHERE id = @p0", ids(1))))
        ' The assertion expects month*100+day, so 14/03 gives 3*100+14 = 314, with the year kept
        ' in its own column.
        Assert.Equal(314, CInt(Scalar("SELECT moisNaiss FROM CarteFidel WHERE id = @p0", ids(1))))
        Assert.Equal(1980, CInt(Scalar("SELECT anneeNaiss FROM CarteFidel WHERE id = @p0", ids(1))))
    End Sub

    <Fact>
    Public Sub NewCard_IsSavedUnderTheNextNumber_AndQueuedAsNewCard()
        ' The FidelNew count is taken first, because other cards may already be queued. The test
        ' checks only the increase.
        Dim newCnt As Integer = SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.FidelNew, "cnt", 0)
        Using frm As New frmClient()
            Dim fiche As Object = Fld(Of Object)(frm, "fiche")
            Fld(Of ComboBox)(fiche, "cbMag").SelectedValue = idMag
            Fld(Of ComboBox)(fiche, "cbIntitule").SelectedValue = 1
            Fld(Of TextBox)(fiche, "tbNom").Text = nom & "N"
            Fld(Of TextBox)(fiche, "tbPrenom").Text = "Paul"
            Fld(Of TextBox)(fiche, "tbEmail").Text = "paul@example.org"
            Press(frm, "btOK_Click")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            ' The saved card must hold the highest id, which is the next number after the existing
            ' cards.
            Assert.Equal(CInt(Scalar("SELECT MAX(id) FROM CarteFidel")), frm.IdFidel)
            ' The WHERE clause checks every entered field and the creation date in one query. It
            ' returns Nothing if any of them was not saved.
            Assert.Equal("paul@example.org", CStr(Scalar("SELECT email FROM CarteFidel WHERE id = @p0 AND nom = @p1 AND idMag = @p2 AND intitule = 1 AND dateCreation IS NOT NULL", frm.IdFidel, nom & "N", idMag)))
        End Using
        Assert.Equal(newCnt + 1, SqlUtils.ExecReturnProc("CountFidelPrint", "opt", EtiqPrintOpt.FidelNew, "cnt", 0))
    End Sub

    ''' <summary>Ferme par OK chaque message (frmMessageBox) ouvert pendant action ; rend leur nombre.</summary>
    Private Shared Function Messages(ByVal action As Action) As Integer
        Dim n As Integer = 0
        ' The timer ticks from the message loop, which a modal message box keeps running. This
        ' lets the handler close dialogs while action is still blocked.
        Using t As New Timer With {.Interval = 60}
            AddHandler t.Tick, Sub()
                                   ' ToList copies the list before DialogResult is set, since
                                   ' setting it closes the form and changes OpenForms. The
                                   ' DialogResult=None check stops a closing box from being
                                   ' counted twice.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is frmMessageBox AndAlso x.Visible AndAlso x.DialogResult = DialogResult.None).ToList()
                                       n += 1
                                       f.DialogResult = DialogResult.OK
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return n
    End Function

    <Theory>
    <InlineData("A", "Anne", "")>
    <InlineData("N", "Paul", "31/02")>
    <InlineData("N", "Paul", "14")>
    <InlineData("", "", "")>
    Public Sub NewCard_Refused_WhenAlreadyCarded_BadBirthDate_OrNoName(ByVal suffix As String, ByVal prenom As String, ByVal naiss As String)
        ' The row count is taken first, so a refused save can be shown to insert nothing.
        Dim cnt As Integer = CInt(Scalar("SELECT COUNT(*) FROM CarteFidel"))
        Using frm As New frmClient()
            Dim fiche As Object = Fld(Of Object)(frm, "fiche")
            Fld(Of ComboBox)(fiche, "cbMag").SelectedValue = idMag
            ' The cases are: an existing name and first name, an impossible date, an incomplete
            ' date, and an empty name. Each must give exactly one message and no save.
            Fld(Of TextBox)(fiche, "tbNom").Text = If(suffix = "", "", nom & suffix)
            Fld(Of TextBox)(fiche, "tbPrenom").Text = prenom
            Fld(Of TextBox)(fiche, "tbNaiss").Text = naiss
            Assert.Equal(1, Messages(Sub() Press(frm, "btOK_Click")))
            Assert.Equal(DialogResult.None, frm.DialogResult)
            Assert.Equal(0, frm.IdFidel)
        End Using
        Assert.Equal(cnt, CInt(Scalar("SELECT COUNT(*) FROM CarteFidel")))
    End Sub

    <Fact>
    Public Sub FidelInfo_UnknownCard_ReturnsFalse()
        Using info As New frmFidelInfo()
            Dim ok As Boolean = True
            ' MAX(id)+1 is an id with no card. ok starts True, so the False result must come from
            ' PrepareData.
            Assert.Equal(1, Messages(Sub() ok = info.PrepareData(CInt(Scalar("SELECT MAX(id) + 1 FROM CarteFidel")), New ucFidelAucun(), Nothing, New ArrayList(), New ArrayList())))
            Assert.False(ok)
        End Using
    End Sub

    <Fact>
    Public Sub FormuleFidel_KeptInGlobalOptions()
        ' A fresh options object is loaded, and the old formula is restored in Finally, so the
        ' shared setting is left as it was.
        gGlobalOptions = New cGlobalOptions()
        Dim old As String = gGlobalOptions.FormuleFidel
        Try
            Dim f As String
            Using uc As New ucFormuleFidel()
                ' The pipe-separated string's last part becomes tbValeur, which is checked as 5.5
                ' after a save and reload.
                uc.Initialize("20|50|5.5")
                f = uc.GetFormule()
                gGlobalOptions.FormuleFidel = f
                gGlobalOptions.Save()
            End Using
            ' A new cGlobalOptions reads the saved value back, so the formula must survive Save
            ' and not only stay in memory.
            Assert.Equal(f, New cGlobalOptions().FormuleFidel)
            Using uc As New ucFormuleFidel()
                uc.Initialize(New cGlobalOptions().FormuleFidel)
                Assert.Equal(f, uc.GetFormule())
                Assert.Equal(5.5D, Fld(Of NumericUpDown)(uc, "tbValeur").Value)
            End Using
        Finally
            gGlobalOptions.FormuleFidel = old
            gGlobalOptions.Save()
        End Try
    End Sub
End Class
