' Exercises the category, size-grid, colour-range, supplier, client and payment-mode screens
' against a test database by opening each form modally and scripting it. Each test seeds its own
' rows through Sql, using names made unique by Uniq so that runs never collide. It then calls Run
' with a queue of actions, and it checks the database or the values it collected. Dialogs polls
' for the newest modal box and hands each box to the next queued action, in the order the boxes
' appear. Nested boxes opened from inside an action are reached the same way. Any box left over,
' or any exception, fails the test.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Reflection
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.Detail.dtCateg
Imports Xunit

''' <summary>Part 007 (catégories, grilles, gammes, fournisseurs, clients) contre la base de test DetailTest.</summary>
Public Class CategTests
    Implements IDisposable

    ''' <summary>
    ''' Every test gets a fresh instance, so this runs before each test. It connects, swaps in a
    ''' station whose DispPrintPrev is set, because the print tests expect a PrintPreviewDialog to
    ''' appear. It also installs an access-rights manager that is logged in as admin with write
    ''' access, so no screen refuses an edit.
    ''' </summary>
    Public Sub New()
        Connect()
        savedPoste = MyPoste
        MyPoste = New cPoste With {.DispPrintPrev = True}
        Dim ar As New cAccessRightsMgr
        ar.ChangePassword(AccessLevel.admin, "adm")
        ar.SetAccess(AccessLevel.admin, UserAccess.Write, True)
        ' ChangeLevel must succeed with the password just set; otherwise every later assertion
        ' would fail for the wrong reason.
        Assert.True(ar.ChangeLevel("adm"))
        gAccessRights = ar
    End Sub

    ''' <summary>
    ''' Holds the station that was active before the test, so that Dispose can put it back.
    ''' </summary>
    Private ReadOnly savedPoste As cPoste

    ''' <summary>
    ''' Undoes the constructor: the global station is restored and the shared connection is closed
    ''' after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MyPoste = savedPoste
        gTxMgr.Disconnect()
    End Sub

#Region "Outils"
    ''' <summary>
    ''' Appends a SCOPE_IDENTITY select to the same batch so the insert and the read of its new
    ''' identity run as one command. Sql's scalar result is converted to the new row's id.
    ''' </summary>
    Private Shared Function Id(ByVal text As String, ByVal ParamArray args() As Object) As Integer
        Return CInt(Sql(text & "; SELECT CAST(SCOPE_IDENTITY() AS int)", args))
    End Function

    ''' <summary>
    ''' Gives names that differ on every run, for example Uniq("G") gives "G" followed by the first
    ''' 8 hex digits of a new GUID. Tests can then look rows up by name in a shared database.
    ''' </summary>
    Private Shared Function Uniq(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Creates a named grid and one new Taille row per argument. Rang runs from 1 in argument
    ''' order, so NewGrille(a, b, c) stores a at rank 1, b at 2 and c at 3.
    ''' </summary>
    Private Shared Function NewGrille(ByVal ParamArray tailles() As String) As Integer
        Dim g As Integer = Id("INSERT INTO Grille (nom) VALUES (@p0)", Uniq("G"))
        For i As Integer = 0 To tailles.Length - 1
            Sql("INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (@p0, @p1, @p2)", g, Id("INSERT INTO Taille (nom) VALUES (@p0)", tailles(i)), i + 1)
        Next
        Return g
    End Function

    ''' <summary>
    ''' Creates a named range and one new Couleur row per argument, each linked through gam_coul. No
    ''' order is stored.
    ''' </summary>
    Private Shared Function NewGamme(ByVal ParamArray couleurs() As String) As Integer
        Dim g As Integer = Id("INSERT INTO Gamme (nom) VALUES (@p0)", Uniq("R"))
        For Each c As String In couleurs
            Sql("INSERT INTO gam_coul (idGam, idCoul) VALUES (@p0, @p1)", g, Id("INSERT INTO Couleur (nom) VALUES (@p0)", c))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Builds a complete category: the Categorie row with TVA id 2, its subcategories, and one link
    ''' each to a grid and a range. This is the shape the category screens expect to list.
    ''' </summary>
    Private Shared Function NewCateg(ByVal nom As String, ByVal idGri As Integer, ByVal idGam As Integer, ByVal ParamArray scats() As String) As Integer
        Dim c As Integer = Id("INSERT INTO Categorie (nom, idTVA) VALUES (@p0, 2)", nom)
        For Each s As String In scats
            Sql("INSERT INTO SousCategorie (nom, idCat) VALUES (@p0, @p1)", s, c)
        Next
        Sql("INSERT INTO Cat_Gri (idCat, idGri) VALUES (@p0, @p1)", c, idGri)
        Sql("INSERT INTO Cat_Gam (idCat, idGam) VALUES (@p0, @p1)", c, idGam)
        Return c
    End Function

    ''' <summary>
    ''' When no row matches, CInt turns the empty result into 0. That is why callers test existence
    ''' with &gt; 0.
    ''' </summary>
    Private Shared Function SCat(ByVal idCat As Integer, ByVal nom As String) As Integer
        Return CInt(Sql("SELECT id FROM SousCategorie WHERE idCat = @p0 AND nom = @p1", idCat, nom))
    End Function

    ''' <summary>
    ''' Searches the whole control tree and returns the first match. When nothing is found, the
    ''' message names the form actually shown with its caption and any lblMessage text, which shows
    ''' which unexpected box took the place of the expected one.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Dim found() As Control = f.Controls.Find(name, True)
        If found.Length = 0 Then Throw New ArgumentException(name & " absent de " & f.GetType.Name & " : " & f.Text & " " & String.Join(" ", f.Controls.Find("lblMessage", True).Select(Function(c) c.Text)))
        Return CType(found(0), T)
    End Function

    ''' <summary>
    ''' Clicks through the button's own PerformClick, so its Click handlers run synchronously. Any
    ''' box it opens is modal and is handled by Dialogs before this returns.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Calls a non-public handler by name with the object as sender. This serves events such as a
    ''' double-click, which have no programmatic trigger like PerformClick.
    ''' </summary>
    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        o.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, New Object() {o, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' FindStringExact returns -1 when the text is missing, which clears the selection. The
    ''' assertion then reports the missing text instead of letting a later click act on nothing.
    ''' </summary>
    Private Shared Sub SelectText(ByVal f As Control, ByVal list As String, ByVal text As String)
        Dim lb As ListBox = Ctl(Of ListBox)(f, list)
        lb.SelectedIndex = lb.FindStringExact(text)
        Assert.True(lb.SelectedIndex >= 0, text & " absent de " & list)
    End Sub

    ''' <summary>
    ''' GetItemText applies the list's DisplayMember, so the strings match what the user sees rather
    ''' than the bound row objects.
    ''' </summary>
    Private Shared Function Items(ByVal f As Control, ByVal list As String) As String()
        Dim lb As ListBox = Ctl(Of ListBox)(f, list)
        Return lb.Items.Cast(Of Object).Select(Function(o) lb.GetItemText(o)).ToArray()
    End Function

    ''' <summary>Tape text dans un champ lié et le pousse dans la ligne, comme une sortie du champ.</summary>
    Private Shared Sub Type(ByVal f As Control, ByVal name As String, ByVal text As String)
        ' Setting Text alone does not reach the data source until the field is validated.
        ' WriteValue on the first binding commits it at once, the same as leaving the field.
        Dim tb As Control = Ctl(Of Control)(f, name)
        tb.Text = text
        tb.DataBindings(0).WriteValue()
    End Sub

    ''' <summary>
    ''' Answers the name prompt boxes, which have a tbName field and an btOK button. The order of
    ''' Input actions in a queue must match the order in which the code under test asks for names.
    ''' </summary>
    Private Shared Function Input(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   Ctl(Of TextBox)(f, "tbName").Text = text
                   Click(f, "btOK")
               End Sub
    End Function

    ''' <summary>
    ''' Records the text of a message box and closes it with r. Passing DialogResult.No lets a test
    ''' answer a question box; the default OK acknowledges an information box.
    ''' </summary>
    Private Shared Function Message(ByVal msgs As List(Of String), Optional ByVal r As DialogResult = DialogResult.OK) As Action(Of Form)
        Return Sub(f)
                   msgs.Add(Ctl(Of Label)(f, "lblMessage").Text)
                   f.DialogResult = r
               End Sub
    End Function

    ''' <summary>Aperçu d'impression : rend ses pages sur une image (il n'y a pas d'imprimante ici), les compte, puis le ferme.</summary>
    Private Shared Function Preview(ByVal pages As List(Of Integer)) As Action(Of Form)
        ' The preview is always the most recently opened PrintPreviewDialog, whichever form the
        ' action was given.
        Return Sub(f)
                   ' Mono, without a printer, shows an error box over the preview; it is closed too.
                   Dim p As PrintPreviewDialog = Application.OpenForms.OfType(Of PrintPreviewDialog)().Last()
                   If f IsNot p Then f.Close()
                   ' OnBeginPrint and OnPrintPage are protected, so reflection calls them
                   ' directly. This runs the document's own begin and page handlers without a
                   ' print controller.
                   Dim doc As PrintDocument = p.Document
                   Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                   doc.GetType.GetMethod("OnBeginPrint", flags).Invoke(doc, New Object() {New PrintEventArgs})
                   Dim n As Integer = 0
                   ' Pages are drawn on an 850 by 1100 bitmap with margins inset by 50 on each
                   ' side. The loop stops when HasMorePages is cleared, or after 100 pages so that
                   ' a document that never ends cannot hang the test.
                   Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                       Dim e As PrintPageEventArgs
                       Do
                           e = New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                           doc.GetType.GetMethod("OnPrintPage", flags).Invoke(doc, New Object() {e})
                           n += 1
                       Loop While e.HasMorePages AndAlso n < 100
                   End Using
                   ' Only the page count is kept; the print tests assert it is at least 1.
                   pages.Add(n)
                   p.Close()
               End Sub
    End Function

    ''' <summary>Passe chaque boite modale affichée (la plus récente d'abord) à l'action suivante.</summary>
    Private Class Dialogs
        Implements IDisposable
        ''' <summary>
        ''' q holds the remaining actions in order. busy holds forms whose action is running, so
        ''' later ticks skip them. err keeps the first failure. unexpected describes boxes that
        ''' appeared with no action left.
        ''' </summary>
        Private ReadOnly q As Queue(Of Action(Of Form))
        Private ReadOnly busy As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread. ShowDialog pumps messages, so ticks keep
        ''' arriving while any modal box is open.
        ''' </summary>
        Private ReadOnly t As New Timer With {.Interval = 80}
        Private ReadOnly unexpected As New List(Of String)
        Private err As Exception
        Public Sub New(ByVal ParamArray acts() As Action(Of Form))
            q = New Queue(Of Action(Of Form))(acts)
            AddHandler t.Tick, AddressOf Tick
            t.Start()
        End Sub
        Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
            ' The last open form that is visible, modal and not already being handled is the
            ' topmost new box. A nested box opened by an action is therefore found before the box
            ' that opened it.
            Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not busy.Contains(x))
            If f Is Nothing Then Return
            busy.Add(f)
            ' Run after the tick returns, so that the timer keeps ticking in the boxes the action opens.
            f.BeginInvoke(New Action(Sub() Act(f)))
        End Sub
        ''' <summary>
        ''' Once an action has failed, or the queue is empty, every further box is logged as
        ''' unexpected and cancelled. Its ShowDialog then returns and the test can end instead of
        ''' waiting forever.
        ''' </summary>
        Private Sub Act(ByVal f As Form)
            Try
                If q.Count > 0 AndAlso err Is Nothing Then
                    q.Dequeue()(f)
                Else
                    unexpected.Add(f.GetType.FullName & ": " & f.Text & " " & String.Join(" ", f.Controls.Find("lblMessage", True).Select(Function(c) c.Text)))
                    f.DialogResult = DialogResult.Cancel
                End If
            Catch ex As Exception
                If err Is Nothing Then err = ex
                f.DialogResult = DialogResult.Cancel
            End Try
            busy.Remove(f)
        End Sub
        ''' <summary>
        ''' Reports a failure in this order: a failed action first, then unexpected boxes, then
        ''' actions that never found a box.
        ''' </summary>
        Public Sub Check()
            If err IsNot Nothing Then Throw New Exception("Action de dialogue en échec", err)
            Assert.Empty(unexpected)
            Assert.Empty(q)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            t.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Check runs before the result is compared, so a failed or leftover action is reported instead
    ''' of a misleading DialogResult. The Using block stops the timer even when an assertion throws.
    ''' </summary>
    Private Shared Sub Run(ByVal show As Func(Of DialogResult), ByVal expected As DialogResult, ByVal ParamArray acts() As Action(Of Form))
        Using d As New Dialogs(acts)
            Dim r As DialogResult = show()
            d.Check()
            Assert.Equal(expected, r)
        End Using
    End Sub
#End Region

#Region "Catégories"
    ' J-007-1 : la catégorie choisie montre ses sous-catégories, grilles, gammes et sa TVA.
    ' J-007-7 : le double-clic sur une grille liste ses tailles dans l'ordre.
    <Fact>
    Public Sub CatList_ShowsSelectedCategory_AndSizesOfItsGrid()
        ' Each size name gets a unique suffix, so the rank queries below return exactly these
        ' three names.
        Dim gri As Integer = NewGrille("S" & Uniq(""), "M" & Uniq(""), "L" & Uniq(""))
        ' Reads the size names back in rank order 1 to 3; these are the expected lines of the size
        ' list.
        Dim tailles() As String = {CStr(Sql("SELECT t.nom FROM Gri_Tail g JOIN Taille t ON t.id = g.idTail WHERE g.idGri = @p0 AND g.rang = 1", gri)),
                                   CStr(Sql("SELECT t.nom FROM Gri_Tail g JOIN Taille t ON t.id = g.idTail WHERE g.idGri = @p0 AND g.rang = 2", gri)),
                                   CStr(Sql("SELECT t.nom FROM Gri_Tail g JOIN Taille t ON t.id = g.idTail WHERE g.idGri = @p0 AND g.rang = 3", gri))}
        Dim cat As Integer = NewCateg(Uniq("Cat"), gri, NewGamme(Uniq("Rouge")), "Pantalons", "Jupes")
        Dim scats(), gris() As String, tva As Object = Nothing
        Dim shown As New List(Of String)
        Using frm As New frmCatList
            ' The second action runs in the size box that the double-click opens. Its ShowDialog
            ' returns before Press does, so the first action cancels frmCatList only after the
            ' sizes are recorded.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of ListBox)(f, "lstCat").SelectedValue = cat
                    scats = Items(f, "lstCatSCat")
                    gris = Items(f, "lstCatGri")
                    tva = Ctl(Of C1.Win.C1Input.C1Label)(f, "lblTVA").Value
                    Ctl(Of ListBox)(f, "lstCatGri").SelectedIndex = 0
                    Press(f, "lstCatGri_DoubleClick")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Sub(f)
                    shown.Add(f.Text)
                    ' The size box is addressed by its first ListBox, not by a control name.
                    Dim lb As ListBox = f.Controls.OfType(Of ListBox)().First()
                    shown.AddRange(lb.Items.Cast(Of Object).Select(Function(o) lb.GetItemText(o)))
                    f.Close()
                End Sub)
        End Using
        Assert.Equal({"Jupes", "Pantalons"}, scats.OrderBy(Function(x) x).ToArray())
        Assert.Equal({CStr(Sql("SELECT nom FROM Grille WHERE id = @p0", gri))}, gris)
        ' The value is the rate that TVA id 2, set by NewCateg, carries in the test database.
        Assert.Equal(10.0, CDbl(tva))
        ' The first element is the size box's caption. The rest are its lines, which must follow
        ' the grid ranks.
        Assert.Equal("Tailles de " & gris(0), shown(0))
        Assert.Equal(tailles, shown.Skip(1).ToArray())
    End Sub

    ' J-007-2 : création d'une catégorie qui copie les sous-catégories d'une autre, en ajoute une, avec une grille et une gamme.
    <Fact>
    Public Sub CatList_New_CopiesSubCategories_AndSavesGridAndRange()
        Dim gri As Integer = NewGrille(Uniq("T")), gam As Integer = NewGamme(Uniq("C"))
        Dim refNom As String = Uniq("Ref"), nom As String = Uniq("Cat")
        NewCateg(refNom, gri, gam, "Chemises")
        Dim griNom As String = CStr(Sql("SELECT nom FROM Grille WHERE id = @p0", gri)), gamNom As String = CStr(Sql("SELECT nom FROM Gamme WHERE id = @p0", gam))
        Using frm As New frmCatList
            ' The queue follows the order of the boxes: the name prompt, the choice of the
            ' category whose subcategories are copied, the category editor, and finally the prompt
            ' for the added subcategory.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btNew")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Input(nom),
                Sub(f)
                    SelectText(f, "lstCat", refNom)
                    Click(f, "btOK")
                End Sub,
                Sub(f)
                    Assert.Equal({"Chemises"}, Items(f, "lstScat"))
                    Dim cb As ComboBox = Ctl(Of ComboBox)(f, "cbTVA")
                    ' Index 1 of the TVA list is expected to store idTVA 2, as asserted below.
                    cb.SelectedIndex = 1
                    Dim gl As CheckedListBox = Ctl(Of CheckedListBox)(f, "cLstGri"), ml As CheckedListBox = Ctl(Of CheckedListBox)(f, "cLstGam")
                    gl.SetItemChecked(gl.FindStringExact(griNom), True)
                    ml.SetItemChecked(ml.FindStringExact(gamNom), True)
                    Click(f, "btNewSCat")
                    Click(f, "btOK")
                End Sub,
                Input("Polos"))
        End Using
        Dim cat As Integer = CInt(Sql("SELECT id FROM Categorie WHERE nom = @p0", nom))
        Assert.Equal(2, CInt(Sql("SELECT idTVA FROM Categorie WHERE id = @p0", cat)))
        ' Both the copied subcategory and the added one must be saved under the new category.
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM SousCategorie WHERE idCat = @p0 AND nom IN ('Chemises', 'Polos')", cat)))
        Assert.Equal(gri, CInt(Sql("SELECT idGri FROM Cat_Gri WHERE idCat = @p0", cat)))
        Assert.Equal(gam, CInt(Sql("SELECT idGam FROM Cat_Gam WHERE idCat = @p0", cat)))
    End Sub

    ' J-007-3 : une sous-catégorie qu'un modèle utilise n'est pas effacée ; renommage et TVA enregistrés.
    <Fact>
    Public Sub Cat_Change_RefusesUsedSubCategory_RenamesOther()
        Dim gri As Integer = NewGrille(Uniq("T")), gam As Integer = NewGamme(Uniq("C"))
        Dim nom As String = Uniq("Cat")
        Dim cat As Integer = NewCateg(nom, gri, gam, "Vestes", "Gilets")
        Sql("INSERT INTO Model (nom, idSCat) VALUES (@p0, @p1)", Uniq("M"), SCat(cat, "Vestes"))
        Dim msgs As New List(Of String)
        Using frm As New frmCat
            ' Deleting the used subcategory raises the refusal message that Message records.
            ' Renaming asks for the new name that Input supplies. These two boxes appear in that
            ' order.
            Run(Function() frm.ShowDialog(cat, nom, 2), DialogResult.OK,
                Sub(f)
                    SelectText(f, "lstScat", "Vestes")
                    Click(f, "btDeleteSCat")
                    SelectText(f, "lstScat", "Gilets")
                    Click(f, "btRenameSCat")
                    Ctl(Of ComboBox)(f, "cbTVA").SelectedValue = 3
                    Click(f, "btOK")
                End Sub,
                Message(msgs), Input("Cardigans"))
        End Using
        ' The refusal reports how many models use the subcategory; exactly one was inserted above.
        Assert.Contains("1 modèles", msgs(0))
        Assert.True(SCat(cat, "Vestes") > 0)
        Assert.True(SCat(cat, "Cardigans") > 0)
        ' Renaming updates the existing row, so no row keeps the old name.
        Assert.Null(Sql("SELECT id FROM SousCategorie WHERE idCat = @p0 AND nom = 'Gilets'", cat))
        Assert.Equal(3, CInt(Sql("SELECT idTVA FROM Categorie WHERE id = @p0", cat)))
    End Sub

    ' J-007-3 : une sous-catégorie renommée puis effacée avant OK est effacée.
    <Fact>
    Public Sub Cat_RenameThenDelete_DeletesTheSubCategory()
        Dim nom As String = Uniq("Cat")
        Dim cat As Integer = NewCateg(nom, NewGrille(Uniq("T")), NewGamme(Uniq("C")), "Vestes", "Gilets")
        Using frm As New frmCat
            Run(Function() frm.ShowDialog(cat, nom, 2), DialogResult.OK,
                Sub(f)
                    SelectText(f, "lstScat", "Gilets")
                    Click(f, "btRenameSCat")
                    ' The renamed line is found under its new name before anything is saved.
                    ' Deleting it must remove the database row that still holds the old name.
                    SelectText(f, "lstScat", "Cardigans")
                    Click(f, "btDeleteSCat")
                    Click(f, "btOK")
                End Sub,
                Input("Cardigans"))
        End Using
        ' Neither name may remain: the pending rename must not bring the deleted row back.
        Assert.Null(Sql("SELECT id FROM SousCategorie WHERE idCat = @p0 AND nom IN ('Gilets', 'Cardigans')", cat))
        Assert.True(SCat(cat, "Vestes") > 0)
    End Sub

    ' J-007-4 : renommage d'une catégorie ; un nom déjà pris est refusé.
    <Fact>
    Public Sub CatList_Rename_SavesNewName_RefusesTakenName()
        Dim gri As Integer = NewGrille(Uniq("T")), gam As Integer = NewGamme(Uniq("C"))
        Dim autre As String = Uniq("Cat"), nouveau As String = Uniq("Cat")
        NewCateg(autre, gri, gam, "A")
        Dim cat As Integer = NewCateg(Uniq("Cat"), gri, gam, "A")
        Dim msgs As New List(Of String)
        Using frm As New frmCatList
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of ListBox)(f, "lstCat").SelectedValue = cat
                    ' The first rename offers a name already taken and is refused with a message.
                    ' The second rename gives a free name. The queue lists the boxes in that
                    ' order: Input, Message, Input.
                    Click(f, "btRename")
                    Click(f, "btRename")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Input(autre), Message(msgs), Input(nouveau))
        End Using
        ' Exactly one refusal is expected; a second message box would have had no action and been
        ' reported as unexpected.
        Assert.Single(msgs)
        Assert.Equal(nouveau, CStr(Sql("SELECT nom FROM Categorie WHERE id = @p0", cat)))
    End Sub

    ' J-007-5 : effacement refusé tant qu'un modèle utilise la catégorie, fait sinon (avec ses sous-catégories).
    <Fact>
    Public Sub CatList_Delete_RefusedWhenModelUsesIt()
        Dim gri As Integer = NewGrille(Uniq("T")), gam As Integer = NewGamme(Uniq("C"))
        Dim used As Integer = NewCateg(Uniq("Cat"), gri, gam, "A"), libre As Integer = NewCateg(Uniq("Cat"), gri, gam, "B")
        Sql("INSERT INTO Model (nom, idSCat) VALUES (@p0, @p1)", Uniq("M"), SCat(used, "A"))
        Dim msgs As New List(Of String)
        Using frm As New frmCatList
            ' Only one Message is queued. Deleting the free category must therefore open no box at
            ' all, or Check fails.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of ListBox)(f, "lstCat").SelectedValue = used
                    Click(f, "btDelete")
                    Ctl(Of ListBox)(f, "lstCat").SelectedValue = libre
                    Click(f, "btDelete")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Message(msgs))
        End Using
        Assert.Contains("1 modèle(s)", msgs(0))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Categorie WHERE id = @p0", used)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Categorie WHERE id = @p0", libre)))
        ' The category's subcategories are deleted along with it.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM SousCategorie WHERE idCat = @p0", libre)))
    End Sub

    ' J-007-5, J-007-8 : une catégorie effacée ne laisse pas de liens, sa grille s'efface ensuite.
    <Fact>
    Public Sub CatList_Delete_LeavesNoLinks_ThenItsGridDeletes()
        Dim gri As Integer = NewGrille(Uniq("T")), gam As Integer = NewGamme(Uniq("C"))
        Dim cat As Integer = NewCateg(Uniq("Cat"), gri, gam, "A")
        Using frm As New frmCatList
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of ListBox)(f, "lstCat").SelectedValue = cat
                    Click(f, "btDelete")
                    f.DialogResult = DialogResult.Cancel
                End Sub)
        End Using
        ' Both link tables must be empty for the deleted category; otherwise the grid delete below
        ' would be refused as in use.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Cat_Gri WHERE idCat = @p0", cat)) + CInt(Sql("SELECT COUNT(*) FROM Cat_Gam WHERE idCat = @p0", cat)))
        Using frm As New frmGriList
            ' No action is queued for a refusal, so the grid must delete with no box.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of ListBox)(f, "lstGrilles").SelectedValue = gri
                    Click(f, "btDelete")
                    f.DialogResult = DialogResult.Cancel
                End Sub)
        End Using
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Grille WHERE id = @p0", gri)))
    End Sub

    ' J-007-6 : impression de la liste des catégories (aperçu).
    <Fact>
    Public Sub CatList_Print_Previews()
        NewCateg(Uniq("Cat"), NewGrille(Uniq("T")), NewGamme(Uniq("C")), "A")
        Dim pages As New List(Of Integer)
        Using frm As New frmCatList
            ' Print opens the preview from inside the first action, and Preview renders and closes
            ' it before btPrint returns.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btPrint")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Preview(pages))
        End Using
        Assert.True(pages(0) >= 1)
    End Sub
#End Region

#Region "Grilles et gammes"
    ' J-007-8 : nouvelle grille (avec une taille), renommée ; effacement refusé quand une catégorie l'utilise.
    ' J-007-17 : la liste des grilles s'imprime (PrintGamGri).
    <Fact>
    Public Sub GriList_New_Rename_Delete_Print()
        Dim taille As String = Uniq("T")
        ' A standalone size that the new grid's editor can list and add.
        Id("INSERT INTO Taille (nom) VALUES (@p0)", taille)
        Dim used As Integer = NewGrille(Uniq("T"))
        NewCateg(Uniq("Cat"), used, NewGamme(Uniq("C")), "A")
        Dim nom As String = Uniq("G"), nouveau As String = Uniq("G")
        Dim msgs As New List(Of String), pages As New List(Of Integer)
        Using frm As New frmGriList
            ' Boxes in order: the name prompt and the editor opened by New, the name prompt for
            ' Rename, the refusal for the grid in use, and the print preview.
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btNew")
                    ' New leaves the grid listed under the name it was given, so it can be
                    ' selected for renaming.
                    SelectText(f, "lstGrilles", nom)
                    Click(f, "btRename")
                    Ctl(Of ListBox)(f, "lstGrilles").SelectedValue = used
                    Click(f, "btDelete")
                    Click(f, "btPrint")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Input(nom),
                Sub(f)
                    SelectText(f, "lstTail", taille)
                    Click(f, "btAddTailGri")
                    Click(f, "btOK")
                End Sub,
                Input(nouveau), Message(msgs), Preview(pages))
        End Using
        Dim gri As Integer = CInt(Sql("SELECT id FROM Grille WHERE nom = @p0", nouveau))
        Assert.Equal(taille, CStr(Sql("SELECT t.nom FROM Gri_Tail g JOIN Taille t ON t.id = g.idTail WHERE g.idGri = @p0", gri)))
        Assert.Contains("1 catégories", msgs(0))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Grille WHERE id = @p0", used)))
        Assert.True(pages(0) >= 1)
    End Sub

    ' J-007-9 : une taille portée par des articles reste dans la grille ; nouvelle taille ajoutée, ordre enregistré.
    <Fact>
    Public Sub Gri_Change_KeepsUsedSize_SavesNewOrder()
        Dim s As String = Uniq("S"), m As String = Uniq("M"), l As String = Uniq("L"), xl As String = Uniq("XL")
        Dim gri As Integer = NewGrille(s, m, l)
        Dim idM As Integer = CInt(Sql("SELECT id FROM Taille WHERE nom = @p0", m))
        Dim mdl As Integer = Id("INSERT INTO Model (nom, idGri1) VALUES (@p0, @p1)", Uniq("M"), gri)
        ' The article uses size M of a model built on this grid, which makes M a size carried by
        ' articles. Its id is derived from the model id so each run uses a distinct value.
        Sql("INSERT INTO Article (id, idMod, idTail) VALUES (@p0, @p1, @p2)", 900000000L + mdl, mdl, idM)
        Dim msgs As New List(Of String)
        Using frm As New frmGri
            ' Removing M is refused with a message. Then L is moved up and XL is created and
            ' added. Trace: S, M, L becomes S, L, M, and adding XL gives S, L, M, XL at ranks 1 to
            ' 4.
            Run(Function() frm.ShowDialog(gri, "G"), DialogResult.OK,
                Sub(f)
                    SelectText(f, "lstTailGri", m)
                    Click(f, "btDelTailGri")
                    SelectText(f, "lstTailGri", l)
                    Click(f, "btUp")
                    Click(f, "btNewTail")
                    SelectText(f, "lstTail", xl)
                    Click(f, "btAddTailGri")
                    Click(f, "btOK")
                End Sub,
                Message(msgs), Input(xl))
        End Using
        Assert.Contains("1 article(s)", msgs(0))
        Dim ordre As New List(Of String)
        For r As Integer = 1 To 4
            ordre.Add(CStr(Sql("SELECT t.nom FROM Gri_Tail g JOIN Taille t ON t.id = g.idTail WHERE g.idGri = @p0 AND g.rang = @p1", gri, r)))
        Next
        Assert.Equal({s, l, m, xl}, ordre)
    End Sub

    ' J-007-10 : nouvelle gamme avec une nouvelle couleur ; une couleur d'une gamme ne s'efface pas.
    <Fact>
    Public Sub Gam_New_AddsColour_RefusesDeletingUsedColour()
        Dim coul As String = Uniq("Vert"), nom As String = Uniq("R")
        Dim msgs As New List(Of String)
        Using frm As New frmGam
            ' The id -1 is passed for a range not yet in the database. The name is saved under nom
            ' on OK.
            Run(Function() frm.ShowDialog(-1, nom), DialogResult.OK,
                Sub(f)
                    Click(f, "btNewCoul")
                    SelectText(f, "lstCoul", coul)
                    Click(f, "btAddCoulGam")
                    ' The colour is still selected in lstCoul and now belongs to the range, so its
                    ' deletion is refused with the message that Message records.
                    Click(f, "btDelCoul")
                    Click(f, "btOK")
                End Sub,
                Input(coul), Message(msgs))
        End Using
        Assert.Single(msgs)
        Dim gam As Integer = CInt(Sql("SELECT id FROM Gamme WHERE nom = @p0", nom))
        Assert.Equal(coul, CStr(Sql("SELECT c.nom FROM gam_coul g JOIN Couleur c ON c.id = g.idCoul WHERE g.idGam = @p0", gam)))
    End Sub

    ' J-007-11 : gammes : nouvelle, renommée, effacement refusé quand une catégorie l'utilise, fait sinon.
    <Fact>
    Public Sub GamList_New_Rename_Delete()
        Dim coul As String = Uniq("Bleu")
        Id("INSERT INTO Couleur (nom) VALUES (@p0)", coul)
        Dim used As Integer = NewGamme(Uniq("C"))
        NewCateg(Uniq("Cat"), NewGrille(Uniq("T")), used, "A")
        Dim nom As String = Uniq("R"), nouveau As String = Uniq("R")
        Dim msgs As New List(Of String), couls() As String = Nothing
        Using frm As New frmGamList
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btNew")
                    SelectText(f, "lstGammes", nom)
                    ' The new range's colours are read right after it is created, to prove that
                    ' the editor saved the added colour.
                    couls = Items(f, "lstCoulGam")
                    Click(f, "btRename")
                    Ctl(Of ListBox)(f, "lstGammes").SelectedValue = used
                    Click(f, "btDelete")
                    ' The range in use keeps its row and a message is shown. The renamed new range
                    ' is then deleted silently, which is why no second Message is queued.
                    SelectText(f, "lstGammes", nouveau)
                    Click(f, "btDelete")
                    f.DialogResult = DialogResult.Cancel
                End Sub,
                Input(nom),
                Sub(f)
                    SelectText(f, "lstCoul", coul)
                    Click(f, "btAddCoulGam")
                    Click(f, "btOK")
                End Sub,
                Input(nouveau), Message(msgs))
        End Using
        Assert.Equal({coul}, couls)
        Assert.Contains("1 catégorie(s)", msgs(0))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Gamme WHERE id = @p0", used)))
        ' Neither the first name nor the new name may remain, which shows that the rename and then
        ' the delete both reached the database.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Gamme WHERE nom = @p0 OR nom = @p1", nom, nouveau)))
    End Sub
#End Region

#Region "Fournisseurs et clients"
    ' J-007-12 : un fournisseur ajouté est enregistré et retrouvé par le filtre.
    <Fact>
    Public Sub Fourn_Add_Saved_FoundAgainByFilter()
        Dim nom As String = Uniq("Fourn")
        Using frm As New frmFourn
            Run(Function() frm.ShowDialog(), DialogResult.OK,
                Sub(f)
                    Click(f, "btAddFourn")
                    ' The bound fields are committed through Type, so the values reach the row
                    ' that OK saves.
                    Type(f, "tbVille", "Lyon")
                    Type(f, "tbResponsable", "M. Martin")
                    ' Index 1 is expected to store type 1, as the first query asserts.
                    Ctl(Of ComboBox)(f, "cbType").SelectedIndex = 1
                    Click(f, "btOK")
                End Sub,
                Input(nom))
        End Using
        Assert.Equal("Lyon", CStr(Sql("SELECT ville FROM FournMag WHERE raison_sociale = @p0 AND type = 1", nom)))
        ' No rounding was chosen, so the saved row must carry the default rounding kind.
        Assert.Equal(CInt(TypeArrondi._ARRONDI_A_UNITES), CInt(Sql("SELECT type_arrondi FROM FournMag WHERE raison_sociale = @p0", nom)))
        Dim found() As String = Nothing, ville As String = Nothing
        Using frm As New frmFourn
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    ' Setting the filter to the unique name should leave only this supplier, and
                    ' its fields are shown in the form.
                    Ctl(Of TextBox)(f, "tbFournFilter").Text = nom
                    found = Items(f, "lstFourn")
                    ville = Ctl(Of TextBox)(f, "tbVille").Text
                    Click(f, "btCancel")
                End Sub)
        End Using
        Assert.Equal({nom}, found)
        Assert.Equal("Lyon", ville)
    End Sub

    ''' <summary>Clic de souris sur la ligne i de la liste, à sa place dessinée.</summary>
    Private Shared Sub ClickItem(ByVal lb As ListBox, ByVal i As Integer)
        ' lParam packs the point as y in the high word and x in the low word, 2 pixels inside the
        ' item's drawn rectangle. An item at X 0, Y 15 gives (17 << 16) or 2.
        Dim r As Rectangle = lb.GetItemRectangle(i), p As IntPtr = New IntPtr((r.Y + 2) << 16 Or (r.X + 2))
        ' The left-button down and up messages are sent in that order, through WndProc, so the
        ' list reacts as to a real click. Button down carries the left-button flag in wParam.
        For Each m As Integer In {&H201, &H202}
            GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lb, New Object() {Windows.Forms.Message.Create(lb.Handle, m, New IntPtr(If(m = &H201, 1, 0)), p)})
        Next
    End Sub

    ' J-007-12 : le filtre, tapé avec un fournisseur choisi plus bas dans la liste, ne garde que les noms qui commencent par lui ; un clic ouvre le nom listé.
    <Fact>
    Public Sub Fourn_Filter_AfterSelection_ListsMatchesAndOpensClickedName()
        Dim u As String = Uniq(""), ti As String = "Ti" & u, zz As String = "Zz" & u
        Sql("INSERT INTO FournMag (type, raison_sociale, ville) VALUES (1, @p0, 'Tours')", ti)
        Dim idZz As Integer = Id("INSERT INTO FournMag (type, raison_sociale, ville) VALUES (1, @p0, 'Vannes')", zz)
        Dim found() As String = Nothing, ville As String = Nothing
        Using frm As New frmFourn
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    ' Zz sorts after Ti, so a supplier lower in the list is selected before the
                    ' filter is typed.
                    Ctl(Of ListBox)(f, "lstFourn").SelectedValue = idZz
                    Ctl(Of TextBox)(f, "tbFournFilter").Text = ti
                    found = Items(f, "lstFourn")
                    ' A mouse click on the first filtered line must open Ti, and not leave the Zz
                    ' record that was selected before filtering.
                    ClickItem(Ctl(Of ListBox)(f, "lstFourn"), 0)
                    ville = Ctl(Of TextBox)(f, "tbVille").Text
                    Click(f, "btCancel")
                End Sub)
        End Using
        Assert.Equal({ti}, found)
        Assert.Equal("Tours", ville)
    End Sub

    ' J-007-13 : impression de la liste des fournisseurs, triée par code (PrintFournClient).
    <Fact>
    Public Sub Fourn_Print_ByCode_Previews()
        Sql("INSERT INTO FournMag (type, raison_sociale, ville) VALUES (1, @p0, 'Nantes')", Uniq("Fourn"))
        Dim pages As New List(Of Integer), question As New List(Of String)
        Using frm As New frmFourn
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btPrint")
                    Click(f, "btCancel")
                End Sub,
                Message(question, DialogResult.No), Preview(pages))
        End Using
        Assert.Contains("tri", question(0))
        Assert.True(pages(0) >= 1)
    End Sub

    ' J-007-14 : l'adresse d'un nouveau client, recopiée en livraison, est enregistrée et relue.
    <Fact>
    Public Sub Client_Add_AddressSavedAndReadBack()
        Dim nom As String = Uniq("Client")
        Using frm As New frmClient
            Run(Function() frm.ShowDialog(), DialogResult.OK,
                Sub(f)
                    Click(f, "btAddClient")
                    ' The address fields are on the address tab, which is selected before they are
                    ' filled.
                    Ctl(Of C1.Win.C1Command.C1DockingTab)(f, "dTabClient").SelectedTab = Ctl(Of C1.Win.C1Command.C1DockingTabPage)(f, "tpAdresse")
                    Type(f, "tbAdresse", "12 rue des Lilas")
                    Type(f, "tbVille", "Rennes")
                    Click(f, "btCopyFact")
                    ' The copy sets the delivery fields' text. Retyping each field's own text
                    ' commits it through its binding, so the copied values are saved.
                    Type(f, "tbLivrAdresse", Ctl(Of TextBox)(f, "tbLivrAdresse").Text)
                    Type(f, "tbLivrVille", Ctl(Of TextBox)(f, "tbLivrVille").Text)
                    Ctl(Of RadioButton)(f, "rbInternational").Checked = True
                    Click(f, "btOK")
                End Sub,
                Input(nom))
        End Using
        Assert.Equal("Rennes", CStr(Sql("SELECT livrVille FROM FournMag WHERE raison_sociale = @p0", nom)))
        Assert.Equal(CInt(DestType.Client), CInt(Sql("SELECT type FROM FournMag WHERE raison_sociale = @p0", nom)))
        Assert.Equal(CInt(TypeTVA.International), CInt(Sql("SELECT typeTVA FROM FournMag WHERE raison_sociale = @p0", nom)))
        Dim adr As String = Nothing
        Using frm As New frmClient
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Ctl(Of TextBox)(f, "tbClientFilter").Text = nom
                    Ctl(Of C1.Win.C1Command.C1DockingTab)(f, "dTabClient").SelectedTab = Ctl(Of C1.Win.C1Command.C1DockingTabPage)(f, "tpAdresse")
                    adr = Ctl(Of TextBox)(f, "tbAdresse").Text
                    Click(f, "btCancel")
                End Sub)
        End Using
        Assert.Equal("12 rue des Lilas", adr)
    End Sub

    ' J-007-14 : un client ajouté hors du filtre laisse la liste vide, où « Renommer » n'ouvre rien.
    <Fact>
    Public Sub Client_AddedOutsideTheFilter_RenameDisabled()
        Dim nom As String = Uniq("Client")
        Using frm As New frmClient
            Run(Function() frm.ShowDialog(), DialogResult.OK,
                Sub(f)
                    ' A filter that the new client cannot match, so the list is empty after the
                    ' add.
                    Ctl(Of TextBox)(f, "tbClientFilter").Text = "zzz" & nom
                    Click(f, "btAddClient")
                    ' With no line listed, Rename must open no box. Only the add's name prompt is
                    ' queued, so any extra box fails Check.
                    Click(f, "btRename")
                    Click(f, "btOK")
                End Sub,
                Input(nom))
        End Using
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM FournMag WHERE raison_sociale = @p0", nom)))
    End Sub

    ' J-007-15 : impression de la liste des clients.
    <Fact>
    Public Sub Client_Print_Previews()
        ' A client row with an address, so the printed list has at least one entry.
        Sql("INSERT INTO FournMag (type, raison_sociale, adresse) VALUES (3, @p0, '1 place Bellecour')", Uniq("Client"))
        Dim pages As New List(Of Integer)
        Using frm As New frmClient
            Run(Function() frm.ShowDialog(), DialogResult.Cancel,
                Sub(f)
                    Click(f, "btPrint")
                    Click(f, "btCancel")
                End Sub,
                Preview(pages))
        End Using
        Assert.True(pages(0) >= 1)
    End Sub

    ' J-007-16 : un mode de règlement ajouté par « + » est enregistré ; le code "mode|jours|jour" donne l'échéance.
    <Fact>
    Public Sub ModeRegl_AddMode_EncodesAndComputesDueDate()
        Dim nom As String = Uniq("Traite")
        Dim code As String = Nothing
        ' The control is hosted in a plain Form shown without a modal loop, which Dialogs ignores.
        ' InitData is called only after the form is shown.
        Using uc As New ucClientModeRegl, f As New Form
            f.Controls.Add(uc)
            f.Show()
            uc.InitData()
            ' There is no outer ShowDialog here, so Dialogs is used directly. Its timer answers
            ' the name prompt that the + button opens while PerformClick waits.
            Using d As New Dialogs(Input(nom))
                Ctl(Of Button)(uc, "btAddRegl").PerformClick()
                d.Check()
            End Using
            Assert.Equal(nom, Ctl(Of ComboBox)(uc, "cbModeRegl").Text)
            ' The code is the mode id, then the number of days, then the day, separated by bars.
            ' Assigning it and reading it back must give the same string.
            uc.ModeRegl = CStr(Sql("SELECT id FROM ModeReglClient WHERE nom = @p0", nom)) & "|30|10"
            code = uc.ModeRegl
        End Using
        Assert.Equal(CStr(Sql("SELECT id FROM ModeReglClient WHERE nom = @p0", nom)) & "|30|10", code)
        Assert.Equal(New Date(2024, 3, 10), ucClientModeRegl.DateRegl(New Date(2024, 1, 15)))
    End Sub
#End Region

End Class
