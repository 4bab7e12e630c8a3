' Reads fixed-length seller statistics records from each file matching vd*.sta in the statistics
' folder, either to show them in a tree grid or to send each one to the database through a stored
' procedure. Display and Import follow the same order: InitMultipleFiles, then OpenNextFile for
' each file, then FileGet in a loop with no exit condition of its own, then TerminateMultipleFile.
' An IOException during reading is swallowed and moves on to the next file. The shared stopNow
' flag in defs.importMgr is checked after each record and each file so the run can be cancelled.
' Delete clears the stored seller statistics with a single procedure call.
Option Strict Off
Option Explicit On
Imports Syvoza.slBase
Imports C1.Win.C1FlexGrid
Imports Syvoza.slTools
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Syvoza.slConnect
Imports System.IO
Imports C1.Data
Imports System.Threading


Public Class cImportStatVendeur

    Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        shortDesc = "Stat Vendeurs"
        longDesc = "Statistiques Vendeurs"
        deleteDesc = "Statistiques Vendeurs"
        fileMask = "vd*.sta"
        ' Len of the structure gives the byte size of one record, so FileGet advances by exactly
        ' one record per call.
        recordLength = Len(New CStatVendeur)
        ' Import reads this flag, so a file whose store is unknown, or a failed record, is logged
        ' and the next file is processed instead of ending the run.
        defs.importMgr.stopOnFatalError = False
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim statVe As New CStatVendeur
        ' The record is boxed as ValueType so FileGet can fill it in place; CType then unboxes it
        ' into statVe after each read.
        Dim fieldBuffer As ValueType = statVe
        Dim lineNbr As Integer = 0

        lsvResult.Visible = False
        MyBase.Display(fgResult)

        'si au moins un fichier trouvé
        If InitMultipleFiles(defs.statDir) Then
            'afficher en-tête grid
            With fgResult
                ' Column 0 is the tree column; it holds the file name on file nodes and "Ligne n"
                ' on record nodes.
                .Cols.Count = 10
                .Cols(0).Caption = "fichier"
                .Cols(0).TextAlign = TextAlignEnum.LeftCenter
                .Cols(1).Caption = "date"
                .Cols(2).Caption = "pvente" : .Cols(2).Format = "c"
                .Cols(3).Caption = "remise" : .Cols(3).Format = "c"
                .Cols(4).Caption = "nbrVte"
                .Cols(5).Caption = "nbrPce"
                .Cols(6).Caption = "vendeur"
                .Cols(7).Caption = "pVenteBis" : .Cols(7).Format = "c"
                .Cols(8).Caption = "nbrVteBis"
                .Cols(9).Caption = "nbrPceBis"

                .BeginUpdate()
                Try
                    'ouvrir fichiers un a un
                    Do While OpenNextFile()

                        lineNbr = lineNbr + 1
                        'empiler
                        .Rows.InsertNode(lineNbr, 0)
                        .Item(lineNbr, 0) = IO.Path.GetFileName(currentFileName)
                        Dim fileName As String = IO.Path.GetFileName(currentFileName)
                        ' Characters three and four of the name are the month and five and six the
                        ' year, so "vd0523..." shows the fifth month's name followed by " 23". A
                        ' non-numeric month throws, and the outer catch ends the whole listing.
                        .Item(lineNbr, 1) = MonthName(CType(fileName.Substring(2, 2), Integer), False) & " " & fileName.Substring(4, 2)


                        'importer lignes un a un
                        currentRecordNumber = 1
                        Try
                            Do
                                FileGet(currentFileNum, fieldBuffer)
                                statVe = CType(fieldBuffer, CStatVendeur)
                                DoStepProgress(-1)

                                'empiler
                                lineNbr = lineNbr + 1
                                .Rows.InsertNode(lineNbr, 1)
                                .Item(lineNbr, 0) = "Ligne " & currentRecordNumber
                                ' Strings in the record are fixed-size with a separate used-length
                                ' field, so only that many characters are kept.
                                .Item(lineNbr, 1) = statVe.dateStat.Substring(0, statVe.sdateStat)
                                .Item(lineNbr, 2) = commonFunc.RealToDouble(statVe.pvente)
                                .Item(lineNbr, 3) = commonFunc.RealToDouble(statVe.remise)
                                .Item(lineNbr, 4) = statVe.nbrvte
                                .Item(lineNbr, 5) = statVe.nbrpce
                                .Item(lineNbr, 6) = statVe.vendeur.Substring(0, statVe.sVendeur)
                                .Item(lineNbr, 7) = commonFunc.RealToDouble(statVe.pventebis)
                                .Item(lineNbr, 8) = statVe.nbrvtebis
                                .Item(lineNbr, 9) = statVe.nbrpcebis

                                currentRecordNumber += 1

                                If defs.importMgr.stopNow Then
                                    Exit Do
                                End If

                                ' The flag is set outside this method; it briefly ends the update
                                ' batch so the grid repaints during a long read, and is cleared so
                                ' the repaint happens only once per request.
                                If defs.importMgr.refreshDisplay Then
                                    .EndUpdate()
                                    fgResult.Refresh()
                                    .BeginUpdate()
                                    defs.importMgr.refreshDisplay = False
                                End If
                                Thread.Sleep(0)

                            Loop
                        Catch ioEx As System.IO.IOException

                        Catch ex As Exception
                            DoRaiseException(ex)
                            ' Any error other than IOException ends reading of all remaining
                            ' files, not just the current one.
                            Exit Do
                        End Try

                        If defs.importMgr.stopNow Then
                            Exit Do
                        End If

                    Loop

                Catch ex As Exception
                    DoRaiseException(ex)
                End Try

                'fermer
                TerminateMultipleFile()
                ' Showing level 1 and then level 0 leaves only the file nodes visible, with their
                ' records collapsed beneath them.
                .AutoSizeCols()
                .Tree.Show(1)
                .Tree.Show(0)
                .EndUpdate()
                fgResult.Refresh()
            End With


        End If
    End Sub

    Public Overrides Sub Import()
        Dim statVe As New CStatVendeur
        Dim fieldBuffer As ValueType = statVe
        Dim idMag As Integer
        Dim idVend As Integer
        Dim datStat As String
        Dim vendeur As String

        ' A single command is reused for every record: parameters are declared once with
        ' placeholder values, and only their values change per record.
        Dim addVend As New cProcExec("Import_AddStatVendeur")

        MyBase.Import()

        'si au moins un fichier trouvé
        If InitMultipleFiles(defs.statDir) Then
            ' In partial mode, rows inside the date range are deleted before any file is read, so
            ' reimported months are not doubled.
            Try
                'si on n'efface pas toutes les stats vente
                If defs.importMgr.isPartial Then DeleteStat("Import_DeleteStatVendeurMonth") : DoAddWarning("Etape 2: import des statistiques dans la plage de dates", defs.warningLevelEnum.Information)

                'preparer execproc
                addVend.AddParam("idMag", 0)
                addVend.AddParam("date", "")
                addVend.AddParam("idVend", 0)
                addVend.AddParam("totVente", 0)
                addVend.AddParam("remise", 0)
                addVend.AddParam("nbrVente", 0)
                addVend.AddParam("nbrArticle", 0)
                addVend.AddParam("reelTotVente", 0)
                addVend.AddParam("reelNbrVente", 0)
                addVend.AddParam("reelNbrArticle", 0)


                'ouvrir fichiers un a un
                Do While OpenNextFile()

                    'obtenir n° magasin de base
                    idMag = commonFunc.MagIdFromFileName(currentFileName, 6)
                    ' A negative id means the store was not found. The file is reported as fatal
                    ' and skipped, since stopOnFatalError is False from the constructor.
                    If idMag < 0 Then
                        DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, vbCrLf), defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError Then Exit Do
                        Continue Do
                    End If

                    'importer lignes un a un
                    currentRecordNumber = 1
                    Try
                        Do
                            FileGet(currentFileNum, fieldBuffer)
                            statVe = CType(fieldBuffer, CStatVendeur)
                            DoStepProgress(-1)


                            ' The day comes from the record's first two characters, while the
                            ' month and year come from the file name.
                            datStat = statVe.dateStat.Substring(0, 2) & "/" & GetFileMonthYear(currentFileName)

                            vendeur = statVe.vendeur.Substring(0, statVe.sVendeur)
                            NormalizeString(vendeur)
                            ' The seller is looked up by normalized name within the store and gets
                            ' its id there.
                            idVend = commonFunc.GetOrAddVendeur(vendeur, idMag)
                            addVend.ChangeParamValue("idMag", idMag)
                            addVend.ChangeParamValue("date", datStat)
                            addVend.ChangeParamValue("idVend", idVend)
                            addVend.ChangeParamValue("totVente", commonFunc.RealToDouble(statVe.pvente))
                            addVend.ChangeParamValue("remise", commonFunc.RealToDouble(statVe.remise))
                            addVend.ChangeParamValue("nbrVente", statVe.nbrvte)
                            addVend.ChangeParamValue("nbrArticle", statVe.nbrpce)
                            ' The "bis" fields of the record feed the "reel" parameters.
                            addVend.ChangeParamValue("reelTotVente", commonFunc.RealToDouble(statVe.pventebis))
                            addVend.ChangeParamValue("reelNbrVente", statVe.nbrvtebis)
                            addVend.ChangeParamValue("reelNbrArticle", statVe.nbrpcebis)
                            addVend.Exec()
                            addedRecords += 1

                            currentRecordNumber += 1

                            If defs.importMgr.stopNow Then Exit Do
                            Thread.Sleep(0)
                        Loop
                    Catch ioEx As System.IO.IOException

                    Catch ex As Exception
                        DoRaiseException(ex)
                        ' Unlike Display, a non-IO error here skips only the current file unless
                        ' stopOnFatalError is set.
                        If defs.importMgr.stopOnFatalError Then Exit Do
                    End Try
                    If defs.importMgr.stopNow Then Exit Do

                Loop

            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            'fermer fichier
            TerminateMultipleFile()
        End If
        ' Reached whether or not any file was found, since errors inside the block are caught.
        addVend.Dispose()
    End Sub

    Public Overrides Sub Delete()
        DoAddWarning("Effacement des statistiques vendeur...", defs.warningLevelEnum.Information)
        Dim delete As New cProcExec("Import_DeleteStatVendeur")
        ' No date filter is passed, so this removes the seller statistics covered by the procedure
        ' regardless of the partial-import range.
        delete.Exec()
        delete.Dispose()
    End Sub
End Class
