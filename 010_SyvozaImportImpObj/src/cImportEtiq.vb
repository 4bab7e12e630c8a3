Option Strict On
Imports Syvoza.slConnect
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Syvoza.slTools

''' <summary>
''' Imports price labels to print from etiq*.dat files of fixed-length cEtiq records. Each import
''' replaces the whole label set.
''' </summary>
Public Class cImportEtiq

    Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Etiquettes"
        longDesc = "Etiquettes a imprimer"
        deleteDesc = "Etiquettes"

        fileMask = "etiq*.dat"
        isFileNameFormatable = False

        ' This is the record size FileGet uses, so the cEtiq layout must match the file layout
        ' byte for byte.
        recordLength = Len(New cEtiq)
        ' This sets a flag on defs.importMgr. While it is False, an unknown store or a failed file
        ' does not stop the remaining files.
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
        Dim etiqCur As New cEtiq
        ' This is the boxed copy that FileGet fills. etiqCur is refreshed from it after each read.
        Dim etiqCurInterim As ValueType = etiqCur
        Dim numRow As Integer = 0

        'mise à jour de la grille d'affichage
        lsvResult.Visible = False
        Display(fgResult)

        'initialisation de la lecture du premier fichier
        If InitMultipleFiles(defs.rootDir) = True Then
            fgResult.Cols.Count = 6

            fgResult.Cols(0).Caption = "fichier"
            fgResult.Cols(0).TextAlign = TextAlignEnum.LeftCenter
            fgResult.Cols(1).Caption = "idArt"
            fgResult.Cols(1).Format = "g"
            fgResult.Cols(2).Caption = "qte"
            fgResult.Cols(2).Format = "g"
            fgResult.Cols(3).Caption = "pa"
            fgResult.Cols(3).Format = "c"
            fgResult.Cols(4).Caption = "pv"
            fgResult.Cols(4).Format = "c"
            fgResult.Cols(5).Caption = "pvs"
            fgResult.Cols(5).Format = "c"

            fgResult.BeginUpdate()
            Try
                'traitement de l'ensemble des fichiers à traiter
                While OpenNextFile() = True
                    'affichage du nom de fichier pour info

                    numRow += 1
                    ' The preview does no store lookup, so a file whose store is unknown is still
                    ' listed.
                    fgResult.Rows.InsertNode(numRow, 0)
                    fgResult(numRow, 0) = IO.Path.GetFileName(Me.currentFileName)

                    Me.currentRecordNumber = 1
                    Try
                        'lecture du fichier 
                        While True
                            ' Reading past the last record raises an EndOfStreamException, which
                            ' the empty IOException handler below treats as end of file.
                            FileGet(Me.currentFileNum, etiqCurInterim, -1)

                            'insere la ligne dans la grille
                            etiqCur = DirectCast(etiqCurInterim, cEtiq)

                            Me.DoStepProgress(-1)

                            ' Every record is shown, zero values included, so "Ligne n" matches
                            ' the record position in the file.
                            numRow += 1
                            fgResult.Rows.InsertNode(numRow, 1)
                            fgResult(numRow, 0) = "Ligne " & Me.currentRecordNumber
                            fgResult(numRow, 1) = etiqCur.num
                            fgResult(numRow, 2) = etiqCur.qtt
                            fgResult(numRow, 3) = commonFunc.RealToDouble(etiqCur.pa)
                            fgResult(numRow, 4) = commonFunc.RealToDouble(etiqCur.pv)
                            fgResult(numRow, 5) = commonFunc.RealToDouble(etiqCur.pvsolde)

                            Me.currentRecordNumber += 1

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
                        DoRaiseException(ex)
                        ' Leaves the loop over files, so no further file is previewed.
                        Exit While
                    End Try

                    'demande d'arrêt du traitement en cours
                    If defs.importMgr.stopNow = True Then Exit While
                End While
            Catch ex As Exception
                DoRaiseException(ex)
            End Try

            'fin de traitement
            Me.TerminateMultipleFile()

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

#Region "import"
    ''' <summary>
    ''' importe les donnees du client vers la base locale (local/national)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Import()
        Dim idMag As Integer
        Dim etiqCur As New cEtiq
        Dim etiqCurInterim As ValueType = etiqCur
        Dim procAddEtiq As New cProcExec("Import_AddEtiqPrint")

        'pas d'erreur fatale !
        MyBase.Import()

        'initialisation de la lecture du premier fichier
        If InitMultipleFiles(defs.rootDir) Then
            Try
                'préparation de la requête d'insertion
                procAddEtiq.AddParam("idMag", 0)
                procAddEtiq.AddParam("idArt", 0)
                procAddEtiq.AddParam("quantite", 0)
                procAddEtiq.AddParam("pa", decimal.Zero)
                procAddEtiq.AddParam("pv", decimal.Zero)
                procAddEtiq.AddParam("pvs", decimal.Zero)

                ' Clears all existing labels once, before the first file is read, so the files
                ' imported now form the whole new set. If file initialisation fails, nothing is
                ' deleted.
                Me.Delete()
                'traitement de l'ensemble des fichiers à traiter
                While OpenNextFile()
                    idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 4)
                    ' Because the constructor leaves this False, the warning is logged and the
                    ' file is skipped.
                    If idMag < 0 Then
                        'erreur fatale (magasin non trouvé !) : on arrete tout
                        DoAddWarning("Magasin non trouvé dans la base. Fichier=" & Me.currentFileName & vbCrLf, defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError = True Then
                            Exit While
                        End If
                        Continue While
                    End If

                    Me.currentRecordNumber = 1
                    Try
                        'lecture du fichier 
                        While True
                            FileGet(Me.currentFileNum, etiqCurInterim, -1)

                            etiqCur = DirectCast(etiqCurInterim, cEtiq)

                            Me.DoStepProgress(-1)

                            'changement des paramètres de la requete
                            procAddEtiq.ChangeParamValue("idMag", idMag)
                            ' num is sent as idArt and qtt as quantite.
                            procAddEtiq.ChangeParamValue("idArt", etiqCur.num)
                            procAddEtiq.ChangeParamValue("quantite", etiqCur.qtt)
                            procAddEtiq.ChangeParamValue("pa", commonFunc.RealToDouble(etiqCur.pa))
                            procAddEtiq.ChangeParamValue("pv", commonFunc.RealToDouble(etiqCur.pv))
                            procAddEtiq.ChangeParamValue("pvs", commonFunc.RealToDouble(etiqCur.pvsolde))

                            procAddEtiq.Exec()
                            Me.addedRecords += 1

                            'lecture du caractere suivant dans le fichier
                            Me.currentRecordNumber += 1

                            'demande d'arrêt du traitement en cours
                            If defs.importMgr.stopNow = True Then Exit While

                            System.Threading.Thread.Sleep(0)
                        End While
                    Catch exIO As System.IO.IOException
                    Catch ex As Exception
                        ' The rest of this file is dropped. The next file is opened unless
                        ' stopOnFatalError is True.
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

        procAddEtiq.Dispose()
    End Sub

    ''' <summary>
    ''' effacement des données
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub Delete()
        DoAddWarning("Effacement des etiquettes ...", defs.warningLevelEnum.Information)

        ' Runs without parameters, so no store or other filter is passed.
        Dim procDelEtiq As New cProcExec("Import_DeleteEtiqPrint")
        procDelEtiq.Exec()

        procDelEtiq.Dispose()
    End Sub
#End Region

End Class
