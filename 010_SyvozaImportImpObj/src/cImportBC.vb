' Reads fixed-length purchase-order records from the "cm*.dat" files in the piece directory, then
' shows them in a tree grid, imports them into the database, or deletes them. Display and Import
' both walk the files with OpenNextFile and read one CCom record at a time until a read fails at
' end of file. Import maps each record to an order row plus its detail rows through
' FillCommandeRow, which relies on the idMag and idFourn fields set just before it is called. A
' partial import first runs DeleteBC to clear each file's shop and date range before reading.
Imports C1.Win.C1FlexGrid
Imports C1.Data
Imports System.IO
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports Syvoza.slTools

Public Class cImportBC
    ''' <summary>
    ''' Shop id resolved from the current file name; it is kept as a field because FillCommandeRow
    ''' reads it rather than taking it as a parameter.
    ''' </summary>
    Dim idMag As Int32
    ''' <summary>
    ''' Supplier id resolved from the current record's supplier name; FillCommandeRow writes it into
    ''' the order row.
    ''' </summary>
    Dim idFourn As Int32
    Dim nomFourn As String
    Public Sub New()

        MyBase.New()
        InitializeComponent()

        shortDesc = "Bons de commande"
        longDesc = "Bons de commande"
        deleteDesc = "Bons de commande"

        fileMask = "cm*.dat"
        ' Record size is taken from the CCom layout, so it matches the unit that FileGet reads
        ' into com.
        recordLength = Len(New CCom())
        ' With this False, Import reports a file whose shop is unknown, or a failed read, and goes
        ' on to the next file instead of ending the whole run.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Builds a three-level tree: a level 0 node per file, a level 1 node per order, and a level 2
    ''' node per detail line. idx is the running row index at which each node is inserted, so nodes
    ''' must be inserted strictly in reading order.
    ''' </summary>
    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim idx As Int32 = 0
        Dim idComOk As Int32 = 0
        Dim fournOk As Boolean = False
        Dim artOk As Boolean = False
        Dim obs As String
        Dim i As Int32
        Dim det As New ArrayList
        Dim itmDet As CLigneCom
        ' Stored procedure whose "count" output is 0 when the article id passed in "idArt" does
        ' not exist.
        Dim procCheckArt As New cProcExec("Import_CheckArt")
        Dim rootNodeID As Int32
        Dim ligneNodeID As Int32
        Dim idComOkUnused As Int32 = 0
        Dim numCom As Int32 = 0
        Dim numLigneCom As Int32 = 0

        Dim com As New CCom()
        lsvResult.Visible = False
        Display(fgResult)
        ' No file to process: the procedure object is released before leaving.
        If Not InitMultipleFiles(defs.pieceDir) Then
            procCheckArt.Dispose()
            Exit Sub
        End If
        ' Init des entetes de la grille
        With fgResult
            .Cols.Count = 20
            .Cols(0).Caption = "fichier"
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Cols(1).Caption = "numero"
            .Cols(2).Caption = "date com."
            .Cols(3).Caption = "date liv."
            .Cols(4).Caption = "fourn."
            .Cols(5).Caption = "mag."
            .Cols(6).Caption = "client"
            .Cols(7).Caption = "remise"
            .Cols(8).Caption = "P.A. Rest"
            .Cols(9).Caption = "P.A. Com"
            .Cols(10).Caption = "P.V. Rest"
            .Cols(11).Caption = "P.V. Com"
            .Cols(12).Caption = "obs"
            .Cols(13).Caption = "nbr Lignes"
            .Cols(14).Caption = "qte"
            .Cols(15).Caption = "qte com"
            .Cols(16).Caption = "pa"
            .Cols(17).Caption = "pv"
            .Cols(18).Caption = "code B"
            .Cols(19).Caption = "Etat"

            Try
                If defs.importMgr.checkDataOnDisplay Then
                    procCheckArt.AddParam("idArt", 0)
                    procCheckArt.AddParam("count", 0, ParameterDirection.InputOutput)
                End If

                While OpenNextFile()
                    If defs.importMgr.checkDataOnDisplay Then
                        idMag = MagIdFromFileName(currentFileName, 6)
                        If idMag < 0 Then
                            DoAddWarning("Magasin non trouvé dans la base. Fichier=" & currentFileName & vbCrLf + vbCrLf + "Traitement des bons de commande interrompu.", warningLevelEnum.Fatal)
                            Exit Try
                        End If
                    End If
                    idx += 1
                    .Rows.InsertNode(idx, 0)
                    .Item(idx, 0) = IO.Path.GetFileName(currentFileName)
                    rootNodeID = idx
                    currentRecordNumber = 1
                    numCom = 0
                    Try
                        ' The loop has no end test of its own; FileGet past the last record throws
                        ' an IOException (end of stream), which the handler below turns into "next
                        ' file".
                        Do
                            FileGet(currentFileNum, com)
                            DoStepProgress()
                            fournOk = False
                            ' Fixed-width text fields are padded; the matching s-prefixed member
                            ' gives the used length, so only that prefix is kept.
                            nomFourn = com.fourn.Substring(0, com.sFourn)
                            NormalizeString(nomFourn)

                            idx += 1
                            .Rows.InsertNode(idx, 1)
                            ' Partie commune entre les deux modes
                            ligneNodeID = idx
                            numCom += 1
                            .Item(idx, 0) = "Bon " & numCom
                            .Item(idx, 1) = com.num.Substring(0, com.sNum)
                            .Item(idx, 19) = com.etat
                            .Item(idx, 2) = com.comDate.Substring(0, com.sComDate)
                            .Item(idx, 3) = com.livDate.Substring(0, com.sLivDate)
                            .Item(idx, 4) = nomFourn
                            .Item(idx, 5) = idMag
                            .Item(idx, 6) = com.client.Substring(0, com.sClient)
                            If defs.importMgr.checkDataOnDisplay Then
                                idFourn = FournMagIdFromName(nomFourn)
                                If idFourn = -1 Then
                                    DoAddWarning("Fournisseur " & nomFourn & " introuvable", warningLevelEnum.Information)
                                    ' fournOk and artOk are set True when a problem is found, so a
                                    ' True value marks the order as in error.
                                    fournOk = True
                                End If
                            End If
                            .Item(idx, 7) = RealToDouble(com.remise)
                            .Item(idx, 8) = RealToDouble(com.montant)
                            .Item(idx, 9) = RealToDouble(com.montcom)
                            .Item(idx, 10) = RealToDouble(com.venttot)
                            .Item(idx, 11) = RealToDouble(com.ventcom)
                            obs = ""
                            ' Observations are stored as 10 sub-records of width 31; empty ones
                            ' are skipped and the rest are joined with spaces.
                            For i = 1 To 10
                                Dim str As String = GetRecord(com.obs, i, 31)
                                If str.Length Then obs &= str + " "
                            Next
                            .Item(idx, 12) = obs
                            .Item(idx, 13) = com.tcom

                            If fournOk Then
                                .Rows(idx).Style = styleDisplayRowError
                                .Rows(rootNodeID).Style = styleDisplayRootError
                            End If
                            ' Decodes the tcom detail lines packed in com.det into det, which is
                            ' cleared and refilled for each order.
                            FillComDet(det, com.det, com.tcom)
                            artOk = False
                            numLigneCom = 0
                            For Each itmDet In det
                                idx += 1
                                .Rows.InsertNode(idx, 2)
                                numLigneCom += 1
                                .Item(idx, 0) = "Ligne " & numLigneCom
                                .Item(idx, 14) = itmDet.qte
                                .Item(idx, 15) = itmDet.qtecom
                                .Item(idx, 16) = RealToDouble(itmDet.pa)
                                .Item(idx, 17) = RealToDouble(itmDet.pv)
                                .Item(idx, 18) = itmDet.num

                                If defs.importMgr.checkDataOnDisplay Then
                                    procCheckArt.ChangeParamValue("idArt", itmDet.num)
                                    procCheckArt.Exec()
                                    ' A missing article colours the line, its order, and the file
                                    ' node with the error styles.
                                    If procCheckArt.IntParamValue("count") = 0 Then
                                        DoAddWarning("Article " & itmDet.num & " inexistant", warningLevelEnum.Information)
                                        artOk = True
                                        .Rows(idx).Style = styleDisplayRowError
                                        .Rows(rootNodeID).Style = styleDisplayRootError
                                        .Rows(ligneNodeID).Style = styleDisplayRootError
                                    End If
                                End If
                            Next
                            ' Counts orders with no supplier or article problem; with checking
                            ' off, neither flag is ever set, so every order is counted.
                            If Not fournOk And Not artOk Then idComOk += 1
                            If defs.importMgr.stopNow Then Exit Do
                            Threading.Thread.Sleep(0)
                        Loop
                    Catch ex1 As System.IO.IOException
                        ' End of the current file: leaves the record loop and moves on to the next
                        ' file.
                        Exit Try
                    Catch ex As Exception
                        DoRaiseException(ex)
                        Exit While
                    End Try
                    ' A stop request ends processing of all remaining files, not just the current
                    ' one.
                    If defs.importMgr.stopNow Then Exit Try
                End While
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
            procCheckArt.Dispose()
            DoAddWarning("Nombre de bons valides: " & CStr(idComOk), warningLevelEnum.Title)
            .AutoSizeCols()
            .Tree.Show(1)
            .Tree.Show(0)
        End With
    End Sub

    ''' <summary>
    ''' For each file, resolves the shop; an unknown shop skips the file, or ends the run when
    ''' stopOnFatalError is set. For each record, an unknown supplier skips only that order;
    ''' otherwise a new row is added and saved by FillCommandeRow.
    ''' </summary>
    Public Overrides Sub Import()
        Dim com As New CCom()
        Dim newComRow As C1DataRow
        MyBase.Import()
        If Not InitMultipleFiles(defs.pieceDir) Then Exit Sub
        Try
            If defs.importMgr.isPartial Then
                DeleteBC()
                DoAddWarning("Etape 2: import des bons dans la plage de dates", warningLevelEnum.Information)
            End If
            ' Loads the data set that dvCom and dvLigCom add new rows into, after any partial
            ' delete, so the deleted rows are not loaded.
            DSCom.Fill()
            While OpenNextFile()
                idMag = MagIdFromFileName(currentFileName, 6)
                If idMag < 0 Then
                    DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}" & vbCrLf, currentFileName), warningLevelEnum.Fatal)
                    If defs.importMgr.stopOnFatalError Then Exit While
                    Continue While
                End If
                currentRecordNumber = 1
                Try
                    Do
                        FileGet(currentFileNum, com)
                        DoStepProgress()
                        nomFourn = com.fourn.Substring(0, com.sFourn)
                        NormalizeString(nomFourn)
                        idFourn = FournMagIdFromName(nomFourn)
                        If idFourn < 0 Then
                            DoAddWarning("Fournisseur " & nomFourn & " non trouvé dans la base. Bon " & com.num.Substring(0, com.sNum).Trim() & " non importé", warningLevelEnum.Information)
                        Else
                            newComRow = dvCom.AddNew()
                            FillCommandeRow(com, newComRow)
                        End If
                        ' Position of the record in the file, reported in FillCommandeRow's
                        ' missing-article warning.
                        currentRecordNumber += 1
                        If defs.importMgr.stopNow Then Exit Do
                        Threading.Thread.Sleep(0)
                    Loop
                Catch ex2 As IO.IOException
                    Exit Try
                Catch ex As Exception
                    DoRaiseException(ex)
                    If defs.importMgr.stopOnFatalError Then Exit While
                End Try
                If defs.importMgr.stopNow Then Exit While
            End While
        Catch ex As Exception
            DoRaiseException(ex)
        End Try
        TerminateMultipleFile()
    End Sub

    ''' <summary>
    ''' Fills the order row, commits it, adds one line row per detail line and saves them all with a
    ''' single Update. It returns False only when the save fails for a reason other than a missing
    ''' article.
    ''' </summary>
    Private Function FillCommandeRow(ByVal com As CCom, ByVal row As C1DataRow) As Boolean
        Dim det As New ArrayList
        Dim itmDet As CLigneCom
        Dim obs As String = ""
        Dim newComRowID As Int32
        Dim remiseDiv As Double
        For i As Int32 = 1 To 10
            Dim str As String = GetRecord(com.obs, i, 31)
            If str.Length Then obs &= str.Trim() + " "
        Next
        row("idMag") = idMag
        row("idFourn") = idFourn
        row("numero") = com.num.Substring(0, com.sNum).Trim()
        row("client") = com.client.Substring(0, com.sClient).Trim()
        row("dateCom") = com.comDate.Substring(0, com.sComDate)
        row("dateLiv") = com.livDate.Substring(0, com.sLivDate)
        row("obs") = obs.Trim()
        ' Any status letter other than A, S or R leaves etat unassigned.
        Select Case com.etat
            Case "A"
                row("etat") = EtatCommande.Activate
            Case "S"
                row("etat") = EtatCommande.Suspendu
            Case "R"
                row("etat") = EtatCommande.Attente
        End Select
        row("remise") = RealToDouble(com.remise)
        ' The row is committed before "id" is read, and that id is used as idCom in every detail
        ' line.
        row.EndEdit()
        newComRowID = row("id")

        FillComDet(det, com.det, com.tcom)
        ' File purchase prices are net of the order discount and are stored gross; for example,
        ' remise 20 gives remiseDiv 0.8, so a pa of 80 becomes 100.
        remiseDiv = 1 - CDbl(row("remise")) / 100
        For Each itmDet In det
            Dim dRow As C1DataRow = dvLigCom.AddNew()
            dRow("idCom") = newComRowID
            dRow("idArt") = itmDet.num
            dRow("quantiteCom") = itmDet.qtecom
            dRow("quantiteRest") = itmDet.qte
            dRow("prixAchat") = RealToDouble(itmDet.pa) / remiseDiv
            dRow("prixVente") = RealToDouble(itmDet.pv)
            dRow.EndEdit()
        Next
        Try
            ' One Update per order, so an order and its lines succeed or fail together in this
            ' data set.
            DSCom.Update()
            addedRecords += 1
        Catch ex As Exception
            ' On failure, the unsaved lines and the order row are removed so that the next order's
            ' Update does not try to save them again. Deleting index 0 until the Added view is
            ' empty works because each delete shrinks the view; the filter is then restored.
            dvLigCom.RowStateFilter = DataViewRowStateEnum.Added
            While dvLigCom.Count
                dvLigCom(0).Delete()
            End While
            row.Delete()
            dvLigCom.RowStateFilter = DataViewRowStateEnum.CurrentRows
            ' A foreign-key failure on the article is only a warning and still returns True, but
            ' addedRecords is not incremented.
            If cTools.ExceptionContains(ex, "FK_LigneCom_Article") Then
                DoAddWarning("Article inexistant dans le Bon n°" & com.num.Substring(0, com.sNum) & "Position:" & currentRecordNumber & ". Bon non créé", warningLevelEnum.Information)
            Else
                DoRaiseException(ex)
                Return False
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Each detail line takes Len(CLigneCom) characters of detStr, and line i starts at i times
    ''' that width. Within a line, qte is at offset 0 and qtecom at 2 (2 characters each, decoded by
    ''' CVS), pa at 4 and pv at 10 (6 characters each, kept raw for RealToDouble), and num at 16 (4
    ''' characters, decoded by CVI).
    ''' </summary>
    Private Sub FillComDet(ByRef comDet As ArrayList, ByVal detStr As String, ByVal size As Int32)
        Dim fmtCol As CLigneCom = New CLigneCom()
        Dim i As Int32
        Dim itm As String
        comDet.Clear()
        For i = 0 To size - 1
            itm = detStr.Substring(i * Len(fmtCol), Len(fmtCol))
            fmtCol.qte = CVS(itm.Substring(0, 2))
            fmtCol.qtecom = CVS(itm.Substring(2, 2))
            fmtCol.pa = itm.Substring(4, 6)
            fmtCol.pv = itm.Substring(10, 6)
            fmtCol.num = CVI(itm.Substring(16, 4))
            comDet.Add(fmtCol)
        Next
    End Sub
    ''' <summary>
    ''' Step 1 of a partial import: for each listed file whose shop is known, deletes that shop's
    ''' orders between the file's start and end dates, with bonClient left at 0. Files with an
    ''' unknown shop are skipped here; Import reports them later.
    ''' </summary>
    Private Sub DeleteBC()
        DoAddWarning("Etape 1: Effacement des bons sur les périodes concernées", warningLevelEnum.Information)
        Using procDelete As New cProcExec("Import_DeleteComPeriode")
            procDelete.AddParam("bonClient", 0)
            procDelete.AddParam("idMag", 0)
            procDelete.AddParam("dateDebut", "", 10, ParameterDirection.Input)
            procDelete.AddParam("dateFin", "", 10, ParameterDirection.Input)

            Dim s As String
            For Each s In fileTable
                idMag = MagIdFromFileName(s, 6)
                If idMag >= 0 Then
                    procDelete.ChangeParamValue("idMag", idMag)
                    procDelete.ChangeParamValue("dateDebut", GetFileStartDate(s))
                    procDelete.ChangeParamValue("dateFin", GetFileEndDate(s))
                    procDelete.Exec()
                End If
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Removes all purchase orders through one parameterless stored procedure call, whatever files
    ''' are present.
    ''' </summary>
    Public Overrides Sub Delete()
        MyBase.DoAddWarning("Effacement des bons de commande (fournisseurs et internes) ...", warningLevelEnum.Information)
        Dim proc As New cProcExec("Import_DeleteCom")
        proc.Exec()
        proc.Dispose()
    End Sub

End Class
