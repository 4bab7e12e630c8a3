' Imports stock alert thresholds, one fixed-length file per store position. Both Import and
' Display call OpenMagFile for each position from 1 to the count that the countMag procedure
' returns. OpenMagFile skips the header record and sets the record counter. A store whose file
' cannot be opened is skipped with a warning. Each record becomes one call to Import_SetAlarm, or
' one list row in Display. The record counter is the article id and the store id comes from the
' position. Setting stopNow ends both the record loop and the store loop.
Imports System.IO
Imports Syvoza.slConnect

''' <summary>
''' Seuils d'alerte de stock : un fichier alarm&lt;S&gt;.dat par position de magasin 1..countMag, dans
''' le répertoire des stocks, rangé comme stock&lt;S&gt;.dat (en-tête ignoré, l'article k est
''' l'enregistrement k+1) ; chaque enregistrement est un CStockAlarm (seuil qte) porté dans
''' StockMag.alarm1.
''' </summary>
Public Class cImportAlarm
    Inherits cBaseImport

    Private alarm As CStockAlarm
    ''' <summary>
    ''' FileGet reads into this ValueType; each record is then copied out into alarm.
    ''' </summary>
    Private value As ValueType = alarm

    Public Sub New()
        MyBase.New()
        shortDesc = "Alarmes"
        longDesc = "Alarmes de stock"
        deleteDesc = "Alarmes de stock"
        recordLength = Len(alarm)
        skipFirstRecord = True
    End Sub

    ''' <summary>Ouvre le fichier du magasin de position n et saute son en-tête ; False s'il manque.</summary>
    Private Function OpenMagFile(ByVal n As Integer) As Boolean
        currentFileName = IO.Path.Combine(defs.stockDir, "alarm" & commonFunc.GetStrFromMag(n) & ".dat")
        currentRecordNumber = 1
        If Not OpenSingleFile() Then
            DoAddWarning("Ouverture de " & currentFileName & " impossible", defs.warningLevelEnum.Attention)
            Return False
        End If
        ' Reads and discards the header record, so that record 1 is the first article.
        FileGet(currentFileNum, value)
        Return True
    End Function

    Public Overrides Sub Import()
        MyBase.Import()
        Dim nbrMag As Integer = slCommun.SqlUtils.ExecReturnProc("countMag", "count", 0)
        Using pr As New cProcExec("Import_SetAlarm")
            ' The parameters are declared once and only their values change for each store and
            ' record.
            pr.AddParam("idArt", 0L)
            pr.AddParam("idMag", 0)
            pr.AddParam("qte", 0)
            For n As Integer = 1 To nbrMag
                If Not OpenMagFile(n) Then Continue For
                pr.ChangeParamValue("idMag", commonFunc.MagIdFromPos(n))
                Try
                    ' Only stopNow can end this loop. Otherwise an exception ends it: an
                    ' IOException is dropped silently and any other is passed to DoRaiseException.
                    Do
                        FileGet(currentFileNum, value)
                        alarm = value
                        DoStepProgress()
                        pr.ChangeParamValue("idArt", CLng(currentRecordNumber))
                        pr.ChangeParamValue("qte", CInt(alarm.qte))
                        pr.Exec()
                        addedRecords += 1
                        currentRecordNumber += 1
                        If defs.importMgr.stopNow Then Exit Do
                    Loop
                Catch ex As IOException
                Catch ex As Exception
                    DoRaiseException(ex)
                End Try
                TerminateSingleFile()
                ' The added count starts again from zero for the next store file.
                addedRecords = 0
                If defs.importMgr.stopNow Then Exit For
            Next
        End Using
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        fgResult.Visible = False
        MyBase.Display(lsvResult)
        lsvResult.Columns.Add("Magasin", 80, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Article", 80, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Seuil", 80, HorizontalAlignment.Left)
        Dim nbrMag As Integer = slCommun.SqlUtils.ExecReturnProc("countMag", "count", 0)
        For n As Integer = 1 To nbrMag
            If Not OpenMagFile(n) Then Continue For
            Try
                Do
                    FileGet(currentFileNum, value)
                    alarm = value
                    DoStepProgress()
                    ' The first column is the store position n, not the store id used by Import.
                    lsvResult.Items.Add(New ListViewItem(New String() {CStr(n), CStr(currentRecordNumber), CStr(alarm.qte)}))
                    currentRecordNumber += 1
                    If defs.importMgr.stopNow Then Exit Do
                Loop
            Catch ex As IOException
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateSingleFile()
            If defs.importMgr.stopNow Then Exit For
        Next
    End Sub
End Class
