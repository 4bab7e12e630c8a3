' Base class for record-file imports that reports progress, warnings and the current file only by
' raising events, so a form can subscribe without the import touching any controls. A subclass
' sets fileMask, recordLength and skipFirstRecord, then runs one of two sequences. The single-file
' sequence is OpenSingleFile, then its own record loop, then TerminateSingleFile. The multi-file
' sequence is InitMultipleFiles, then OpenNextFile until it returns False, then
' TerminateMultipleFile. The per-file counters, their running totals and currentFileNum are shared
' by these steps, and both terminate routines close the open file, print the counts and call
' EndProcessing.
Imports C1.Win.C1FlexGrid
Imports System.Text
Imports Syvoza.slTools

Public Class cBaseImport

    Public Sub New()
        MyBase.New()
        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
        ' EndProcessing measures the elapsed time from here, so the time it reports runs from
        ' construction, not from the call to Import.
        timer = Now
        deleteDesc = "Aucun effacement prevu!"
        ' Each new instance resets the shared manager's flag, so DoRaiseException escalates unless
        ' the flag is cleared after construction.
        defs.importMgr.stopOnFatalError = True
    End Sub
#Region "INFO"
    Public shortDesc As String
    Public longDesc As String
    Public deleteDesc As String
#End Region

#Region "IMPORT - DELETE (Startup/Cleanup)"
    ''' <summary>
    ''' Empty here; a subclass overrides it and can use the protected overloads below to reset each
    ''' control first.
    ''' </summary>
    Public Overridable Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
    End Sub
    Protected Sub Display(ByVal lsvResult As System.Windows.Forms.ListView)
        ' Display of in the browser
        lsvResult.Visible = True
        ' ListView.Clear removes the columns as well as the items, so the caller must add its
        ' columns again after this call.
        lsvResult.Clear()
        lsvResult.View = System.Windows.Forms.View.Details
    End Sub
    Protected Sub Display(ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Display of in the browser
        fgResult.Visible = True
        fgResult.Clear()

        ' The grid is cut back to one row and one column, with the tree drawn in column 0.
        fgResult.Tree.Column = 0
        fgResult.Rows.Count = 1
        fgResult.Cols.Count = 1

        ' Both styles start as copies of "Normal". Until this overload runs, both fields stay
        ' Nothing.
        styleDisplayRootError = fgResult.Styles.Add("rootError", fgResult.Styles("Normal"))
        styleDisplayRowError = fgResult.Styles.Add("rowError", fgResult.Styles("Normal"))
        styleDisplayRowError.BackColor = Color.Red
        styleDisplayRootError.ForeColor = Color.Red
    End Sub

    ' Main routine for the import of a data
    Public Overridable Sub Import()
        ' The two events fire before any warning lines, so listeners can select the import before
        ' its header is logged.
        RaiseEvent SelectImport(shortDesc)
        RaiseEvent SetImportText(longDesc)
        DoAddWarning("----------------------------------------------------------------------", defs.warningLevelEnum.Title)
        DoAddWarning("-         Import " & longDesc, defs.warningLevelEnum.Title)
        DoAddWarning("-         " & Now.ToLongDateString() & " " & Now.ToLongTimeString(), defs.warningLevelEnum.Title)
        DoAddWarning("----------------------------------------------------------------------", defs.warningLevelEnum.Title)
    End Sub
    ' Main routine for the delete of a data
    Public Overridable Sub [Delete]()
    End Sub
#End Region

#Region "Import - Single file"
    Protected Overridable Function OpenSingleFile() As Boolean
        ' open the only one file
        Dim sizeOfFile As Long = commonFunc.OpenFile(currentFileName, recordLength, currentFileNum)
        ' A negative size is taken as a failed open. The size is divided by recordLength to give a
        ' record count; for example, 1000 bytes with a header record of 100 bytes gives 900 / 100
        ' = 9.
        If sizeOfFile >= 0 Then
            If skipFirstRecord Then
                sizeOfFile -= recordLength
            End If
            ' The Double quotient is converted to Integer by rounding, and recordLength must be
            ' nonzero before this call.
            DoInitGeneralProgress(sizeOfFile / recordLength)
            DoInitFileProgress(sizeOfFile / recordLength)
            ' Nothing is passed because single-file mode has no list entry to select.
            DoSelectFile(Nothing)
            Return True
        End If
        Return False
    End Function
    Protected Overridable Sub TerminateSingleFile()
        ' Closes the file
        FileSystem.FileClose(currentFileNum)
        If defs.importMgr.stopNow Then
            DoAddWarning("Interruption de l'utilisateur !", defs.warningLevelEnum.Attention)
        Else
            ' currentRecordNumber starts at 1, so subtracting 1 gives the count only if the
            ' subclass increments it once per record read.
            DoAddWarning(vbCrLf + "Nombre d'enregistrements dans le fichier: " & (currentRecordNumber - 1), defs.warningLevelEnum.Title)
            DoAddWarning("Nombre d'enregistrements créés: " & addedRecords, defs.warningLevelEnum.Title)
            ' Changed and deleted counts are only reported for partial imports.
            If defs.importMgr.isPartial Then
                DoAddWarning("Nombre d'enregistrements modifiés: " & changedRecords, defs.warningLevelEnum.Title)
                DoAddWarning("Nombre d'enregistrements effacés: " & deletedRecords, defs.warningLevelEnum.Title)
            End If
        End If
        ' Runs on both paths, so the end line and elapsed time are logged even after a user stop.
        EndProcessing()
    End Sub
#End Region

#Region "Import - Multiple files"
    Protected fileTable As ArrayList
    Protected currentFileIndex As Integer = 0

    Protected Overridable Function InitMultipleFiles(ByVal baseDirectory As String) As Boolean
        Dim sizeAllFiles As Long
        Dim currentFile As String
        Dim tabFiles() As String

        fileTable = New ArrayList

        ' In month mode, each search pattern is built from the first two characters of fileMask,
        ' the month as MMyy, a wildcard and the extension. A start in March gives prefix & "03" &
        ' the two-digit year & "*." & extension.
        If (defs.importMgr.isPartial Or defs.importMgr.filterDate) And isFileNameFormatable Then
            Dim prefix As String = fileMask.Substring(0, 2)
            Dim extension As String = cTools.SubstringAfter(fileMask, ".")
            Dim current As Date = defs.importMgr.dateStart
            ' The loop steps one month at a time and keeps the start day. If that day is later
            ' than dateStop's day, the date for the last month passes dateStop and that month is
            ' not searched.
            While current <= defs.importMgr.dateStop
                currentFile = prefix & current.ToString("MMyy") & "*." & extension
                ' An empty month is not an error here; only an empty fileTable is checked further
                ' down.
                tabFiles = System.IO.Directory.GetFiles(baseDirectory, currentFile)
                If tabFiles.GetLength(0) <> 0 Then
                    fileTable.AddRange(tabFiles)
                End If
                current = current.AddMonths(1)
            End While
        Else
            tabFiles = System.IO.Directory.GetFiles(baseDirectory, fileMask)
            If tabFiles.GetLength(0) = 0 Then
                ' Aucun fichier de ce type
                DoAddWarning("Fichiers " & fileMask & " introuvables dans " & baseDirectory, defs.warningLevelEnum.Attention)
                Return False
            Else
                fileTable.AddRange(tabFiles)
            End If
        End If

        ' Exclusions are matched by exact path string, which works because both lists come from
        ' GetFiles on the same baseDirectory.
        If fileExclusion IsNot Nothing Then
            tabFiles = System.IO.Directory.GetFiles(baseDirectory, fileExclusion)
            If tabFiles.GetLength(0) > 0 Then
                Dim fileExcluded As New ArrayList
                Dim fileExcludedReal As New ArrayList

                fileExcluded.AddRange(tabFiles)
                ' Matches are gathered first and removed afterwards, because removing from an
                ' ArrayList during For Each makes the enumerator throw.
                For Each currentFile In fileTable
                    If fileExcluded.Contains(currentFile) Then
                        fileExcludedReal.Add(currentFile)
                    End If
                Next
                For Each currentFile In fileExcludedReal
                    fileTable.Remove(currentFile)
                Next
                fileExcludedReal.Clear()
                fileExcludedReal = Nothing
                fileExcluded.Clear()
                fileExcluded = Nothing
            End If
        End If

        ' For each found file compute total sizeof
        If fileTable.Count = 0 Then
            ' Aucun fichier de ce type
            DoAddWarning("Fichiers " & fileMask & " introuvables dans " & baseDirectory, defs.warningLevelEnum.Attention)
            Return False
        Else
            Dim index As Integer
            Dim list As ArrayList, fileName As String

            ' This checks the global defs flag, not the instance's isFileNameFormatable. It drops
            ' every file for which GetDisplayableFileName returns Nothing.
            If defs.gIsFileNameFormatable Then
                list = New ArrayList
                For index = 0 To fileTable.Count - 1
                    If commonFunc.GetDisplayableFileName(fileTable(index)) Is Nothing Then
                        list.Add(CStr(fileTable(index)))
                    End If
                Next
                For Each fileName In list
                    fileTable.Remove(fileName)
                Next
                list.Clear()
                list = Nothing
            End If
            ' Listeners receive the list after exclusion and name filtering, before sizes are
            ' computed.
            RaiseEvent SetImportFileList(fileTable)

            For Each currentFile In fileTable
                sizeAllFiles += FileSystem.FileLen(currentFile)
            Next
            If skipFirstRecord Then
                ' One header record is removed per file; for example, 3 files totalling 3150 bytes
                ' with recordLength 50 give (3150 - 150) / 50 = 60 records.
                sizeAllFiles -= recordLength * fileTable.Count
            End If
            DoInitGeneralProgress(sizeAllFiles / recordLength)
            ' The index starts at -1 so the first OpenNextFile call moves it to 0.
            currentFileIndex = -1
            Return True
        End If
    End Function

    Protected Function OpenNextFile() As Boolean
        Dim sizeOfFile As Long

        ' -1 means no file is open. Each later call closes the previous file and folds its
        ' counters into the totals before resetting them.
        If currentFileNum <> -1 Then
            FileSystem.FileClose(currentFileNum)
            ' Add the total records
            totalAddedRecords += addedRecords
            totalChangedRecords += changedRecords
            totalDeletedRecords += deletedRecords
            addedRecords = 0
            changedRecords = 0
            deletedRecords = 0
        End If
        currentFileIndex += 1
        ' Past the last file, the number is set to -1 so TerminateMultipleFile does not close it a
        ' second time. The caller must keep calling until this returns False, or the last file's
        ' counters never reach the totals.
        If fileTable.Count = currentFileIndex Then
            currentFileNum = -1
            Return False
        End If
        currentFileName = fileTable(currentFileIndex)
        sizeOfFile = commonFunc.OpenFile(currentFileName, recordLength, currentFileNum)
        If sizeOfFile < 0 Then
            Return False
        End If
        If skipFirstRecord Then
            sizeOfFile -= recordLength
        End If

        DoInitFileProgress(sizeOfFile / recordLength)
        ' The file's path is selected in the UI and also logged as a title line, which separates
        ' each file's warnings.
        DoSelectFile(CType(fileTable(currentFileIndex), String))
        DoAddWarning(currentFileName, defs.warningLevelEnum.Title)
        Return True
    End Function

    Protected Sub TerminateMultipleFile()
        If currentFileNum <> -1 Then
            ' Closes the current file
            FileSystem.FileClose(currentFileNum)
        End If
        If defs.importMgr.stopNow Then
            DoAddWarning("Interruption de l'utilisateur !", defs.warningLevelEnum.Attention)
        Else
            ' Only totals are shown here, so this relies on OpenNextFile having already added the
            ' last file's counters.
            DoAddWarning("Nombre d'enregistrements créés: " & totalAddedRecords, defs.warningLevelEnum.Title)
            If defs.importMgr.isPartial Then
                DoAddWarning("Nombre d'enregistrements modifiés: " & totalChangedRecords, defs.warningLevelEnum.Title)
                DoAddWarning("Nombre d'enregistrements effacés: " & totalDeletedRecords, defs.warningLevelEnum.Title)
            End If
        End If
        EndProcessing()
    End Sub
#End Region

#Region "Tools and misc"
    ''' <summary>
    ''' Instance switch for month-based file searching in InitMultipleFiles; defaults to True.
    ''' </summary>
    Public isFileNameFormatable As Boolean = True

    ''' <summary>
    ''' The GetFiles pattern. In month mode only its first two characters and its extension are
    ''' used.
    ''' </summary>
    Protected fileMask As String
    Protected fileExclusion As String = Nothing

    ' Current file num (used under Visual Basic 6) 
    Protected currentFileNum As Integer = -1
    ' Current file name
    Protected currentFileName As String
    ' Current record number
    Protected Friend currentRecordNumber As Integer = 1
    ' record length (to compute progression status)
    Protected recordLength As Integer
    ' Nombre d'enregistrements ajoutés/modifiés/effacés
    Protected addedRecords As Integer = 0
    ''' <summary>
    ''' Reset to zero by OpenNextFile after each file, and added into the totals.
    ''' </summary>
    Protected changedRecords As Integer = 0
    Protected deletedRecords As Integer = 0
    ' Ignore first record due to a ASCII file header (empty line for DOS or empty record for UNIX)
    Protected skipFirstRecord As Boolean = False
    ' Total number of added records for this import ==> Multiple files import purpose
    Protected totalAddedRecords As Integer = 0
    ''' <summary>
    ''' Sums across every file in a multi-file import; only TerminateMultipleFile reports them.
    ''' </summary>
    Protected totalChangedRecords As Integer = 0
    Protected totalDeletedRecords As Integer = 0

    ' Normalization of a string with the remplacement of an error characters
    Public Sub NormalizeString(ByRef str As String)
        ' Remplacement de chaîne vide
        If str.Length = 0 Then
            ' str must not be Nothing, because .Length is read first.
            str = defs.EMPTY_REPLACE
        Else
            ' Remplacement des espaces à la fin
            If str.EndsWith(" ") Then
                ' TrimEnd with an empty array trims trailing white space. The loop then pads back
                ' to the original length, so with a one-character SPACE_REPLACE, "AB  " becomes
                ' "AB" followed by two SPACE_REPLACE characters.
                Dim padded As String = str.TrimEnd(New Char() {})
                While padded.Length <> str.Length
                    padded &= defs.SPACE_REPLACE
                End While
                DoAddWarning(str & " remplacé par " & padded, defs.warningLevelEnum.Trace)
                str = padded
            End If
        End If
    End Sub
    ' Returns the month/Year of the fileName
    Protected Function GetFileMonthYear(ByVal fileName As String) As String
        Dim shortFile As String = IO.Path.GetFileName(fileName)
        ' Characters 2–3 of the file name hold the month and 4–5 a two-digit year. Years above 80
        ' map to 19xx and 80 or below to 20xx, so "85" gives 1985, "80" gives 2080 and "07" gives
        ' 2007. The result is "MM/YYYY".
        Dim year As Integer = CType(shortFile.Substring(4, 2), Integer)
        If year > 80 Then
            year += 1900
        Else
            year += 2000
        End If
        Return shortFile.Substring(2, 2) & "/" & year
    End Function
    ' Returns the start date (MM/YYYY) of the fileName
    Protected Function GetFileStartDate(ByVal fileName As String, Optional ByVal US As Boolean = False) As String
        Dim result As String
        Dim monthYear = "01/" & GetFileMonthYear(fileName)
        If US Then
            ' monthYear is "01/MM/YYYY"; the US form swaps the first two fields to give
            ' "MM/01/YYYY".
            result = monthYear.Substring(3, 2) & "/" & monthYear.Substring(0, 2) & "/" & monthYear.Substring(6, 4)
        Else
            result = monthYear
        End If
        Return result
    End Function
    ' Returns the end date (MM/YYYY) of the fileName
    Protected Function GetFileEndDate(ByVal fileName As String, Optional ByVal US As Boolean = False) As String
        Dim result As String
        Dim monthYear = GetFileMonthYear(fileName)
        ' The last day comes from DaysInMonth; month 02 with year 2000 gives 29. The default
        ' result is "29/02/2000" and the US result is "02/29/2000". The day is not zero-padded.
        Dim day As Integer = Date.DaysInMonth(CType(monthYear.Substring(3, 4), Integer), CType(monthYear.Substring(0, 2), Integer))
        If US Then
            result = monthYear.Substring(0, 2) & "/" & day & "/" & monthYear.Substring(3, 4)
        Else
            result = day & "/" & monthYear
        End If
        Return result
    End Function
    ' Raise an event to modify the step progress for the current process
    Protected Sub DoStepProgress(Optional ByVal setValue As Integer = -1)
        ' The default of -1 is passed on unchanged; how it is read is up to the handler.
        RaiseEvent StepProgress(setValue)
    End Sub
    ' Raise an event to add a line in the warning list
    Protected Friend Sub DoAddWarning(ByVal txt As String, Optional ByVal level As defs.warningLevelEnum = defs.warningLevelEnum.Information)
        RaiseEvent AddWarningLine(txt, level)
    End Sub
    Public Delegate Sub InitGeneralProgressEventHandler(ByVal max As Integer)
    Public Event InitGeneralProgress As InitGeneralProgressEventHandler
    ' Raise an event to init general progression status bar
    Protected Sub DoInitGeneralProgress(ByVal max As Integer)
        RaiseEvent InitGeneralProgress(max)
    End Sub
    Public Delegate Sub InitFileProgressEventHandler(ByVal max As Integer)
    Public Event InitFileProgress As InitFileProgressEventHandler
    ' Raise an event to init file progression status bar
    Protected Sub DoInitFileProgress(ByVal max As Integer)
        RaiseEvent InitFileProgress(max)
    End Sub
    Public Delegate Sub SelectFileEventHandler(ByVal fileName As String)
    Public Event SelectFile As SelectFileEventHandler
    ' Raise an event to select the current file
    Protected Sub DoSelectFile(ByVal fileName As String)
        RaiseEvent SelectFile(fileName)
    End Sub
    ' Raise an event an exception error
    Protected Friend Sub DoRaiseException(ByVal ee As System.Exception)
        ' The wrapper records the module, current file and record number, so the report points at
        ' the record being processed.
        Dim ie As New Syvoza.slBase.Utils.SyvozaException("Erreur d'execution ...", ee)
        ie.AddParam("Module", Me.shortDesc)
        ie.AddParam("Fichier", Me.currentFileName)
        ie.AddParam("Enregistrement", Me.currentRecordNumber)

        ' When the flag is set, the exception goes to the global thread-exception handler.
        ' Otherwise it is only logged, and this method returns so the caller can carry on.
        If defs.importMgr.stopOnFatalError Then
            DoAddWarning("Arrêt suite à une exception.", defs.warningLevelEnum.Exception)
            Global.Syvoza.Import.ImpObj.import.ExceptionHandler.OnThreadException(New Threading.ThreadExceptionEventArgs(ie))
        Else
            DoAddWarning(vbCrLf & vbCrLf & "Interruption de l'import d'un fichier suite à une exception:" & vbCrLf & Syvoza.slTools.cTools.GetFullExceptionText(ie) & vbCrLf & vbCrLf, defs.warningLevelEnum.Exception)
        End If
    End Sub
    ' Final processing
    Protected Sub EndProcessing()
        ' Days are ignored and fields are not padded, so 1 hour 5 minutes 3 seconds prints as
        ' "1:5:3".
        Dim dt As TimeSpan = Now.Subtract(CType(timer, DateTime))
        DoAddWarning(String.Format("Fin de: {0}. {1}:{2}:{3}", longDesc, dt.Hours, dt.Minutes, dt.Seconds), defs.warningLevelEnum.Title)
    End Sub
    ' Begin of process
    Protected timer As DateTime
    ' Each import can be deleted
    Protected Sub DeleteStat(ByVal procName As String)
        DoAddWarning("Etape 1: Effacement sur les périodes concernées", defs.warningLevelEnum.Information)
        Dim currentFile As String, idMag As Integer
        ' One stored-procedure command is reused for every file, with only its parameter values
        ' changed. It reads fileTable, so InitMultipleFiles must have run first.
        Dim sqlDelete As New slConnect.cProcExec(procName)
        sqlDelete.AddParam("idMag", 0)
        sqlDelete.AddParam("dateDebut", "")
        sqlDelete.AddParam("dateFin", "")

        Try
        For Each currentFile In fileTable
            idMag = commonFunc.MagIdFromFileName(currentFile, 6)
            ' Files for which MagIdFromFileName returns a negative value are skipped without a
            ' warning. The dates are sent in the non-US day-first form.
            If idMag >= 0 Then
                sqlDelete.ChangeParamValue("idMag", idMag)
                sqlDelete.ChangeParamValue("dateDebut", Me.GetFileStartDate(currentFile))
                sqlDelete.ChangeParamValue("dateFin", Me.GetFileEndDate(currentFile))
                sqlDelete.Exec()
            End If
        Next currentFile
        Finally
            ' The command is disposed even when Exec throws; the exception still reaches the
            ' caller.
            sqlDelete.Dispose()
        End Try
    End Sub

    Protected styleDisplayRowError As C1.Win.C1FlexGrid.CellStyle
    Protected styleDisplayRootError As C1.Win.C1FlexGrid.CellStyle
#End Region

#Region "Import Events"
    Public Delegate Sub AddWarningLineEventHandler(ByVal txt As String, ByVal level As defs.warningLevelEnum)
    Public Event AddWarningLine As AddWarningLineEventHandler
    Public Delegate Sub StepProgressEventHandler(ByVal setValue As Integer)
    Public Event StepProgress As StepProgressEventHandler
    Public Delegate Sub SelectImportEventHandler(ByVal txt As String)
    Public Event SelectImport As SelectImportEventHandler
    Public Delegate Sub SetImportTextEventHandler(ByVal txt As String)
    Public Event SetImportText As SetImportTextEventHandler
    ''' <summary>
    ''' VB allows the event to be declared before its delegate type.
    ''' </summary>
    Public Event SetImportFileList As SetImportFileListEventHandler
    Public Delegate Sub SetImportFileListEventHandler(ByVal fileList As ArrayList)
#End Region

End Class
