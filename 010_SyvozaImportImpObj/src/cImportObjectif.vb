Imports Syvoza.slConnect
Imports Syvoza.slTools

Partial Public Class cImportObjectif : Inherits cBaseImport

    ''' <summary>
    ''' Sets up the weekly sales targets importer: descriptions, the file mask, and the fixed record
    ''' length used to read ob*.sta files.
    ''' </summary>
    Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialiser la classe
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        shortDesc = "Objectifs"
        longDesc = "Objectifs de vente"
        deleteDesc = "Objectifs"
        ' Only files matching this mask are read. Display takes characters 2 to 5 of the file name
        ' as fixed positions, so the name must keep this two-letter prefix.
        fileMask = "ob*.sta"
        ' The record size is Len of CObjectif, so each FileGet reads exactly one CObjectif. Any
        ' change to the structure's fields changes how the files are cut into records.
        recordLength = Len(New CObjectif)
        ' This flag lives on defs.importMgr, not on the instance. It governs the checks in Import:
        ' an unknown store or a read error is reported and the run goes on instead of stopping.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Affichage des données du fichier
    ''' </summary>
    Public Overloads Overrides Sub Display(lsvResult As System.Windows.Forms.ListView, fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim statObjectif As CObjectif
        Dim recordBuffer As System.ValueType
        Dim line As Integer
        Dim s As String
        Dim weekName As String

        ' FileGet fills a boxed ValueType, so the structure is boxed once here and unboxed after
        ' each read. statObjectif still holds its default value at this point.
        recordBuffer = statObjectif
        ' line is the grid row of the last inserted node, so the first file node goes to row 1.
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
                .Cols.Count = 10

                .Cols(0).Caption = "fichier"
                .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Cols(1).Caption = "date"
                .Cols(2).Caption = "pvente"
                .Cols(2).Format = "c"
            End With

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Initialiser comme avant
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            fgResult.BeginUpdate()

            Try
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Boucler sur tous les fichiers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                While Me.OpenNextFile() = True
                    line += 1
                    fgResult.Rows.InsertNode(line, 0)
                    fgResult(line, 0) = IO.Path.GetFileName(Me.currentFileName)
                    '
                    ' Mettre en forme le nom de la semaine
                    ' Le nom du fichier est ob[aa][mois][semaine]
                    ' 
                    s = IO.Path.GetFileName(Me.currentFileName)
                    ' Characters 2-3 of the name are passed to MonthName and characters 4-5 are
                    ' appended. Example: ob0312.sta gives the name of month 3 followed by " 12".
                    ' Characters 2-3 must be a number from 1 to 13. A shorter or non-numeric name
                    ' throws, the outer Catch reports it, and the display of all remaining files
                    ' ends.
                    weekName = String.Concat(MonthName(CInt(s.Substring(2, 2)), False), " ", s.Substring(4, 2))
                    fgResult(line, 1) = weekName
                    ' Record numbers restart at 1 for each file.
                    Me.currentRecordNumber = 1

                    Try
                        ' This loop has no exit condition of its own. It ends on stopNow, or when
                        ' FileGet reads past the last record and throws an IOException, which the
                        ' Catch below takes as the normal end of file. Any other IOException ends
                        ' the file the same way, without a message.
                        While True
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Lire le fichier d'observations par observations (#Jour)
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            FileGet(Me.currentFileNum, recordBuffer)
                            ' CType unboxes a copy, and recordBuffer is reused for the next read.
                            statObjectif = CType(recordBuffer, CObjectif)

                            ' Called for every record read, including the zero ones that get no
                            ' row.
                            Me.DoStepProgress(-1)

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' on affiche pas les jours, seulement les semaines
                            ' si toutes les obs du jour sont à zéro passer à l'obs suivante
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            If commonFunc.RealToDouble(statObjectif.pvente) <> 0 Then
                                line += 1
                                fgResult.Rows.InsertNode(line, 1)
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Afficher les données dans la grille
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                fgResult(line, 0) = "Ligne " + CStr(Me.currentRecordNumber)
                                ' sdateObj is the number of characters of dateObj to show. A value
                                ' larger than the string throws, which ends the display through
                                ' the Catch below.
                                fgResult(line, 1) = statObjectif.dateObj.Substring(0, statObjectif.sdateObj)
                                fgResult(line, 2) = commonFunc.RealToDouble(statObjectif.pvente)

                                Me.currentRecordNumber += 1
                            End If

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
                            ' EndUpdate and Refresh let the grid repaint the rows added so far,
                            ' and BeginUpdate resumes at once. Clearing the flag limits this to
                            ' one repaint per request.
                            If defs.importMgr.refreshDisplay = True Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Rafraichir l'affichage dans la grille une fois tous les 500 enregistrements
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                fgResult.EndUpdate()
                                fgResult.Refresh()

                                fgResult.BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If

                            ' Gives the rest of this thread's time slice to other ready threads
                            ' between records.
                            System.Threading.Thread.Sleep(0)
                        End While

                    Catch exIO As System.IO.IOException
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Cas nominal de fin de fichier: on traite l'exception marque de fin
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Catch ex As System.Exception
                        ' This Catch is outside the record loop, so Exit While leaves the file
                        ' loop: no further files are displayed after a non-IO error.
                        Me.DoRaiseException(ex)
                        Exit While
                    End Try

                    ' The Exit While inside the record loop only leaves that loop. This check is
                    ' what stops opening further files.
                    If defs.importMgr.stopNow = True Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' Sortir si l'utilisateur a demandé à terminer
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Exit While
                    End If
                End While

            Catch ex As System.Exception
                ' Errors raised outside the record loop, such as a bad file name, end the display
                ' here. TerminateMultipleFile below is still reached.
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

            ' Balances the BeginUpdate before the file loop, after the tree has been collapsed to
            ' file level.
            fgResult.EndUpdate()
            fgResult.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Extraction des données dans la base
    ''' </summary>
    Public Overloads Overrides Sub Import()
        Dim idMag As Integer
        Dim statObjectif As CObjectif
        Dim recordBuffer As System.ValueType
        Dim dateObjectif As String

        statObjectif = New CObjectif
        recordBuffer = statObjectif
        ' One command object serves every record. Its parameters are declared once below, and only
        ' their values change per row.
        Dim procAddStatHebdo As New cProcExec("Import_AddObjectif")

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' initialiser le traitement
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        MyBase.Import()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialise l'enchainement des fichiers
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.InitMultipleFiles(defs.statDir) = True Then
            Try
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Effacer la stat corresondant à la periode et à la vue
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If defs.importMgr.isPartial = True Then
                    ' Runs before any record is added, so the period is cleared before new targets
                    ' go in. When isPartial is False, nothing is deleted here. If DeleteStat
                    ' throws, the outer Catch is reached and no file is imported.
                    Me.DeleteStat("Import_DeleteObjectifMonth")
                    Me.DoAddWarning("Etape 2: import des objectifs dans la plage de dates", defs.warningLevelEnum.Information)
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Ajouter les paramètres à la procedure stockée
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                procAddStatHebdo.AddParam("idMag", 0)
                procAddStatHebdo.AddParam("date", "")
                procAddStatHebdo.AddParam("montant", 0)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Boucler sur tous les fichiers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                While Me.OpenNextFile = True
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Obtenir l'ID du magasin courant dans le Framework
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 6)
                    ' A negative idMag means the store was not found. With stopOnFatalError False,
                    ' the warning is logged and the file is skipped.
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

                    Try
                        ' Ends on stopNow, or on the IOException thrown when FileGet reads past
                        ' the last record.
                        While True
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Lire le fichier sta
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            FileGet(Me.currentFileNum, recordBuffer)
                            statObjectif = CType(recordBuffer, CObjectif)

                            Me.DoStepProgress(-1)

                            ' Zero targets are skipped entirely: no procedure call and no count.
                            If commonFunc.RealToDouble(statObjectif.pvente) <> 0 Then
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' on ajoute pas les objectifs par semaine différent de zéro
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                dateObjectif = statObjectif.dateObj.Substring(0, 2) + "/" + Me.GetFileMonthYear(currentFileName)


                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' Passer les valeurs des paramètres
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                procAddStatHebdo.ChangeParamValue("idMag", idMag)
                                procAddStatHebdo.ChangeParamValue("date", dateObjectif)
                                procAddStatHebdo.ChangeParamValue("montant", commonFunc.RealToDouble(statObjectif.pvente))

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' exécuter la procédure stockée
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                procAddStatHebdo.Exec()

                                ' Counts executed calls only; skipped zero records are not
                                ' counted.
                                Me.addedRecords += 1

                                Me.currentRecordNumber += 1
                            End If

                            If defs.importMgr.stopNow = True Then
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
                        Me.DoRaiseException(ex)
                        ' With stopOnFatalError False, an error ends only the current file. Its
                        ' remaining records are skipped and the next file is opened.
                        If defs.importMgr.stopOnFatalError = True Then
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' sortir si l'utilisateur a specifié sortir level Error
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            Exit While
                        End If
                    End Try

                    ' The Exit While in the record loop only left that loop. This check stops the
                    ' file loop.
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
        End If
        procAddStatHebdo.Dispose()
    End Sub

    ''' <summary>
    ''' Effacement des données de la table
    ''' </summary>
    Public Overrides Sub Delete()
        ' Removes targets through Import_DeleteObjectif with no parameters. Unlike the statistics
        ' deletes, no explicit timeout is set.
        Me.DoAddWarning("Effacement des objectifs...", defs.warningLevelEnum.Information)

        Dim process As New cProcExec("Import_DeleteObjectif")
        ' If Exec throws, Dispose below still runs and the exception goes to the caller.
        Try
            process.Exec()
        Finally
            process.Dispose()
        End Try
    End Sub
End Class
