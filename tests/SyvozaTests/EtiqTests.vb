' Runs the label editor and the label library against a live test database, driving real WinForms
' windows without a user. The constructor connects, makes sure a level-1 access password exists
' and loads the global page manager, and Dispose undoes the access row and disconnects; xUnit
' builds a new instance for each test, so this wraps every test. The helpers form a layer over
' reflection: Fld reads private fields, Press calls click handlers, and Dialogs answers modal
' boxes from timers while the code under test blocks in ShowDialog. SQL through Scalar seeds rows
' and checks results, and previews are checked by decoding barcodes from the rendered page
' bitmaps.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports Syvoza.Etiq
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slEtiq
Imports Xunit

''' <summary>Éditeur d'étiquettes (009, etiq.exe) et bibliothèque slEtiq (021) contre la base DetailTest.</summary>
Public Class EtiqTests
    Implements IDisposable

    ''' <summary>
    ''' Administrator password typed into the password window by OpenEditor; either read from the
    ''' database or the 'etq1' value inserted by the constructor.
    ''' </summary>
    Private ReadOnly password As String
    ''' <summary>
    ''' True only when the constructor had to create the level-1 Access row, so Dispose removes only
    ''' a row this instance added.
    ''' </summary>
    Private ReadOnly addedAccess As Boolean

    ''' <summary>
    ''' Connect must run first because Scalar uses the connection held by gTxMgr.
    ''' </summary>
    Public Sub New()
        Connect()
        Dim o As Object = Scalar("SELECT password FROM Access WHERE level = 1")
        ' A missing row, a NULL or an empty password all count as absent, and each leads to a
        ' fresh row.
        If o Is Nothing OrElse IsDBNull(o) OrElse CStr(o) = "" Then
            ' Deleting before inserting leaves exactly one level-1 row even when a row with an
            ' empty or NULL password already exists.
            Scalar("DELETE FROM Access WHERE level = 1; INSERT INTO Access (level, password, rights) VALUES (1, 'etq1', 0)")
            o = "etq1"
            addedAccess = True
        End If
        password = CStr(o)
        ' Each test gets a freshly loaded page manager, so pages saved by earlier tests are
        ' visible to FirstPageId and Decode.
        gEtiqPageMgr = New cEtiqPageManager
        gEtiqPageMgr.Load()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This runs before Disconnect because Scalar needs the open connection.
        If addedAccess Then Scalar("DELETE FROM Access WHERE level = 1")
        gTxMgr.Disconnect()
    End Sub

    '--- outils ---
    Private Shared Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        ' Runs any SQL on the shared connection. Arguments are bound by position as @p0, @p1, …,
        ' so the SQL must use those names in the same order. ExecuteScalar returns the first
        ' column of the first row, or Nothing when there is no row, and the helper is also used
        ' for plain INSERT, UPDATE and DELETE statements.
        Using c As New SqlCommand(sql, gTxMgr.cx)
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Reads a member by name, including private ones, searching the object's type and then each
    ''' base type in turn. The loop is needed because GetField on a derived type does not return
    ''' private fields declared in a base class. At each level a field wins over a property, and the
    ''' property search is limited to that level.
    ''' </summary>
    Private Shared Function Fld(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If f IsNot Nothing Then Return f.GetValue(o)
            Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            t = t.BaseType
        End While
        ' Reached only after Object has been searched, so a misspelt control name fails the test
        ' with the name in the message.
        Throw New MissingMemberException(name)
    End Function

    ''' <summary>
    ''' Calls an event handler directly, passing a sender of Nothing and EventArgs.Empty. The
    ''' handler must therefore not rely on its sender. The name must match a method on the object's
    ''' own type or its public base members, or GetMethod returns Nothing and the call fails.
    ''' </summary>
    Private Shared Sub Press(ByVal o As Object, ByVal handler As String)
        o.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Gives "T" followed by the first 10 hex digits of a new GUID, 11 characters in all, so names
    ''' from different tests and runs do not collide in the shared database.
    ''' </summary>
    Private Shared Function Uniq() As String
        Return "T" & Guid.NewGuid.ToString("N").Substring(0, 10)
    End Function

    ''' <summary>Passe chaque boite modale affichée (la plus récente d'abord) à l'action suivante ; une boite inattendue est annulée.</summary>
    Private Class Dialogs
        Implements IDisposable
        ''' <summary>
        ''' Actions in the order the modal boxes are expected to appear; each box consumes exactly
        ''' one action.
        ''' </summary>
        Private ReadOnly q As Queue(Of Action(Of Form))
        ''' <summary>
        ''' Boxes whose action is still running. A nested ShowDialog inside an action pumps
        ''' messages, so another Tick can fire while the outer box is being handled, and this set
        ''' keeps that Tick from taking the outer box again.
        ''' </summary>
        Private ReadOnly busy As New HashSet(Of Form)
        ''' <summary>
        ''' Four timers firing at 80, 90, 100 and 110 ms, kept so Dispose can stop every one of
        ''' them.
        ''' </summary>
        Private ReadOnly timers As New List(Of Timer)
        ''' <summary>
        ''' Text of each box that arrived with no action left, and of each exception thrown by an
        ''' action; any entry makes Done false.
        ''' </summary>
        Public Unexpected As New List(Of String)
        Public Sub New(ParamArray acts() As Action(Of Form))
            q = New Queue(Of Action(Of Form))(acts)
            ' Plusieurs minuteries : celle dont l'action ouvre une boite imbriquée ne se redéclenche pas sous Mono.
            For i As Integer = 0 To 3
                Dim t As New Timer With {.Interval = 80 + 10 * i}
                AddHandler t.Tick, AddressOf Tick
                t.Start()
                timers.Add(t)
            Next
        End Sub
        ''' <summary>
        ''' Takes the newest visible modal form not already in hand, so a box opened from inside
        ''' another box's action is answered before its parent. With no action left, or when an
        ''' action throws, the box is cancelled so that the blocked ShowDialog returns instead of
        ''' hanging the test.
        ''' </summary>
        Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not busy.Contains(x))
            If f Is Nothing Then Return
            busy.Add(f)
            If q.Count > 0 Then
                Try
                    q.Dequeue()(f)
                Catch ex As Exception
                    Unexpected.Add(ex.ToString)
                    f.DialogResult = DialogResult.Cancel
                End Try
            Else
                Unexpected.Add(f.GetType.Name & ": " & f.Text)
                f.DialogResult = DialogResult.Cancel
            End If
            ' Removed only after the action returns, so a form that stays open after its action
            ' can be taken again by the next Tick and consume the next queued action.
            busy.Remove(f)
        End Sub
        ''' <summary>
        ''' True when every queued action was used and nothing unexpected was seen. Tests assert it
        ''' with the Unexpected list as the failure message.
        ''' </summary>
        Public ReadOnly Property Done As Boolean
            Get
                Return q.Count = 0 AndAlso Unexpected.Count = 0
            End Get
        End Property
        Public Sub Dispose() Implements IDisposable.Dispose
            timers.ForEach(Sub(t) t.Dispose())
        End Sub
    End Class

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and makes ShowDialog return
    ''' that value.
    ''' </summary>
    Private Shared Sub Answer(ByVal f As Form, ByVal r As DialogResult)
        f.DialogResult = r
    End Sub

    ''' <summary>
    ''' Find searches nested containers too; the (0) index throws if the box has no tbName or btOK
    ''' control.
    ''' </summary>
    Private Shared Sub EnterName(ByVal f As Form, ByVal name As String)
        CType(f.Controls.Find("tbName", True)(0), TextBox).Text = name
        CType(f.Controls.Find("btOK", True)(0), Button).PerformClick()
    End Sub

    ''' <summary>Lance l'éditeur comme etiq.exe : la fenêtre de mot de passe reçoit d'abord wrong (s'il est donné), puis le mot de passe admin.</summary>
    Private Function OpenEditor(Optional ByVal wrong As String = Nothing) As frmEtiqEditor
        ' Answers are used in order: the optional wrong password first, then the real one, and
        ' each is used only once.
        Dim attempts As New Queue(Of String)
        If wrong IsNot Nothing Then attempts.Enqueue(wrong)
        attempts.Enqueue(password)
        Dim ed As New frmEtiqEditor
        ' The timer is disposed as soon as Show returns, so it can only answer a password form
        ' that appears while Show is still running.
        Using tm As New Timer With {.Interval = 80}
            AddHandler tm.Tick, Sub()
                                    Dim fp As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) TypeOf x Is frmPassword AndAlso x.Visible)
                                    If fp Is Nothing OrElse attempts.Count = 0 Then Return
                                    Dim pnl As Control = fp.Controls.Find("pnlPassword", True)(0)
                                    ' Waits until the password panel itself is visible, so nothing
                                    ' is typed while the window shows other content.
                                    If Not pnl.Visible Then Return
                                    CType(fp.Controls.Find("tbPassword", True)(0), TextBox).Text = attempts.Dequeue()
                                    CType(fp.Controls.Find("btOKPass", True)(0), Button).PerformClick()
                                End Sub
            tm.Start()
            ed.Show()
        End Using
        Return ed
    End Function

    ''' <summary>
    ''' Close alone leaves the form undisposed; disposing also frees the form's handles between
    ''' tests.
    ''' </summary>
    Private Shared Sub CloseEditor(ByVal ed As frmEtiqEditor)
        ed.Close()
        ed.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the id of the shared page named "Planche test" when that lookup gives a non-zero id.
    ''' Otherwise it saves a 3 × 8 page of 70 × 37 mm cells with no gaps and returns the id from
    ''' Save. Decode relies on these sizes, for example 24 cells per page.
    ''' </summary>
    Private Shared Function FirstPageId() As Integer
        Dim p As cEtiqPage = gEtiqPageMgr.Pages.FirstOrDefault(Function(x) x.pageName = "Planche test")
        If p.id <> 0 Then Return p.id
        Return gEtiqPageMgr.Save(New cEtiqPage With {.pageName = "Planche test", .etiqWidth = 70, .etiqHeight = 37, .etiqSpaceWidth = 70, .etiqSpaceHeight = 37, .nbEtiqCol = 3, .nbEtiqRow = 8, .printerName = ""})
    End Function

    ''' <summary>Un modèle enregistré avec un code à barres (code article) et le prix de vente.</summary>
    Private Shared Function NewModel(ByVal t As typeEtiqEnum, ByVal sep As Boolean) As cEtiq
        ' With sep, a new single-cell page of 85 × 54 mm printed one label per page; otherwise the
        ' shared test page.
        Dim page As Integer
        If sep Then
            page = gEtiqPageMgr.Save(New cEtiqPage With {.pageName = Uniq(), .etiqWidth = 85, .etiqHeight = 54, .etiqSpaceWidth = 85, .etiqSpaceHeight = 54, .nbEtiqCol = 1, .nbEtiqRow = 1, .printerName = "", .printSeparatePages = True})
        Else
            page = FirstPageId()
        End If
        Using mgr As New cEtiqManager(t)
            ' The manager is disposed only after SaveEtiq, so both controls added below are part
            ' of what is saved.
            Dim e As cEtiq = mgr.CreateEtiq(Uniq(), page, codeTypeEnum.CODE_BARRE, "", t)
            ' Added first, so Controls(0) is always the barcode. The preview test deletes
            ' Controls(0) and expects the field to remain. Loyalty labels encode the card number
            ' and all other uses encode the article code.
            Dim bc As cEtiqControl = cEtiqControl.Create(ctrlTypeEnum.CodeBarre, If(t = typeEtiqEnum.Fidel, cEtiq.FieldNumCarte, cEtiq.FieldCodeArticle))
            bc.x = 2 : bc.y = 10 : bc.width = 66 : bc.height = 25
            e.Controls.Add(bc)
            Dim pv As cEtiqControl = cEtiqControl.Create(ctrlTypeEnum.Champ, If(t = typeEtiqEnum.Fidel, "Nom", "Prix de vente"))
            pv.x = 2 : pv.y = 2
            e.Controls.Add(pv)
            mgr.SaveEtiq()
            ' Makes the new label the default for its use, so the print tests pick it up without
            ' choosing a model. A later call for the same use replaces the earlier one.
            slEtiq.Utils.SetDefaultEtiq(t, e.id)
            Return e
        End Using
    End Function

    ''' <summary>
    ''' Builds a 13-digit EAN value: "2", then six and five random digits, then a check digit.
    ''' Digits at even positions weigh 1 and digits at odd positions weigh 3. For example,
    ''' 212345678901 sums to 100, and (10 − 100 mod 10) mod 10 gives 0, so the result is
    ''' 2123456789010. The outer Mod turns a remainder of 0 into 0 instead of 10.
    ''' </summary>
    Private Shared Function Ean13(ByVal r As Random) As Long
        Dim s As String = "2" & r.Next(0, 1000000).ToString("000000") & r.Next(0, 100000).ToString("00000")
        Dim sum As Integer = 0
        For i As Integer = 0 To 11
            sum += (AscW(s(i)) - 48) * If(i Mod 2 = 0, 1, 3)
        Next
        Return CLng(s & CStr((10 - sum Mod 10) Mod 10))
    End Function

    Private Shared Function NewArticle(ByVal ean As Long, ByVal modele As String) As Long
        ' SCOPE_IDENTITY returns the id created by this same batch; the cast lets CInt read it as
        ' an integer.
        Dim idMod As Integer = CInt(Scalar("INSERT INTO Model (nom) VALUES (@p0); SELECT CAST(SCOPE_IDENTITY() AS int)", modele))
        ' The article id is the EAN itself, so decoded barcode text can be compared directly with
        ' the id.
        Scalar("INSERT INTO Article (id, idMod) VALUES (@p0, @p1)", ean, idMod)
        Return ean
    End Function

    Private Shared Function NewStore() As Integer
        ' Each store gets a unique name, so repeated runs never reuse a store.
        Return CInt(Scalar("INSERT INTO FournMag (type, raison_sociale) VALUES (2, @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", "Mag" & Uniq()))
    End Function

    ''' <summary>Pages de l'aperçu affiché (frmEtiqPreview), copiées ; la boite est fermée.</summary>
    Private Shared Function PreviewPages(ByVal f As Form) As List(Of Bitmap)
        ' Copies each page bitmap before cancelling the preview, so the returned images do not
        ' depend on the form's own bitmaps after it closes.
        Dim res As List(Of Bitmap) = CType(Fld(f, "Pages"), List(Of Bitmap)).Select(Function(b) New Bitmap(b)).ToList()
        f.DialogResult = DialogResult.Cancel
        Return res
    End Function

    ''' <summary>Textes des codes à barres lus sur chaque étiquette des pages (cases de la planche, en mm).</summary>
    Private Shared Function Decode(ByVal pages As List(Of Bitmap), ByVal p As cEtiqPage) As List(Of String)
        ' Reads barcodes cell by cell across the page grid. Only Code 128 and EAN-13 are tried,
        ' with no rotation. The result has one entry per cell where a code was found, in page
        ' order and then in cell order, so empty cells simply add nothing.
        Dim reader As New ZXing.BarcodeReader With {.AutoRotate = False}
        reader.Options.TryHarder = True
        reader.Options.PossibleFormats = New List(Of ZXing.BarcodeFormat) From {ZXing.BarcodeFormat.CODE_128, ZXing.BarcodeFormat.EAN_13}
        ' Converts millimetres to pixels on the assumption that preview pages are drawn at 150
        ' dpi; for example, 70 mm becomes 70 / 25.4 × 150 ≈ 413.4, so 413 pixels.
        Dim res As New List(Of String), px As Func(Of Decimal, Integer) = Function(mm) CInt(mm / 25.4D * 150)
        For Each pg As Bitmap In pages
            ' A separate-page layout holds one label per bitmap, so it is scanned as a single cell
            ' whatever its column and row counts say.
            Dim cols As Integer = If(p.printSeparatePages, 1, p.nbEtiqCol), rows As Integer = If(p.printSeparatePages, 1, p.nbEtiqRow)
            For i As Integer = 0 To cols * rows - 1
                ' Cell i is in column i Mod cols and row i \ cols. For example, with 3 columns, i
                ' = 4 is column 1 and row 1, offset from the margins by one horizontal and one
                ' vertical pitch.
                Dim r As New Rectangle(px(p.leftSpace + (i Mod cols) * p.etiqSpaceWidth), px(p.topSpace + (i \ cols) * p.etiqSpaceHeight), px(p.etiqWidth), px(p.etiqHeight))
                ' Clips the cell to the bitmap so Clone is given only pixels that exist, even when
                ' the last cell reaches past the page edge.
                r.Intersect(New Rectangle(Point.Empty, pg.Size))
                Using cell As Bitmap = pg.Clone(r, pg.PixelFormat)
                    Dim found = reader.Decode(cell)
                    If found IsNot Nothing Then res.Add(found.Text)
                End Using
            Next
        Next
        Return res
    End Function

    '--- 009 ---

    ' J-009-1
    <Fact>
    Public Sub Startup_FrenchInterfaceAndFrenchDates()
        ' Starts from an English culture and interface so that the assertions prove the startup
        ' handler itself switches both.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        gInterfaceLanguage = InterfaceLanguage.lngEn
        Dim appType As Type = GetType(frmEtiqEditor).Assembly.GetType("Syvoza.Etiq.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        ' Calls the private startup handler through reflection with an empty argument list, as if
        ' the application started with no command line.
        appType.GetMethod("MyApplication_Startup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, New Object() {Nothing, New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))})
        Assert.Equal(InterfaceLanguage.FRENCH, gInterfaceLanguage)
        ' The expected culture uses French day/month/year dates but a dot as the decimal
        ' separator.
        Assert.Equal("dd/MM/yyyy", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern)
        Assert.Equal(".", Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        ' Puts back a French culture for the tests that follow in the same thread.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
    End Sub

    ' J-009-2
    <Fact>
    Public Sub Load_WrongPasswordThenAdmin_OpensWithCommandsDisabled()
        ' The wrong password is rejected first and the admin password then opens the editor, so
        ' success also shows that a failed attempt does not end the login.
        Dim ed As frmEtiqEditor = OpenEditor("mauvais")
        Try
            Assert.True(ed.Visible)
            Assert.True(gAccessRights.HasLevel(AccessLevel.Config))
            Assert.NotNull(Syvoza.slCommun.defs.gGlobalOptions)
            Assert.NotNull(gEtiqPageMgr)
            ' With no label open, Save and Export stay disabled.
            Assert.False(CType(Fld(ed, "cmd_EtiqSave"), C1.Win.C1Ribbon.RibbonButton).Enabled)
            Assert.False(CType(Fld(ed, "cmd_Export"), C1.Win.C1Ribbon.RibbonButton).Enabled)
            ' The password window reference is cleared once login succeeds.
            Assert.Null(Fld(ed, "frmPass"))
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-4, J-009-6 : création avec un code à barres et un prix, enregistrement, réouverture
    <Fact>
    Public Sub NewProductLabel_WithBarcodeAndPrice_SavedAndReopened()
        ' Creating a label named "existing" first makes the first name typed into the editor a
        ' duplicate.
        Dim existing As String = Uniq(), name As String = Uniq()
        Using mgr As New cEtiqManager(typeEtiqEnum.Ticket)
            mgr.CreateEtiq(existing, FirstPageId(), codeTypeEnum.CODE_BARRE, "", typeEtiqEnum.Ticket)
        End Using
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Dim errText As String = Nothing
            ' Three boxes in order: the first is accepted with its OK button, the name box gets
            ' the duplicate name, and the next box shows the error in Label1 and then gets a
            ' unique name.
            Using d As New Dialogs(Sub(f) CType(Fld(f, "btOK"), Button).PerformClick(),
                                   Sub(f) EnterName(f, existing),
                                   Sub(f)
                                       errText = f.Controls.Find("Label1", True)(0).Text
                                       EnterName(f, name)
                                   End Sub)
                Press(ed, "cmd_EtiqNew_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Equal("Ce nom d'étiquette existe déjà!", errText)
            Dim frmEt As frmBaseEditor = CType(Fld(ed, "frmEt"), frmBaseEditor)
            Assert.IsType(Of frmProductEditor)(frmEt)
            Assert.True(CType(Fld(ed, "cmd_EtiqSave"), C1.Win.C1Ribbon.RibbonButton).Enabled AndAlso CType(Fld(ed, "cmd_EtiqSelectCode"), C1.Win.C1Ribbon.RibbonButton).Enabled)
            ' Adds a barcode and then the "Prix de vente" field, so the saved order is barcode
            ' first.
            CType(Fld(frmEt, "btAddBarCode"), ToolStripButton).PerformClick()
            CType(Fld(frmEt, "cbFields"), ToolStripComboBox).SelectedItem = "Prix de vente"
            CType(Fld(frmEt, "btAddField"), ToolStripButton).PerformClick()
            Press(ed, "cmd1_EtiqSave_Click")
            Dim id As Integer = CInt(Scalar("SELECT id FROM Etiquette WHERE nom = @p0", name))
            Using mgr As New cEtiqManager(typeEtiqEnum.All)
                Dim e As cEtiq = mgr.LoadEtiq(id)
                Assert.Equal(typeEtiqEnum.Ticket, e.utilisation)
                ' Each control is written as its type number followed by its text, in saved order.
                Assert.Equal({"2:Code article", "1:Prix de vente"}, e.Controls.Select(Function(c) CInt(c.ctrlType) & ":" & c.text).ToArray())
                Assert.IsType(Of cEtiqBarCode)(e.Controls(0))
            End Using
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-5
    <Fact>
    Public Sub NewFidelLabel_OpensFidelEditor()
        ' FirstPageId makes sure at least one page exists before a loyalty label is created.
        Dim name As String = Uniq()
        FirstPageId()
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Using d As New Dialogs(Sub(f) CType(Fld(f, "btOK"), Button).PerformClick(), Sub(f) EnterName(f, name))
                Press(ed, "cmd_FidelNew_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Dim frmEt As frmBaseEditor = CType(Fld(ed, "frmEt"), frmBaseEditor)
            Assert.IsType(Of frmFidelEditor)(frmEt)
            Assert.False(CType(Fld(ed, "cmd_EtiqSelectCode"), C1.Win.C1Ribbon.RibbonButton).Enabled)
            CType(Fld(frmEt, "btAddBarCode"), ToolStripButton).PerformClick()
            ' The barcode added in the loyalty editor is bound to the card number field.
            Assert.Equal(cEtiq.FieldNumCarte, frmEt.UcEtiq1.CurrentControl.text)
            ' The label row already exists with its use set once the name is given, before any
            ' save.
            Assert.Equal(CInt(typeEtiqEnum.Fidel), CInt(Scalar("SELECT utilisation FROM Etiquette WHERE nom = @p0", name)))
            Press(ed, "cmd1_EtiqSave_Click")
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-3
    <Fact>
    Public Sub Open_PicksModelFromList()
        ' NewModel adds a barcode and a field, which is why two controls are expected on the
        ' design surface.
        Dim e As cEtiq = NewModel(typeEtiqEnum.Ticket, False)
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Using d As New Dialogs(Sub(f)
                                       Dim lb As ListBox = CType(Fld(f, "lstItems"), ListBox)
                                       lb.SelectedIndex = lb.FindStringExact(e.name)
                                       CType(Fld(f, "btOK"), Button).PerformClick()
                                   End Sub)
                Press(ed, "cmd_EtiqOpen_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Dim frmEt As frmBaseEditor = CType(Fld(ed, "frmEt"), frmBaseEditor)
            Assert.Equal(e.name, frmEt.EtiqName)
            Assert.Equal(2, CType(Fld(frmEt.UcEtiq1, "pnlSurface"), Panel).Controls.Count)
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-7, J-009-8
    <Fact>
    Public Sub Copy_ThenDelete()
        ' Four boxes in order: pick the model from the list, name the copy, answer No to the first
        ' delete prompt and Yes to the second.
        Dim e As cEtiq = NewModel(typeEtiqEnum.Ticket, False), copy As String = Uniq()
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Using d As New Dialogs(Sub(f)
                                       Dim lb As ListBox = CType(Fld(f, "lstItems"), ListBox)
                                       lb.SelectedIndex = lb.FindStringExact(e.name)
                                       CType(Fld(f, "btOK"), Button).PerformClick()
                                   End Sub,
                                   Sub(f) EnterName(f, copy),
                                   Sub(f) Answer(f, DialogResult.No),
                                   Sub(f) Answer(f, DialogResult.Yes))
                Press(ed, "cmd_EtiqOpen_Click")
                Press(ed, "cmd_EtiqCopy_Click")
                Assert.Equal(copy, CType(Fld(ed, "frmEt"), frmBaseEditor).EtiqName)
                Dim copyId As Integer = CInt(Scalar("SELECT id FROM Etiquette WHERE nom = @p0", copy))
                ' The copy must store exactly the same layout data as the source label.
                Assert.Equal(CStr(Scalar("SELECT data FROM Etiquette WHERE id = @p0", e.id)), CStr(Scalar("SELECT data FROM Etiquette WHERE id = @p0", copyId)))
                Press(ed, "cmd_EtiqDelete_Click")
                ' Answering No must leave the copy in the database.
                Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Etiquette WHERE nom = @p0", copy)))
                Press(ed, "cmd_EtiqDelete_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Etiquette WHERE nom = @p0", copy)))
            ' After the delete, no label is open and the delete command is disabled.
            Assert.Null(Fld(ed, "frmEt"))
            Assert.False(CType(Fld(ed, "cmd_EtiqDelete"), C1.Win.C1Ribbon.RibbonButton).Enabled)
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor and then calls its private EditEtiq with the label loaded through the
    ''' editor's own manager, so the label belongs to the same manager that will save it.
    ''' </summary>
    Private Function EditorWith(ByVal e As cEtiq) As frmEtiqEditor
        Dim ed As frmEtiqEditor = OpenEditor()
        ed.GetType.GetMethod("EditEtiq", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ed, New Object() {CType(Fld(ed, "etiqMgr"), cEtiqManager).LoadEtiq(e.id)})
        Return ed
    End Function

    ' J-009-9, J-009-10
    <Fact>
    Public Sub Preview_ShowsModelPage_DeleteControl_RemovesIt()
        ' NewModel uses the shared 3 × 8 page, so one preview page with 24 cells is expected.
        Dim ed As frmEtiqEditor = EditorWith(NewModel(typeEtiqEnum.Ticket, False))
        Try
            Dim pages As List(Of Bitmap) = Nothing
            Using d As New Dialogs(Sub(f) pages = PreviewPages(f))
                Press(ed, "cmd_EtiqPreview_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Single(pages)
            ' Every cell of the single page must decode to the same barcode text.
            Assert.Equal(Enumerable.Repeat("2000000000015", 24), Decode(pages, gEtiqPageMgr.GetPage(FirstPageId())))
            Dim frmEt As frmBaseEditor = CType(Fld(ed, "frmEt"), frmBaseEditor)
            Dim cur As cEtiq = CType(Fld(ed, "currentEtiq"), cEtiq)
            ' Controls(0) is the barcode that NewModel added first, so only the price field should
            ' remain after the delete.
            frmEt.UcEtiq1.SelectControl(cur.Controls(0))
            Press(ed, "cmdDeleteControl_Click")
            Assert.Single(cur.Controls)
            Assert.Equal(ctrlTypeEnum.Champ, cur.Controls(0).ctrlType)
            Press(ed, "cmd1_EtiqSave_Click")
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-11
    <Fact>
    Public Sub PriceCoding_RefusesBadKey_ThenSetsKeyAsDefault()
        ' The message box with lblMessage opens from inside the first action's OK click, so the
        ' second action runs while the first is still in progress.
        Dim ed As frmEtiqEditor = EditorWith(NewModel(typeEtiqEnum.Ticket, False))
        Try
            Dim msg As String = Nothing
            Using d As New Dialogs(Sub(f)
                                       CType(Fld(f, "rbKey"), RadioButton).Checked = True
                                       ' The first key repeats a letter and is refused. The same
                                       ' form then gets a second key and the default box checked.
                                       CType(Fld(f, "tbKey"), TextBox).Text = "ABCDEFGHIA"
                                       CType(Fld(f, "btOK"), Button).PerformClick()
                                       CType(Fld(f, "tbKey"), TextBox).Text = "ABCDEFGHIJ"
                                       CType(Fld(f, "chkDefault"), CheckBox).Checked = True
                                       CType(Fld(f, "btOK"), Button).PerformClick()
                                   End Sub,
                                   Sub(f)
                                       msg = f.Controls.Find("lblMessage", True)(0).Text
                                       Answer(f, DialogResult.OK)
                                   End Sub)
                Press(ed, "cmd_EtiqSelectCode_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            ' The captured refusal text must mention the 10-letter rule.
            Assert.Contains("10 lettres", msg)
            Dim cur As cEtiq = CType(Fld(ed, "currentEtiq"), cEtiq)
            Assert.Equal(codeTypeEnum.CODE_CLE, cur.codeType)
            Assert.Equal("BCFA", cur.CodePrice(12.5D, 0, ""))
            ' Checking the default box must also store the key and the coding type in the option
            ' manager.
            Dim opt As cEtiqOptionManager = CType(Fld(ed, "etiqOptMgr"), cEtiqOptionManager)
            Assert.Equal(codeTypeEnum.CODE_CLE, opt.CurrentCodeType)
            Assert.Equal("ABCDEFGHIJ", opt.CurrentCode)
            Press(ed, "cmd1_EtiqSave_Click")
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the layout control: label width w, horizontal pitch sw, height and vertical pitch 30,
    ''' margins 5, 2 columns and 9 rows.
    ''' </summary>
    Private Shared Sub SetLayout(ByVal uc As ucPageLayout, ByVal name As String, ByVal w As Decimal, ByVal sw As Decimal)
        CType(Fld(uc, "tbLayoutName"), TextBox).Text = name
        ' Widths are Decimal values and the column and row counts are Short, as the C1 text boxes
        ' are given them.
        For Each kv In {("tbEtiqWidth", CObj(w)), ("tbEtiqHeight", CObj(30D)), ("tbSpaceWidth", CObj(sw)), ("tbSpaceHeight", CObj(30D)), ("tbTopSpace", CObj(5D)), ("tbLeftSpace", CObj(5D)), ("tbNbEtiqCols", CObj(2S)), ("tbNbEtiqRows", CObj(9S))}
            CType(Fld(uc, kv.Item1), C1.Win.C1Input.C1TextBox).Value = kv.Item2
        Next
    End Sub

    ' J-009-12
    <Fact>
    Public Sub PageLayouts_RefusesLabelWiderThanPitch_SavesValidLayout()
        Dim name As String = Uniq()
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Dim msg As String = Nothing
            ' One page-properties box: a 90 mm label in an 80 mm pitch is saved and refused, then
            ' an 80 mm label in a 90 mm pitch is saved and the box is cancelled. The refusal
            ' message is the second box.
            Using d As New Dialogs(Sub(f)
                                       Dim pp As frmPageProperties = CType(f, frmPageProperties)
                                       CType(Fld(pp, "btNew"), Button).PerformClick()
                                       SetLayout(CType(Fld(pp, "ucLayout"), ucPageLayout), name, 90D, 80D)
                                       CType(Fld(pp, "btSave"), Button).PerformClick()
                                       SetLayout(CType(Fld(pp, "ucLayout"), ucPageLayout), name, 80D, 90D)
                                       CType(Fld(pp, "btSave"), Button).PerformClick()
                                       CType(Fld(pp, "btCancel"), Button).PerformClick()
                                   End Sub,
                                   Sub(f)
                                       msg = f.Controls.Find("lblMessage", True)(0).Text
                                       Answer(f, DialogResult.OK)
                                   End Sub)
                Press(ed, "cmd_FileLayouts_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Contains("pas horizontal", msg)
            ' Single also fails if the refused attempt had saved a second page with the same name.
            Dim p As cEtiqPage = gEtiqPageMgr.Pages.Single(Function(x) x.pageName = name)
            Assert.Equal(80D, p.etiqWidth)
            Assert.Equal(90D, p.etiqSpaceWidth)
            Assert.Equal(2S, p.nbEtiqCol)
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EtiqPage WHERE nom = @p0 AND nbRow = 9", name)))
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-13
    <Fact>
    Public Sub TauxMarqueMin_IsStoredInGlobalOptions()
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            Using d As New Dialogs(Sub(f)
                                       ' A comma decimal separator is typed, as a French user
                                       ' would enter it.
                                       CType(Fld(f, "tbNumber"), TextBox).Text = "35,5"
                                       CType(Fld(f, "btOK"), Button).PerformClick()
                                   End Sub)
                Press(ed, "cmd_TauxMarqueMin_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
        Finally
            CloseEditor(ed)
        End Try
        ' Relu de la base après la fermeture d'etiq, comme Détail le lit pour ses étiquettes.
        Assert.Equal(35.5, New Syvoza.slCommun.cGlobalOptions().TauxMarqueMin)
    End Sub

    ' J-009-14
    <Fact>
    Public Sub DefaultFormats_CreatesPagesModelsAndDefaults()
        Dim ed As frmEtiqEditor = OpenEditor()
        Try
            ' The same action answers the one confirmation box with OK.
            Using d As New Dialogs(Sub(f) Answer(f, DialogResult.OK))
                Press(ed, "cmd_DefaultEtiq_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EtiqPage WHERE nom = 'Planche A4 3 x 8' AND nbCol = 3 AND nbRow = 8")))
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Etiquette WHERE nom = 'Etiquette produit' AND utilisation = 1")))
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Etiquette WHERE nom = 'Carte de fidélité' AND utilisation = 2")))
            ' Defaults must exist for the product and loyalty uses after the default formats are
            ' created.
            Assert.True(slEtiq.Utils.HasDefaultEtiq(typeEtiqEnum.Product))
            Assert.True(slEtiq.Utils.HasDefaultEtiq(typeEtiqEnum.Fidelite))
            ' The editor's list of labels must already include the new product label, without
            ' reopening the editor.
            Assert.Contains(CType(Fld(ed, "etiqMgr"), cEtiqManager).etiqListArray.Cast(Of cListItem), Function(i) i.Value = "Etiquette produit")
        Finally
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-15, J-009-16
    <Fact>
    Public Sub Export_ThenImportUnderNewName()
        ' A loyalty label on its own one-per-page layout, so the import also has to keep a
        ' non-shared page id.
        Dim e As cEtiq = NewModel(typeEtiqEnum.Fidel, True)
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Uniq() & ".etiq"), newName As String = Uniq()
        Dim ed As frmEtiqEditor = EditorWith(e)
        Try
            ' The editor's save box is a file dialog; the temp path is typed and accepted.
            Using d As New Dialogs(Sub(f) FileDialogAccept(f, file))
                Press(ed, "cmd_Export_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Assert.Contains("Numéro de carte", IO.File.ReadAllText(file))
            ' Import asks for the new name before showing the file dialog, so the actions come in
            ' that order.
            Using d As New Dialogs(Sub(f) EnterName(f, newName), Sub(f) FileDialogAccept(f, file))
                Press(ed, "cmd_Import_Click")
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            Dim cur As cEtiq = CType(Fld(ed, "currentEtiq"), cEtiq)
            Assert.Equal(newName, cur.name)
            Assert.Equal(typeEtiqEnum.Fidel, cur.utilisation)
            Assert.Equal(e.idPage, cur.idPage)
            ' The imported label must have the same control texts in the same order.
            Assert.Equal(e.Controls.Select(Function(c) c.text), cur.Controls.Select(Function(c) c.text))
        Finally
            CloseEditor(ed)
            ' Runs in Finally so the temp file is deleted even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>Boite de fichier de Mono : le nom est tapé dans sa liste modifiable, puis le bouton d'ouverture/enregistrement pressé.</summary>
    Private Shared Sub FileDialogAccept(ByVal f As Form, ByVal file As String)
        ' The first editable drop-down combo box takes the path. The button clicked is the form's
        ' AcceptButton, found by identity rather than by caption.
        Dim cb As ComboBox = AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        cb.Text = file
        Dim bt As Button = AllControls(f).OfType(Of Button).First(Function(b) f.AcceptButton Is b)
        bt.PerformClick()
    End Sub

    ''' <summary>
    ''' Lists all descendant controls depth first, each parent before its children, by recursion
    ''' through Controls.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ' J-009-17
    <Fact>
    Public Sub Style_Silver_AppliesToRibbonAndEditor()
        Dim ed As frmEtiqEditor = EditorWith(NewModel(typeEtiqEnum.Ticket, False))
        Try
            ' The handler reads its sender, so the silver style button is passed instead of
            ' Nothing as Press would pass.
            ed.GetType.GetMethod("StyleButton_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ed, New Object() {Fld(ed, "Office2007SilverStyleButton"), EventArgs.Empty})
            Assert.Equal(C1.Win.C1Ribbon.VisualStyle.Office2007Silver, ed.VisualStyle)
            Assert.Equal(C1.Win.C1Ribbon.VisualStyle.Office2007Silver, gVisualStyle)
            ' Proves the style also reaches the open label editor's toolbar, not only the ribbon.
            Assert.Equal(Color.Gainsboro, CType(Fld(CType(Fld(ed, "frmEt"), frmBaseEditor), "tsTools"), ToolStrip).BackColor)
        Finally
            ' gVisualStyle is global, so it is reset to blue to keep later tests from inheriting
            ' silver.
            gVisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
            CloseEditor(ed)
        End Try
    End Sub

    ' J-009-18
    <Fact>
    Public Sub Closing_ModifiedLabel_CancelKeepsOpen_YesSaves()
        Dim e As cEtiq = NewModel(typeEtiqEnum.Ticket, False)
        Dim ed As frmEtiqEditor = EditorWith(e)
        Try
            Dim frmEt As frmBaseEditor = CType(Fld(ed, "frmEt"), frmBaseEditor)
            ' Adding a text control marks the label as modified, so closing asks whether to save.
            frmEt.UcEtiq1.AddControl(ctrlTypeEnum.Texte, "Soldes")
            Using d As New Dialogs(Sub(f) Answer(f, DialogResult.Cancel))
                ed.Close()
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            ' Cancel on the save prompt must stop the close.
            Assert.True(ed.Visible)
            Using d As New Dialogs(Sub(f) Answer(f, DialogResult.Yes))
                ed.Close()
                Assert.True(d.Done, String.Join(";", d.Unexpected))
            End Using
            ' Answering Yes saves the label before closing, and closing also writes the editor's
            ' settings.
            Assert.Contains("Soldes", CStr(Scalar("SELECT data FROM Etiquette WHERE id = @p0", e.id)))
            Assert.NotNull(Syvoza.slConfigMgr.ConfigurationManager.Read("EtiqConfig"))
        Finally
            ' The form is already closed here, so only Dispose is needed.
            ed.Dispose()
        End Try
    End Sub

    ' J-009-19
    <Fact>
    Public Sub BarCodeProp_PowerS_OffersEan13_AndWritesBarcode()
        Dim c As cEtiqControl = cEtiqControl.Create(ctrlTypeEnum.CodeBarre, cEtiq.FieldCodeArticle)
        ' The underlying barcode control is read so the settings can be checked where they take
        ' effect.
        Dim bc = CType(c.WindowsControl, IDAutomation.Windows.Forms.LinearBarCode.Barcode)
        Using f As New Form, p As New ucBarCodeProp(c, typeEtiqEnum.PowerS)
            f.Controls.Add(p)
            f.Show()
            ' The property panel must be shown on a form before ChangeControlData is called.
            p.ChangeControlData()
            ' Two symbologies are offered for this use, while the Ticket use below gets only one.
            Assert.Equal(2, CType(Fld(p, "cbSymbology"), ComboBox).Items.Count)
            ' Selecting this symbology value must switch the control's code type to EAN-13 and its
            ' sample data.
            CType(Fld(p, "cbSymbology"), ComboBox).SelectedValue = 7
            Assert.Equal(barCodeTypeEnum.EAN13, CType(c, cEtiqBarCode).CodeType)
            Assert.Equal("555555500001", bc.DataToEncode)
            CType(Fld(p, "cbBarHeight"), ComboBox).SelectedValue = "2.000"
            CType(Fld(p, "cbOrientation"), ComboBox).SelectedValue = 270
            ' Bar height and a 270° orientation chosen in the panel must reach the barcode
            ' control.
            Assert.Equal("2.000", bc.BarHeightCM)
            Assert.Equal(IDAutomation.Windows.Forms.LinearBarCode.Barcode.RotationAngles.TwoSeventy_Degrees, bc.RotationAngle)
        End Using
        Using p As New ucBarCodeProp(c, typeEtiqEnum.Ticket)
            Assert.Single(CType(Fld(p, "cbSymbology"), ComboBox).Items)
        End Using
    End Sub

    ' J-009-20
    <Fact>
    Public Sub OptionManager_NoCodeType_DefaultsToBarcode()
        Dim m As New cEtiqOptionManager
        ' A NONE code type saved and loaded again must come back as a barcode with an empty code,
        ' whatever code was set.
        m.CurrentCodeType = codeTypeEnum.NONE
        m.CurrentCode = "XYZ"
        m.SaveOptions()
        m.LoadOptions()
        Assert.Equal(codeTypeEnum.CODE_BARRE, m.CurrentCodeType)
        Assert.Equal("", m.CurrentCode)
        m.CurrentCodeType = codeTypeEnum.CODE_CLE
        m.CurrentCode = "ABCDEFGHIJ"
        m.SaveOptions()
        ' A new manager reads the saved key, so the values come from storage, not from the first
        ' instance.
        Dim m2 As New cEtiqOptionManager
        m2.LoadOptions()
        Assert.Equal(codeTypeEnum.CODE_CLE, m2.CurrentCodeType)
        Assert.Equal("ABCDEFGHIJ", m2.CurrentCode)
    End Sub

    '--- slEtiq pour Détail (002) ---

    ' J-002-72 : la liste de deux articles imprimée en aperçu donne deux étiquettes à leur code EAN-13
    <Fact>
    Public Sub ProductQueue_PreviewShowsTwoLabelsWithTheirEan13()
        ' Clears the queue before seeding, so only the two rows below are printed.
        slEtiq.Utils.DeleteEtiqList(True)
        Dim r As New Random, mag As Integer = NewStore()
        Dim a1 As Long = NewArticle(Ean13(r), "Robe " & Uniq()), a2 As Long = NewArticle(Ean13(r), "Jupe " & Uniq())
        ' Both articles are queued for one store, one label each, and the product model created
        ' next becomes the default.
        Scalar("INSERT INTO EtiqPrintQueue (idMag, idArt, quantite, pa, pv, pvs) VALUES (@p0, @p1, 1, 10, 29.9, 0), (@p0, @p2, 1, 12, 39.9, 0)", mag, a1, a2)
        NewModel(typeEtiqEnum.Product, False)
        Dim pages As List(Of Bitmap) = Nothing
        Using d As New Dialogs(Sub(f) pages = PreviewPages(f))
            cEtiqPrint.StartPrint(EtiqPrintOpt.Product, True, False)
            Assert.True(d.Done, String.Join(";", d.Unexpected))
        End Using
        Assert.Single(pages)
        Dim codes As List(Of String) = Decode(pages, gEtiqPageMgr.GetPage(FirstPageId()))
        ' Both codes are sorted before comparing, so the order of labels on the page does not
        ' matter.
        Assert.Equal({a1.ToString, a2.ToString}.OrderBy(Function(x) x), codes.OrderBy(Function(x) x))
        ' Depuis le ruban : seuls les magasins choisis
        Dim m2 As Integer = NewStore()
        ' Moving the second article to a new store and selecting only that store must limit the
        ' ribbon print to that one label.
        Scalar("UPDATE EtiqPrintQueue SET idMag = @p0 WHERE idArt = @p1", m2, a2)
        Syvoza.slCommun.defs.gMagSelector = New Syvoza.slCommun.cMagSel()
        Syvoza.slCommun.defs.gMagSelector.MonoSelection = m2
        Using d As New Dialogs(Sub(f) pages = PreviewPages(f))
            cEtiqPrint.StartPrint(EtiqPrintOpt.Product, True, True)
            Assert.True(d.Done, String.Join(";", d.Unexpected))
        End Using
        Assert.Equal({a2.ToString}, Decode(pages, gEtiqPageMgr.GetPage(FirstPageId())))
    End Sub

    ' J-002-73 : édition de la liste, tri, effacement par magasin
    <Fact>
    Public Sub ProductQueue_EditSortAndClearByStore()
        slEtiq.Utils.DeleteEtiqList(True)
        ' Two stores with one queued article each, so clearing by store can be checked.
        Dim r As New Random, m1 As Integer = NewStore(), m2 As Integer = NewStore()
        Dim a1 As Long = NewArticle(Ean13(r), "Z" & Uniq()), a2 As Long = NewArticle(Ean13(r), "A" & Uniq())
        Scalar("INSERT INTO EtiqPrintQueue (idMag, idArt, quantite, pv) VALUES (@p0, @p1, 1, 10), (@p2, @p3, 1, 20)", m1, a1, m2, a2)
        Using d As New Dialogs(Sub(f)
                                   Dim dg As DataGridView = CType(Fld(f, "dgList"), DataGridView)
                                   ' Row 0 is expected to be a1; its quantity becomes 3, and the
                                   ' print button closes the list with Retry.
                                   dg.Rows(0).Cells("Quantité").Value = 3
                                   CType(Fld(f, "btPrint"), Button).PerformClick()
                               End Sub)
            Using l As New frmEtiqList
                Assert.Equal(DialogResult.Retry, l.ShowDialog())
            End Using
            Assert.True(d.Done, String.Join(";", d.Unexpected))
        End Using
        Assert.Equal(3, CInt(Scalar("SELECT quantite FROM EtiqPrintQueue WHERE idArt = @p0", a1)))
        Using d As New Dialogs(Sub(f)
                                   ' The sort choices are an array of radio buttons; index 1 is
                                   ' checked, and the stored sort key becomes 1.
                                   CType(Fld(f, "rbSort"), RadioButton())(1).Checked = True
                                   CType(Fld(f, "btOK"), Button).PerformClick()
                               End Sub)
            Using o As New frmOptEtiqSort
                Assert.Equal(DialogResult.OK, o.ShowDialog())
            End Using
        End Using
        Assert.Equal(1, CInt(Syvoza.slConfigMgr.ConfigurationManager.Read(cEtiqPrint.SortKey)))
        Syvoza.slCommun.defs.gMagSelector = New Syvoza.slCommun.cMagSel()
        Syvoza.slCommun.defs.gMagSelector.MonoSelection = m1
        ' With only m1 selected, clearing with False must remove m1's rows and keep m2's row.
        slEtiq.Utils.DeleteEtiqList(False)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM EtiqPrintQueue WHERE idMag = @p0", m1)))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EtiqPrintQueue WHERE idMag = @p0", m2)))
        ' Resets the sort key so later runs start from sort 0.
        Syvoza.slConfigMgr.ConfigurationManager.Write(cEtiqPrint.SortKey, 0)
    End Sub

    ' J-002-74, J-002-79 : choix du modèle par défaut
    <Fact>
    Public Sub DefaultEtiq_ChoosesModelForItsUse()
        ' Makes sure a default product label exists before the default dialog is opened for the
        ' product use.
        NewModel(typeEtiqEnum.Product, False)
        Dim e1 As cEtiq = NewModel(typeEtiqEnum.Fidel, True), e2 As cEtiq = NewModel(typeEtiqEnum.Fidel, True)
        ' e2 was created last, so its SetDefaultEtiq call wins. The assertion expects the default
        ' set under Fidel to be returned for Fidelite.
        Assert.Equal(e2.id, slEtiq.Utils.DefaultEtiqId(typeEtiqEnum.Fidelite))
        ' The first box picks e1 for the loyalty use. The second box presses the editor button,
        ' and the product dialog returns Retry.
        Using d As New Dialogs(Sub(f)
                                   Dim lb As ListBox = CType(Fld(f, "lstEtiq"), ListBox)
                                   lb.SelectedIndex = lb.FindStringExact(e1.name)
                                   CType(Fld(f, "btOK"), Button).PerformClick()
                               End Sub,
                               Sub(f) CType(Fld(f, "btEditor"), Button).PerformClick())
            Using f As New frmDefaultEtiq
                Assert.Equal(DialogResult.OK, f.ShowDialog(typeEtiqEnum.Fidel))
            End Using
            Using f As New frmDefaultEtiq
                Assert.Equal(DialogResult.Retry, f.ShowDialog(typeEtiqEnum.Product))
            End Using
            Assert.True(d.Done, String.Join(";", d.Unexpected))
        End Using
        Assert.Equal(e1.id, slEtiq.Utils.DefaultEtiqId(typeEtiqEnum.Fidel))
        Assert.True(slEtiq.Utils.HasDefaultEtiq(typeEtiqEnum.Fidelite))
    End Sub

    ' J-002-77 : cartes de fidélité en aperçu, une par page, puis effacement de la liste
    <Fact>
    Public Sub FidelQueue_PreviewOneCardPerPage_ThenCleared()
        ' Empties the loyalty queue, and new card ids start above the current maximum so they
        ' never clash with existing cards.
        Scalar("DELETE FROM FidelPrintQueue")
        Dim baseId As Integer = CInt(Scalar("SELECT COALESCE(MAX(id), 0) FROM CarteFidel")) + 1
        For i As Integer = 0 To 1
            Scalar("INSERT INTO CarteFidel (id, idMag, nom, prenom) VALUES (@p0, 0, @p1, 'Anne')", baseId + i, "Nom" & Uniq())
            Scalar("INSERT INTO FidelPrintQueue (idFidel, opt) VALUES (@p0, 1)", baseId + i)
        Next
        ' An extra queue row with a different option for the first card; it must be neither
        ' printed nor cleared by the Fidel calls.
        Scalar("INSERT INTO FidelPrintQueue (idFidel, opt) VALUES (@p0, 2)", baseId)
        NewModel(typeEtiqEnum.Fidel, True)
        Dim pages As List(Of Bitmap) = Nothing
        Using d As New Dialogs(Sub(f) pages = PreviewPages(f))
            cEtiqPrint.StartPrint(EtiqPrintOpt.Fidel, True, False)
            Assert.True(d.Done, String.Join(";", d.Unexpected))
        End Using
        ' One card per page: two pages for the two cards queued with option 1.
        Assert.Equal(2, pages.Count)
        ' The page given to Decode only sets the separate-page size of the loyalty model. Card
        ' numbers are expected as six-digit zero-padded ids, so id 42 reads "000042".
        Assert.Equal({baseId.ToString("000000"), (baseId + 1).ToString("000000")}, Decode(pages, New cEtiqPage With {.printSeparatePages = True, .etiqWidth = 85, .etiqHeight = 54}).ToArray())
        slEtiq.Utils.DeleteFidelPrintList(EtiqPrintOpt.Fidel)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM FidelPrintQueue WHERE opt = 1")))
        ' Clearing the Fidel list must leave the option-2 row in place.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM FidelPrintQueue WHERE opt = 2")))
    End Sub
End Class
