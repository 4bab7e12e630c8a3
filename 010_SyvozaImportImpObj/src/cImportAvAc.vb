' Loads customer credit notes and down payments from two families of fixed-length record files,
' both for an on-screen preview and for import into the database. Display and Import each run the
' same per-file routine twice, first with fileMask "avoir*.dat" and then with "acomp*.dat".
' fileMask is therefore shared state that must be set before each ProcessDisplay or ProcessImport
' call. Both routines walk the base class file cursor (InitMultipleFiles, OpenNextFile, FileGet,
' TerminateMultipleFile) and poll importMgr.stopNow between records and between files. Import
' first wipes the existing rows through Delete, then sends each record to the Import_AddAvAc
' procedure.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Syvoza.slTools
Imports Syvoza.slTools.cTools
Imports Syvoza.slConnect

Public Class cImportAvAc
    Inherits Syvoza.Import.ImpObj.cBaseImport

    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Avoirs, Acomptes" 'Texte affiché dans la listbox de sélection
        longDesc = "Avoirs et acomptes clients" 'Texte affiché dans la barre d'état
        deleteDesc = "Avoirs, Acomptes" 'Texte affiché dans les messages de suppression
        isFileNameFormatable = False 'Pas de nom de fichier formatable
        ' recordLength is taken from Len of an empty cAvAc, so it follows that record layout
        ' whenever its fields change.
        recordLength = Len(New cAvAc()) 'Longueur de l'enregistrement physique
        ' With this flag False, ProcessImport skips only the current file when a store is missing
        ' or a record fails, and goes on with the next file instead of ending the pass.
        defs.importMgr.stopOnFatalError = False 'Ne pas arrêter sur erreur fatale
    End Sub


    Public Overloads Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

        lsvResult.Visible = False
        'Appel de la méthode du parent
        MyBase.Display(fgResult)
        With fgResult
            ' Column 0 holds the tree labels (a file name or "Ligne n"). Columns 1 to 4 hold the
            ' number, amount, customer and date, with the formats "g", "c" (currency) and "d"
            ' (short date).
            .Cols.Count = 5
            .Cols(0).Caption = "fichier"
            .Cols(0).TextAlign = TextAlignEnum.CenterCenter
            .Cols(1).Caption = "Num"
            .Cols(1).Format = "g"
            .Cols(2).Caption = "Montant"
            .Cols(2).Format = "c"
            .Cols(3).Caption = "Client"
            .Cols(3).Format = "g"
            .Cols(4).Caption = "Date"
            .Cols(4).Format = "d"
            ' Repainting stays suspended while both file families load; ProcessDisplay may briefly
            ' end and restart the update when a refresh is requested.
            .BeginUpdate()
            'Affichage des fichiers AvAc non financiers
            fileMask = "avoir*.dat"
            ProcessDisplay(fgResult)
            'Affichage des fichiers AvAc financiers
            fileMask = "acomp*.dat"
            ' Each ProcessDisplay call restarts its row counter at 0, so the acompte nodes are
            ' inserted from the first data row and push the avoir nodes already there further
            ' down.
            ProcessDisplay(fgResult)
            .AutoSizeCols()
            ' Showing level 1 and then level 0 leaves the outline collapsed to the file nodes.
            .Tree.Show(1)
            .Tree.Show(0)
            .EndUpdate()
            .Refresh()
        End With
    End Sub

    'Affichage du contenu du ou des fichier(s)
    Private Sub ProcessDisplay(ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim cavac As New cAvAc
        Dim crow As Integer

        If InitMultipleFiles(defs.rootDir) Then
            Try
                crow = 0
                ' Each file becomes a level-0 node labelled with its name, followed by one level-1
                ' node per record, so crow always points at the last inserted row.
                Do While OpenNextFile
                    crow += 1
                    fgResult.Rows.InsertNode(crow, 0)
                    fgResult.Item(crow, 0) = IO.Path.GetFileName(currentFileName)
                    currentRecordNumber = 1
                    Try
                        ' The inner loop has no end test of its own. It stops when FileGet reads
                        ' past the end of the file and raises an IOException, which is caught
                        ' silently so the next file opens, or when stopNow is set.
                        Do
                            FileGet(currentFileNum, cavac)
                            DoStepProgress()
                            crow += 1
                            fgResult.Rows.InsertNode(crow, 1)
                            fgResult.Item(crow, 0) = "Ligne " & currentRecordNumber
                            ' Each fixed-width text field is cut to the length kept in its
                            ' companion s field; a num holding "1234" plus padding, with snum = 4,
                            ' shows as "1234".
                            fgResult.Item(crow, 1) = cavac.num.Substring(0, cavac.snum)
                            fgResult.Item(crow, 2) = commonFunc.RealToDouble(cavac.montant)
                            fgResult.Item(crow, 3) = cavac.client.Substring(0, cavac.sclient)
                            fgResult.Item(crow, 4) = cavac.dateAvAc.Substring(0, cavac.sdateAvAc)
                            currentRecordNumber += 1
                            If defs.importMgr.stopNow Then
                                Exit Do
                            End If
                            ' EndUpdate and Refresh paint the rows loaded so far, and BeginUpdate
                            ' resumes batching. Clearing the flag makes this happen once per
                            ' request.
                            If defs.importMgr.refreshDisplay Then
                                fgResult.EndUpdate()
                                fgResult.Refresh()
                                fgResult.BeginUpdate()
                                defs.importMgr.refreshDisplay = False
                            End If
                            ' Sleep(0) gives up the rest of the time slice so other threads can
                            ' run during a long read.
                            System.Threading.Thread.Sleep(0)
                        Loop
                    Catch eIo As IOException
                    Catch ex As Exception
                        ' Any error other than an IOException is reported and ends the display of
                        ' all remaining files in this family.
                        DoRaiseException(ex)
                        Exit Do
                    End Try
                    If defs.importMgr.stopNow Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
        End If
    End Sub

    Public Overloads Overrides Sub Import()
        'Exécution de la méthode du parent
        MyBase.Import()

        ' Every existing credit note and down payment is deleted before both passes, so an import
        ' rebuilds the whole set.
        Delete()
        'Lecture des avoirs et affectation aux clients
        fileMask = "avoir*.dat"
        ProcessImport(False)
        'Lecture des avoirs et affectation aux clients
        fileMask = "acomp*.dat"
        ProcessImport(True)
    End Sub

    Private Sub ProcessImport(ByVal acompte As Boolean)

        Dim cavac As New cAvAc
        Dim idMag As Integer
        Dim cmd As Slconnect.cProcExec
        ' The command is built once. Its parameters are added with placeholder values before the
        ' file loop, and only their values change per record.
        cmd = New Slconnect.cProcExec("Import_AddAvAc")
        If InitMultipleFiles(defs.rootDir) Then
            Try
                cmd.AddParam("idMag", 0)
                cmd.AddParam("montant", 0)
                cmd.AddParam("client", "")
                cmd.AddParam("dateAvAc", Now)
                ' idArt is 0 for down payments and -1 for credit notes, and it stays fixed for the
                ' whole pass.
                If acompte Then
                    cmd.AddParam("idArt", 0)
                Else
                    cmd.AddParam("idArt", -1)
                End If
                Do While OpenNextFile
                    ' A file whose name contains avoir.dat or acompte.dat takes its store from
                    ' MagIdFromPos(1). Every other file has its store read from its name by
                    ' MagIdFromFileName with 5.
                    If currentFileName.ToLower.Contains("avoir.dat") OrElse _
                        currentFileName.ToLower.Contains("acompte.dat") Then
                        idMag = commonFunc.MagIdFromPos(1)
                    Else
                        idMag = commonFunc.MagIdFromFileName(currentFileName, 5)
                    End If
                    ' A negative id means the store is not in the database. A Fatal warning is
                    ' logged and the file is skipped, or the pass ends if stopOnFatalError is set.
                    If idMag < 0 Then
                        DoAddWarning("Magasin non trouvé dans la base. Fichier=" & _
                            currentFileName & vbNewLine, defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                        Continue Do
                    End If
                    currentRecordNumber = 1
                    Try
                        Do
                            FileGet(currentFileNum, cavac)
                            DoStepProgress()
                            cmd.ChangeParamValue("idMag", idMag)
                            cmd.ChangeParamValue("montant", commonFunc.RealToDouble(cavac.montant))
                            ' The customer parameter joins the customer code and the document
                            ' number, so customer "C001" with number "42" is sent as "C001_42".
                            cmd.ChangeParamValue("client", cavac.client.Substring(0, cavac.sclient) & "_" & cavac.num.Substring(0, cavac.snum))
                            cmd.ChangeParamValue("dateAvac", cavac.dateAvAc.Substring(0, cavac.sdateAvAc).Trim)

                            cmd.Exec()
                            ' Only records whose Exec returned without an error are counted.
                            addedRecords += 1
                            currentRecordNumber += 1
                            If defs.importMgr.stopNow Then Exit Do
                            System.Threading.Thread.Sleep(0)
                        Loop
                    Catch eIo As IO.IOException
                    Catch ex As Exception
                        DoRaiseException(ex)
                        ' After an unexpected error, the rest of that file is dropped; the next
                        ' file is read unless stopOnFatalError is set.
                        If defs.importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                    End Try
                    If defs.importMgr.stopNow Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
        End If
        cmd.Dispose()
    End Sub

    Public Overloads Overrides Sub Delete()

        DoAddWarning("Effacement des avoirs et acomptes ...", warningLevelEnum.Information)
        Dim cmd As New Syvoza.slConnect.cProcExec("Import_DeleteAvAc")
        Try
            ' Try/Finally disposes the command even when Import_DeleteAvAc fails, and the error
            ' still reaches the caller.
            cmd.Exec()
        Finally
            cmd.Dispose()
        End Try

    End Sub

End Class
