' Reads fixed-length delivery-note records (CLiv) from the files in defs.pieceDir. Display uses
' them to preview a three-level tree grid, and Import writes them to the database through stored
' procedures. Both paths walk the files with InitMultipleFiles/OpenNextFile, read records with
' FileGet, classify each bon the same way from its supplier text and modeImport, and parse its
' lines with FillLivDet. Import builds three procedure objects that FillLivraisonRow and DeleteBL
' use, so those two only work inside an Import run. Per-record values such as idMag, idFourn,
' typeBon, motif and montant are kept in fields so that Import can hand them to FillLivraisonRow.
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Syvoza.slConnect
Imports Syvoza.slTools
Imports Syvoza.slBase

Public Class cBaseImportBL
    Inherits cBaseImport

    ''' <summary>
    ''' Selects how records are read. Fournisseur treats each bon as an external delivery or return.
    ''' Interne recognises the "par ref" and "interne" prefixes and a trailing "p" on the number,
    ''' and stores positive positions in the import link.
    ''' </summary>
    Protected Enum ModeImportEnum
        Fournisseur
        Interne
    End Enum

    ''' <summary>
    ''' Starts as Fournisseur, the enum's zero value; the mode branches in Display, Import,
    ''' FillLivraisonRow and DeleteBL all read it.
    ''' </summary>
    Protected modeImport As ModeImportEnum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Describes what Delete wipes, matching its two procedures.
        deleteDesc = "BL, BR, Factures, Avoirs"
        ' Length of one CLiv record, the unit in which the piece files are read.
        recordLength = Len(New CLiv())
        ' DeleteBL filters this view to find the bons previously imported from a file.
        Me.dvImportLiv.Sort = "idLivr"
        ' With this off, Import reports a missing store or a failing record and carries on with
        ' the next file or record instead of ending the run; the flag lives on the shared import
        ' manager.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Per-record state set while a bon is classified in Import and read by FillLivraisonRow;
    ''' Display fills the same fields for its grid.
    ''' </summary>
    Private idMag As Integer
    Private idFourn As Integer
    Private nomFourn As String
    Private typeBon As TypeBonLivraison
    Private motif As String
    ''' <summary>
    ''' Positive for returns as well: a negative supplier amount is flipped in sign when the bon is
    ''' classified as a return.
    ''' </summary>
    Private montant As Double

    ''' <summary>
    ''' Builds a preview tree without writing to the database. Each file gets a level-0 row, each
    ''' bon a level-1 row and each line a level-2 row. nbrBon is the running grid row index, not a
    ''' bon count, and every inserted row advances it. Rows in error are styled, and so is their
    ''' file row.
    ''' </summary>
    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        ' si c'est un fournisseur inconnu, ne pas compter le bon valide
        Dim livr As New CLiv(), pRow As Integer, lrow As Integer
        ' When checkDataOnDisplay is on, this procedure is run for each line to count the articles
        ' with that id; a count of 0 marks the article as missing.
        Dim spCheckArt As cProcExec = New cProcExec("Import_CheckArt")
        Dim nbrBon As Integer = 0, nbrLigne As Integer, lignes As Integer, libType As String = ""
        Dim pseudoLivr As Boolean, referenced As Boolean, bonClient As String, num As String
        Dim livDet As New ArrayList, det As CLigneLiv
        Dim validBonCount As Integer = 0

        lsvResult.Visible = False
        Me.Display(fgResult)
        ' This early exit disposes the procedure itself because the common cleanup at the end is
        ' skipped.
        If Not Me.InitMultipleFiles(defs.pieceDir) Then
            spCheckArt.Dispose()
            Exit Sub
        End If

        With fgResult
            ' The three row levels share this column layout: file rows use 0 and 4, bon rows use 0
            ' to 13, and line rows use 0 and 14 to 17.
            .Cols.Count = 18
            .Cols(0).Caption = "fichier" : .Cols(0).TextAlign = TextAlignEnum.LeftTop
            .Cols(1).Caption = "idMag"
            .Cols(2).Caption = "type"
            .Cols(3).Caption = "numero"
            .Cols(4).Caption = "date"
            .Cols(5).Caption = "Pointe"
            .Cols(6).Caption = "fourn"
            .Cols(7).Caption = "Motif"  ' 08/02/2012
            .Cols(8).Caption = "montant"
            .Cols(9).Caption = "venttot"
            .Cols(10).Caption = "remise"
            .Cols(11).Caption = "Consulté"
            .Cols(12).Caption = "com. retro"
            .Cols(13).Caption = "nbr li"
            .Cols(14).Caption = "qte"
            .Cols(15).Caption = "pa"
            .Cols(16).Caption = "pv"
            .Cols(17).Caption = "code B"
            .BeginUpdate()
            Try
                ' Parameters are declared once; each line then only changes idArt and reads back
                ' count.
                If defs.importMgr.checkDataOnDisplay Then
                    spCheckArt.AddParam("idArt", 0)
                    spCheckArt.AddParam("count", 0, ParameterDirection.InputOutput)
                End If
                While Me.OpenNextFile()
                    ' A negative id means no store matched the file name. With checking on, this
                    ' ends the whole display, not just this file.
                    Me.idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                    If defs.importMgr.checkDataOnDisplay AndAlso Me.idMag < 0 Then
                        Me.DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", Me.currentFileName, vbCrLf) & _
                            vbCrLf & "Traitement des bons de livraison/retour interrompu.", defs.warningLevelEnum.Fatal)
                        Exit While
                    End If
                    nbrBon += 1
                    .Rows.InsertNode(nbrBon, 0)
                    Dim txt As String = IO.Path.GetFileName(Me.currentFileName)
                    .Item(nbrBon, 0) = txt
                    txt = cTools.SubstringBefore(txt, ".")
                    ' The date column comes from the file name without its extension: characters
                    ' 2-3 are read as a month number and 4-5 are appended as they are, so
                    ' "AB0312.DAT" gives the name of month 3 followed by "12". A shorter name or a
                    ' non-numeric month throws and ends the display through the outer handler.
                    .Item(nbrBon, 4) = MonthName(CType(txt.Substring(2, 2), Integer), False) & " " & txt.Substring(4, 2)
                    ' pRow keeps the file row so an error in any of its bons can flag it; lignes
                    ' numbers the bons within the file.
                    pRow = nbrBon : currentRecordNumber = 1 : lignes = 0
                    Try
                        While True
                            ' Reads the next record in sequence. The loop has no end test of its
                            ' own: it ends through the IOException handler below, a stop request
                            ' or another exception.
                            FileGet(currentFileNum, livr)
                            Me.DoStepProgress(-1)
                            ' Despite its name, referenced marks a bon as invalid because of an
                            ' unknown supplier or unreadable lines; it is reset for each record
                            ' along with motif.
                            referenced = False : motif = "" : montant = commonFunc.RealToDouble(livr.montant)
                            ' A zero supplier length marks an erased record. It is shown as a bare
                            ' bon row and never counted as valid.
                            If livr.sFourn = 0 Then

                                nbrBon += 1
                                .Rows.InsertNode(nbrBon, 1)
                                lrow = nbrBon

                                lignes += 1
                                .Item(nbrBon, 0) = "Bon " & CStr(lignes)
                                .Item(nbrBon, 2) = "Effacé"

                            Else

                                ' sFourn and the other s-prefixed lengths say how many characters
                                ' of each fixed-width text field are meaningful.
                                nomFourn = livr.fourn.Substring(0, livr.sFourn)
                                idFourn = 0
                                ' Only Interne mode with at least seven characters checks the
                                ' prefixes; a match makes the store its own supplier.
                                If modeImport = ModeImportEnum.Interne And livr.sFourn >= 7 Then
                                    If nomFourn.ToLower.Substring(0, 7) = "par ref" Then
                                        libType = "B.C.S.R."
                                        ' The text after the prefix is expected to have one
                                        ' wrapping character at each end, and both are dropped:
                                        ' "par ref(abc)" gives "abc".
                                        motif = nomFourn.Substring(7, livr.sFourn - 7)
                                        motif = motif.Substring(1, motif.Length - 2)
                                        idFourn = idMag
                                    ElseIf nomFourn.ToLower.Substring(0, 7) = "interne" Then
                                        libType = "B.I."
                                        ' Reads livr.fourn rather than nomFourn; the text is the
                                        ' same because nomFourn is its first sFourn characters.
                                        motif = livr.fourn.Substring(7, livr.sFourn - 7)
                                        motif = motif.Substring(1, motif.Length - 2)
                                        idFourn = idMag
                                    End If
                                End If
                                Dim interne As Integer
                                ' Zero means no prefix matched, so the supplier is looked up by
                                ' its normalized name. The lookup also returns the interne flag.
                                If idFourn = 0 Then
                                    Me.NormalizeString(nomFourn)
                                    idFourn = commonFunc.FournMagIdFromName(nomFourn, interne)
                                    If idFourn = -1 Then
                                        Me.DoAddWarning("Fournisseur " & nomFourn & " non trouvé dans la base. Bon " & _
                                            livr.num.Substring(0, livr.sNum).Trim() & " invalide.", defs.warningLevelEnum.Information)
                                        referenced = True
                                    Else
                                        If modeImport = ModeImportEnum.Interne Then
                                            ' interne = 2 from the lookup marks an internal
                                            ' return; any other value is treated as an order.
                                            If interne = 2 Then
                                                libType = "B.R.I."
                                            Else
                                                libType = "B.C.S."
                                            End If
                                        Else
                                            ' In supplier mode the sign of the amount separates
                                            ' returns from deliveries: -150.0 becomes a B.R. of
                                            ' 150.0.
                                            If montant < 0 Then
                                                libType = "B.R."
                                                montant = -montant
                                            Else
                                                libType = "B.L"
                                            End If
                                        End If
                                    End If
                                End If

                                If modeImport = ModeImportEnum.Interne Then
                                    ' In Interne mode the first character of the number is
                                    ' dropped, and a trailing "p" marks the bon as pointed:
                                    ' "X123P" gives "123" and "1", while "X123" gives "123" and
                                    ' "0". Supplier mode keeps the whole number and shows "." in
                                    ' that column.
                                    If livr.num.ToLower.Substring(livr.sNum - 1, 1) = "p" Then
                                        num = livr.num.Substring(1, livr.sNum - 2)
                                        bonClient = "1"
                                    Else
                                        num = livr.num.Substring(1, livr.sNum - 1)
                                        bonClient = "0"
                                    End If
                                Else
                                    num = livr.num.Substring(0, livr.sNum)
                                    bonClient = "."
                                End If

                                nbrBon += 1
                                ' Level-1 node for the bon, under the current file.
                                .Rows.InsertNode(nbrBon, 1)
                                lrow = nbrBon

                                lignes += 1
                                .Item(nbrBon, 0) = "Bon " & CStr(lignes)
                                .Item(nbrBon, 1) = idMag : .Item(nbrBon, 2) = libType
                                .Item(nbrBon, 3) = num
                                .Item(nbrBon, 4) = livr.LivDate.Substring(0, livr.sLivDate)
                                .Item(nbrBon, 5) = bonClient
                                ' A "par ref" bon has the store itself as supplier, so the
                                ' supplier column is left blank.
                                If libType = "B.C.S.R." Then
                                    .Item(nbrBon, 6) = ""
                                Else
                                    .Item(nbrBon, 6) = nomFourn
                                End If
                                .Item(nbrBon, 7) = motif    ' 08/02/2012
                                .Item(nbrBon, 8) = montant
                                .Item(nbrBon, 9) = commonFunc.RealToDouble(livr.venttot)
                                .Item(nbrBon, 10) = commonFunc.RealToDouble(livr.remise)
                                .Item(nbrBon, 11) = livr.consult
                                .Item(nbrBon, 12) = commonFunc.RealToDouble(livr.com)
                                .Item(nbrBon, 13) = livr.tbl
                                ' livr.tbl is the line count. A parse failure invalidates the bon,
                                ' but its header row is still shown.
                                If Not Me.FillLivDet(livDet, livr.det, livr.tbl) Then
                                    Me.DoAddWarning("Erreur de lecture des lignes du bon " & CStr(lignes), defs.warningLevelEnum.Attention)
                                    referenced = True
                                End If
                                If referenced Then
                                    ' Both the bon and its file are marked, so the error stays
                                    ' visible when the tree is collapsed.
                                    .Rows(nbrBon).Style = styleDisplayRowError
                                    .Rows(pRow).Style = styleDisplayRootError
                                End If
                                ' pseudoLivr becomes true as soon as a line refers to an article
                                ' the database does not have.
                                pseudoLivr = False : nbrLigne = 0
                                ' lecture des lignes du bon
                                For Each det In livDet
                                    nbrBon += 1
                                    .Rows.InsertNode(nbrBon, 2)
                                    nbrLigne += 1
                                    .Item(nbrBon, 0) = "Ligne " & nbrLigne
                                    .Item(nbrBon, 14) = det.qte
                                    .Item(nbrBon, 15) = commonFunc.RealToDouble(det.pa)
                                    .Item(nbrBon, 16) = commonFunc.RealToDouble(det.pv)
                                    .Item(nbrBon, 17) = det.num
                                    If defs.importMgr.checkDataOnDisplay Then
                                        spCheckArt.ChangeParamValue("idArt", det.num)
                                        spCheckArt.Exec()
                                        ' A count of 0 flags the line, its bon and its file.
                                        If spCheckArt.IntParamValue("count") = 0 Then
                                            Me.DoAddWarning("Article " & det.num & " inexistant", defs.warningLevelEnum.Information)
                                            pseudoLivr = True
                                            .Rows(nbrBon).Style = styleDisplayRowError
                                            .Rows(pRow).Style = styleDisplayRootError
                                            .Rows(lrow).Style = styleDisplayRootError
                                        End If
                                    End If
                                Next

                                ' A bon is counted as valid when its supplier is known, its lines
                                ' are readable and, if checking is on, all its articles exist.
                                If Not referenced And Not pseudoLivr Then
                                    validBonCount += 1
                                End If
                            End If

                            If defs.importMgr.stopNow Then
                                Exit While
                            End If

                            ' When refreshDisplay is set, ending and restarting the update batch
                            ' lets the grid repaint mid-load. The flag is then cleared, so each
                            ' request causes one repaint.
                            If defs.importMgr.refreshDisplay Then
                                .EndUpdate()
                                .Refresh()
                                .BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If

                            ' laisser la GUI rafraichir
                            Threading.Thread.Sleep(0)
                        End While
                    Catch e As System.IO.IOException
                    Catch e As Exception
                        ' Because this handler sits outside the record loop, Exit While leaves the
                        ' file loop: any error other than I/O ends the whole display.
                        Me.DoRaiseException(e)
                        Exit While
                    End Try

                    ' A stop requested during one file also skips the remaining files.
                    If defs.importMgr.stopNow Then
                        Exit While
                    End If

                End While
            Catch e As Exception
                Me.DoRaiseException(e)
            End Try
        End With

        With fgResult
            .AutoSizeCols()

            ' Shows level 1 and then level 0, so the final outline is the level-0 one, showing the
            ' file rows.
            .Tree.Show(1)
            .Tree.Show(0)
            .EndUpdate()
            .Refresh()
        End With
        ' The file set is closed before the summary, which is written even when the loop ended
        ' early.
        Me.TerminateMultipleFile()
        spCheckArt.Dispose()
        Me.DoAddWarning("Nombre de bons valides: " & validBonCount.ToString, defs.warningLevelEnum.Title)

    End Sub

    ''' <summary>
    ''' Created at the start of Import and disposed at its end. FillLivraisonRow and DeleteBL use
    ''' them in between, so neither can run outside Import.
    ''' </summary>
    Private spAddLigneBL As cProcExec
    Private spAddImportBL As cProcExec
    Private spDeleteBL As cProcExec

    ''' <summary>
    ''' Imports each valid bon from every file. In partial mode, bons already imported from the same
    ''' files are deleted first so that a reimport does not duplicate them. Each record is
    ''' classified as in Display, and FillLivraisonRow then writes its header, lines and file link.
    ''' </summary>
    Public Overrides Sub Import()
        Dim livr As New CLiv()

        MyBase.Import()

        If Not Me.InitMultipleFiles(defs.pieceDir) Then Exit Sub

        ' Each procedure's parameters are declared once with placeholder values; each record then
        ' only changes the values before Exec.
        Me.spAddLigneBL = New cProcExec("Import_AddLigneBL")
        Me.spAddLigneBL.AddParam("idLivr", 0)
        Me.spAddLigneBL.AddParam("idArt", 0)
        Me.spAddLigneBL.AddParam("quantite", 0)
        Me.spAddLigneBL.AddParam("PA", Decimal.Zero)
        Me.spAddLigneBL.AddParam("PV", Decimal.Zero)
        Me.spAddLigneBL.AddParam("id", 0, ParameterDirection.Output)

        Me.spAddImportBL = New cProcExec("Import_AddImportBL")
        ' fichier is limited to six characters, the size of the file key built in
        ' FillLivraisonRow.
        Me.spAddImportBL.AddParam("fichier", "", 6, ParameterDirection.Input)
        Me.spAddImportBL.AddParam("pos", 0)
        Me.spAddImportBL.AddParam("idLivr", 0)

        Me.spDeleteBL = New cProcExec("DeleteBL")
        Me.spDeleteBL.AddParam("idBon", 0)

        Dim fileName As String
        ' DSLivr is refilled before the deletions, which read dvImportLiv. Every file in the set
        ' then has its earlier bons removed before step 2 imports them again.
        If defs.importMgr.isPartial Then

            Me.DoAddWarning("Etape 1: Effacement des bons dans la plage de dates", defs.warningLevelEnum.Information)
            Me.DSLivr.Fill()
            For Each fileName In Me.fileTable
                Me.DeleteBL(fileName)
            Next
            Me.DoAddWarning("Etape 2: Import des bons dans la plage de dates", defs.warningLevelEnum.Information)
        End If

        Dim bonInvalide As Boolean, interne As Integer
        Try
            While Me.OpenNextFile()
                ' Same store lookup as in Display, but here a missing store only skips the file
                ' unless stopOnFatalError is set.
                Me.idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                ' Without a stop, the file is skipped.
                If Me.idMag < 0 Then
                    Me.DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", Me.currentFileName, vbCrLf), _
                        defs.warningLevelEnum.Fatal)
                    If defs.importMgr.stopOnFatalError Then
                        Exit While
                    End If
                    Continue While
                End If
                ' Counts every record, erased and invalid ones included, so it equals the record's
                ' position in the file; FillLivraisonRow stores it as pos.
                Me.currentRecordNumber = 1

                Try
                    While True
                        FileGet(Me.currentFileNum, livr)
                        Me.DoStepProgress(-1)

                        Me.motif = "" : Me.montant = commonFunc.RealToDouble(livr.montant)
                        bonInvalide = False

                        ' This classification mirrors the one in Display, producing a
                        ' TypeBonLivraison instead of a label; the two have to be kept in step.
                        If livr.sFourn = 0 Then
                            bonInvalide = True
                        Else
                            Me.nomFourn = livr.fourn.Substring(0, livr.sFourn)
                            Me.idFourn = 0
                            If modeImport = ModeImportEnum.Interne And livr.sFourn >= 7 Then
                                If nomFourn.ToLower.Substring(0, 7) = "par ref" Then
                                    Me.typeBon = TypeBonLivraison.ParReference
                                    Me.motif = nomFourn.Substring(7, livr.sFourn - 7)
                                    Me.motif = motif.Substring(1, motif.Length - 2)
                                    Me.idFourn = idMag
                                ElseIf nomFourn.ToLower.Substring(0, 7) = "interne" Then
                                    Me.typeBon = TypeBonLivraison.Internes
                                    Me.motif = livr.fourn.Substring(7, livr.sFourn - 7)
                                    Me.motif = motif.Substring(1, motif.Length - 2)
                                    Me.idFourn = idMag
                                End If
                            End If
                            If Me.idFourn = 0 Then
                                Me.NormalizeString(nomFourn)
                                ' interne is declared outside the loop, and the lookup overwrites
                                ' it before it is read.
                                Me.idFourn = commonFunc.FournMagIdFromName(nomFourn, interne)
                                If Me.idFourn = -1 Then
                                    Me.DoAddWarning("Fournisseur " & Me.nomFourn & " non trouvé dans la base. Bon " & livr.num.Substring(0, livr.sNum).Trim & _
                                        " non importé", defs.warningLevelEnum.Information)
                                    bonInvalide = True
                                Else
                                    If modeImport = ModeImportEnum.Interne Then
                                        If interne = 2 Then
                                            Me.typeBon = TypeBonLivraison.RetourInterne
                                        Else
                                            Me.typeBon = TypeBonLivraison.Commande
                                        End If
                                    Else
                                        If montant < 0 Then
                                            Me.typeBon = TypeBonLivraison.Retour
                                            montant = -montant
                                        Else
                                            Me.typeBon = TypeBonLivraison.Importe
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Erased records and unknown suppliers produce only their warning; only
                        ' the remaining bons reach the database.
                        If Not bonInvalide Then
                            Try
                                Me.FillLivraisonRow(livr)
                            Catch e As Exception
                                Me.DoRaiseException(e)
                                ' Setting stopNow here also makes the file loop end through the
                                ' check below.
                                If defs.importMgr.stopOnFatalError Then
                                    defs.importMgr.stopNow = True
                                    Exit While
                                End If
                            End Try
                        End If
                        Me.currentRecordNumber += 1

                        If defs.importMgr.stopNow Then
                            Exit While
                        End If

                        ' laisser la GUI rafraichir
                        Threading.Thread.Sleep(0)
                    End While
                Catch e As System.IO.IOException
                Catch e As Exception
                    Me.DoRaiseException(e)
                    ' With stopOnFatalError off, as the constructor sets it, the error is reported
                    ' and the next file is opened.
                    If defs.importMgr.stopOnFatalError Then Exit While
                End Try

                If defs.importMgr.stopNow Then
                    Exit While
                End If

            End While
        Catch e As Exception
            Me.DoRaiseException(e)
        End Try

        Me.TerminateMultipleFile()

        Me.spAddImportBL.Dispose()
        Me.spAddLigneBL.Dispose()
        Me.spDeleteBL.Dispose()

    End Sub

    ''' <summary>
    ''' Writes one bon: the header through Import_AddBL, then its lines, then the link from file key
    ''' and position to the new header id. If the lines cannot be parsed or an article is missing,
    ''' the header is deleted and no link or count is recorded.
    ''' </summary>
    Private Sub FillLivraisonRow(ByVal livr As CLiv)
        Dim idx As Integer, livDet As New ArrayList, det As CLigneLiv
        Dim fichier As String, prixFact As Double, coef As Double

        ' A new procedure object is built for each bon and released in Finally even when Exec
        ' throws; the exception still reaches Import.
        Dim spADL As New cProcExec("Import_AddBL")
        Try
            spADL.AddParam("type", Me.typeBon)
            spADL.AddParam("idMag", Me.idMag)
            spADL.AddParam("idFourn", Me.idFourn)
            ' The raw number is stored here, including the leading character and trailing "p" that
            ' Display strips off.
            spADL.AddParam("numero", livr.num.Substring(0, livr.sNum), 10, ParameterDirection.Input)
            spADL.AddParam("date", livr.LivDate.Substring(0, livr.sLivDate).Trim, 10, ParameterDirection.Input)
            spADL.AddParam("remise", commonFunc.RealToDouble(livr.remise))

            If modeImport = ModeImportEnum.Interne Then
                If livr.num.ToLower.Substring(livr.sNum - 1, 1) = "p" Then
                    spADL.AddParam("pointe", 1)
                Else
                    spADL.AddParam("pointe", 0)
                End If
            Else
                spADL.AddParam("pointe", 0)
            End If
            coef = commonFunc.RealToDouble(livr.com)
            ' A zero commission is stored as 1: com 0 gives comRetro 1, while com 1.2 stays 1.2.
            If coef = 0 Then coef = 1
            spADL.AddParam("comRetro", coef)

            spADL.AddParam("obs", Me.motif, 300, ParameterDirection.Input)
            ' A bon without lines keeps its own total as totAtyp. A bon with lines sends zero
            ' there.
            If livr.tbl = 0 Then
                spADL.AddParam("totAtyp", Me.montant)
            Else
                spADL.AddParam("totAtyp", Decimal.Zero)
            End If
            spADL.AddParam("id", 0, ParameterDirection.Output)
            spADL.Exec()
            ' Id of the new header, used for the lines, the link and any rollback.
            idx = spADL.IntParamValue("id") ' 08/02/2012
        Finally
            If spADL IsNot Nothing Then spADL.Dispose()
        End Try

        If livr.tbl <> 0 Then
            ' prixFact is the share paid after the header discount. With remise 20 it is 0.8, so a
            ' line pa of 8.00 is stored as PA 10.00, the price before discount.
            prixFact = 1 - commonFunc.RealToDouble(livr.remise) / 100
            ' lecture des lignes du bon
            If Not Me.FillLivDet(livDet, livr.det, livr.tbl) Then
                Me.DoAddWarning("Lignes du bon invalides. Bon n°" & livr.num.Substring(0, livr.sNum) & _
                    ". Position:" & Me.currentRecordNumber & _
                    ". Bon non créé", defs.warningLevelEnum.Attention)
                ' The lines could not be parsed, so the header just created is deleted and the
                ' link step is skipped.
                Me.spDeleteBL.ChangeParamValue("idBon", idx)
                Me.spDeleteBL.Exec()
                Exit Sub
            Else
                ' idLivr is the same for every line of this bon, so it is set once before the
                ' loop.
                Me.spAddLigneBL.ChangeParamValue("idLivr", idx)
                For Each det In livDet
                    Me.spAddLigneBL.ChangeParamValue("idArt", det.num)
                    Me.spAddLigneBL.ChangeParamValue("quantite", det.qte)
                    Me.spAddLigneBL.ChangeParamValue("PA", Math.Round(commonFunc.RealToDouble(det.pa) / prixFact, 2))
                    Me.spAddLigneBL.ChangeParamValue("PV", commonFunc.RealToDouble(det.pv))
                    Me.spAddLigneBL.Exec()
                    ' A negative id means the article was not found; the whole bon is then dropped
                    ' by deleting its header.
                    If Me.spAddLigneBL.IntParamValue("id") < 0 Then
                        Me.DoAddWarning("Article " & det.num & " inexistant. Bon n°" & livr.num.Substring(0, livr.sNum) & _
                            ". Position:" & Me.currentRecordNumber & ". Bon non créé", _
                            defs.warningLevelEnum.Attention)
                        Me.spDeleteBL.ChangeParamValue("idBon", idx)
                        Me.spDeleteBL.Exec()
                        Exit Sub
                    End If
                Next

            End If
        End If

        fichier = IO.Path.GetFileName(Me.currentFileName)
        ' The file key is the name without its extension, minus its first two characters:
        ' "AB0312.DAT" gives "0312". DeleteBL builds the same key.
        fichier = cTools.SubstringBefore(fichier, ".").Substring(2)
        Me.spAddImportBL.ChangeParamValue("fichier", fichier)
        Me.spAddImportBL.ChangeParamValue("idLivr", idx)
        ' The sign of pos records the mode: negative for supplier imports and positive for
        ' internal ones. This lets DeleteBL remove one mode's bons without touching the other's
        ' from a file with the same key.
        If modeImport = ModeImportEnum.Fournisseur Then
            Me.spAddImportBL.ChangeParamValue("pos", -Me.currentRecordNumber)
        Else
            Me.spAddImportBL.ChangeParamValue("pos", Me.currentRecordNumber)
        End If
        Me.spAddImportBL.Exec()
        ' Incremented only after the link is written, so dropped bons are not counted.
        Me.addedRecords += 1

    End Sub

    Private Function FillLivDet(ByRef livDet As ArrayList, ByVal detStr As String, ByVal size As Integer) As Boolean
        Dim i As Integer, ligne As String, det As New CLigneLiv(), detLen As Integer = Len(det)

        ' The list is cleared first because Display reuses the same list for every bon.
        livDet.Clear()
        Try
            For i = 0 To size - 1
                ligne = detStr.Substring(i * detLen, detLen)
                det.qte = cConvert.CVS(ligne.Substring(0, 2))
                det.pa = ligne.Substring(2, 6)
                det.pv = ligne.Substring(8, 6)
                det.num = cConvert.CVI(ligne.Substring(14, 4))
                livDet.Add(det)
            Next
        Catch e As Exception
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Deletes the bons earlier imported from fileName in the current mode. It finds them in
    ''' dvImportLiv by file key, bonClient 0 and the sign of pos written by FillLivraisonRow. It
    ''' needs spDeleteBL, so it only runs from Import's partial step.
    ''' </summary>
    Private Sub DeleteBL(ByVal fileName As String)
        Dim fichier As String, filter As String
        Dim i As Integer

        fichier = IO.Path.GetFileName(fileName)
        fichier = cTools.SubstringBefore(fichier, ".").Substring(2)
        If modeImport = ModeImportEnum.Fournisseur Then
            ' Single quotes are doubled so the key stays a valid RowFilter string literal.
            filter = _
                String.Format("fichier='{0}' AND bonClient = 0 AND pos < 0", fichier.Replace("'", "''"))
        Else
            filter = _
                String.Format("fichier='{0}' AND bonClient = 0 AND pos > 0", fichier.Replace("'", "''"))
        End If
        ' The filter stays set on dvImportLiv after the method returns.
        Me.dvImportLiv.RowFilter = filter
        For i = 0 To Me.dvImportLiv.Count - 1
            Me.spDeleteBL.ChangeParamValue("idBon", Me.dvImportLiv(i)("idLivr"))
            Me.spDeleteBL.Exec()
        Next

    End Sub

    ''' <summary>
    ''' Clears every delivery note, then every invoice and credit, for both modes, through two
    ''' parameterless procedures; no file or date range applies.
    ''' </summary>
    Public Overrides Sub Delete()

        Me.DoAddWarning("Effacement des bons de livraison (fournisseurs et internes)...", defs.warningLevelEnum.Information)
        Dim spDLivr As cProcExec = New cProcExec("Import_DeleteLivr")
        spDLivr.Exec()
        spDLivr.Dispose()

        Me.DoAddWarning("Effacement des factures et avoirs (fournisseurs et internes)...", defs.warningLevelEnum.Information)
        Dim spDFact As cProcExec = New cProcExec("Import_DeleteFacture")
        spDFact.Exec()
        spDFact.Dispose()

    End Sub

End Class
