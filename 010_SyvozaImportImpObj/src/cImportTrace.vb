' Reads fixed-length trace records from files matching trace*.dat, and either shows them in a grid
' tree (Display) or sends each one to the Import_AddLog stored procedure (Import). Both paths run
' in the same order: InitMultipleFiles, then OpenNextFile for each file, then FileGet record by
' record until the end of the file raises an IOException, then TerminateMultipleFile. A date
' window from defs.importMgr decides which records count. Records before dateStart are skipped,
' and in a partial import reading stops at the first record after dateStop.
Imports System.IO
Imports Syvoza.slConnect
Imports Syvoza.slTools
Imports C1.Win.C1FlexGrid

Public Class cImportTrace
    'pour indiquer que l'on traite ou non une ligne du fichier
    Private skip As Boolean

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'réglages propres à cet import
        shortDesc = "Traces"
        longDesc = "Traces"
        deleteDesc = "Traces"
        fileMask = "trace*.dat"
        ' Each FileGet reads one CLog-sized record, so this length must match the structure for
        ' reads to stay aligned.
        recordLength = Len(New CLog)
        isFileNameFormatable = False
        ' Sets the shared manager so that Import moves on to the next file after a fatal warning
        ' or error instead of ending the run.
        defs.importMgr.stopOnFatalError = False
    End Sub



    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim lg As New CLog
        ' Boxes the CLog structure so that FileGet's ValueType overload can fill it in place; each
        ' read is then unboxed back into lg.
        Dim typeLog As ValueType = lg
        Dim nbRows As Integer

        nbRows = 0
        lsvResult.Visible = False
        Display(fgResult)
        ' When no files can be set up, the method returns before the columns are configured.
        If InitMultipleFiles(defs.rootDir) = False Then Exit Sub

        With fgResult
            .Cols.Count = 5
            .Cols(0).Caption = "fichier"
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Cols(1).Caption = "lieu"
            .Cols(2).Caption = "date"
            .Cols(3).Caption = "operation"
            .Cols(4).Caption = "montant"
            .Cols(4).Format = "c"

            .BeginUpdate()
            Try
                While OpenNextFile()
                    nbRows += 1
                    ' Adds a level-0 node for each file; its records are inserted beneath it as
                    ' level-1 children.
                    .Rows.InsertNode(nbRows, 0)
                    .Item(nbRows, 0) = IO.Path.GetFileName(currentFileName)
                    currentRecordNumber = 1

                    ' on passe toutes les lignes si Import Partiel activé
                    If (defs.importMgr.isPartial Or defs.importMgr.filterDate) Then
                        ' Example: with only filterDate set and dateStart 01/03, records dated
                        ' 27/02 and 28/02 are passed over and the 01/03 record clears skip. No
                        ' upper bound applies, because dateStop is checked only for partial
                        ' imports.
                        skip = True
                    Else
                        skip = False
                    End If

                    Try
                        Do
                            FileGet(currentFileNum, typeLog)
                            lg = CType(typeLog, CLog)
                            Call DoStepProgress()

                            If skip Then
                                ' Only the first sDate characters of the fixed-length field hold
                                ' the date. Date.Parse uses the current culture, and an unparsable
                                ' value throws into the general handler below.
                                If Date.Parse(lg.dateTrace.Substring(0, lg.sDate)) >= defs.importMgr.dateStart Then
                                    skip = False
                                End If
                            End If
                            If Not skip Then
                                ' on sort si Import Partiel activé et ligne > DateStop 
                                If defs.importMgr.isPartial AndAlso Date.Parse(lg.dateTrace.Substring(0, lg.sDate)) > defs.importMgr.dateStop Then
                                    ' Stops this file at the first kept record past dateStop; the
                                    ' rest of the file is not read.
                                    Exit Do
                                End If
                                nbRows += 1
                                .Rows.InsertNode(nbRows, 1)
                                ' Numbering advances only for shown rows, so it counts displayed
                                ' records rather than positions in the file.
                                .Item(nbRows, 0) = "Ligne " & currentRecordNumber
                                .Item(nbRows, 1) = lg.lieu
                                .Item(nbRows, 2) = lg.dateTrace.Substring(0, lg.sDate)
                                .Item(nbRows, 3) = lg.nature.Substring(0, lg.sNature)
                                .Item(nbRows, 4) = commonFunc.RealToDouble(lg.montant)
                                currentRecordNumber += 1
                            End If

                            If defs.importMgr.stopNow Then
                                Exit Do
                            End If

                            If defs.importMgr.refreshDisplay Then
                                ' Flushes the batched grid changes so progress is visible during a
                                ' long load, then resumes batching.
                                .EndUpdate()
                                .Refresh()
                                .BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If

                            System.Threading.Thread.Sleep(0)
                        Loop
                    Catch ex As IOException
                        'Fin du Fichier atteinte
                    Catch ex As Exception
                        DoRaiseException(ex)
                        ' Any other error, such as a bad date, ends the display of all remaining
                        ' files.
                        Exit While
                    End Try

                    If defs.importMgr.stopNow Then
                        Exit While
                    End If
                End While
            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            Call TerminateMultipleFile()
            .AutoSizeCols()
            .Tree.Show(1)
            ' Show(0) runs last, so the outline ends up showing only the file nodes.
            .Tree.Show(0)
            .EndUpdate()
            .Refresh()
        End With
    End Sub

    Public Overrides Sub Import()
        Dim idMag As Integer
        Dim lg As New CLog
        Dim typeLog As ValueType = lg
        ' Created before InitMultipleFiles, so the early exit below has to dispose it itself.
        Dim pro As New cProcExec("Import_AddLog")

        MyBase.Import()

        If InitMultipleFiles(defs.rootDir) = False Then
            pro.Dispose()
            Exit Sub
        End If
        Try
            ' Initialise les paramètres de la procédure stockée
            pro.AddParam("idMag", 0)
            pro.AddParam("lieu", "")
            pro.AddParam("date", "")
            pro.AddParam("operation", "")
            pro.AddParam("montant", 0)
            pro.AddParam("quantite", 0)
            pro.AddParam("idInterne", 0)

            While OpenNextFile()
                idMag = commonFunc.MagIdFromFileName(currentFileName, 5)
                ' A negative id means no store matches the file name. The file is then reported as
                ' fatal and skipped, or the run ends if stopOnFatalError is set.
                If idMag < 0 Then
                    DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, ControlChars.NewLine), defs.warningLevelEnum.Fatal)
                    If defs.importMgr.stopOnFatalError Then Exit While
                    Continue While
                End If

                ' si import partiel on efface d'abord tout ce qu'il y a dans la période à traiter
                If defs.importMgr.isPartial Then
                    ' Runs before any record of this file is inserted, for the store taken from
                    ' its name.
                    DeleteTrace(idMag)
                    DoAddWarning("Etape 2: import des traces dans la plage de dates", defs.warningLevelEnum.Information)
                End If

                currentRecordNumber = 1

                ' on passe toutes les lignes si Import Partiel activé
                If (defs.importMgr.isPartial Or defs.importMgr.filterDate) Then
                    skip = True
                Else
                    skip = False
                End If

                Try
                    Do
                        FileGet(currentFileNum, typeLog)
                        lg = CType(typeLog, CLog)
                        Call DoStepProgress()

                        If skip = True Then
                            If Date.Parse(lg.dateTrace.Substring(0, lg.sDate)) >= defs.importMgr.dateStart Then
                                skip = False
                            End If
                        End If

                        If Not skip Then
                            ' on sort si Import Partiel activé et ligne > DateStop 
                            If defs.importMgr.isPartial AndAlso Date.Parse(lg.dateTrace.Substring(0, lg.sDate)) > defs.importMgr.dateStop Then
                                Exit Do
                            End If

                            ' mise à jour de la base
                            pro.ChangeParamValue("idMag", idMag)
                            pro.ChangeParamValue("lieu", lg.lieu)
                            pro.ChangeParamValue("date", lg.dateTrace.Substring(0, lg.sDate))
                            pro.ChangeParamValue("operation", lg.nature.Substring(0, lg.sNature))
                            pro.ChangeParamValue("montant", commonFunc.RealToDouble(lg.montant))
                            ' paramètres plus utilisés
                            pro.ChangeParamValue("quantite", 0)
                            pro.ChangeParamValue("idInterne", 0)
                            ' Makes one stored-procedure call per kept record, and addedRecords
                            ' counts these calls.
                            pro.Exec()
                            addedRecords += 1
                        End If

                        ' Unlike Display, this counts every record read, skipped ones included, so
                        ' it tracks the record's position in the file.
                        currentRecordNumber += 1
                        If defs.importMgr.stopNow Then
                            Exit Do
                        End If
                        System.Threading.Thread.Sleep(0)
                    Loop
                Catch ex As IOException
                    'Fin du Fichier atteinte
                Catch ex As Exception
                    DoRaiseException(ex)
                    ' With stopOnFatalError left False by the constructor, an error in one file
                    ' moves on to the next file.
                    If defs.importMgr.stopOnFatalError Then
                        Exit While
                    End If
                End Try

                If defs.importMgr.stopNow Then
                    Exit While
                End If
            End While
        Catch ex As Exception
            DoRaiseException(ex)
        Finally
            ' Disposes the procedure on every way out of the loop, including the outer error path.
            pro.Dispose()
        End Try

        Call TerminateMultipleFile()

    End Sub

    ' Import partiel : suppresson avant ajout par tranche d'un mois 13e mois
    Protected Sub DeleteTrace(ByVal idMag As Integer)
        DoAddWarning("Etape 1: Effacement sur les périodes concernées", defs.warningLevelEnum.Information)


        ' Supprime par tranches d'1 mois
        Dim pro As New cProcExec("Import_DeleteLogMonth")
        ' A single call covers dateStart to dateStop for this store; the dates are passed as
        ' short-date strings in the current culture's format.
        pro.AddParam("idMag", idMag)
        pro.AddParam("dateDebut", defs.importMgr.dateStart.ToShortDateString)
        Try
            pro.AddParam("dateFin", defs.importMgr.dateStop.ToShortDateString)
            pro.Exec()
        Finally
            pro.Dispose()
        End Try

    End Sub

    Public Overrides Sub Delete()
        DoAddWarning("Effacement des traces...", defs.warningLevelEnum.Information)
        ' Takes no parameters, so the procedure alone decides which traces are removed.
        Dim pro As New cProcExec("Import_DeleteLog")
        pro.Exec()
        pro.Dispose()
    End Sub

End Class
