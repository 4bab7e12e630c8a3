Imports Syvoza.slConnect
Imports C1.Win.C1FlexGrid
Imports Syvoza.slTools
Imports System.Windows.Forms

''' <summary>
''' Imports cash expenses from depens*.dat files of fixed-length CDepense records. The store comes
''' from each file name, not from the records.
''' </summary>
Public Class cImportDepense

    Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Dépenses"
        longDesc = "Dépenses (sorties de caisse)"
        deleteDesc = "Dépenses"

        fileMask = "depens*.dat"
        isFileNameFormatable = False

        ' FileGet reads records of this many bytes, so the CDepense layout must match the file
        ' layout exactly.
        recordLength = Len(New CDepense)
        ' This sets a flag on defs.importMgr, not on this instance. While it is False, an unknown
        ' store or a failed file does not end the import of the remaining files.
        defs.importMgr.stopOnFatalError = False
    End Sub

#Region "Affichage"
    ''' <summary>
    ''' affichage des données extraites dans le fichier avant son traitement
    ''' </summary>
    ''' <param name="lsvResult"></param>
    ''' <param name="fgResult"></param>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, _
            ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim depCur As New CDepense
        ' FileGet fills its argument through a ValueType reference. The record is read into this
        ' boxed variable and copied into depCur after each read.
        Dim depCurInterim As ValueType = depCur
        Dim numRow As Integer = 0

        'mise à jour de la grille d'affichage
        lsvResult.Visible = False
        Display(fgResult)

        'pas d'erreur fatale !

        'initialisation de la lecture du premier fichier
        If InitMultipleFiles(defs.rootDir) = True Then
            fgResult.Cols.Count = 5

            fgResult.Cols(0).Caption = "fichier"
            fgResult.Cols(0).TextAlign = TextAlignEnum.LeftCenter
            fgResult.Cols(1).Caption = "Mag"
            fgResult.Cols(2).Caption = "Date"
            fgResult.Cols(3).Caption = "Motif"
            fgResult.Cols(4).Caption = "Montant"
            fgResult.Cols(4).Format = "c"

            ' Repaints stay suspended until the matching EndUpdate after the loops, except when a
            ' refresh is requested.
            fgResult.BeginUpdate()
            Try
                'traitement de l'ensemble des fichiers à traiter
                While OpenNextFile() = True
                    'affichage du nom de fichier pour info
                    Dim idMag As Integer = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                    ' A negative id means the store was not found. Exit While then stops the whole
                    ' preview, not just this file.
                    If defs.importMgr.checkDataOnDisplay AndAlso idMag < 0 Then
                        'erreurs fatales dans la recuperation des données : le magasin dedu fihcier n'est pas défini !
                        DoAddWarning("Magasin non trouvé dans la base. Fichier=" & Me.currentFileName & vbCrLf & _
                                     vbCrLf & "Traitement des dépenses interrompu.", defs.warningLevelEnum.Fatal)
                        Exit While
                    End If
                    numRow += 1
                    ' Each file gets one level-0 node, and its records are inserted as level-1
                    ' nodes below it.
                    fgResult.Rows.InsertNode(numRow, 0)
                    fgResult(numRow, 0) = IO.Path.GetFileName(Me.currentFileName)

                    ' Here the counter advances only for displayed lines, so "Ligne n" numbers the
                    ' shown rows, not the positions in the file.
                    Me.currentRecordNumber = 1
                    Try
                        'lecture du fichier 
                        While True
                            ' The loop has no end test. Reading past the last record raises an
                            ' EndOfStreamException, an IOException that the empty handler below
                            ' treats as end of file.
                            FileGet(Me.currentFileNum, depCurInterim, -1)

                            'insere la ligne dans la grille
                            depCur = DirectCast(depCurInterim, CDepense)

                            Me.DoStepProgress(-1)
                            'pas d'affichage des lignes de 0
                            If commonFunc.RealToDouble(depCur.montant) Then
                                ' Reached only when the amount converts to a non-zero Double.
                                ' Zero-amount records are read but not shown.
                                numRow += 1
                                fgResult.Rows.InsertNode(numRow, 1)
                                fgResult(numRow, 0) = "Ligne " & Me.currentRecordNumber
                                fgResult(numRow, 1) = idMag
                                ' Only the first sdateDep characters of the fixed-length field are
                                ' used. A length above the field size makes Substring throw, which
                                ' ends the preview.
                                fgResult(numRow, 2) = depCur.dateDep.Substring(0, depCur.sdateDep)
                                fgResult(numRow, 3) = depCur.motif.Substring(0, depCur.sMotif)
                                fgResult(numRow, 4) = commonFunc.RealToDouble(depCur.montant)

                                Me.currentRecordNumber += 1
                            End If

                            'demande d'arrêt du traitement en cours
                            If defs.importMgr.stopNow = True Then Exit While

                            'demande d'affichage intermediaire
                            If defs.importMgr.refreshDisplay = True Then
                                fgResult.EndUpdate()
                                fgResult.Refresh()
                                fgResult.BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If

                            'lecture du caractere suivant dans le fichier
                            System.Threading.Thread.Sleep(0)
                        End While
                    Catch exIO As System.IO.IOException
                    Catch ex As Exception
                        ' Any other error abandons all remaining files, because Exit While here
                        ' leaves the loop over files.
                        DoRaiseException(ex)
                        Exit While
                    End Try

                    'demande d'arrêt du traitement en cours
                    If defs.importMgr.stopNow = True Then Exit While
                End While
            Catch ex As Exception
                ' Errors are reported, not propagated, so TerminateMultipleFile and the final grid
                ' update still run.
                DoRaiseException(ex)
            End Try

            'fin de traitement
            TerminateMultipleFile()

            'dimension des colonnes pour affichage correct
            fgResult.AutoSizeCols()

            'on "étire" le tree pour tout faire afficher
            fgResult.Tree.Show(1)
            fgResult.Tree.Show(0)

            fgResult.EndUpdate()
            fgResult.Refresh()
        End If
    End Sub
#End Region

#Region "import des données"
    ''' <summary>
    ''' importe les donnees du client vers la base locale (local/national)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Import()
        Dim idMag As Integer
        Dim depCur As New CDepense
        Dim depCurInterim As ValueType = depCur
        ' The procedure and its parameters are created once. Only the parameter values change for
        ' each record.
        Dim procAddDep As New cProcExec("AddDepense")
        ' Assigned only when a date filter applies. With no filter it stays False and every record
        ' is inserted.
        Dim delaySkip As Boolean

        'pas d'erreur fatale !
        MyBase.Import()

        'initialisation de la lecture du premier fichier
        If InitMultipleFiles(defs.rootDir) Then
            Try
                'préparation de la requête d'insertion
                procAddDep.AddParam("idMag", 0)
                procAddDep.AddParam("date", "")
                procAddDep.AddParam("motif", "", 20, ParameterDirection.Input)
                procAddDep.AddParam("montant", 0)

                'traitement de l'ensemble des fichiers à traiter
                While OpenNextFile() = True
                    ' Uses the same store lookup as the preview, so both resolve a file to the
                    ' same store.
                    idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                    If idMag < 0 Then
                        'erreur fatale (magasin non trouvé !) : on arrete tout
                        DoAddWarning("Magasin non trouvé dans la base. Fichier=" & Me.currentFileName & vbCrLf, defs.warningLevelEnum.Fatal)
                        ' Because the constructor leaves this False, the warning is logged and the
                        ' file is skipped.
                        If defs.importMgr.stopOnFatalError = True Then
                            Exit While
                        End If
                        Continue While
                    End If

                    'effacement de la période concernée
                    If defs.importMgr.isPartial = True Then
                        ' Must run before any record of this file is inserted. A partial re-import
                        ' then replaces the store's expenses in the range instead of adding to
                        ' them.
                        DeleteDep(idMag)
                        DoAddWarning("Etape 2: import des dépenses dans la plage de dates", defs.warningLevelEnum.Information)
                    End If

                    Me.currentRecordNumber = 1
                    Try
                        'lecture du fichier 
                        While True
                            FileGet(Me.currentFileNum, depCurInterim, -1)

                            depCur = DirectCast(depCurInterim, CDepense)

                            Me.DoStepProgress(-1)

                            'on cherche d'abord si on doit ignorer la ligne courante (date non couverte, etc.)
                            If defs.importMgr.isPartial Or defs.importMgr.filterDate Then
                                ' Both bounds are inclusive, so a record dated exactly dateStop is
                                ' kept. Date.Parse follows the current culture, and a date it
                                ' cannot read throws and abandons the rest of this file.
                                If Date.Parse(depCur.dateDep.Substring(0, depCur.sdateDep)) >= defs.importMgr.dateStart AndAlso Date.Parse(depCur.dateDep.Substring(0, depCur.sdateDep)) <= defs.importMgr.dateStop Then
                                    'on ne skip pas la ligne
                                    delaySkip = False
                                Else
                                    'on skip la ligne
                                    delaySkip = True
                                End If
                            End If

                            'traitement de la ligne courante pour ajout en base
                            If delaySkip = False Then
                                'changement des paramètres de la requete
                                procAddDep.ChangeParamValue("idMag", idMag)
                                procAddDep.ChangeParamValue("date", depCur.dateDep.Substring(0, depCur.sdateDep))
                                procAddDep.ChangeParamValue("motif", depCur.motif.Substring(0, depCur.sMotif))
                                procAddDep.ChangeParamValue("montant", commonFunc.RealToDouble(depCur.montant))

                                procAddDep.Exec()
                                ' Counts inserted records only. Skipped records are not included.
                                Me.addedRecords += 1
                            End If

                            'lecture du caractere suivant dans le fichier
                            Me.currentRecordNumber += 1

                            'demande d'arrêt du traitement en cours
                            If defs.importMgr.stopNow = True Then Exit While

                            System.Threading.Thread.Sleep(0)
                        End While
                    Catch exIO As System.IO.IOException
                    Catch ex As Exception
                        ' The remaining records of this file are dropped. The next file is opened
                        ' unless stopOnFatalError is True.
                        DoRaiseException(ex)
                        If defs.importMgr.stopOnFatalError = True Then
                            Exit While
                        End If
                    End Try

                    'demande d'arrêt du traitement en cours
                    If defs.importMgr.stopNow = True Then Exit While
                End While
            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            'fin de traitement
            TerminateMultipleFile()
        End If

        procAddDep.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes one store's expenses between dateStart and dateStop. Both dates are sent as
    ''' culture-dependent short date strings.
    ''' </summary>
    Protected Sub DeleteDep(ByVal idMag As Integer)
        DoAddWarning("Etape 1: Effacement sur les périodes concernées", defs.warningLevelEnum.Information)

        Dim procDelFid As New cProcExec("Import_DeleteDepenseMonth")

        procDelFid.AddParam("idMag", idMag)
        procDelFid.AddParam("dateDebut", defs.importMgr.dateStart.ToShortDateString)
        procDelFid.AddParam("dateFin", defs.importMgr.dateStop.ToShortDateString)
        ' ecriture des données dans la base
        procDelFid.Exec()

        procDelFid.Dispose()
    End Sub

    ''' <summary>
    ''' effacement des données
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Delete()
        DoAddWarning("Effacement des dépenses ...", defs.warningLevelEnum.Information)

        ' Runs without parameters, so no store or date range is passed to limit the deletion.
        Dim procDelDep As New cProcExec("Import_DeleteDepense")
        procDelDep.Exec()

        procDelDep.Dispose()
    End Sub
#End Region
End Class
