' Reads fixed-length invoice records from a set of files, either to preview them in a tree grid or
' to write them to the database as supplier or internal invoices and credit notes. Display and
' Import both walk the files with InitMultipleFiles, OpenNextFile and TerminateMultipleFile, and
' read one CFact per FileGet. Each record's delivery-note list is decoded by FillFactDet. Import
' builds six stored-procedure wrappers held in fields and, in partial mode, first removes earlier
' imports of the same files through DeleteFact. It then hands each record to FillFactureRow, which
' creates the invoice, links its delivery notes and records its due date and source file.
' modeImport decides the invoice type, the sign of delivery-note positions and the interne flag
' throughout.
Imports Syvoza.slTools.cTools
Imports Syvoza.slConnect
Imports Syvoza.slBase

Public Class cBaseImportFacture
    Inherits cBaseImport

    Protected Enum ModeImportEnum
        Fournisseur = 0
        Interne = 1
    End Enum
    ''' <summary>
    ''' A field of this enum type starts at 0, so modeImport is Fournisseur unless something sets
    ''' it.
    ''' </summary>
    Protected modeImport As ModeImportEnum

    ''' <summary>
    ''' Import creates all six wrappers at its start and disposes them at its end. Display creates
    ''' and disposes only spFindBL, so none of them is usable outside those two runs.
    ''' </summary>
    Dim spAddFact As cProcExec
    Dim spAddEchFact As cProcExec
    Dim spAddImportFact As cProcExec
    Dim spFindBL As cProcExec
    Dim spLinkFactBL As cProcExec
    Dim spDeleteFact As cProcExec

    Public Sub New()
        MyBase.New()
        'Cet appel est requis par le Concepteur.
        InitializeComponent()
        ' recordLength is set to the size of one CFact, the same unit each FileGet below reads.
        recordLength = Len(New CFact)
        ' With this off, an unexpected error in one file during Import is reported and the import
        ' carries on with the next file.
        importMgr.stopOnFatalError = False

    End Sub

    ''' <summary>
    ''' Previews the files without writing anything. Each file gets a root row, each invoice a child
    ''' row with its header fields, and each delivery-note line a grandchild row, which can be
    ''' checked against the database. The number of invoices with no missing note is reported at the
    ''' end.
    ''' </summary>
    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim iMonth As Integer = 0
        Dim currentRootNumber As Integer
        Dim currentRow As Integer
        Dim BlNumber As Integer = 0
        Dim LignesNumber As Integer = 0
        Dim oFact As New CFact
        Dim FactTyped As ValueType = oFact
        Dim tva As String
        Dim localAlert, currentAlert As Boolean
        Dim currentString As String
        Dim i As Integer
        Dim alFactDet As New ArrayList
        Dim oFactDet As CligneFact
        Dim goodFact As Integer = 0

        lsvResult.Visible = False

        ' The grid-only Display overload runs first, before this one sets its own 16 columns.
        Display(fgResult)

        If InitMultipleFiles(pieceDir) Then

            fgResult.Cols.Count = 16
            fgResult.Cols(0).Caption = "fichier"
            fgResult.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            fgResult.Cols(1).Caption = "numero"
            fgResult.Cols(2).Caption = "date"
            fgResult.Cols(3).Caption = "fourn"
            fgResult.Cols(4).Caption = "montant"
            fgResult.Cols(5).Caption = "montant HT"
            fgResult.Cols(6).Caption = "date ech"
            fgResult.Cols(7).Caption = "remise"
            fgResult.Cols(8).Caption = "escompte"
            fgResult.Cols(9).Caption = "tp"
            fgResult.Cols(10).Caption = "trans tva"
            fgResult.Cols(11).Caption = "trans ht"
            fgResult.Cols(12).Caption = "tva"
            fgResult.Cols(13).Caption = "nbl"
            fgResult.Cols(14).Caption = "num"
            fgResult.Cols(15).Caption = "mois"

            fgResult.BeginUpdate()

            Try

                ' Display uses only the lookup procedure, and calls it only when
                ' checkDataOnDisplay is on.
                spFindBL = New cProcExec("Import_FindBL")
                spFindBL.AddParam("fichier", "", 6, ParameterDirection.Input)
                spFindBL.AddParam("pos", 0)
                spFindBL.AddParam("idLivr", 0, ParameterDirection.Output)

                While OpenNextFile()

                    ' Despite its name, iMonth is the running grid row index across all files.
                    ' Every file, invoice and line inserts the next row, at outline level 0, 1 and
                    ' 2.
                    iMonth += 1

                    fgResult.Rows.InsertNode(iMonth, 0)

                    currentString = IO.Path.GetFileName(currentFileName)
                    fgResult(iMonth, 0) = currentString
                    currentString = SubstringBefore(currentString, ".")
                    ' Characters 2-3 of the name before the dot give the month number and
                    ' characters 4-5 the year text. For example, AB0524.DAT gives the name of
                    ' month 5 followed by 24. A name that is too short or not numeric there
                    ' throws, and the outer Catch ends the whole preview.
                    fgResult(iMonth, 2) = MonthName(CInt(currentString.Substring(2, 2)), False) & " " & currentString.Substring(4, 2)

                    ' The file row and the invoice row are kept so that a missing delivery note
                    ' can mark both in error.
                    currentRootNumber = iMonth

                    currentRecordNumber = 1
                    BlNumber = 0

                    Try
                        ' The loop ends only through stopNow or an exception. An IOException
                        ' quietly moves on to the next file, while any other exception is reported
                        ' and ends the walk over all files.
                        Do
                            FileGet(currentFileNum, FactTyped)
                            oFact = CType(FactTyped, CFact)
                            DoStepProgress(-1)

                            localAlert = False

                            iMonth += 1
                            fgResult.Rows.InsertNode(iMonth, 1)

                            currentRow = iMonth

                            BlNumber += 1
                            fgResult(iMonth, 0) = "Bon " & BlNumber
                            ' Text fields are fixed-width buffers, and each matching s length
                            ' field gives how many leading characters are real, so Substring(0,
                            ' length) drops the padding.
                            fgResult(iMonth, 1) = oFact.num.Substring(0, oFact.sNum)
                            fgResult(iMonth, 2) = oFact.factDate.Substring(0, oFact.sfactDate)
                            fgResult(iMonth, 3) = oFact.fourn.Substring(0, oFact.sFourn)
                            fgResult(iMonth, 4) = RealToDouble(oFact.montant)
                            fgResult(iMonth, 5) = RealToDouble(oFact.montht)
                            fgResult(iMonth, 6) = oFact.DatEch.Substring(0, oFact.sDatEch)
                            fgResult(iMonth, 7) = RealToDouble(oFact.remise)
                            fgResult(iMonth, 8) = RealToDouble(oFact.escompte)
                            fgResult(iMonth, 9) = RealToDouble(oFact.tp)
                            fgResult(iMonth, 10) = RealToDouble(oFact.transtva)
                            fgResult(iMonth, 11) = RealToDouble(oFact.transht)
                            tva = ""
                            ' The tva field packs five 6-character values at offsets 0, 6, 12, 18
                            ' and 24. Each is converted by RealToDouble and joined with "; ".
                            For i = 0 To 4
                                tva = tva & RealToDouble(oFact.tva.Substring(i * 6, 6)) & "; "
                            Next
                            fgResult(iMonth, 12) = tva
                            fgResult(iMonth, 13) = oFact.nbl
                            currentAlert = False
                            ' nbl is the number of delivery-note entries packed in bl, and any
                            ' non-zero count counts as True.
                            If oFact.nbl Then

                                FillFactDet(alFactDet, oFact.bl, oFact.nbl)
                                LignesNumber = 0
                                For Each oFactDet In alFactDet
                                    iMonth += 1
                                    fgResult.Rows.InsertNode(iMonth, 2)
                                    LignesNumber += 1
                                    fgResult(iMonth, 0) = "Ligne " & LignesNumber
                                    fgResult(iMonth, 14) = oFactDet.num.ToString
                                    fgResult(iMonth, 15) = oFactDet.mois.Substring(0, oFactDet.sMois)

                                    If importMgr.checkDataOnDisplay Then

                                        Dim FactNum As Integer

                                        If modeImport = ModeImportEnum.Fournisseur Then
                                            ' Supplier delivery notes are looked up by the negated
                                            ' position and internal ones by the stored position,
                                            ' the same rule FillFactureRow uses. For example, line
                                            ' number 12 is searched as -12 in supplier mode.
                                            FactNum = -oFactDet.num
                                        Else
                                            FactNum = oFactDet.num
                                        End If


                                        spFindBL.ChangeParamValue("fichier", oFactDet.mois.Substring(0, oFactDet.sMois))
                                        spFindBL.ChangeParamValue("pos", FactNum)
                                        spFindBL.Exec()

                                        ' A negative idLivr means no match. The line, its file row
                                        ' and its invoice row get error styles, and the invoice is
                                        ' not counted as valid.
                                        If spFindBL.IntParamValue("idLivr") < 0 Then
                                            If modeImport = ModeImportEnum.Fournisseur Then
                                                DoAddWarning("BL non trouvé. Fichier " & oFactDet.mois.Substring(0, oFactDet.sMois) & " Position: " & FactNum, warningLevelEnum.Information)
                                            Else
                                                DoAddWarning("BL interne non trouvé. Fichier " & oFactDet.mois.Substring(0, oFactDet.sMois) & " Position: " & FactNum, warningLevelEnum.Information)
                                            End If
                                            currentAlert = True

                                            fgResult.Rows(iMonth).Style = styleDisplayRowError
                                            fgResult.Rows(currentRootNumber).Style = styleDisplayRootError
                                            fgResult.Rows(currentRow).Style = styleDisplayRootError
                                        End If

                                    End If
                                Next
                            End If
                            ' Only invoices whose lines were all found, or not checked, add to the
                            ' valid count reported at the end.
                            If Not localAlert And Not currentAlert Then goodFact += 1

                            If importMgr.stopNow Then
                                Exit Do
                            End If
                            ' The grid does not repaint while updates are suspended. When
                            ' refreshDisplay is set, it is repainted once, suspended again and the
                            ' flag is cleared, so each repaint needs a new request.
                            If importMgr.refreshDisplay Then
                                fgResult.EndUpdate()
                                fgResult.Refresh()
                                fgResult.BeginUpdate()
                                importMgr.refreshDisplay = False
                            End If

                            ' Sleep(0) gives up the time slice to other threads after each record.
                            System.Threading.Thread.Sleep(0)
                        Loop
                    Catch ex As System.IO.IOException
                    Catch ex As Exception
                        DoRaiseException(ex)
                        Exit While
                    End Try
                    If importMgr.stopNow Then Exit While
                End While
            Catch ex As Exception
                DoRaiseException(ex)
            End Try


            fgResult.AutoSizeCols()

            fgResult.Tree.Show(1)
            fgResult.Tree.Show(0)

            fgResult.EndUpdate()
            fgResult.Refresh()

            TerminateMultipleFile()

            spFindBL.Dispose()

            DoAddWarning("Nombre de factures valides: " & goodFact, warningLevelEnum.Title)

        End If

    End Sub

    ''' <summary>
    ''' Runs the database import over all files. Records are written one by one as they are read, so
    ''' invoices already written before an error in a file stay in place.
    ''' </summary>
    Public Overrides Sub Import()

        Dim oFact As New CFact
        Dim FactTyped As ValueType = oFact

        ' The base Import runs before any file is opened or any procedure is created.
        MyBase.Import()

        If InitMultipleFiles(pieceDir) Then

            ' numero and date take up to 10 characters, and the id output returns the new invoice
            ' id. tvaFixe stays at 1 because FillFactureRow never changes it.
            spAddFact = New cProcExec("AddFact")
            spAddFact.AddParam("type", 0)
            spAddFact.AddParam("numero", "", 10, ParameterDirection.Input)
            spAddFact.AddParam("date", "", 10, ParameterDirection.Input)
            spAddFact.AddParam("montant", 0D)
            spAddFact.AddParam("montantHT", 0D)
            spAddFact.AddParam("ech", 0)
            spAddFact.AddParam("tva1", 0D)
            spAddFact.AddParam("tva2", 0D)
            spAddFact.AddParam("tva3", 0D)
            spAddFact.AddParam("tva4", 0D)
            spAddFact.AddParam("tva5", 0D)
            spAddFact.AddParam("remise", 0D)
            spAddFact.AddParam("escompte", 0D)
            spAddFact.AddParam("taxePara", 0D)
            spAddFact.AddParam("transportHT", 0D)
            spAddFact.AddParam("transportTVA", 0D)
            spAddFact.AddParam("tvaFixe", 1)
            spAddFact.AddParam("id", 0, ParameterDirection.Output)

            spAddEchFact = New cProcExec("Import_AddEchFact")
            spAddEchFact.AddParam("idFact", 0)
            spAddEchFact.AddParam("date", "", 10, ParameterDirection.Input)
            spAddEchFact.AddParam("montant", 0D)

            spAddImportFact = New cProcExec("Import_AddImportFact")
            ' fichier holds 6 characters, the file key that FillFactureRow and DeleteFact derive
            ' by dropping the first two characters of the name.
            spAddImportFact.AddParam("fichier", "", 6, ParameterDirection.Input)
            spAddImportFact.AddParam("idFact", 0)
            spAddImportFact.AddParam("interne", 0)

            spFindBL = New cProcExec("Import_FindBL")
            spFindBL.AddParam("fichier", "", 6, ParameterDirection.Input)
            spFindBL.AddParam("pos", 0)
            spFindBL.AddParam("idLivr", 0, ParameterDirection.Output)

            spLinkFactBL = New cProcExec("Import_LinkFactBL")
            spLinkFactBL.AddParam("idLivr", 0)
            spLinkFactBL.AddParam("idFact", 0)
            ' invertPosMag is set to 1 only for internal credit notes.
            spLinkFactBL.AddParam("invertPosMag", 0)

            spDeleteFact = New cProcExec("DeleteFacture")
            spDeleteFact.AddParam("idBon", 0)

            Try

                ' In partial mode, the earlier imports of every listed file are deleted before
                ' those files are imported again. DSFact.Fill runs just before DeleteFact filters
                ' dvImportFact.
                If importMgr.isPartial Then
                    DSFact.Fill()

                    DoAddWarning("Etape 1: Effacement des factures/avoirs dans la plage de dates", warningLevelEnum.Information)

                    For Each fileName As String In fileTable
                        DeleteFact(fileName)
                    Next

                    DoAddWarning("Etape 2: Import des factures/avoirs dans la plage de dates", warningLevelEnum.Information)

                End If

                While OpenNextFile()

                    ' currentRecordNumber counts the records of the current file from 1.
                    currentRecordNumber = 1

                    Try

                        Do
                            FileGet(currentFileNum, FactTyped)
                            oFact = CType(FactTyped, CFact)
                            DoStepProgress(-1)

                            ' Any exception in FillFactureRow, such as a non-numeric due-date
                            ' year, leaves the Do loop and abandons the rest of this file.
                            FillFactureRow(oFact)

                            currentRecordNumber += 1
                            If importMgr.stopNow Then
                                Exit Do
                            End If
                            System.Threading.Thread.Sleep(0)
                        Loop
                    Catch ex As System.IO.IOException
                    Catch ex As Exception
                        DoRaiseException(ex)
                        ' stopOnFatalError is False from the constructor, so by default the loop
                        ' goes on with the next file.
                        If importMgr.stopOnFatalError Then Exit While
                    End Try
                    If importMgr.stopNow Then Exit While

                End While

            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            TerminateMultipleFile()

            spAddFact.Dispose()
            spAddEchFact.Dispose()
            spAddImportFact.Dispose()
            spFindBL.Dispose()
            spLinkFactBL.Dispose()
            spDeleteFact.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Writes one invoice record. It creates the invoice and links each of its delivery notes. Only
    ''' if every note is found does it add the due date and import record and count the invoice in
    ''' addedRecords.
    ''' </summary>
    Private Sub FillFactureRow(ByVal fact As CFact)

        Dim alBL As New ArrayList
        Dim lignefact As CligneFact
        Dim BLNum As Integer
        Dim BLIdLivr As Integer
        Dim idFact As Integer
        Dim montant As Double
        Dim dateEch As Integer
        Dim alreadyThere As Boolean
        Dim TypeFact As TypeFact
        Dim InvertFact As Integer
        Dim alLivr As New ArrayList


        montant = RealToDouble(fact.montant)

        ' The sign of the total picks the type, and amounts are stored as absolute values. For
        ' example, -120.50 in internal mode gives Avoir_interne with montant 120.50 and
        ' invertPosMag 1. A zero total counts as a facture, and only internal credit notes invert.
        If modeImport = ModeImportEnum.Interne Then
            If montant < 0 Then
                TypeFact = TypeFact.Avoir_interne
                InvertFact = 1
            Else
                TypeFact = TypeFact.Facture_interne
                InvertFact = 0
            End If
        Else
            If montant < 0 Then
                TypeFact = TypeFact.Avoir_fournisseur
                InvertFact = 0
            Else
                TypeFact = TypeFact.Facture_fournisseur
                InvertFact = 0
            End If
        End If

        spAddFact.ChangeParamValue("type", TypeFact)

        spAddFact.ChangeParamValue("montant", Math.Abs(montant))
        spAddFact.ChangeParamValue("montantHT", Math.Abs(RealToDouble(fact.montht)))

        For posTva As Integer = 0 To 4
            spAddFact.ChangeParamValue("tva" & (posTva + 1), Math.Abs(RealToDouble(fact.tva.Substring(posTva * 6, 6))))
        Next

        spAddFact.ChangeParamValue("numero", fact.num.Substring(0, fact.sNum))
        spAddFact.ChangeParamValue("date", fact.factDate.Substring(0, fact.sfactDate))

        dateEch = 0

        ' A due date is kept only if its length is non-zero and characters 6 to 9, read as a year,
        ' lie between 1754 and 9998. For example, a year of 2024 gives ech 1. A non-numeric year
        ' makes CInt throw, which abandons the rest of the file in Import.
        If fact.sDatEch Then
            If CInt(fact.DatEch.Substring(6, 4)) > 1753 And CInt(fact.DatEch.Substring(6, 4)) < 9999 Then
                dateEch = 1
            End If
        End If

        spAddFact.ChangeParamValue("ech", dateEch)
        spAddFact.ChangeParamValue("remise", RealToDouble(fact.remise))
        spAddFact.ChangeParamValue("escompte", RealToDouble(fact.escompte))
        spAddFact.ChangeParamValue("taxePara", RealToDouble(fact.tp))
        spAddFact.ChangeParamValue("transportHT", RealToDouble(fact.transht))
        spAddFact.ChangeParamValue("transportTVA", RealToDouble(fact.transtva))

        ' The invoice is created before its delivery notes are checked, so it already has an id
        ' even when a later note is missing and the invoice has to be deleted again.
        spAddFact.Exec()

        idFact = spAddFact.IntParamValue("id")

        If fact.nbl Then

            alreadyThere = False
            FillFactDet(alBL, fact.bl, fact.nbl)

            For Each lignefact In alBL

                ' Supplier positions are negated before lookup, matching the rule Display applies.
                If modeImport = ModeImportEnum.Fournisseur Then
                    BLNum = -lignefact.num
                Else
                    BLNum = lignefact.num
                End If
                spFindBL.ChangeParamValue("fichier", lignefact.mois.Substring(0, lignefact.sMois))
                spFindBL.ChangeParamValue("pos", BLNum)
                spFindBL.Exec()

                BLIdLivr = spFindBL.IntParamValue("idLivr")
                ' A negative idLivr means the delivery note was not found. The links already made
                ' for this invoice are then set back to idFact 0, the invoice is deleted and the
                ' remaining lines are skipped. alreadyThere keeps the invoice out of due dates, the import record and
                ' addedRecords.
                If BLIdLivr < 0 Then
                    If modeImport = ModeImportEnum.Fournisseur Then
                        DoAddWarning("BL non trouvé. Fichier " & lignefact.mois.Substring(0, lignefact.sMois) & " Position: " & BLNum, warningLevelEnum.Information)
                    Else
                        DoAddWarning("BL interne non trouvé. Fichier " & lignefact.mois.Substring(0, lignefact.sMois) & " Position: " & BLNum, warningLevelEnum.Information)
                    End If
                    For Each BLIdLivr In alLivr
                        spLinkFactBL.ChangeParamValue("idLivr", BLIdLivr)
                        spLinkFactBL.ChangeParamValue("idFact", 0)
                        spLinkFactBL.ChangeParamValue("invertPosMag", InvertFact)
                        spLinkFactBL.Exec()
                    Next
                    spDeleteFact.ChangeParamValue("idBon", idFact)
                    spDeleteFact.Exec()
                    alreadyThere = True
                    Exit For
                Else
                    spLinkFactBL.ChangeParamValue("idLivr", BLIdLivr)
                    spLinkFactBL.ChangeParamValue("idFact", idFact)
                    spLinkFactBL.ChangeParamValue("invertPosMag", InvertFact)
                    spLinkFactBL.Exec()
                    alLivr.Add(BLIdLivr)
                End If


            Next
        End If

        If Not alreadyThere Then

            If dateEch = 1 Then
                spAddEchFact.ChangeParamValue("idFact", idFact)
                spAddEchFact.ChangeParamValue("date", fact.DatEch.Substring(0, fact.sDatEch))
                ' The due-date amount is the signed total, unlike the absolute montant given to
                ' AddFact.
                spAddEchFact.ChangeParamValue("montant", RealToDouble(fact.montant))
                spAddEchFact.Exec()
            End If

            Dim curFileName As String

            curFileName = IO.Path.GetFileName(currentFileName)
            ' The file key drops the first two characters of the name before the dot, so
            ' AB0524.DAT gives 0524, the key DeleteFact later filters on.
            curFileName = SubstringBefore(curFileName, ".").Substring(2)

            spAddImportFact.ChangeParamValue("idFact", idFact)
            spAddImportFact.ChangeParamValue("fichier", curFileName)

            If modeImport = ModeImportEnum.Interne Then
                spAddImportFact.ChangeParamValue("interne", 1)
            Else
                spAddImportFact.ChangeParamValue("interne", 0)
            End If

            spAddImportFact.Exec()

            ' addedRecords counts only invoices that kept all their delivery-note links.
            addedRecords += 1

        End If

    End Sub

    ''' <summary>
    ''' Decodes size packed entries from detStr into FactDet, which is cleared first. Each entry is
    ''' Len(CligneFact) characters long, so detStr must hold at least size times that length or
    ''' Substring throws. Within an entry, characters 0-1 go through cConvert.CVS into num, and the
    ''' code of character 2 is the length of mois, which starts at character 3. For example, a
    ''' length code of 4 takes characters 3 to 6.
    ''' </summary>
    Private Sub FillFactDet(ByRef FactDet As ArrayList, ByVal detStr As String, ByVal size As Integer)

        Dim i As Integer
        Dim monthStr As String
        Dim oOpFact As New CligneFact

        FactDet.Clear()

        For i = 0 To size - 1
            monthStr = detStr.Substring(i * Len(oOpFact), Len(oOpFact))
            oOpFact.num = cConvert.CVS(monthStr.Substring(0, 2))
            oOpFact.sMois = CByte(Asc(monthStr.Substring(2, 1)))
            oOpFact.mois = monthStr.Substring(3, oOpFact.sMois)
            FactDet.Add(oOpFact)
        Next

    End Sub

    ''' <summary>
    ''' Deletes every invoice previously imported from fileName in the current mode. dvImportFact is
    ''' filtered on the same file key FillFactureRow stores, with bonClient 0 and the interne flag
    ''' of modeImport, and each matching idFact is passed to DeleteFacture.
    ''' </summary>
    Private Sub DeleteFact(ByVal fileName As String)

        Dim curFileName As String
        Dim count As Integer
        Dim range As String

        curFileName = IO.Path.GetFileName(fileName)
        curFileName = SubstringBefore(curFileName, ".").Substring(2)

        If modeImport = ModeImportEnum.Interne Then
            ' Single quotes are doubled because the key sits inside a quoted literal of the
            ' DataView filter expression.
            range = String.Format("fichier='{0}' AND bonClient = 0 AND interne = 1", curFileName.Replace("'", "''"))
        Else
            range = String.Format("fichier='{0}' AND bonClient = 0 AND interne = 0", curFileName.Replace("'", "''"))
        End If

        dvImportFact.RowFilter = range

        For count = 0 To dvImportFact.Count - 1
            spDeleteFact.ChangeParamValue("idBon", dvImportFact(count)("idFact"))
            spDeleteFact.Exec()
        Next

    End Sub

End Class
