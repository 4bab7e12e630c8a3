' Imports stock models, reading either the partial control file import.ctl or the full
' stockref.dat. The code, model and field of each record with status 0 go to a cModelMgr, which
' builds either the display lines or the import data. OpenSingleFile picks the file and the record
' layout and sets partialImport, so Display and Import call it before their read loops. Both loops
' read until FileGet fails at end of file, or stop early on a stop request. Import then takes the
' added and changed counts from the manager and writes its table. Delete clears the models through
' a stored procedure.
Imports System.IO
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Syvoza.slTools
Public Class cImportModele
    Inherits cBaseImport

    ''' <summary>
    ''' Import and OpenSingleFile pair every TraceFunctionEntry with a TraceFunctionExit on this
    ''' shared trace object, early returns included.
    ''' </summary>
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr
    ''' <summary>
    ''' There are two record layouts, CStockRef for stockref.dat and CStockRefPartiel for
    ''' import.ctl. Each has its own box below, because FileGet fills a ValueType.
    ''' </summary>
    Dim sRef As CStockRef          ' record holding current stock record
    Dim sRefPartiel As CStockRefPartiel          ' same for partial import
    Dim valueSRef As System.ValueType = sRef ' buffer holding current record
    Dim valueSRefPartiel As System.ValueType = sRefPartiel ' buffer holding current record for partial import
    ''' <summary>
    ''' OpenSingleFile sets this flag, and both loops read it to choose which layout and box to use.
    ''' </summary>
    Dim partialImport As Boolean

    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "Modèles"
        longDesc = "Modèles"
        deleteDesc = "Modèles"
    End Sub
    Public Overloads Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1FlexGrid)
        Dim item As ListViewItem
        Dim code As String
        Dim statut As Integer
        Dim lineToDisplay As Integer = 1
        Dim model, champ As String
        ' A new manager is built on every call, so its data and hash tables are reloaded for each
        ' display.
        Dim importModelMgr As cModelMgr = New cModelMgr(Me)

        fgResult.Visible = False
        MyBase.Display(lsvResult)
        ' The OpenSingleFile override has already logged a fatal warning naming the missing file.
        If Not OpenSingleFile() Then
            ' no file, nothing to display
            Exit Sub
        End If

        lsvResult.BeginUpdate()
        lsvResult.Columns.Add("Ligne", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Modèle", 90, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Champ", 70, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Code", 70, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Fournisseur", 90, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Categorie", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Sous Cat", 90, HorizontalAlignment.Left)

        ' The manager's data and code tables are loaded before any record is processed. The
        ' import-model hash table is built only in partial mode.
        importModelMgr.FillData(Not defs.importMgr.isPartial)
        importModelMgr.InitializeCodeHashTables()
        If defs.importMgr.isPartial Then
            importModelMgr.InitializeImpModHashTable()
        End If

        Try
            While True
                If partialImport Then
                    FileGet(currentFileNum, valueSRefPartiel)
                    sRefPartiel = valueSRefPartiel
                Else
                    FileGet(currentFileNum, valueSRef)
                    sRef = valueSRef
                End If
                DoStepProgress(-1)
                If partialImport Then
                    statut = sRefPartiel.status
                Else
                    statut = sRef.status
                End If
                ' lineToDisplay advances only when ProcessDisplayModel returns True.
                If statut = 0 Then
                    If partialImport Then
                        code = sRefPartiel.code.Substring(0, sRefPartiel.scode)
                    Else
                        code = sRef.code.Substring(0, sRef.scode)
                    End If
                    model = ""
                    champ = ""
                    If partialImport Then
                        model = sRefPartiel.model.Substring(0, sRefPartiel.smodel)
                        champ = sRefPartiel.champ.Substring(0, sRefPartiel.schamp)
                    Else
                        model = sRef.model.Substring(0, sRef.smodel)
                        champ = sRef.champ.Substring(0, sRef.schamp)
                    End If
                    If importModelMgr.ProcessDisplayModel(code, model, champ, lineToDisplay, lsvResult) Then
                        lineToDisplay += 1
                    End If
                Else
                    ' code à 1, on en tient pas compte
                    item = New ListViewItem(CStr(currentRecordNumber))
                    item.ForeColor = Drawing.Color.Green
                    lsvResult.Items.Add(item)
                End If
                currentRecordNumber += 1 ' to report correctly a possible error
                If defs.importMgr.stopNow Then
                    Exit While ' finished now
                End If
                ' Ending and restarting the update batch lets the ListView repaint the rows added
                ' so far. The flag is cleared, so this happens once per request.
                If defs.importMgr.refreshDisplay Then
                    lsvResult.EndUpdate()
                    lsvResult.BeginUpdate()
                    defs.importMgr.refreshDisplay = False
                End If
                Threading.Thread.Sleep(0)
            End While

        Catch ex As IOException ' end of file is reached in all likelyhood
        Catch ex As System.Exception
            DoRaiseException(ex)
        End Try

        lsvResult.EndUpdate()
        TerminateSingleFile()

    End Sub
    Public Overloads Overrides Sub Import()
        Dim code As String
        Dim statut As Integer
        Dim importModelMgr As cModelMgr = New cModelMgr(Me)

        tr.TraceFunctionEntry(False)
        MyBase.Import()
        If Not OpenSingleFile() Then
            tr.TraceFunctionExit()
            Exit Sub
        End If
        Try
            ' Import always passes False to FillData, whereas Display passes True in full mode.
            importModelMgr.FillData(False)
            importModelMgr.InitializeCodeHashTables()
            If defs.importMgr.isPartial Then
                importModelMgr.InitializeImpModHashTable()
            Else
                ' on commence en initialisant à 1 la table des code annule et caution
                Dim p As New slConnect.cProcExec("Import_InitModelTables")
                ' The command object is disposed even if Exec throws.
                Try
                    p.Exec()
                Finally
                    p.Dispose()
                End Try
            End If

            tr.TraceMsg("Boucle de création des modèles", Diagnostics.TraceLevel.Verbose)
            While True
                Dim model As String
                Dim champ As String

                If partialImport Then
                    FileGet(currentFileNum, valueSRefPartiel)
                    sRefPartiel = valueSRefPartiel
                Else
                    FileGet(currentFileNum, valueSRef)
                    sRef = valueSRef
                End If
                DoStepProgress(-1)
                If partialImport Then
                    statut = sRefPartiel.status
                Else
                    statut = sRef.status
                End If
                If statut = 0 Then
                    If partialImport Then
                        code = sRefPartiel.code.Substring(0, sRefPartiel.scode)
                    Else
                        code = sRef.code.Substring(0, sRef.scode)
                    End If
                    model = ""
                    champ = ""
                    If partialImport Then
                        model = sRefPartiel.model.Substring(0, sRefPartiel.smodel)
                        champ = sRefPartiel.champ.Substring(0, sRefPartiel.schamp)
                    Else
                        model = sRef.model.Substring(0, sRef.smodel)
                        champ = sRef.champ.Substring(0, sRef.schamp)
                    End If
                    ' Records with a nonzero status are skipped here without any line or count,
                    ' unlike in Display.
                    importModelMgr.ProcessImportModel(code, model, champ, 1)
                End If
                currentRecordNumber += 1 ' to report correctly a possible error
                If defs.importMgr.stopNow Then
                    Exit While ' finished now
                End If
                Threading.Thread.Sleep(0)
            End While


        Catch ex As IOException ' end of file is reached in all likelyhood
            ' At end of file the manager supplies addedRecords, and changedRecords only in partial
            ' mode, before UpdateImportTable writes its data.
            addedRecords = importModelMgr.GetAddedRecords()
            If defs.importMgr.isPartial Then
                changedRecords = importModelMgr.GetChangedRecords()
            End If
            importModelMgr.UpdateImportTable()
        Catch ex As System.Exception ' critical error
            DoRaiseException(ex)
        End Try

        TerminateSingleFile()
        tr.TraceFunctionExit()

    End Sub

    ''' <summary>
    ''' Chooses the input file and record size before the base class opens the file.
    ''' </summary>
    Protected Overrides Function OpenSingleFile() As Boolean

        tr.TraceFunctionEntry(False)
        ' Partial reading needs both the partial flag and the control file checked by
        ' StockCtlExists. For example, isPartial True with no control file still reads
        ' stockref.dat with CStockRef records.
        If defs.importMgr.isPartial And commonFunc.StockCtlExists() Then
            partialImport = True
        Else
            partialImport = False
        End If
        If partialImport Then
            currentFileName = IO.Path.Combine(defs.stockDir, "import.ctl")
            recordLength = Len(sRefPartiel)
        Else
            currentFileName = IO.Path.Combine(defs.stockDir, "stockref.dat")
            ' recordLength follows the chosen structure, so records are read at that structure's
            ' size.
            recordLength = Len(sRef)
        End If
        If Not MyBase.OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des stocks: " & currentFileName, defs.warningLevelEnum.Fatal)
            tr.TraceFunctionExit("Pas de fichier de stock")
            Return False
        End If
        ' For stockref.dat one record is read and dropped here, so the read loops start at the
        ' second record.
        If Not partialImport Then
            FileGet(currentFileNum, valueSRef)
        End If
        tr.TraceFunctionExit()
        Return True
    End Function

    Public Overrides Sub Delete()

        DoAddWarning("Effacement des modèles", defs.warningLevelEnum.Information)
        ' The stored procedure does the deletion, and the command object is disposed even if Exec
        ' throws.
        Dim proc As New slConnect.cProcExec("Import_DeleteModel")
        Try
            proc.Exec()
        Finally
            proc.Dispose()
        End Try
    End Sub

End Class
