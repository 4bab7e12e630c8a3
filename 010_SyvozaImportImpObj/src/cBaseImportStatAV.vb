' Imports purchase or sales statistics from fixed-length binary files, one file per store, and can
' also show those files in a tree grid before import. Import and Display both walk the files with
' the base class's file helpers, skip a header record, then read CStat records until FileGet fails
' at the end of the file. Import first builds the category, colour and size lookup tables. It then
' resolves each record's model through cModelMgr and the getModFromArt procedure, and inserts the
' row with a stored procedure. Indexes on the target table are disabled for the load and enabled
' again in a Finally block. Display runs the same model checks only when checkDataOnDisplay is
' set, and marks rows in red.
Imports System.IO
Imports System.Threading
Imports C1.Win.C1FlexGrid
Imports C1.Data
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports Syvoza.slTools
Imports Syvoza.slCommun
Imports System.Runtime.InteropServices

Public Class cBaseImportStatAV
    Inherits cBaseImport

    ''' <summary>
    ''' Chooses which table, procedures and extra columns are used: Achat targets StatAchat, while
    ''' Vente targets StatVente and adds a salesperson and a time for each record.
    ''' </summary>
    Protected Enum ModeImportEnum
        Achat
        Vente
    End Enum


#Region " Code généré par le Concepteur de composants "

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer

