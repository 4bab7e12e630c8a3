' Builds fixed-width binary record files in a temporary folder, runs each import component or
' wizard page over them, and checks the resulting rows with SQL. The nested Rec builder appends
' fields in the file byte layout. Small factory functions assemble one record per file type, and
' WriteFile pads each record to its size and writes them back to back. The constructor logs in,
' writes the shared fixture files, points the import options at the folder and clears earlier
' imported data. Run then drives one component and fails on any fatal-level warning, and Scalar
' reads results through the same connection and transaction.
Imports System.IO
Imports System.Data.SqlClient
Imports Syvoza.slConnect
Imports Syvoza.Import.ImpObj
Imports Xunit

''' <summary>L'assistant d'importation (010) sur des fichiers de l'ancienne application écrits par le test, contre DetailTest.</summary>
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, with an eight-hex-character suffix cut from a new
    ''' GUID, so parallel or leftover runs never share fixture files; Dispose deletes it
    ''' recursively.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "imp" & Guid.NewGuid.ToString("N").Substring(0, 8))
    ''' <summary>
    ''' Collects warning texts at Fatal level or below from every Run call on this instance; Run
    ''' asserts that the list stays empty, so one fatal line fails the test.
    ''' </summary>
    Private ReadOnly warnings As New List(Of String)
    ''' <summary>
    ''' Windows-1252 maps each character to exactly one byte, so the byte count written by S and C
    ''' equals the character count.
    ''' </summary>
    Private Shared ReadOnly cp As Text.Encoding = Text.Encoding.GetEncoding(1252)

    ''' <summary>Un enregistrement Turbo-Pascal : chaînes [n] (longueur + n octets), entiers, réels 6 octets.</summary>
    Private Class Rec
        ''' <summary>
        ''' Fields accumulate in order with no separators, and Bytes later cuts or zero-pads the
        ''' buffer to the record size. A New Rec() with no fields therefore becomes an all-zero
        ''' record of the full size, which the fixtures use for blank leading or skipped records.
        ''' </summary>
        Private ReadOnly ms As New MemoryStream
        Public Function S(ByVal t As String, ByVal n As Integer) As Rec
            ' Writes a length byte followed by exactly n bytes of the space-padded text, so a
            ' field always takes n + 1 bytes. For example, S("CUIR", 20) writes 4, then "CUIR" and
            ' 16 spaces, 21 bytes in all.
            ms.WriteByte(CByte(t.Length)) : ms.Write(cp.GetBytes(t.PadRight(n)), 0, n) : Return Me
        End Function
        Public Function C(ByVal t As String) As Rec
            ' Writes only the first encoded byte of t, giving a single-character field; ChrW(1) or
            ' ChrW(3) passes a raw byte value.
            ms.Write(cp.GetBytes(t), 0, 1) : Return Me
        End Function
        Public Function I16(ByVal v As Integer) As Rec
            ' Truncates to a 16-bit little-endian integer (2 bytes); I32 below writes 4 bytes.
            ms.Write(BitConverter.GetBytes(CShort(v)), 0, 2) : Return Me
        End Function
        Public Function I32(ByVal v As Integer) As Rec
            ms.Write(BitConverter.GetBytes(v), 0, 4) : Return Me
        End Function
        ''' <summary>
        ''' Encodes a 6-byte real: byte 0 is the binary exponent plus 129, bytes 1 to 5 hold 39
        ''' fraction bits with the lowest byte first, and bit 7 of byte 5 holds the sign. Zero stays
        ''' six zero bytes, because the If is skipped.
        ''' </summary>
        Public Function R(ByVal v As Double) As Rec
            Dim b(5) As Byte
            If v <> 0 Then
                ' e is the power of two just below |v|, so |v| / 2^e lies in [1, 2). For v = 10, e
                ' = 3 and the ratio is 1.25.
                Dim e As Integer = CInt(Math.Floor(Math.Log(Math.Abs(v), 2)))
                ' The implicit leading 1 is dropped and the remaining fraction is scaled to 39
                ' bits. For v = 10, (1.25 − 1) × 2^39 = 2^37.
                Dim f As Long = CLng(Math.Round((Math.Abs(v) / 2 ^ e - 1) * 2 ^ 39))
                ' For v = 10 the exponent byte is 3 + 129 = 132; for v = 2 it is 130 and the
                ' fraction is 0.
                b(0) = CByte(e + 129)
                ' Spreads f over bytes 1 to 5, least significant first; the top bits land in byte
                ' 5. For v = 10, 2^37 >> 32 = 32, so byte 5 is &H20 and bytes 1 to 4 are zero.
                For i As Integer = 1 To 5 : b(i) = CByte((f >> (8 * (i - 1))) And &HFF) : Next
                ' The sign bit shares byte 5 with the top fraction bits. For v = −3, e = 1, f =
                ' 2^38, byte 5 is &H40 before the sign and &HC0 after it.
                If v < 0 Then b(5) = CByte(b(5) Or &H80)
            End If
            ms.Write(b, 0, 6) : Return Me
        End Function
        Public Function Z(ByVal n As Integer) As Rec
            ' Writes n zero bytes to fill unused fixed slots; n = 0 writes nothing because the
            ' array is empty.
            ms.Write(New Byte(n - 1) {}, 0, n) : Return Me
        End Function
        Public Function Slots(ByVal n As Integer, ByVal size As Integer, ParamArray t() As String) As Rec
            ' Always writes n string slots of size + 1 bytes each; slots past the end of t are
            ' empty strings, and any extra entries in t are ignored.
            For i As Integer = 0 To n - 1 : S(If(i < t.Length, t(i), ""), size) : Next
            Return Me
        End Function
        Public Function Bytes(ByVal size As Integer) As Byte()
            ' SetLength zero-pads a short buffer or cuts a long one to the record size, so every
            ' record written by WriteFile has exactly size bytes.
            ms.SetLength(size) : Return ms.ToArray()
        End Function
    End Class

    Private Sub WriteFile(ByVal name As String, ByVal size As Integer, ParamArray recs() As Rec)
        ' FileMode.Create replaces any file of the same name, which is how tests rewrite a fixture
        ' such as mag.prm or import.ctl before a second import.
        Using f As New FileStream(Path.Combine(dir, name), FileMode.Create)
            ' Records go back to back with no header. The record at index k starts at byte k ×
            ' size, so a blank first Rec shifts the real data to index 1.
            For Each r As Rec In recs : f.Write(r.Bytes(size), 0, size) : Next
        End Using
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        ' Searches nested child controls too and takes the first match; a missing name throws
        ' because index 0 does not exist.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Scalar(ByVal sql As String) As Object
        ' Uses the connection and the open transaction of the shared transaction manager, so
        ' queries see what the import wrote inside that same transaction.
        Using c As New SqlCommand(sql, Syvoza.slConnect.defs.gTxMgr.cx, Syvoza.slConnect.defs.gTxMgr.tx)
            ' ExecuteScalar returns the first column of the first row, or Nothing when no row
            ' comes back; CInt then turns Nothing into 0.
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Magasin (mag.prm, 248 o) : 8 chaînes [30].</summary>
    Private Shared Function Mag(ByVal nom As String, ByVal codeP As String) As Rec
        ' Eight fields of 31 bytes make exactly 248 bytes. The postal field carries the postal
        ' code and city in one string, which the shops test expects to be split.
        Return New Rec().S(nom, 30).S("SOC " & nom, 30).S("1 RUE DU MARCHE", 30).S(codeP, 30).S("0102030405", 30).S("MP", 30).S("2", 30).S("", 30)
    End Function

    Private Shared Function Fourn(ByVal nom As String, ByVal vers As String, ByVal arrondi As String) As Rec
        ' The fields add up to exactly 332 bytes. The second name-like argument fills a
        ' 17-character field, and the last argument is the rounding field, which the supplier test
        ' expects as unite_arrondi 5 for "5".
        Return New Rec().I16(1).S(nom, 20).S("2 AVENUE", 29).S("75001PARIS", 29).S("0101", 20).S("", 20).S("M. DUPONT", 20).S("", 17) _
            .I32(123456789).S(vers, 17).S("C01", 15).S("12345", 15).S("BNP", 7).S("001", 5).I16(12).S("OBS1", 30).S("", 30).R(2).R(10).R(5).S(arrondi, 17)
    End Function

    ''' <summary>Catégorie de categ.dat : nom [20], 26 sous-catégories [20], 26 couleurs [10], 26 tailles [5].</summary>
    Private Shared Function Categ(ByVal nom As String, ByVal scat() As String, ByVal coul() As String, ByVal tail() As String) As Rec
        ' Sizes: 21 + 26 × 21 + 26 × 11 + 26 × 6 = 1009 bytes, which matches the record size the
        ' constructor uses for categ.dat.
        Return New Rec().S(nom, 20).Slots(26, 20, scat).Slots(26, 10, coul).Slots(26, 5, tail)
    End Function

    Private Shared Function StockRef(ByVal status As Integer, ByVal code As String, ByVal model As String, ByVal champ As String) As Rec
        ' Sizes: 4 + 8 + 6 + 21 + 4 + 21 = 64 bytes. The first integer is a status, and the models
        ' and articles test expects a record with status 1 not to be created.
        Return New Rec().I32(status).S(code, 7).R(10).S(model, 20).I32(0).S(champ, 20)
    End Function

    Private Shared Function Stock(ByVal qtt As Integer, ByVal pv As Double) As Rec
        ' Quantity as a 16-bit integer, then three reals: half the sale price, the sale price, and
        ' zero, for 24 bytes in all. The stock test reads the second real back as prixVente.
        Return New Rec().I32(0).I16(qtt).R(pv / 2).R(pv).R(0)
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup and the matching Dispose run around
    ''' every single test.
    ''' </summary>
    Public Sub New()
        commandLineServerName = "127.0.0.1"
        commandLineDatabaseName = "DetailTest"
        ' Options are loaded without being written back, so the test settings stay out of the
        ' saved configuration file.
        Syvoza.slConnect.defs.gDBConfigMgr.saveOptionsToFile = False
        Syvoza.slConnect.defs.gDBConfigMgr.LoadOptions()
        ' Every later step needs the connection and transaction that this login opens on the
        ' shared manager.
        Assert.True(Syvoza.slConnect.defs.gTxMgr.LoginSa())
        Directory.CreateDirectory(dir)
        ' Two categories around a blank record; the categories test expects positions 1 and 3,
        ' with the blank record skipped.
        WriteFile("categ.dat", 1009, Categ("CHAUSSURES", {"VILLE", "SPORT"}, {"NOIR", "BLANC"}, {"38", "40"}), New Rec(), Categ("SACS", {"CUIR"}, {"NOIR"}, {"TU"}))
        WriteFile("mag.prm", 248, Mag("MAG PARIS", "75001PARIS"), Mag("MAG LYON", "LYON"))
        ' The third record is blank. The two suppliers differ in the 17-character field and in
        ' rounding ("" versus "5").
        WriteFile("fourn.dat", 332, Fourn("FOURN UN", "=", ""), Fourn("FOURN DEUX", "<", "5"), New Rec())
        ' Index 0 is blank, so stock references take indexes 1 to 4. The article tests expect ids
        ' 1, 2 and 4, and expect index 3 (status 1) to be skipped.
        WriteFile("stockref.dat", 64, New Rec(), StockRef(0, "0A0AAAA", "ESCARPIN", "CUIR|"), StockRef(0, "0A0AABB", "ESCARPIN", "CUIR|"),
                  StockRef(1, "0A0AAAA", "EFFACE", ""), StockRef(0, "0B0CAAA", "CABAS", ""))
        ' stock1.dat and stock2.dat hold one record per article index for stores 1 and 2. The zero
        ' record at index 3 matches the skipped article, and the stock test expects no StockMag
        ' row for it.
        WriteFile("stock1.dat", 24, New Rec(), Stock(5, 49.9), Stock(3, 49.9), Stock(0, 0), Stock(7, 20))
        WriteFile("stock2.dat", 24, New Rec(), Stock(1, 49.9), Stock(0, 49.9), Stock(0, 0), Stock(2, 20))
        ' Points every import at the temporary folder; the wizard test later checks that rootDir
        ' ends up equal to it.
        importOptMgr.pathDB = dir
        importOptMgr.varAsCrit = 0
        Assert.True(commonFunc.InitializeDirectories())
        commonFunc.InitMagPosStoredProc()
        categClass = New cImportCategorie()
        caisseClass = New cImportCaisse()
        ' Runs imports on the calling thread, so Run returns only after the component has
        ' finished; the threaded display test switches this on and restores it afterwards.
        withThread = False
        With importMgr
            ' Resets the shared import manager flags, because tests set isPartial or stopNow and
            ' the manager outlives a single instance.
            .isPartial = False : .filterDate = False : .stopNow = False : .fatalError = False
        End With
        ' Clears the data these components import, starting with orders, wholesale prices, stock
        ' and articles and ending with models, suppliers and categories, so counts in each test
        ' start from nothing.
        For Each c As cBaseImport In New cBaseImport() {New cImportBC, New cImportPrixGros, New cImportStock, New cImportArticle, New cImportModele, New cImportFournisseur, New cImportCategorie}
            c.Delete()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Syvoza.slConnect.defs.gTxMgr.Disconnect()
        ' The True argument removes the folder together with every fixture and control file a test
        ' wrote.
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Import d'un composant comme le fait cImportMgr, les erreurs gardées dans warnings au lieu de la boite d'exception.</summary>
    Private Sub Run(ByVal c As cBaseImport, Optional ByVal delete As Boolean = False)
        ' Warnings at Fatal level or below (by enum value) are kept; the lambda's parameters are
        ' the text and the level.
        AddHandler c.AddWarningLine, Sub(t, l) If l <= Syvoza.Import.ImpObj.defs.warningLevelEnum.Fatal Then warnings.Add(t)
        ' With this off, a fatal error is reported through the warning event and the component
        ' goes on, instead of stopping the import; the assertion below then fails with the
        ' collected texts.
        importMgr.stopOnFatalError = False
        ' Copies the component's file-name flag into the global the import code reads; Run sets it
        ' for each component so one test's setting does not leak into the next.
        gIsFileNameFormatable = c.isFileNameFormatable
        If delete Then c.Delete() Else c.Import()
        ' The failure message lists every collected warning, one per line.
        Assert.True(warnings.Count = 0, String.Join(vbLf, warnings))
    End Sub

    ''' <summary>Lignes « créés » que l'import c écrira dans son journal.</summary>
    Private Shared Function Created(ByVal c As cBaseImport) As List(Of String)
        ' The handler fills this list later as the import raises lines containing "créés". Callers
        ' must get the list before Run so the handler is attached in time, as the stats and price
        ' tests do.
        Dim log As New List(Of String)
        AddHandler c.AddWarningLine, Sub(t, l) If t.Contains("créés") Then log.Add(t)
        Return log
    End Function

    Private Sub ImportBase()
        ' Stores, suppliers and categories come first, as the models, articles and notes tests
        ' import on top of them.
        Run(New cImportMagasin)
        Run(New cImportFournisseur)
        Run(categClass)
    End Sub

    ''' <summary>
    ''' Starts the real import.exe under mono in the test output folder. The entry point's name in
    ''' the trace log shows the executable reached the DLL entry point.
    ''' </summary>
    <Fact>
    Public Sub J01_ImportExeRunsMainDLLEntry()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory, log As String = Path.Combine(bin, "Traces", "import.log")
        ' Removes the previous log so that only a trace written by this run can pass the
        ' assertion.
        File.Delete(log)
        Using p As Process = Process.Start(New ProcessStartInfo("mono", "import.exe -nothread") With {.WorkingDirectory = bin, .UseShellExecute = False})
            ' Waits at most 15 seconds and kills the process if it is still running, so the
            ' assertion always reads a log whose writer has stopped.
            If Not p.WaitForExit(15000) Then p.Kill() : p.WaitForExit()
        End Using
        Assert.Contains("import.MainDLLEntry", File.ReadAllText(log))
    End Sub

    ''' <summary>
    ''' Drives the whole wizard through its real entry point. A timer on the UI thread answers each
    ''' form as it opens, because MainDLLEntry runs its own message loop and does not return until
    ''' the wizard closes.
    ''' </summary>
    <Fact>
    Public Sub J02_J03_WizardLoadsThenGoesToTheDisplayPage()
        ' Registers a level-1 password with write rights through the StoreAccess procedure, so the
        ' name prompt below accepts "IMPTEST".
        Using c As New SqlCommand("StoreAccess", Syvoza.slConnect.defs.gTxMgr.cx) With {.CommandType = CommandType.StoredProcedure}
            c.Parameters.AddWithValue("@level", 1) : c.Parameters.AddWithValue("@password", "IMPTEST") : c.Parameters.AddWithValue("@rights", Syvoza.slBase.UserAccess.Write)
            c.ExecuteNonQuery()
        End Using
        ' Saves the import options so the wizard started below reads the temporary folder as its
        ' data path.
        importOptMgr.SaveOptions()
        Dim db As String = Nothing, pages As New List(Of String)
        ' A 200 ms Windows Forms timer fires on the message loop that MainDLLEntry runs, so its
        ' handler can touch the forms safely.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' ToList takes a copy first, because clicking a button can open or
                               ' close forms while the loop runs.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If TypeOf f Is Syvoza.slBase.frmEnterName Then
                                       Ctl(Of TextBox)(f, "tbName").Text = "IMPTEST" : Ctl(Of Button)(f, "btOK").PerformClick()
                                   ElseIf TypeOf f Is frmMain AndAlso f.Visible AndAlso db Is Nothing AndAlso Ctl(Of Label)(f, "lblDB").Text <> "" Then
                                       db = Ctl(Of Label)(f, "lblDB").Text
                                       Ctl(Of RadioButton)(f, "rbtDisplay").Checked = True
                                       Ctl(Of Button)(f, "dlgNextButton").PerformClick()
                                   ElseIf TypeOf f Is frmDisplay AndAlso f.Visible Then
                                       ' The timer stops before Finish, so no tick runs while the
                                       ' wizard closes; pages then holds exactly one entry.
                                       pages.Add(f.GetType().Name) : t.Stop() : Ctl(Of Button)(f, "dlgFinishButton").PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Syvoza.Import.ImpObj.import.MainDLLEntry(New String() {"-nothread"})
        Assert.Equal("DetailTest", db, ignoreCase:=True)
        Assert.Equal({"frmDisplay"}, pages)
        ' rootDir is expected to come from the saved import options, which point at this
        ' instance's folder.
        Assert.Equal(dir, rootDir)
    End Sub

    ''' <summary>
    ''' Calls OnNext directly on an unshown main page; it returns the name of the page matching the
    ''' selected radio button.
    ''' </summary>
    <Fact>
    Public Sub J03_MainPageLeadsToTheChosenPage()
        Using main As New frmMain
            Ctl(Of RadioButton)(main, "rbtDisplay").Checked = True
            Assert.Equal("frmDisplay", main.OnNext())
            Ctl(Of RadioButton)(main, "rbtDelete").Checked = True
            Assert.Equal("frmDelete", main.OnNext())
            Ctl(Of RadioButton)(main, "rbFull").Checked = True
            Assert.Equal("frmImportFull", main.OnNext())
        End Using
    End Sub

    ''' <summary>
    ''' Confirms the options form through its OK button, then reloads the options from disk to check
    ''' what was stored.
    ''' </summary>
    <Fact>
    Public Sub J04_OptionsWriteWindetAndKeepTheFolder()
        Using f As New frmOptions
            f.Show()
            Ctl(Of TextBox)(f, "tbPath").Text = dir
            Ctl(Of RadioButton)(f, "rbObs").Checked = True
            Ctl(Of Button)(f, "btOK").PerformClick()
        End Using
        ' windet.prm is written into the chosen folder itself.
        Assert.True(File.Exists(Path.Combine(dir, "windet.prm")))
        importOptMgr.LoadOptions()
        Assert.Equal(dir, importOptMgr.pathDB)
        ' Selecting rbObs changes varAsCrit from the 0 set in the constructor to 1.
        Assert.Equal(1, importOptMgr.varAsCrit)
    End Sub

    ''' <summary>
    ''' Runs the full import page with only its first three entries checked; the row counts below
    ''' show these cover stores, suppliers and categories.
    ''' </summary>
    <Fact>
    Public Sub J05_J07_FullImportPageRunsTheCheckedImports()
        Using full As New frmImportFull, imp As New frmImporting
            full.Initialize()
            ' The full page lists 29 import entries; a change to that list breaks this count
            ' first.
            Assert.Equal(29, Ctl(Of CheckedListBox)(full, "chkLstImport").Items.Count)
            Ctl(Of CheckedListBox)(full, "chkLstImport").SetItemChecked(0, True)
            Ctl(Of CheckedListBox)(full, "chkLstImport").SetItemChecked(1, True)
            Ctl(Of CheckedListBox)(full, "chkLstImport").SetItemChecked(2, True)
            ' Moving on from the full page leaves isPartial False.
            Assert.Equal("frmImporting", full.OnNext())
            Assert.False(importMgr.isPartial)
            imp.Show()
            ' Show, Initialize and OnShow follow the order the wizard uses. DoEvents then lets
            ' pending UI work finish before the status label is read.
            imp.Initialize()
            imp.OnShow()
            Application.DoEvents()
            Assert.Equal("IMPORT TERMINE", Ctl(Of Label)(imp, "lblCurrentImport").Text)
        End Using
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE type = 2")))
        ' Two category rows, because categ.dat holds two named categories and a blank record.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM CTImportCat")))
        Assert.Equal("FOURN DEUX", CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE type = 1 AND pos = 2")))
    End Sub

    ''' <summary>
    ''' A control file with one blank 86-byte record is enough for the partial page to pre-select
    ''' its stock group.
    ''' </summary>
    <Fact>
    Public Sub J06_PartialPageTakesTheStockGroupWhenImportCtlExists()
        WriteFile("import.ctl", 86, New Rec())
        Using part As New frmImportPartial
            part.Initialize()
            part.OnShow()
            Assert.True(Ctl(Of CheckBox)(part, "chkStocks").Checked)
            Assert.Equal("frmImporting", part.OnNext())
        End Using
        Assert.True(importMgr.isPartial)
        ' The stock group selects seven import classes.
        Assert.Equal(7, importMgr.importClassSelection.Count)
    End Sub

    ''' <summary>
    ''' Imports the base data, then runs the delete page for the categories entry only; both checks
    ''' afterwards expect no categories and no colours except id 0.
    ''' </summary>
    <Fact>
    Public Sub J08_DeletePageRemovesTheTickedData()
        ImportBase()
        Using del As New frmDelete
            del.Show()
            del.Initialize()
            del.OnShow()
            ' Locates the entry by its class name, so a change in the order of the list does not
            ' break the test.
            Dim i As Integer = Ctl(Of CheckedListBox)(del, "chkLstDelete").Items.Cast(Of cImportListItem).ToList.FindIndex(Function(x) x.Classe = "cImportCategorie")
            Ctl(Of CheckedListBox)(del, "chkLstDelete").SetItemChecked(i, True)
            ' OnNext starts the deletion. DoEvents lets the status label update before it is read.
            del.OnNext()
            Application.DoEvents()
            Assert.Equal("EFFACEMENT TERMINE", Ctl(Of Label)(del, "lblStatus").Text)
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM CTImportCat")))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Couleur WHERE id <> 0")))
    End Sub

    ''' <summary>
    ''' Entry 2 of the display list is expected to be the stores component; the displaying page then
    ''' lists one row per record of mag.prm.
    ''' </summary>
    <Fact>
    Public Sub J09_DisplayPageShowsTheStoresFile()
        Using disp As New frmDisplay, displaying As New frmDisplaying
            disp.Initialize()
            Ctl(Of ListBox)(disp, "lstDisplay").SelectedIndex = 2
            Assert.Equal("frmDisplaying", disp.OnNext())
            Assert.Equal("cImportMagasin", importMgr.displayClassStr)
            displaying.Show()
            displaying.Initialize()
            displaying.OnShow()
            Application.DoEvents()
            Assert.Equal(2, Ctl(Of ListView)(displaying, "lvResult").Items.Count)
            ' Row 1 is the second record of mag.prm.
            Assert.Equal("MAG LYON", Ctl(Of ListView)(displaying, "lvResult").Items(1).Text)
            Assert.Equal("AFFICHAGE TERMINE", Ctl(Of Label)(displaying, "lblCurrentDisplay").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Same timer-driven wizard as the earlier test, but with withThread on and a new wizard
    ''' manager, so the display runs on a background thread. The timer waits until Finish is
    ''' enabled, or until the 60-second limit, before reading the status.
    ''' </summary>
    <Fact>
    Public Sub J09_ThreadedDisplayOfOrdersEndsWithItsLog()
        Dim rtf As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Traces", "Bons de commande_affichage.rtf")
        File.Delete(rtf)
        ' One order with two lines (article 1 × 5 and article 2 × 3) gives the orders display
        ' something to list and log.
        WriteFile("cm03241.dat", 8417, Com("C1", 1, 5, 2, 3))
        Using c As New SqlCommand("StoreAccess", Syvoza.slConnect.defs.gTxMgr.cx) With {.CommandType = CommandType.StoredProcedure}
            c.Parameters.AddWithValue("@level", 1) : c.Parameters.AddWithValue("@password", "IMPTEST") : c.Parameters.AddWithValue("@rights", Syvoza.slBase.UserAccess.Write)
            c.ExecuteNonQuery()
        End Using
        importOptMgr.SaveOptions()
        Dim status As String = Nothing, limit As Date = Now.AddSeconds(60)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If TypeOf f Is Syvoza.slBase.frmEnterName Then
                                       Ctl(Of TextBox)(f, "tbName").Text = "IMPTEST" : Ctl(Of Button)(f, "btOK").PerformClick()
                                   ElseIf TypeOf f Is frmMain AndAlso f.Visible AndAlso Ctl(Of Label)(f, "lblDB").Text <> "" Then
                                       Ctl(Of RadioButton)(f, "rbtDisplay").Checked = True
                                       Ctl(Of Button)(f, "dlgNextButton").PerformClick()
                                   ElseIf TypeOf f Is frmDisplay AndAlso f.Visible Then
                                       Dim lst As ListBox = Ctl(Of ListBox)(f, "lstDisplay")
                                       ' The orders entry is picked by class name rather than by
                                       ' index.
                                       lst.SelectedIndex = lst.Items.Cast(Of cImportListItem).ToList.FindIndex(Function(x) x.Classe = "cImportBC")
                                       Ctl(Of Button)(f, "dlgNextButton").PerformClick()
                                   ElseIf TypeOf f Is frmDisplaying AndAlso f.Visible AndAlso (Ctl(Of Button)(f, "dlgFinishButton").Enabled OrElse Now > limit) Then
                                       ' Application.Exit ends the message loop, so MainDLLEntry
                                       ' returns even if Finish does not close every form.
                                       status = Ctl(Of Label)(f, "lblCurrentDisplay").Text : t.Stop() : Ctl(Of Button)(f, "dlgFinishButton").PerformClick() : Application.Exit()
                                   End If
                               Next
                           End Sub
        t.Start()
        ' A new wizard manager keeps this run from reusing state left by another test.
        withThread = True : wizardMgr = New cWizardMgr
        Try
            Syvoza.Import.ImpObj.import.MainDLLEntry(New String() {})
        Finally
            ' Resets the flag in Finally, so later tests run synchronously even if the wizard
            ' throws.
            withThread = False
        End Try
        Assert.Equal("AFFICHAGE TERMINE", status)
        Assert.True(File.Exists(rtf))
    End Sub

    ''' <summary>
    ''' A control file record with the same code and model as stockref but another criterion makes
    ''' the model import show its duplicate prompt; the timer answers it with Create.
    ''' </summary>
    <Fact>
    Public Sub J10_DoubleModelAsksAndCreatesANumberedModel()
        ImportBase()
        Run(New cImportModele)
        ' The fields repeat the stock reference layout for "0A0AAAA"/"ESCARPIN" but carry the
        ' criterion "VERNI|" instead of "CUIR|".
        WriteFile("import.ctl", 86, New Rec().I32(0).S("0A0AAAA", 7).S("ESCARPIN", 20).I32(1).S("VERNI|", 20).I16(1).R(1).R(1).R(1).R(1).I16(1))
        importMgr.isPartial = True
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   ' Stops the loop once the prompt has been answered, because
                                   ' clicking may close the form while OpenForms is being
                                   ' enumerated.
                                   If TypeOf f Is frmDoubleMod Then t.Stop() : Ctl(Of Button)(f, "btCreate").PerformClick() : Exit For
                               Next
                           End Sub
        t.Start()
        Run(New cImportModele)
        ' Both models are then expected to exist with the numbered suffixes 1 and 2 after
        ' NCHAR(170).
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Model WHERE nom = N'ESCARPIN' + NCHAR(170) + N'2'")))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Model WHERE nom = N'ESCARPIN' + NCHAR(170) + N'1'")))
    End Sub

    ''' <summary>
    ''' Checks what one categories import produces, then that deleting it leaves only the category
    ''' with id 0.
    ''' </summary>
    <Fact>
    Public Sub J11_CategoriesImportAndDelete()
        Run(categClass)
        Assert.Equal("SACS", CStr(Scalar("SELECT nom FROM CTImportCat WHERE pos = 3")))
        ' Three subcategories in total: two from the first category and one from the third record.
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM CTImportSCat")))
        ' Only two colours, although three colour slots are filled, because the second category
        ' repeats the first category's first colour.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Couleur WHERE id <> 0")))
        ' Size position 2 of category 1 is the second entry of its size slots, "40".
        Assert.Equal("40", CStr(Scalar("SELECT t.nom FROM CTImportTail t JOIN ImportCat c ON c.idCat = t.idCat WHERE c.pos = 1 AND t.pos = 2")))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Gri_Tail g JOIN Cat_Gri c ON c.idGri = g.idGri JOIN ImportCat i ON i.idCat = c.idCat WHERE i.pos = 1")))
        Run(categClass, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Categorie WHERE id <> 0")))
    End Sub

    <Fact>
    Public Sub J12_SuppliersImportWithRoundingAndDelete()
        ' Checks that the two supplier records become supplier rows, with the postal code split
        ' from its combined field and the rounding value kept.
        Run(New cImportFournisseur)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE type = 1 AND pos IS NOT NULL")))
        ' Only the five-digit postal part of "75001PARIS" ends up in code_postal.
        Assert.Equal("75001", CStr(Scalar("SELECT code_postal FROM FournMag WHERE raison_sociale = 'FOURN UN'")))
        Assert.Equal(0.05, CDbl(Scalar("SELECT taxe_parafiscale FROM FournMag WHERE raison_sociale = 'FOURN UN'")), 3)
        Assert.Equal(5, CInt(Scalar("SELECT unite_arrondi FROM FournMag WHERE raison_sociale = 'FOURN DEUX'")))
        Run(New cImportFournisseur, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE id <> 0")))
    End Sub

    ''' <summary>
    ''' Imports the stores, then rewrites mag.prm and runs a partial import. The rows are updated by
    ''' position instead of being added, so the count stays 2.
    ''' </summary>
    <Fact>
    Public Sub J13_ShopsImportAndPartialUpdateByPosition()
        Run(New cImportMagasin)
        Assert.Equal("PARIS", CStr(Scalar("SELECT ville FROM FournMag WHERE type = 2 AND pos = 1")))
        ' The two stores are expected to get consecutive ids, in position order.
        Assert.Equal(2, commonFunc.MagIdFromPos(2) - commonFunc.MagIdFromPos(1) + 1)
        WriteFile("mag.prm", 248, Mag("MAG PARIS", "75002PARIS"), Mag("MAG LYON 2", "LYON"))
        importMgr.isPartial = True
        Run(New cImportMagasin)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM FournMag WHERE type = 2")))
        Assert.Equal("MAG LYON 2", CStr(Scalar("SELECT raison_sociale FROM FournMag WHERE type = 2 AND pos = 2")))
    End Sub

    ''' <summary>
    ''' Imports models and then articles from stockref.dat. The record with status 1 is expected to
    ''' produce neither a model nor an article.
    ''' </summary>
    <Fact>
    Public Sub J14_J15_ModelsAndArticlesFromStockref()
        ImportBase()
        Run(New cImportModele)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Model WHERE nom IN ('ESCARPIN', 'CABAS')")))
        ' The criterion field "CUIR|" yields a criterion named "CUIR" linked to the model.
        Assert.Equal("CUIR", CStr(Scalar("SELECT c.nom FROM Mod_Crit mc JOIN Critere c ON c.id = mc.idCrit JOIN Model m ON m.id = mc.idMod WHERE m.nom = 'ESCARPIN'")))
        Run(New cImportArticle)
        ' Only three of ids 1 to 4 exist, because id 3 comes from the record with status 1.
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM Article WHERE id IN (1, 2, 3, 4)")))
        ' The article with id 2 is expected to get the second colour of the first category.
        Assert.Equal("BLANC", CStr(Scalar("SELECT couleur FROM ArtInfo WHERE idArt = 2")))
        Assert.Equal("CABAS", CStr(Scalar("SELECT nomMod FROM ArtInfo WHERE idArt = 4")))
        Run(New cImportArticle, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Article WHERE id IN (1, 2, 4)")))
    End Sub

    ''' <summary>
    ''' A full stock import per store, then a partial one from import.ctl. The partial run is
    ''' stopped once, then run to completion.
    ''' </summary>
    <Fact>
    Public Sub J16_StocksFullThenPartialFromImportCtl()
        Run(New cImportMagasin)
        Run(New cImportStock)
        Dim paris As Integer = commonFunc.MagIdFromPos(1), lyon As Integer = commonFunc.MagIdFromPos(2)
        ' Article 1 in store 1 gets the quantity 5 written in stock1.dat.
        Assert.Equal(5, CInt(Scalar("SELECT quantite FROM StockMag WHERE idArt = 1 AND idMag = " & paris)))
        Assert.Equal(2, CInt(Scalar("SELECT quantite FROM StockMag WHERE idArt = 4 AND idMag = " & lyon)))
        Assert.Equal(49.9, CDbl(Scalar("SELECT prixVente FROM StockMag WHERE idArt = 2 AND idMag = " & paris)), 2)
        ' No stock row for article 3, whose stockref record has status 1.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StockMag WHERE idArt = 3")))
        ' Opening with FileShare.None throws if the import still holds stockref.dat open, so
        ' disposing it at once proves the file was released.
        File.Open(Path.Combine(dir, "stockref.dat"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose() ' refermé par l'import
        ' The control record carries quantity 9 for article 1 and ends with store number 2.
        WriteFile("import.ctl", 86, New Rec().I32(0).S("0A0AAAA", 7).S("ESCARPIN", 20).I32(1).S("CUIR|", 20).I16(9).R(39.9).R(0).R(20).R(20).I16(2))
        importMgr.isPartial = True
        Dim lsv As New ListView
        ' Display fills the list view from the control file; its second column shows the database
        ' id of the store.
        Call New cImportStock().Display(lsv, New C1.Win.C1FlexGrid.C1FlexGrid)
        Assert.Equal(CStr(lyon), lsv.Items(0).SubItems(1).Text) ' magasin n° 2 du fichier
        importMgr.stopNow = True ' arrêté : import.ctl refermé et gardé
        Run(New cImportStock)
        ' After the stopped run import.ctl must still exist and must not be held open; the
        ' exclusive open throws otherwise.
        File.Open(Path.Combine(dir, "import.ctl"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        importMgr.stopNow = False
        Run(New cImportStock)
        Assert.Equal(9, CInt(Scalar("SELECT quantite FROM StockMag WHERE idArt = 1 AND idMag = " & lyon)))
        ' A run that completes removes the control file.
        Assert.False(File.Exists(Path.Combine(dir, "import.ctl")))
        Run(New cImportStock, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StockMag")))
    End Sub

    ''' <summary>
    ''' Each alarm file belongs to one store and holds 2-byte records after a blank first record.
    ''' The log shows one created count per file: 2 for the file with two values, including the
    ''' zero, and 1 for the other.
    ''' </summary>
    <Fact>
    Public Sub J17_AlarmThresholdsPerStore()
        WriteFile("alarm1.dat", 2, New Rec(), New Rec().I16(4), New Rec().I16(0))
        WriteFile("alarm2.dat", 2, New Rec(), New Rec().I16(6))
        Run(New cImportMagasin)
        Dim alarm As New cImportAlarm, log As New List(Of String)
        ' Attached before Run, so this list also gets the lines below Fatal that Run's own handler
        ' does not keep.
        AddHandler alarm.AddWarningLine, Sub(t, l) log.Add(t)
        Run(alarm)
        Assert.Equal({"Nombre d'enregistrements créés: 2", "Nombre d'enregistrements créés: 1"}, log.Where(Function(t) t.Contains("créés")).ToArray())
        Assert.Equal(4, CInt(Scalar("SELECT alarm1 FROM StockMag WHERE idArt = 1 AND idMag = " & commonFunc.MagIdFromPos(1))))
        Assert.Equal(6, CInt(Scalar("SELECT alarm1 FROM StockMag WHERE idArt = 1 AND idMag = " & commonFunc.MagIdFromPos(2))))
    End Sub

    <Fact>
    Public Sub J35_CustomersWithCountriesAndPaymentModes()
        ' Checks the customer fields: postal code, resale code, country, payment mode and payment
        ' terms.
        WriteClients()
        Run(New cImportClient)
        ' The expected postal code comes from the second address field, "69002LYON", not from the
        ' first one, "69001LYON".
        Assert.Equal("69002", CStr(Scalar("SELECT code_postal FROM FournMag WHERE raison_sociale = 'CLIENT A'")))
        Assert.Equal(5, CInt(Scalar("SELECT codeRevente FROM FournMag WHERE raison_sociale = 'CLIENT A'")))
        Assert.Equal("FRANCE", CStr(Scalar("SELECT p.nom FROM FournMag f JOIN Pays p ON p.id = f.idPays WHERE f.raison_sociale = 'CLIENT A'")))
        ' "VIREMENT" exists exactly once as a payment mode.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM ModeReglClient WHERE nom = 'VIREMENT'")))
        ' modeRegl ends with the two 16-bit values 30 and 10 written after the customer's payment
        ' text.
        Assert.EndsWith("|30|10", CStr(Scalar("SELECT modeRegl FROM FournMag WHERE raison_sociale = 'CLIENT A'")))
    End Sub

    Private Sub WriteClients()
        ' Country file: the name is in lower case, and twenty 76-byte line slots follow, two of
        ' them filled; the customer test expects the country row as "FRANCE".
        WriteFile("pays.dat", 1545, New Rec().I16(1).S("france", 20).I16(2).Slots(20, 75, "LIGNE 1", "LIGNE 2"))
        ' Twenty payment mode slots, two filled, followed by their count.
        WriteFile("reglemt.dat", 506, New Rec().Slots(20, 20, "CHEQUE", "VIREMENT").I16(2))
        ' The customer's payment text is lower-case "cheque" while the mode file holds upper case;
        ' 16-bit values 30 and 10 follow it.
        WriteFile("client.dat", 567, New Rec().I32(0).S("CLIENT A", 20).S("SOCIETE A", 20).C("N").S("FRANCE", 20).S("EUR", 10).S("", 29).S("", 29).S("69001LYON", 29) _
                  .S("3 QUAI", 29).S("", 29).S("69002LYON", 29).S("04", 20).S("", 20).S("", 20).C("2").R(5).R(2).S("FR12", 20).S("", 17).S("MME A", 20).S("CL1", 15) _
                  .S("cheque", 20).I16(30).I16(10).R(100).R(0).S("DOM", 20).S("", 15).S("", 7).S("", 5).I16(0).I32(0).S("", 30).S("", 30))
    End Sub

    ''' <summary>
    ''' Each wholesale price record holds five reals (30 bytes). Two records after the blank one
    ''' give two created rows, and the fourth real becomes pr4.
    ''' </summary>
    <Fact>
    Public Sub J36_WholesalePricesAndDelete()
        WriteFile("pvgros.dat", 30, New Rec(), New Rec().R(10).R(20).R(30).R(40).R(50), New Rec().R(1.5).R(0).R(0).R(0).R(0))
        Dim imp As New cImportPrixGros, log As List(Of String) = Created(imp)
        Run(imp)
        Assert.Equal({"Nombre d'enregistrements créés: 2"}, log)
        Assert.Equal(40.0, CDbl(Scalar("SELECT pr4 FROM PrixRevente WHERE idArt = 1")), 2)
        Assert.Equal(1.5, CDbl(Scalar("SELECT pr1 FROM PrixRevente WHERE idArt = 2")), 2)
        Run(New cImportPrixGros, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM PrixRevente")))
    End Sub
    ''' <summary>Magasins importés (positions 1 et 2), puis le composant ; renvoie l'id du magasin 1.</summary>
    Private Function RunWithStores(ByVal c As cBaseImport) As Integer
        ' Store positions 1 and 2 must exist before any per-store file (names ending in 1 or 2)
        ' can be matched to a store.
        Run(New cImportMagasin)
        Run(c)
        Return commonFunc.MagIdFromPos(1)
    End Function

    ''' <summary>
    ''' The record gives only the day. The salesperson text is split into a first name and an
    ''' initial, with an empty last name, and the statistics row is tied to store 1.
    ''' </summary>
    <Fact>
    Public Sub J25_SalespersonStatsWithTheDayOfTheFileMonth()
        WriteFile("vd03241.sta", 76, New Rec().S("15", 10).R(300).R(10).I16(4).I16(6).S("MARIE D.", 20).R(280).I16(3).I16(5))
        Dim mag As Integer = RunWithStores(New cImportStatVendeur)
        Assert.Equal(300.0, CDbl(Scalar("SELECT s.totVente FROM StatVendeur s JOIN Vendeur v ON v.id = s.idVendeur WHERE v.nom = '' AND v.prenom = 'MARIE' AND v.initiale = 'D' AND s.date = '15/03/2024' AND s.idMag = " & mag)), 2)
        Run(New cImportStatVendeur, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StatVendeur")))
    End Sub

    ''' <summary>
    ''' The second record carries nothing but its date, so only one statistics day is created.
    ''' </summary>
    <Fact>
    Public Sub J26_StoreStatsSkipEmptyDays()
        WriteFile("jt03241.sta", 99, New Rec().S("14/03/24", 10).R(119.6).R(50).R(5).R(0).R(60).R(40).R(19.6).R(0).R(3).R(4).R(100).I16(2).I16(3), New Rec().S("15/03/24", 10))
        Dim imp As New cImportStatMag, log As List(Of String) = Created(imp)
        Dim mag As Integer = RunWithStores(imp)
        Assert.Equal({"Nombre d'enregistrements créés: 1"}, log)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM StatMag WHERE idMag = " & mag)))
        Assert.Equal(100.0, CDbl(Scalar("SELECT totVenteHT FROM StatMag WHERE date = '14/03/2024' AND idMag = " & mag)), 2)
        Run(New cImportStatMag, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StatMag")))
    End Sub

    ''' <summary>
    ''' A partial import over the file's month is expected to replace the month's rows rather than
    ''' add to them, so the sum stays 1500.
    ''' </summary>
    <Fact>
    Public Sub J27_TargetsPartialImportReplacesTheMonth()
        WriteFile("ob03241.sta", 17, New Rec().S("01/03/2024", 10).R(1500), New Rec().S("08/03/2024", 10).R(0))
        Dim mag As Integer = RunWithStores(New cImportObjectif)
        importMgr.isPartial = True : importMgr.dateStart = #3/1/2024# : importMgr.dateStop = #3/31/2024#
        Run(New cImportObjectif)
        Assert.Equal(1500.0, CDbl(Scalar("SELECT SUM(montant) FROM Objectif WHERE idMag = " & mag)), 2)
        Run(New cImportObjectif, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Objectif")))
    End Sub

    ''' <summary>
    ''' Both trace records of store 1 are kept, and the negative amount keeps its operation text.
    ''' </summary>
    <Fact>
    Public Sub J28_TracesOfAStore()
        WriteFile("trace1.dat", 44, New Rec().C("C").S("02/03/2024", 10).R(12.5).S("VENTE", 25), New Rec().C("C").S("05/03/2024", 10).R(-3).S("RETOUR", 25))
        Dim mag As Integer = RunWithStores(New cImportTrace)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM [Log] WHERE idMag = " & mag)))
        Assert.Equal("RETOUR", CStr(Scalar("SELECT operation FROM [Log] WHERE montant < 0 AND idMag = " & mag)))
        Run(New cImportTrace, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM [Log]")))
    End Sub

    ''' <summary>
    ''' Deletes first so that TypeRemise holds its single remaining row. Message records then map by
    ''' position, and the second one becomes id 2.
    ''' </summary>
    <Fact>
    Public Sub J29_DiscountMessagesByPosition()
        Run(New cImportMsgRemise, True)
        WriteFile("mesrem.dat", 31, New Rec().S("SOLDES", 30), New Rec().S("FIDELITE", 30))
        Run(New cImportMsgRemise)
        Assert.Equal("FIDELITE", CStr(Scalar("SELECT nom FROM TypeRemise WHERE id = 2")))
        Run(New cImportMsgRemise, True)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM TypeRemise")))
    End Sub

    ''' <summary>
    ''' One expense record for store 1; motif and amount must reach the Depense row.
    ''' </summary>
    <Fact>
    Public Sub J31_ExpensesOfAStore()
        WriteFile("depens1.dat", 44, New Rec().C("C").S("04/03/2024", 10).R(25.5).S("TIMBRES", 25))
        Dim mag As Integer = RunWithStores(New cImportDepense)
        Assert.Equal("TIMBRES", CStr(Scalar("SELECT motif FROM Depense WHERE montant = 25.5 AND idMag = " & mag)))
        Run(New cImportDepense, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Depense")))
    End Sub

    ''' <summary>
    ''' Credit note and deposit files of store 1; the customer name becomes name, underscore,
    ''' number, and the idArt column tells them apart (−1 for the credit note, 0 for the deposit).
    ''' </summary>
    <Fact>
    Public Sub J32_CreditNotesAndDeposits()
        WriteFile("avoir1.dat", 44, New Rec().S("A12", 10).R(30).S("DURAND", 15).S("01/03/2024", 10))
        WriteFile("acomp1.dat", 44, New Rec().S("C7", 10).R(50).S("MARTIN", 15).S("02/03/2024", 10))
        Dim mag As Integer = RunWithStores(New cImportAvAc)
        Assert.Equal(-1, CInt(Scalar("SELECT idArt FROM AvAc WHERE client = 'DURAND_A12' AND idMag = " & mag)))
        Assert.Equal(0, CInt(Scalar("SELECT idArt FROM AvAc WHERE client = 'MARTIN_C7' AND idMag = " & mag)))
        Run(New cImportAvAc, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM AvAc")))
    End Sub

    <Fact>
    Public Sub J33_LabelQueue()
        WriteFile("etiq1.dat", 74, New Rec().S("0A0AAAA", 7).R(10).S("ESCARPIN", 20).I32(1).S("CUIR|", 20).I16(2).R(49.9).R(39.9))
        Dim mag As Integer = RunWithStores(New cImportEtiq)
        Assert.Equal(2, CInt(Scalar("SELECT quantite FROM EtiqPrintQueue WHERE idArt = 1 AND idMag = " & mag)))
        Run(New cImportEtiq, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM EtiqPrintQueue")))
    End Sub
    ''' <summary>Bon (bl/bi, 4575 o) : lignes (qte, pa, pv, article) parmi 250 de 18 octets.</summary>
    Private Shared Function Bon(ByVal num As String, ByVal fourn As String, ByVal montant As Double, ParamArray lignes() As Integer) As Rec
        ' Header sizes: 11 + 11 + 26 + 18 + 1 + 2 = 69 bytes. The line count is half the pairs,
        ' and line slots are 18 bytes (quantity, two reals, article).
        Dim r As Rec = New Rec().S(num, 10).S("05/03/2024", 10).S(fourn, 25).R(montant).R(0).R(0).Z(1).I16(lignes.Length \ 2)
        For k As Integer = 0 To lignes.Length - 1 Step 2
            ' Pairs are (article, quantity) but are written quantity first. For example,
            ' Bon("BL1", …, 1, 2, 2, 1) gives article 1 × 2 and article 2 × 1.
            r.I16(lignes(k + 1)).R(10).R(20).I32(lignes(k))
        Next
        ' Unused line slots are zero-filled up to 250, then a final real: 69 + 250 × 18 + 6 = 4575
        ' bytes.
        Return r.Z((250 - lignes.Length \ 2) * 18).R(1)
    End Function

    ''' <summary>
    ''' Articles need models, and models need the base data, so the three runs must keep this order.
    ''' </summary>
    Private Sub ImportArticles()
        ImportBase()
        Run(New cImportModele)
        Run(New cImportArticle)
    End Sub

    ''' <summary>
    ''' One delivery note and one return note. A partial re-import over the month must leave the
    ''' counts unchanged, even with an extra ImportLivr row whose file key holds letters.
    ''' </summary>
    <Fact>
    Public Sub J19_DeliveryNotesWithLinesAndPartialReplace()
        Run(New cImportBL, True)
        ImportArticles()
        ' The second note has a negative amount and one line, so 3 lines in total and a return at
        ' position −2.
        WriteFile("bl03241.dat", 4575, Bon("BL1", "FOURN UN", 100, 1, 2, 2, 1), Bon("BR1", "FOURN DEUX", -50, 4, 1))
        Run(New cImportBL)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM ImportLivr WHERE fichier = '03241' AND bonClient = 0")))
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM LigneLivr WHERE idLivr IN (SELECT idLivr FROM ImportLivr)")))
        Assert.Equal(CInt(Syvoza.slBase.TypeBonLivraison.Retour), CInt(Scalar("SELECT l.type FROM Livraison l JOIN ImportLivr i ON i.idLivr = l.id WHERE i.pos = -2")))
        ' Another store's file key holds letters; the partial replace still finds its own notes.
        Scalar("INSERT INTO ImportLivr (fichier, pos, idLivr, bonClient) VALUES ('0324AB', 1, 0, 0)")
        importMgr.isPartial = True : importMgr.dateStart = #3/1/2024# : importMgr.dateStop = #3/31/2024#
        Run(New cImportBL)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Livraison WHERE id IN (SELECT idLivr FROM ImportLivr)")))
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM LigneLivr WHERE idLivr IN (SELECT idLivr FROM ImportLivr)")))
        ' Deleting delivery notes is expected to empty ImportLivr completely.
        Run(New cImportBL, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ImportLivr")))
    End Sub

    ''' <summary>
    ''' The supplier text "par ref(CASSE)" makes an internal note by reference, with the text in
    ''' parentheses stored as its observation.
    ''' </summary>
    <Fact>
    Public Sub J20_InternalNoteByReference()
        Run(New cImportBL, True)
        ImportArticles()
        WriteFile("bi03241.dat", 4575, Bon("I12p", "par ref(CASSE)", 20, 1, 1))
        Run(New cImportBLInterne)
        Assert.Equal("CASSE", CStr(Scalar("SELECT l.obs FROM Livraison l JOIN ImportLivr i ON i.idLivr = l.id WHERE i.pos = 1 AND i.fichier = '03241'")))
        Assert.Equal(CInt(Syvoza.slBase.TypeBonLivraison.ParReference), CInt(Scalar("SELECT l.type FROM Livraison l JOIN ImportLivr i ON i.idLivr = l.id WHERE i.pos = 1")))
    End Sub
    ''' <summary>Commande fournisseur (cm, 8417 o) : lignes (article, qte) parmi 400 de 20 octets, puis 10 observations.</summary>
    Private Shared Function Com(ByVal num As String, ParamArray lignes() As Integer) As Rec
        ' Header sizes: 10 + 1 + 11 + 11 + 26 + 16 + 30 + 2 = 107 bytes. Line slots are 20 bytes.
        Dim r As Rec = New Rec().S(num, 9).C("A").S("02/03/2024", 10).S("09/03/2024", 10).S("FOURN UN", 25).S("", 15).R(0).R(0).R(0).R(0).R(0).I16(lignes.Length \ 2)
        For k As Integer = 0 To lignes.Length - 1 Step 2
            ' The quantity is written twice, into the first two 16-bit fields of the slot.
            r.I16(lignes(k + 1)).I16(lignes(k + 1)).R(10).R(20).I32(lignes(k))
        Next
        ' 107 + 400 × 20 = 8107 bytes, plus one 31-byte observation makes 8138. Bytes zero-fills
        ' the other nine observations up to 8417.
        Return r.Z((400 - lignes.Length \ 2) * 20).S("LIVRER LE MATIN", 30)
    End Function

    ''' <summary>
    ''' Order C1 sums to 5 + 3 = 8. Order C2 names only article 999, which does not exist: it is
    ''' expected to get no lines and no fatal warning, since Run fails on any.
    ''' </summary>
    <Fact>
    Public Sub J18_OrdersWithLinesAndUnknownArticleSkipped()
        Run(New cImportBC, True)
        ImportArticles()
        WriteFile("cm03241.dat", 8417, Com("C1", 1, 5, 2, 3), Com("C2", 999, 1))
        Dim mag As Integer = commonFunc.MagIdFromPos(1)
        Run(New cImportBC)
        Assert.Equal(8, CInt(Scalar("SELECT SUM(l.quantiteCom) FROM LigneCom l JOIN Commande c ON c.id = l.idCom WHERE c.numero = 'C1' AND c.idMag = " & mag)))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM LigneCom l JOIN Commande c ON c.id = l.idCom WHERE c.numero = 'C2'")))
        Assert.StartsWith("LIVRER LE MATIN", CStr(Scalar("SELECT obs FROM Commande WHERE numero = 'C1' AND idMag = " & mag)))
        Run(New cImportBC, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Commande WHERE comretro = 0")))
    End Sub
    ''' <summary>Ligne de statistique d'achat ou de vente (sa/sv, 105 o, en-tête) du 15/03/2024.</summary>
    Private Shared Function Stat(ByVal num As Integer, ByVal code As String, ByVal model As String, ByVal champ As String, ByVal qte As Integer) As Rec
        ' Sizes add up to exactly 105 bytes. The record carries an integer date, the hour 1030,
        ' which the sales test reads back as text, a salesperson text and a quantity.
        Return New Rec().I32(0).I32(num).R(49.9).R(0).R(20).S(code, 7).S(model, 20).I32(240315).I16(1030).S("MARIE D.", 20).I16(qte).S(champ, 20)
    End Function

    ''' <summary>
    ''' Three purchase records after the blank one give three created rows. A record whose number
    ''' does not match its article is expected under idArt −2, and an unknown model under idArt −9
    ''' with a hidden model.
    ''' </summary>
    <Fact>
    Public Sub J23_PurchaseStatsMarkNewModelsAndMismatchedArticles()
        ImportArticles()
        WriteFile("sa03241.dat", 105, New Rec(), Stat(1, "0A0AAAA", "ESCARPIN", "CUIR|", 4), Stat(2, "0A0AAAA", "ESCARPIN", "CUIR|", 1), Stat(9, "0A0AABB", "BOTTE", "", 2))
        Dim imp As New cImportStatAchat, log As List(Of String) = Created(imp)
        Run(imp)
        Assert.Equal({"Nombre d'enregistrements créés: 3"}, log)
        Dim mag As Integer = commonFunc.MagIdFromPos(1)
        ' Record 1 matches article 1 and keeps its quantity 4.
        Assert.Equal(4, CInt(Scalar("SELECT quantite FROM StatAchat WHERE idArt = 1 AND date = '15/03/2024' AND idMag = " & mag)))
        Assert.Equal(1, CInt(Scalar("SELECT quantite FROM StatAchat WHERE idArt = -2 AND idMag = " & mag)))
        Assert.Equal(0, CInt(Scalar("SELECT m.visible FROM StatAchat s JOIN Model m ON m.id = s.idMod WHERE s.idArt = -9")))
        Run(New cImportStatAchat, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StatAchat")))
    End Sub

    ''' <summary>
    ''' One sales record; the hour field and the salesperson are expected to reach StatVente.
    ''' </summary>
    <Fact>
    Public Sub J24_SalesStatsWithSalespersonAndHour()
        ImportArticles()
        WriteFile("sv03241.dat", 105, New Rec(), Stat(1, "0A0AAAA", "ESCARPIN", "CUIR|", 2))
        Dim imp As New cImportStatVente, log As List(Of String) = Created(imp)
        Run(imp)
        Assert.Equal({"Nombre d'enregistrements créés: 1"}, log)
        Assert.Equal("1030", CStr(Scalar("SELECT s.heure FROM StatVente s JOIN Vendeur v ON v.id = s.idVend WHERE v.prenom = 'MARIE' AND s.idArt = 1")))
        Run(New cImportStatVente, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM StatVente")))
    End Sub
    ''' <summary>
    ''' One loyalty card record followed by its summary values and one purchase detail. The test
    ''' checks the postal code, the birth month value, the price of the used detail and the summary
    ''' line's quantity.
    ''' </summary>
    <Fact>
    Public Sub J34_LoyaltyCardWithPurchasesAndSummaryLine()
        Run(New cImportFidel, True)
        WriteFile("fidel1.dat", 2316, New Rec().I32(100).S("DUPONT", 20).S("JEAN", 20).S("0601", 12).S("3 RUE", 30).S("", 30).S("75001PARIS", 30) _
                  .S("01/01/2020", 10).S("12/05/1980", 10).S("", 30).I16(3).I16(5).R(250).I16(2).R(80).S("28/02/2024", 10).I16(1) _
                  .I32(7).S("10/01/2024", 10).S("CHAUSSURES", 17).S("VILLE", 20).S("NOIR", 10).S("38", 5).S("ESCARPIN", 20).R(60).R(55))
        Dim mag As Integer = RunWithStores(New cImportFidel)
        Assert.Equal("75001", CStr(Scalar("SELECT cp FROM CarteFidel WHERE id = 100 AND nom = 'DUPONT' AND idMag = " & mag)))
        Assert.Equal(512, CInt(Scalar("SELECT moisNaiss FROM CarteFidel WHERE id = 100")))
        ' The detail row marked as used takes the last real of the record, 55.
        Assert.Equal(55.0, CDbl(Scalar("SELECT pVendu FROM CarteFidelDetail WHERE idCarteFid = 100 AND utilise = 1")), 2)
        Assert.Equal(2, CInt(Scalar("SELECT qte FROM CarteFidelDetail WHERE idCarteFid = 100 AND date = '29/02/2024'")))
        Run(New cImportFidel, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM CarteFidel")))
    End Sub
    ''' <summary>Facture (fc/fi, 218 o) de montant donné, échéance au 31/03/2024, liée aux BL (numéro d'enregistrement) du fichier 03241.</summary>
    Private Shared Function Fact(ByVal num As String, ByVal montant As Double, ParamArray bls() As Integer) As Rec
        ' The second real is the amount divided by 1.2; for an amount of 120 that gives 100.
        Dim r As Rec = New Rec().S(num, 10).S("20/03/2024", 10).S("FOURN UN", 20).R(montant).R(montant / 1.2).S("31/03/2024", 10)
        ' Each linked note is a record number and a 6-character file key, 9 bytes per link.
        For Each b As Integer In bls : r.I16(b).S("03241", 6) : Next
        ' Unused links are zero-filled up to 10, then the count and ten reals, the first being the
        ' amount minus its divided part (120 − 100 = 20). The total is 66 + 90 + 2 + 60 = 218
        ' bytes.
        Return r.Z((10 - bls.Length) * 9).I16(bls.Length).R(montant - montant / 1.2).R(0).R(0).R(0).R(0).R(0).R(0).R(0).R(0).R(0)
    End Function

    ''' <summary>
    ''' An invoice links notes 1 and 2 of the same file. A partial re-import keeps a single invoice,
    ''' and deleting delivery notes also removes ImportFact.
    ''' </summary>
    <Fact>
    Public Sub J21_InvoiceLinksItsDeliveryNotesAndPartialReplaces()
        Run(New cImportBL, True)
        ImportArticles()
        WriteFile("bl03241.dat", 4575, Bon("BL1", "FOURN UN", 100, 1, 2), Bon("BL2", "FOURN UN", 40, 2, 1))
        WriteFile("fc03241.dat", 218, Fact("F1", 120, 1, 2))
        Run(New cImportBL)
        Run(New cImportFacture)
        Dim idFact As Integer = CInt(Scalar("SELECT idFact FROM ImportFact WHERE fichier = '03241' AND interne = 0"))
        ' Both delivery notes are expected to point at the imported invoice.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Livraison WHERE idFact = " & idFact)))
        Assert.Equal(120.0, CDbl(Scalar("SELECT montant FROM EchFact WHERE dateEch = '31/03/2024' AND idFact = " & idFact)), 2)
        importMgr.isPartial = True : importMgr.dateStart = #3/1/2024# : importMgr.dateStop = #3/31/2024#
        Run(New cImportFacture)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM FactureAvoir WHERE id IN (SELECT idFact FROM ImportFact WHERE fichier = '03241')")))
        Run(New cImportBL, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ImportFact")))
    End Sub
    ''' <summary>
    ''' An internal invoice with a negative amount becomes an internal credit note, and its linked
    ''' note belongs to store 2.
    ''' </summary>
    <Fact>
    Public Sub J22_InternalInvoiceLinksInternalNotes()
        Run(New cImportBL, True)
        ImportArticles()
        WriteFile("bi03241.dat", 4575, Bon("I1", "MAG LYON", 100, 1, 2))
        WriteFile("fi03241.dat", 218, Fact("FI1", -30, 1))
        Run(New cImportBLInterne)
        Run(New cImportFactureInterne)
        Dim idFact As Integer = CInt(Scalar("SELECT idFact FROM ImportFact WHERE fichier = '03241' AND interne = 1"))
        Assert.Equal(CInt(Syvoza.slBase.TypeFact.AvoirInterne), CInt(Scalar("SELECT type FROM FactureAvoir WHERE id = " & idFact)))
        Assert.Equal(commonFunc.MagIdFromPos(2), CInt(Scalar("SELECT idMag FROM Livraison WHERE idFact = " & idFact)))
    End Sub

    ''' <summary>
    ''' One customer order line of article 1 × 2. The first text field after the dates is expected
    ''' to become the customer's agent.
    ''' </summary>
    <Fact>
    Public Sub J37_CustomerOrderWithAgent()
        Run(New cImportBCClient, True)
        ImportArticles()
        WriteClients()
        Run(New cImportClient)
        Dim r As Rec = New Rec().S("CC1", 10).S("02/03/2024", 10).S("PAUL", 15).S("09/03/2024", 10).S("CLIENT A", 20).C("N").R(0).R(0).I16(1) _
            .I16(2).I16(2).R(30).I32(1).Z(249 * 14).S("URGENT", 30)
        WriteFile("cg03241.dat", 3678, r)
        Run(New cImportBCClient)
        Assert.Equal(2, CInt(Scalar("SELECT l.quantiteCom FROM LigneCom l JOIN Commande c ON c.id = l.idCom WHERE c.numero = 'CC1' AND c.comretro = 1")))
        Assert.Equal("PAUL", CStr(Scalar("SELECT a.nom FROM FournMag f JOIN Agent a ON a.id = f.idAgent WHERE f.raison_sociale = 'CLIENT A'")))
        Run(New cImportBCClient, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Commande WHERE comretro = 1")))
    End Sub

    ''' <summary>
    ''' Two customer notes, the second negative. The expected file key for customer notes is '0324',
    ''' unlike the '03241' used for supplier notes.
    ''' </summary>
    <Fact>
    Public Sub J38_CustomerDeliveryAndReturn()
        Run(New cImportBLClient, True)
        ImportArticles()
        WriteClients()
        Run(New cImportClient)
        ' Builds one note for the customer with a single line of article 2; the first real of the
        ' line is expected as PAExp.
        Dim bg = Function(num As String, montant As Double) New Rec().S(num, 10).S("06/03/2024", 10).S("CLIENT A", 20).S("CL1", 15).R(montant).Z(1).I16(1).I16(1).R(25).R(40).I32(2)
        WriteFile("bg03241.dat", 4568, bg("BLC1", 40), bg("BRC1", -40))
        Run(New cImportBLClient)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM ImportLivr WHERE fichier = '0324' AND bonClient = 1")))
        Assert.Equal(25.0, CDbl(Scalar("SELECT ll.PAExp FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr WHERE l.numero = 'BLC1'")), 2)
        Assert.Equal(CInt(Syvoza.slBase.TypeBonLivraison.BonRetour), CInt(Scalar("SELECT type FROM Livraison WHERE numero = 'BRC1'")))
        Run(New cImportBLClient, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ImportLivr WHERE bonClient = 1")))
    End Sub
    ''' <summary>
    ''' A customer invoice that lists no notes is expected to get a generated note named after it,
    ''' holding its free line "REPARATION".
    ''' </summary>
    <Fact>
    Public Sub J39_CustomerInvoiceWithoutNotesGetsAFreeLineNote()
        Run(New cImportBLClient, True)
        ImportBase()
        WriteClients()
        Run(New cImportClient)
        WriteFile("fg03241.dat", 1093, New Rec().S("FC1", 10).S("20/03/2024", 10).S("CLIENT A", 20).S("CL1", 15).R(60).R(50).S("", 10).Z(80).I16(0) _
                  .R(10).R(0).R(0).R(0).R(0).R(0).R(0).R(0).R(0).R(0).S("", 20).C("N").I16(0).S("", 20).I16(0).I16(0).S("", 15).C("P").S("", 20) _
                  .I16(2).S("REPARATION", 30).R(30).Z(19 * 39).I16(1))
        Run(New cImportFactureClient)
        Dim idFact As Integer = CInt(Scalar("SELECT idFact FROM ImportFact WHERE bonClient = 1 AND fichier = '03241'"))
        Assert.Equal(1, CInt(Scalar("SELECT etat FROM FactureAvoir WHERE id = " & idFact)))
        Assert.Equal("REPARATION", CStr(Scalar("SELECT ll.libelle FROM LigneLivrLibre ll JOIN Livraison l ON l.id = ll.idLivr WHERE l.numero = 'F_FC1' AND l.idFact = " & idFact)))
        Run(New cImportBLClient, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ImportFact WHERE bonClient = 1")))
    End Sub
    ''' <summary>
    ''' Till files for store 1. The file with two identical tickets is expected to give two tickets
    ''' and the CB payments summed (2 × 19.9 = 39.8). A second run keeps one till row, and delete
    ''' empties the table.
    ''' </summary>
    <Fact>
    Public Sub J30_TillDayWithTicketsAndPayments()
        ' Payments use 24-byte slots: a 10-character name, a type byte (1 or 3), then two reals;
        ' three empty slots follow the two filled ones.
        Dim t As Rec = New Rec().I32(1).I16(1).I32(1).R(49.9).R(0).I16(0).R(20).R(10).Z(19 * 30).I16(2) _
            .S("ESPECES", 10).C(ChrW(1)).R(30).R(0).S("CB", 10).C(ChrW(3)).R(19.9).R(0).Z(3 * 24)
        ' The same ticket is written twice, so counts and sums double while each line stays
        ' identical.
        WriteFile("sc03241.15", 728, t, t)
        WriteFile("sc03241", 728, t)
        Dim mag As Integer = RunWithStores(caisseClass)
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM Ticket t JOIN Caisse c ON c.id = t.idCaisse WHERE c.date = '15/03/2024' AND c.idMag = " & mag)))
        Assert.Equal(39.8, CDbl(Scalar("SELECT SUM(r.montant) FROM TicketReglement r JOIN Ticket t ON t.id = r.idTicket JOIN Caisse c ON c.id = t.idCaisse WHERE r.idTypeRegl = 3 AND c.idMag = " & mag)), 2)
        ' Lines are read in id order and the first one is returned: ticket number, article,
        ' quantity, sale price and purchase price, joined with "|".
        Assert.Equal("1|1|1|49.9|10", CStr(Scalar("SELECT CAST(t.numero AS varchar(5)) + '|' + CAST(l.idArt AS varchar(5)) + '|' + CAST(l.quantite AS varchar(5)) + '|' + CAST(CAST(l.prixVente AS float) AS varchar(10)) + '|' + CAST(CAST(l.prixAchat AS float) AS varchar(10)) FROM TicketLigne l JOIN Ticket t ON t.id = l.idTicket JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = " & mag & " ORDER BY l.id")))
        Assert.Equal(2, New Syvoza.slCaisse.cCaisseInfo(CInt(Scalar("SELECT id FROM Caisse WHERE idMag = " & mag))).nbrVentes)
        ' Importing the same day again is expected to replace the till instead of adding a second
        ' one.
        Run(caisseClass)
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM Caisse WHERE idMag = " & mag)))
        Run(caisseClass, True)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Caisse")))
    End Sub
End Class
