' Reads the fixed-length weekly store statistics files matching "jt*.sta" from the statistics
' directory. Display shows every record in a two-level grid, while Import sends the non-empty
' records to a stored procedure one row at a time. Both follow the same order: InitMultipleFiles,
' then OpenNextFile until it returns False, reading records with FileGet until an IOException
' marks the end of a file, then TerminateMultipleFile. The stopNow, refreshDisplay and
' stopOnFatalError flags on defs.importMgr are read between records and files to cancel, repaint
' or decide whether a failure ends the run. Delete clears the statistics through a separate stored
' procedure.
Imports Syvoza.slTools
Imports Syvoza.slConnect

Partial Public Class cImportStatMag : Inherits cBaseImport

    ''' <summary>
    ''' The constructor fills the descriptions and file mask used by the base import, sizes records
    ''' from CStatMag, and sets the stopOnFatalError flag that Import reads when a store is missing
    ''' or a record fails.
    ''' </summary>
    Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialiser la classe
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        shortDesc = "Stat Magasins"
        longDesc = "Statistiques Magasins"
        deleteDesc = "Statistiques Magasins"
        fileMask = "jt*.sta"
        ' recordLength is taken from the CStatMag structure itself, so it follows any change to
        ' that record layout.
        recordLength = Len(New CStatMag)
        ' False makes Import report a missing store or a failing file and carry on with the next
        ' file instead of leaving the file loop; cImportObjectif sets the same flag to False in
        ' its own constructor.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Affichage des données du fichier
    ''' </summary>
    Public Overloads Overrides Sub Display(lsvResult As System.Windows.Forms.ListView, fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim statMag As CStatMag
        Dim recordBuffer As System.ValueType
        Dim line As Integer
        Dim s As String

        ' The boxed CStatMag tells FileGet which structure layout to read; each call leaves the
        ' record in recordBuffer, and CType copies it out into statMag.
        recordBuffer = statMag
        ' line counts the rows inserted so far across file nodes and record nodes; each insert
        ' increments it first, so the first node goes to row 1.
        line = 0

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' la ListeView ne sert pas
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        lsvResult.Visible = False

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Afficher le descrtipif de la classe
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.Display(fgResult)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialise l'enchainement des fichiers
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.InitMultipleFiles(defs.statDir) = True Then
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Définir les colonnes
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            With fgResult
                ' Column 0 holds the file name or the record label, column 1 the week or date, and
                ' columns 2 to 14 the record fields in the order they are written below.
                .Cols.Count = 15

                .Cols(0).Caption = "fichier"
                .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Cols(1).Caption = "date"
                .Cols(2).Caption = "pvente"
                .Cols(2).Format = "c"
                .Cols(3).Caption = "pachat"
                .Cols(3).Format = "c"
                .Cols(4).Caption = "remise"
                .Cols(4).Format = "c"
                .Cols(5).Caption = "taux m."
                .Cols(6).Caption = "espece"
                .Cols(6).Format = "c"
                .Cols(7).Caption = "cheque"
                .Cols(7).Format = "c"
                .Cols(8).Caption = "carte"
                .Cols(8).Format = "c"
                .Cols(9).Caption = "depense"
                .Cols(9).Format = "c"
                .Cols(10).Caption = "nbrVte"
                .Cols(11).Caption = "nbrPce"
                .Cols(12).Caption = "pVenteBis"
                .Cols(12).Format = "c"
                .Cols(13).Caption = "nbrVteBis"
                .Cols(14).Caption = "nbrPceBis"
            End With

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Initialiser comme avant
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            fgResult.BeginUpdate()

            ' Errors outside a file's record loop land in the outer catch and end the display of
            ' all remaining files; a file name whose characters 2-3 are not a month number is one
            ' such error.
            Try
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Boucler sur tous les fichiers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                While Me.OpenNextFile() = True
                    ' Each file gets a level-0 node, and the records read from it become level-1
                    ' nodes under it, which the Tree.Show calls at the end depend on.
                    line += 1
                    fgResult.Rows.InsertNode(line, 0)
                    fgResult(line, 0) = IO.Path.GetFileName(Me.currentFileName)
                    '
                    ' Mettre en forme le nom de la semaine
                    ' Le nom du fichier est jt[aa][mois][semaine]
                    ' 
                    s = IO.Path.GetFileName(Me.currentFileName)
                    ' Characters 2-3 of the file name are taken as the month and characters 4-5
                    ' are appended as they are: jt0312.sta gives the full name from MonthName(3)
                    ' followed by " 12". A non-numeric or out-of-range month makes CInt or
                    ' MonthName throw.
                    Dim weekName As String = String.Concat(MonthName(CInt(s.Substring(2, 2)), False), " ", s.Substring(4, 2))
                    fgResult(line, 1) = weekName
                    ' Record numbering restarts at 1 for each file and feeds the "Ligne n" labels.
                    Me.currentRecordNumber = 1

                    Try
                        ' The loop has no exit condition of its own: it ends when FileGet raises
                        ' IOException past the last record, when another exception is caught
                        ' below, or on stopNow.
                        While True
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Lire le fichier d'observations par observations (#Jour)
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            FileGet(Me.currentFileNum, recordBuffer)
                            statMag = CType(recordBuffer, CStatMag)

                            Me.DoStepProgress(-1)

                            ' Unlike Import, Display adds a row for every record, including those
                            ' whose sales amount and sale count are both zero.
                            line += 1
                            fgResult.Rows.InsertNode(line, 1)
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Afficher les données dans la grille
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            fgResult(line, 0) = "Ligne " + CStr(Me.currentRecordNumber)
                            ' dateStat is cut to its first sdateStat characters; an sdateStat
                            ' larger than the string raises ArgumentOutOfRangeException, which the
                            ' generic catch below reports.
                            fgResult(line, 1) = statMag.dateStat.Substring(0, statMag.sdateStat)
                            fgResult(line, 2) = commonFunc.RealToDouble(statMag.pvente)
                            fgResult(line, 3) = commonFunc.RealToDouble(statMag.pachat)
                            fgResult(line, 4) = commonFunc.RealToDouble(statMag.remise)
                            fgResult(line, 5) = commonFunc.RealToDouble(statMag.tmarge)
                            fgResult(line, 6) = commonFunc.RealToDouble(statMag.espece)
                            fgResult(line, 7) = commonFunc.RealToDouble(statMag.cheque)
                            fgResult(line, 8) = commonFunc.RealToDouble(statMag.carte)
                            fgResult(line, 9) = commonFunc.RealToDouble(statMag.depense)
                            fgResult(line, 10) = commonFunc.RealToDouble(statMag.nbrvte)
                            fgResult(line, 11) = commonFunc.RealToDouble(statMag.nbrpce)
                            fgResult(line, 12) = commonFunc.RealToDouble(statMag.pventebis)
                            ' nbrvtebis and nbrpcebis are placed as they are, without
                            ' RealToDouble, unlike every other numeric field of the record.
                            fgResult(line, 13) = statMag.nbrvtebis
                            fgResult(line, 14) = statMag.nbrpcebis

                            Me.currentRecordNumber += 1

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Bloc standard de fin d'affichage de ficher
                            ' Ici, pour ne pas avoir autant de ligne que d'enregistrements dans le
                            ' le fichier. OpenNextFile() retourne false
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            If defs.importMgr.stopNow = True Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Sortir si l'utilisateur a demandé à terminer
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Exit While
                            End If
                            ' The flag is raised outside this method; ending the update,
                            ' repainting and calling BeginUpdate again shows progress while
                            ' reading, and clearing the flag makes it happen once per signal.
                            If defs.importMgr.refreshDisplay = True Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Rafraichir l'affichage dans la grille une fois tous les 500 enregistrements
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                fgResult.EndUpdate()
                                fgResult.Refresh()

                                fgResult.BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If

                            ' Sleep(0) gives the rest of the time slice to other ready threads
                            ' after every record.
                            System.Threading.Thread.Sleep(0)
                        End While

                    Catch exIO As System.IO.IOException
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Cas nominal de fin de fichier: on traite l'exception marque de fin
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Catch ex As System.Exception
                        ' In Display any non-IO error from a record stops all remaining files, not
                        ' only the current one, because the Exit While here leaves the outer file
                        ' loop.
                        Me.DoRaiseException(ex)
                        Exit While
                    End Try

                    ' The inner Exit While on stopNow only leaves the record loop; this second
                    ' check is what leaves the file loop.
                    If defs.importMgr.stopNow = True Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Sortir si l'utilisateur a demandé à terminer
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Exit While
                    End If
                End While

            Catch ex As System.Exception
                Me.DoRaiseException(ex)
            End Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' dertermine la fin des fichiers
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.TerminateMultipleFile()

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Affichage habituel en fin de fichier
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            fgResult.AutoSizeCols()
            ' montre la structire du 1er niveau de la grille
            fgResult.Tree.Show(1)
            'rend les infos du premier niveau invisibles
            fgResult.Tree.Show(0)

            ' EndUpdate pairs with the latest BeginUpdate, from before the loop or from a refresh,
            ' and is reached even after a caught error.
            fgResult.EndUpdate()
            fgResult.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Extraction des données dans la base
    ''' </summary>
    Public Overloads Overrides Sub Import()
        Dim idMag As Integer
        Dim statMag As CStatMag
        Dim recordBuffer As System.ValueType
        statMag = New CStatMag
        recordBuffer = statMag
        ' One cProcExec for AddStatMag is created up front and reused for every record; only the
        ' parameter values change between calls.
        Dim procAddStatHebdo As New cProcExec("AddStatMag")

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' initialiser le traitement
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        MyBase.Import()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialise l'enchainement des fichiers
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.InitMultipleFiles(defs.statDir) = True Then
            ' Exceptions from DeleteStat, parameter setup, OpenNextFile or MagIdFromFileName are
            ' reported by the outer catch and end the import of all remaining files.
            Try
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Effacer la stat corresondant à la periode et à la vue
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If defs.importMgr.isPartial = True Then
                    ' In a partial import the month's rows are removed before the first insert, so
                    ' this delete cannot touch rows added by the current run.
                    Me.DeleteStat("Import_DeleteStatMagMonth")
                    Me.DoAddWarning("Etape 2: import des statistiques dans la plage de dates", defs.warningLevelEnum.Information)
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Ajouter les paramètres à la procedure stockée
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                procAddStatHebdo.AddParam("idMag", 0)
                ' Parameters are declared once with placeholder values, and the record loop only
                ' calls ChangeParamValue on them.
                procAddStatHebdo.AddParam("date", "")
                procAddStatHebdo.AddParam("totVente", 0)
                procAddStatHebdo.AddParam("totAchat", 0)
                procAddStatHebdo.AddParam("totremise", 0)
                procAddStatHebdo.AddParam("especes", 0)
                procAddStatHebdo.AddParam("cheque", 0)
                procAddStatHebdo.AddParam("carte", 0)
                procAddStatHebdo.AddParam("depense", 0)
                procAddStatHebdo.AddParam("nbrVente", 0)
                procAddStatHebdo.AddParam("nbrArticle", 0)
                ' 2009-12-02
                procAddStatHebdo.AddParam("reelTotVente", 0)
                procAddStatHebdo.AddParam("reelNbrVente", 0)
                procAddStatHebdo.AddParam("reelNbrArticle", 0)
                ' 2009-12-02: Statistiques hors taxes
                procAddStatHebdo.AddParam("totVenteHT", 0)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Boucler sur tous les fichiers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                While Me.OpenNextFile = True
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Obtenir l'ID du magasin courant dans le Framework
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                    ' A negative idMag means the store was not found. With stopOnFatalError False,
                    ' the file is skipped and the next one is read.
                    If idMag < 0 Then
                        Me.DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, vbCrLf), defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError = True Then
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Forcer l'arrêt sur un magasin non trouvé
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            Exit While
                        End If
                        Continue While
                    End If

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Initiliser l'enregistrement courant du fichier
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Me.currentRecordNumber = 1

                    ' A failure on one record abandons the rest of that file; whether later files
                    ' are read depends on stopOnFatalError in the catch below.
                    Try
                        While True
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Lire le fichier sta
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            FileGet(Me.currentFileNum, recordBuffer)
                            statMag = CType(recordBuffer, CStatMag)

                            Me.DoStepProgress(-1)

                            ' A record is sent only when its sales amount or its sale count is
                            ' non-zero; records with both at zero are still read and numbered,
                            ' then dropped.
                            If commonFunc.RealToDouble(statMag.pvente) <> 0 OrElse _
                            commonFunc.RealToDouble(statMag.nbrvte) <> 0 Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' on ajoute pas les statistiques de semaines vides
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim sdate As String = statMag.dateStat.Substring(0, statMag.sdateStat)
                                ' 2009-12-29
                                Dim iyear As Integer = CInt(sdate.Substring(6, 2))
                                ' The two-digit year at characters 6-7 is widened with 80 as the
                                ' pivot: 15/03/09 becomes 15/03/2009, 31/12/95 becomes 31/12/1995,
                                ' and a year of exactly 80 gives 2080. A date shorter than eight
                                ' characters or a non-numeric year throws, and the generic catch
                                ' handles it.
                                If iyear > 80 Then
                                    iyear += 1900
                                Else
                                    iyear += 2000
                                End If
                                ' The first six characters are kept and the four-digit year
                                ' replaces everything from position 6 on, so any text after the
                                ' year is dropped.
                                sdate = sdate.Substring(0, 6) + CStr(iyear)

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Passer les valeurs des paramètres
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                procAddStatHebdo.ChangeParamValue("idMag", idMag)
                                ' idMag is the same for every record of the file, and the date
                                ' goes in as text in its widened form.
                                procAddStatHebdo.ChangeParamValue("date", sdate)
                                procAddStatHebdo.ChangeParamValue("totVente", commonFunc.RealToDouble(statMag.pvente))
                                procAddStatHebdo.ChangeParamValue("totAchat", commonFunc.RealToDouble(statMag.pachat))
                                procAddStatHebdo.ChangeParamValue("totRemise", commonFunc.RealToDouble(statMag.remise))
                                procAddStatHebdo.ChangeParamValue("especes", commonFunc.RealToDouble(statMag.espece))
                                procAddStatHebdo.ChangeParamValue("cheque", commonFunc.RealToDouble(statMag.cheque))
                                procAddStatHebdo.ChangeParamValue("carte", commonFunc.RealToDouble(statMag.carte))
                                procAddStatHebdo.ChangeParamValue("depense", commonFunc.RealToDouble(statMag.depense))
                                procAddStatHebdo.ChangeParamValue("nbrVente", commonFunc.RealToDouble(statMag.nbrvte))
                                procAddStatHebdo.ChangeParamValue("nbrArticle", commonFunc.RealToDouble(statMag.nbrpce))
                                procAddStatHebdo.ChangeParamValue("reelTotVente", commonFunc.RealToDouble(statMag.pventebis))
                                ' As in Display, nbrvtebis and nbrpcebis are passed without
                                ' RealToDouble.
                                procAddStatHebdo.ChangeParamValue("reelNbrVente", statMag.nbrvtebis)
                                procAddStatHebdo.ChangeParamValue("reelNbrArticle", statMag.nbrpcebis)
                                ' totVenteHT is pvente divided by 1.196, so a pvente of 1196 sends
                                ' 1000.
                                procAddStatHebdo.ChangeParamValue("totVenteHT", commonFunc.RealToDouble(statMag.pvente) / 1.196)

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' exécuter la procédure stockée
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                procAddStatHebdo.Exec()
                                ' addedRecords counts only the rows actually sent to AddStatMag,
                                ' not the records read.
                                addedRecords += 1
                            End If
                            ' This increment runs for every record read, kept or not, so the
                            ' counter follows the record's 1-based position in the file.
                            Me.currentRecordNumber += 1
                            If defs.importMgr.stopNow Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Sortir si l'utilisateur a demandé à terminer
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Exit While
                            End If
                            System.Threading.Thread.Sleep(0)
                        End While

                    Catch exIO As System.IO.IOException
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Cas nominal de fin de fichier: on traite l'exception marque de fin
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Catch ex As System.Exception
                        ' With stopOnFatalError False, as the constructor sets it, the error is
                        ' reported, the rest of this file is skipped and the next file is opened.
                        Me.DoRaiseException(ex)
                        If defs.importMgr.stopOnFatalError = True Then
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' sortir si l'utilisateur a specifié sortir level Error
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            Exit While
                        End If
                    End Try

                    ' A stop requested inside the record loop only exits the inner While, so this
                    ' check is what leaves the file loop.
                    If defs.importMgr.stopNow Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Sortir si l'utilisateur a demandé à terminer
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Exit While
                    End If
                End While

            Catch ex As System.Exception
                ' TerminateMultipleFile below is reached whether the loop ended normally, on
                ' stopNow or through this catch.
                Me.DoRaiseException(ex)
            End Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' dertermine la fin des fichiers
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.TerminateMultipleFile()
        End If
        ' Dispose runs once at the end, including when InitMultipleFiles returned False and no
        ' procedure call was made.
        procAddStatHebdo.Dispose()
    End Sub

    ''' <summary>
    ''' Effacement des données de la table
    ''' </summary>
    Public Overrides Sub Delete()
        Dim process As cProcExec

        Me.DoAddWarning("Effacement des statistiques magasins...", defs.warningLevelEnum.Information)

        ' Delete uses Import_DeleteStatMag, not the month-bounded procedure that a partial Import
        ' calls, and raises the execution timeout to 720 before running it.
        process = New cProcExec("Import_DeleteStatMag")
        process.SetExecutionTimeout(720)
        ' If Exec throws, Dispose below still runs and the exception goes to the caller.
        Try
            process.Exec()
        Finally
            process.Dispose()
        End Try
    End Sub
End Class