#End Region
    ''' <summary>
    ''' Defaults to Achat, the first enum value; a derived class must set it before Import or
    ''' Display runs.
    ''' </summary>
    Protected modeImport As ModeImportEnum

    ''' <summary>
    ''' Map a code fragment to an id, for example "0E" to a category id, or "C_12" to a colour id
    ''' within category 12; they are filled once by ProcessHashTables.
    ''' </summary>
    Dim catHash As New Hashtable
    Dim coulHash As New Hashtable
    Dim tailHash As New Hashtable

    Public Sub New()
        MyBase.New()

        'Cet appel est nécessaire au Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        Me.recordLength = Len(New CStat)
        ' The first record of each file is a header; Import and Display also read it once and
        ' discard it before their loops.
        Me.skipFirstRecord = True

        dvImportCoul.Sort = "pos, idCat"
        dvImportTail.Sort = "pos, idCat"

        ' A store missing from the database only adds a warning, and the loop moves on to the next
        ' file instead of stopping the whole import.
        defs.importMgr.stopOnFatalError = False
    End Sub

    Public Overrides Sub Import()
        Dim stat As New CStat
        ' FileGet needs a ValueType variable, so the structure is boxed here and unboxed again
        ' after each read.
        Dim buffer As ValueType = stat
        Dim procInsert As cProcExec
        Dim idCat As Integer
        Dim idCoul As Integer
        Dim idTail As Integer
        Dim idArt As Integer
        Dim idMod As Integer
        Dim key As String
        Dim truncChamp As String
        Dim model As String


        Dim idMag As Integer
        Dim procModFromArt As New cProcExec("getModFromArt")

        MyBase.Import()

        ' Leaves at once when no statistics files can be opened; nothing has been deleted or
        ' disabled at that point.
        If InitMultipleFiles(defs.statDir) = False Then Return

        Try
            ' A partial import first deletes the stored statistics for the period, so that
            ' re-importing the same month does not duplicate rows.
            If defs.importMgr.isPartial Then
                If modeImport = ModeImportEnum.Achat Then
                    DeleteStat("Import_DeleteStatAchatMonth")
                Else
                    DeleteStat("Import_DeleteStatVenteMonth")
                End If
                DoAddWarning("Etape 2: import des statistiques dans la plage de dates", defs.warningLevelEnum.Information)
            End If

            Dim modelMgr As New cModelMgr(Me)
            modelMgr.FillData(False)
            modelMgr.InitializeCodeHashTables()
            modelMgr.InitializeImpModHashTable()

            DSImportArt.Fill()
            ProcessHashTables()

            ' The index is disabled only during the bulk insert; the outer Finally re-enables it
            ' even after an exception.
            If modeImport = ModeImportEnum.Achat Then
                procInsert = New cProcExec("Import_AddStatAchat")
                SqlUtils.ExecSimpleProc("DisableIndex", "tableName", "StatAchat")
            Else
                procInsert = New cProcExec("Import_AddStatVente")
                ' Vente-only parameters are declared here so that the per-record code only has to
                ' change their values.
                procInsert.AddParam("idVend", 0)
                procInsert.AddParam("heure", "")
                SqlUtils.ExecSimpleProc("DisableIndex", "tableName", "StatVente")
            End If

            procInsert.AddParam("idMag", 0)
            procInsert.AddParam("idArt", 0)
            procInsert.AddParam("idMod", 0)
            procInsert.AddParam("idCoul", 0)
            procInsert.AddParam("idTail", 0)
            procInsert.AddParam("date", "")
            procInsert.AddParam("pa", 0D)
            procInsert.AddParam("pv", 0D)
            procInsert.AddParam("qtt", 0)


            procModFromArt.AddParam("idArt", 0)
            ' idMod is InputOutput, so it is reset to 0 before each Exec; otherwise the previous
            ' record's model would be sent back as input.
            procModFromArt.AddParam("idMod", 0, System.Data.ParameterDirection.InputOutput)
            procModFromArt.AddParam("idCoul", 0, System.Data.ParameterDirection.Output)
            procModFromArt.AddParam("idTail", 0, System.Data.ParameterDirection.Output)
            procModFromArt.AddParam("idLong", 0, System.Data.ParameterDirection.Output)

            While OpenNextFile() = True

                ' A negative result means the file name does not match any store; the warning is
                ' Fatal, but because stopOnFatalError is False the next file is tried.
                idMag = commonFunc.MagIdFromFileName(currentFileName, 6)
                If idMag < 0 Then
                    DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, ControlChars.NewLine), defs.warningLevelEnum.Fatal)
                    If defs.importMgr.stopOnFatalError Then
                        Exit While
                    End If
                    Continue While
                End If
                ' Reads and discards the header record; numbering then starts at 1 for the first
                ' data record.
                FileGet(currentFileNum, buffer)
                currentRecordNumber = 1

                Try
                    ' There is no end-of-file test; the IOException raised when reading past the
                    ' last record ends this loop and the file.
                    While True
                        FileGet(currentFileNum, buffer)
                        stat = CType(buffer, CStat)
                        DoStepProgress(-1)

                        ' Only records with statutsto = 0 are inserted; all records still count in
                        ' progress and numbering.
                        If stat.statutsto = 0 Then

                            ' The fixed-width string fields carry their real length in a separate
                            ' field, so only the first sCode characters are used.
                            key = stat.code.Substring(0, stat.sCode)
                            ' Characters 3 and 4 of the code give the category, character 6 the
                            ' colour and character 7 the size. A key missing from a Hashtable
                            ' returns Nothing, and CInt turns that into 0.
                            idCat = CInt(catHash.Item(key.Substring(2, 2)))
                            idCoul = CInt(coulHash.Item(key(5) & "_" & idCat))
                            idTail = CInt(tailHash.Item(key(6) & "_" & idCat))

                            idArt = stat.num
                            model = stat.model.Substring(0, stat.sModel)
                            truncChamp = stat.champ.Substring(0, stat.sChamp)

                            idMod = modelMgr.ProcessImportModel(key, model, truncChamp, 0)
                            ' A negative model id is made positive, and the article id is negated
                            ' so the inserted row is marked as not matching its article.
                            If idMod < 0 Then
                                idArt = -idArt
                                idMod = -idMod
                            Else
                                procModFromArt.ChangeParamValue("idArt", idArt)
                                procModFromArt.ChangeParamValue("idMod", 0)
                                procModFromArt.Exec()
                                ' The article's model as stored in the database is compared with
                                ' the model resolved from the code; any difference, or a different
                                ' colour or size, also negates the article id.
                                If procModFromArt.IntParamValue("idMod") <> idMod Then
                                    idArt = -idArt
                                ElseIf procModFromArt.IntParamValue("idCoul") <> idCoul Or procModFromArt.IntParamValue("idTail") <> idTail Then
                                    idArt = -idArt
                                End If
                            End If

                            Dim idVend As Integer
                            If Me.modeImport = ModeImportEnum.Vente Then
                                Dim vendeur As String = stat.vendeur.Substring(0, stat.sVendeur)

                                NormalizeString(vendeur)
                                idVend = commonFunc.GetOrAddVendeur(vendeur, idMag)
                                procInsert.ChangeParamValue("idVend", idVend)
                                procInsert.ChangeParamValue("heure", stat.heure.ToString)
                            End If

                            procInsert.ChangeParamValue("idMag", idMag)
                            procInsert.ChangeParamValue("idArt", idArt)
                            procInsert.ChangeParamValue("idMod", idMod)
                            procInsert.ChangeParamValue("idCoul", idCoul)
                            procInsert.ChangeParamValue("idTail", idTail)
                            procInsert.ChangeParamValue("date", commonFunc.ConvertDate(stat.dateStat))
                            procInsert.ChangeParamValue("pa", commonFunc.RealToDouble(stat.pa))
                            procInsert.ChangeParamValue("pv", commonFunc.RealToDouble(stat.pvente))
                            procInsert.ChangeParamValue("qtt", stat.qte)

                            procInsert.Exec()
                            ' Counts inserted rows only, not skipped ones.
                            addedRecords += 1
                        End If

                        currentRecordNumber += 1

                        If defs.importMgr.stopNow Then Exit While
                        ' Yields the thread on every record so that stopNow, set from elsewhere,
                        ' can be noticed.
                        Thread.Sleep(0)


                    End While
                Catch ioEx As IOException
                Catch ex As Exception
                    DoRaiseException(ex)
                    ' This Exit While sits outside the record loop, so it leaves the file loop and
                    ' ends the whole import.
                    If defs.importMgr.stopOnFatalError Then Exit While
                Finally

                    ' Runs after every file, even when reading fails, so the import model table
                    ' stays up to date with the models handled so far.
                    modelMgr.UpdateImportTable()

                End Try
                If defs.importMgr.stopNow Then Exit While
            End While
        Catch ex As Exception
            DoRaiseException(ex)
        Finally
            DoAddWarning("Opérations d'indexation en cours ...", defs.warningLevelEnum.Information)
            If modeImport = ModeImportEnum.Achat Then
                SqlUtils.ExecSimpleProc("EnableIndex", "tableName", "StatAchat")
            Else
                SqlUtils.ExecSimpleProc("EnableIndex", "tableName", "StatVente")
            End If

        End Try

        TerminateMultipleFile()

    End Sub

    Private Sub ProcessHashTables()
        Dim pos As Integer
        Dim idCat As Integer
        Dim key As String
        Dim r As C1DataRow


        For pos = 0 To dvImportCat.Count - 1
            r = dvImportCat(pos)
            idCat = CInt(r("pos"))
            ' Builds a two-letter key in base 26, with "@" (value 0) written as "0". For pos 27:
            ' 27\26=1 gives "A" and 27 Mod 26=1 gives "A", so "AA". For pos 5 the key is "@E",
            ' stored as "0E". For pos 26 it is "A@", stored as "A0".
            key = Chr(idCat \ 26 + 64) & Chr(idCat Mod 26 + 64)
            key = key.Replace("@"c, "0"c)
            ' Hashtable.Add throws on a duplicate key, so each position must appear only once in
            ' the category view.
            catHash.Add(key, CInt(r("idCat")))
        Next

        For pos = 0 To dvImportCoul.Count - 1
            r = dvImportCoul(pos)
            ' Position 1 maps to "A", so colour pos 3 in category 12 gives "C_12", matching the
            ' key that Import builds from the code's sixth character.
            key = Chr(CInt(r("pos")) + 64) & "_" & CStr(r("idCat"))
            coulHash.Add(key, CInt(r("id")))
        Next

        For pos = 0 To dvImportTail.Count - 1
            r = dvImportTail(pos)
            key = Chr(CInt(r("pos")) + 64) & "_" & CStr(r("idCat"))
            tailHash.Add(key, CInt(r("id")))
        Next

    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1FlexGrid)

        Dim stat As New CStat
        Dim buffer As ValueType = stat
        Dim model As String
        Dim rowIndex As Integer
        Dim currentRow As Integer = 0
        Dim modelMgr As cModelMgr
        Dim procModFromArt As New cProcExec("getModFromArt")

        lsvResult.Visible = False
        ' Lets the base class prepare the grid first; this method then resizes the columns for the
        ' current mode.
        Me.Display(fgResult)

        If InitMultipleFiles(defs.statDir) = False Then Exit Sub

        If modeImport = ModeImportEnum.Achat Then
            ' Eleven columns are shared by both modes; Vente adds time and salesperson as columns
            ' 11 and 12.
            fgResult.Cols.Count = 11
        Else
            fgResult.Cols.Count = 13
        End If

        fgResult.Cols(0).Caption = "fichier"
        fgResult.Cols(0).TextAlign = TextAlignEnum.LeftCenter
        fgResult.Cols(1).Caption = "stat"
        fgResult.Cols(2).Caption = "num"
        fgResult.Cols(3).Caption = "pvente"
        fgResult.Cols(3).Format = "c"
        fgResult.Cols(4).Caption = "remise"
        fgResult.Cols(4).Format = "c"
        fgResult.Cols(5).Caption = "pa"
        fgResult.Cols(5).Format = "c"
        fgResult.Cols(6).Caption = "code"
        fgResult.Cols(7).Caption = "model"
        fgResult.Cols(7).TextAlign = TextAlignEnum.LeftCenter
        fgResult.Cols(8).Caption = "date"
        fgResult.Cols(9).Caption = "qte"
        fgResult.Cols(10).Caption = "champV"
        If modeImport = ModeImportEnum.Vente Then
            fgResult.Cols(11).Caption = "heure"
            fgResult.Cols(12).Caption = "vendeur"
        End If
        fgResult.BeginUpdate()

        modelMgr = New cModelMgr(Me)

        ' Model lookups are loaded only when checking is requested, so a plain display opens no
        ' model data.
        If defs.importMgr.checkDataOnDisplay Then
            modelMgr.FillData(False)
            modelMgr.InitializeCodeHashTables()
            modelMgr.InitializeImpModHashTable()
            procModFromArt.AddParam("idArt", 0)
            procModFromArt.AddParam("idMod", 0, System.Data.ParameterDirection.InputOutput)
            procModFromArt.AddParam("idCoul", 0, System.Data.ParameterDirection.Output)
            procModFromArt.AddParam("idTail", 0, System.Data.ParameterDirection.Output)
            procModFromArt.AddParam("idLong", 0, System.Data.ParameterDirection.Output)
            DoAddWarning("", defs.warningLevelEnum.Information)
            DoAddWarning("Une ligne rouge avec une référence d'article <0 indique un article purgé", defs.warningLevelEnum.Title)
            DoAddWarning("Une ligne rouge indique qu'un nouveau modèle va être créé", defs.warningLevelEnum.Title)
            DoAddWarning("", defs.warningLevelEnum.Information)
        End If

        Try

            While OpenNextFile() = True
                currentRow += 1
                ' Each file gets a level-0 node, and its records are inserted below it as level-1
                ' nodes.
                fgResult.Rows.InsertNode(currentRow, 0)
                Dim idModel As Integer
                Dim dateFileName As String = IO.Path.GetFileName(currentFileName)

                fgResult(currentRow, 0) = IO.Path.GetFileName(currentFileName)
                ' Characters 3 and 4 of the file name are read as a month number, so "05" gives
                ' the full name of May for the current culture, followed by the next two
                ' characters.
                fgResult(currentRow, 8) = MonthName(CInt(dateFileName.Substring(2, 2)), False) & " " & dateFileName.Substring(4, 2)
                ' Remembers the file's row so that it can be coloured red when any of its records
                ' fails a check.
                rowIndex = currentRow

                FileGet(currentFileNum, buffer)
                currentRecordNumber = 1
                Try
                    While True
                        FileGet(currentFileNum, buffer)
                        stat = CType(buffer, CStat)
                        DoStepProgress(-1)

                        currentRow += 1
                        fgResult.Rows.InsertNode(currentRow, 1)
                        fgResult(currentRow, 0) = "Ligne " & currentRecordNumber
                        fgResult(currentRow, 1) = stat.statutsto
                        fgResult(currentRow, 2) = stat.num
                        fgResult(currentRow, 3) = commonFunc.RealToDouble(stat.pvente)
                        fgResult(currentRow, 4) = commonFunc.RealToDouble(stat.remise)
                        fgResult(currentRow, 5) = commonFunc.RealToDouble(stat.pa)
                        fgResult(currentRow, 6) = stat.code.Substring(0, stat.sCode)
                        model = stat.model.Substring(0, stat.sModel)
                        NormalizeString(model)
                        fgResult(currentRow, 7) = model
                        fgResult(currentRow, 8) = stat.dateStat
                        fgResult(currentRow, 9) = stat.qte
                        fgResult(currentRow, 10) = stat.champ.Substring(0, stat.sChamp)

                        If modeImport = ModeImportEnum.Vente Then
                            fgResult(currentRow, 11) = stat.heure
                            fgResult(currentRow, 12) = stat.vendeur.Substring(0, stat.sVendeur)
                        End If

                        If defs.importMgr.checkDataOnDisplay Then
                            ' Uses GetExistingModelId, not ProcessImportModel, so displaying never
                            ' creates a model; 0 means that importing this record would create
                            ' one.
                            idModel = modelMgr.GetExistingModelId(stat.code.Substring(0, stat.sCode), model, stat.champ.Substring(0, stat.sChamp))

                            If idModel = 0 Then
                                fgResult.Rows(currentRow).Style = styleDisplayRowError
                                fgResult.Rows(rowIndex).Style = styleDisplayRootError
                            Else

                                'Vérification de l'unicité du code et de la cohérence avec l'article
                                procModFromArt.ChangeParamValue("idArt", stat.num)
                                procModFromArt.ChangeParamValue("idMod", 0)
                                procModFromArt.Exec()
                                If (procModFromArt.IntParamValue("idMod") <> idModel) Then
                                    ' Shows the article number negated, the same marking Import
                                    ' applies to a model mismatch; colour and size are not
                                    ' compared here.
                                    fgResult(currentRow, 2) = -stat.num
                                    fgResult.Rows(currentRow).Style = styleDisplayRowError
                                    fgResult.Rows(rowIndex).Style = styleDisplayRootError
                                End If
                            End If
                        End If

                        currentRecordNumber += 1

                        If defs.importMgr.stopNow Then Exit While
                        ' Redraws the grid only when asked, then resumes batch updating, so long
                        ' files do not repaint on every row.
                        If defs.importMgr.refreshDisplay Then
                            fgResult.EndUpdate()
                            fgResult.Refresh()
                            fgResult.BeginUpdate()
                            defs.importMgr.refreshDisplay = False
                        End If
                        Thread.Sleep(0)
                    End While
                Catch ioEx As IOException
                Catch ex As Exception
                    DoRaiseException(ex)
                    ' Any error other than end of file stops the whole display, not just the
                    ' current file.
                    Exit While
                End Try
                If defs.importMgr.stopNow Then Exit While
            End While

        Catch ex As Exception
            DoRaiseException(ex)
        End Try

        TerminateMultipleFile()
        fgResult.AutoSizeCols()
        ' Expands the tree to level 1, then collapses it back to level 0, leaving one visible row
        ' per file.
        fgResult.Tree.Show(1)
        fgResult.Tree.Show(0)
        fgResult.EndUpdate()
        fgResult.Refresh()

    End Sub

End Class
