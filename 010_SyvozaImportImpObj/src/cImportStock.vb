' Loads per-shop stock records from fixed-length binary files, either into a ListView for preview
' or into the database through stored procedures. Display and Import each choose one of two modes.
' Partial mode applies when importMgr.isPartial is set and StockCtlExists returns true; full mode
' applies otherwise. Full mode reads one stock file per shop in lockstep, so the same record
' position in every file describes the same article, and the import also walks stockref.dat
' alongside them. Partial mode reads the single import.ctl file, where each record carries its own
' shop position, and nbrMag sizes every per-shop array and loop.
Imports Syvoza.slConnect
Imports Syvoza.slCommun.SqlUtils
Imports System.Threading
Public Class cImportStock
#Region "Variables"
    ''' <summary>
    ''' Shop count from the countMag procedure. Arrays declared with upper bound nbrMag get nbrMag +
    ''' 1 slots, so 3 shops give indices 0 to 3.
    ''' </summary>
    Private nbrMag As Integer
    ''' <summary>
    ''' Recomputed at every Display or Import call, so it only reflects the latest call.
    ''' </summary>
    Private partialImport As Boolean
#End Region


#Region "Constructeur"
    ''' <summary>
    ''' nbrMag is counted once here, so shops added after construction are not seen by this
    ''' instance.
    ''' </summary>
    Sub New()

        ' Cet appel est requis par le Concepteur.
        InitializeComponent()

        'Initialisation du nom de fichier pour la librairie
        shortDesc = "Stocks"
        longDesc = "Stocks"
        'Nom lors de l'effacement
        deleteDesc = "Stocks"
        ' The partial paths later overwrite currentFileName with the import.ctl path and do not
        ' restore this value.
        currentFileName = "categ.dat"

        'Recherche du nombre de magasins configurés
        nbrMag = ExecReturnProc("countMag", "count", 0)

    End Sub

#End Region

#Region "Affichage du contenu du fichier"
    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        'Initialise l'affichage
        fgResult.Visible = False
        Display(lsvResult)
        ' And evaluates both operands, so StockCtlExists is called even when isPartial is false.
        If (importMgr.isPartial And StockCtlExists()) Then
            partialImport = True
        Else
            partialImport = False
        End If
        If (partialImport) Then
            DisplayPartiel(lsvResult)
        Else
            DisplayComplet(lsvResult)
        End If

    End Sub

    Private Sub DisplayComplet(ByVal lsvResult As System.Windows.Forms.ListView)
        Dim id As Integer
        Dim fileLength As Long
        Dim theFileName As String
        ' Slots 0 to nbrMag - 1 hold one file number per shop. The spare last slot stays 0, which
        ' CloseFiles skips.
        Dim theFiles(nbrMag) As Integer
        Dim theFilesMag(nbrMag) As Integer
        Dim theStockRec As CStockQte
        Dim lvi As ListViewItem

        theStockRec = New CStockQte
        Dim theRec As ValueType = theStockRec

        lsvResult.View = View.Details
        lsvResult.Clear()
        lsvResult.BeginUpdate()

        lsvResult.Columns.Add("i", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("mag", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("num", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("qte", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pam", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pv", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pvsolde", 60, HorizontalAlignment.Left)

        recordLength = Len(theStockRec)
        'Ouverture des fichiers
        For id = 0 To Me.nbrMag - 1
            'Ouverture du Stock
            theFileName = IO.Path.Combine(defs.stockDir, "stock" & getStrFromMag(id + 1) & ".dat")
            fileLength = commonFunc.OpenFile(theFileName, recordLength, theFiles(id))
            If (fileLength < 0) Then
                DoAddWarning("Ouverture de " & theFileName & " Impossible", defs.warningLevelEnum.Fatal)
                Me.CloseFiles(theFiles)
                Return
            End If
            ' Here the shop id is stored 0-based (slot id holds position id + 1), unlike the
            ' partial paths, which index by position directly.
            theFilesMag(id) = MagIdFromPos(id + 1)
            ' Reads and discards the first record of each shop file, so the listing starts from
            ' the second record of every file.
            FileGet(theFiles(id), theRec)
        Next
        ' The progress total is the record count of the last shop file opened; 4000 bytes of
        ' 40-byte records gives 100 steps.
        DoInitGeneralProgress(fileLength / recordLength)
        DoInitFileProgress(fileLength / recordLength)
        DoSelectFile(Nothing)
        Try
            Do
                DoStepProgress()

                ' Each pass reads the same record position from every shop file, so one article
                ' yields nbrMag rows that share the same i value.
                For id = 0 To Me.nbrMag - 1
                    'Ajout d'une nouvelle ligne
                    lvi = New ListViewItem(currentRecordNumber.ToString)
                    'Lecture d'un article et affichage des informations
                    FileGet(theFiles(id), theRec)
                    theStockRec = CType(theRec, CStockQte)
                    lvi.SubItems.Add(theFilesMag(id).ToString)
                    lvi.SubItems.Add(theStockRec.num.ToString)
                    lvi.SubItems.Add(theStockRec.qtt.ToString)
                    lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pam)))
                    lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pv)))
                    lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pvsolde)))
                    lsvResult.Items.Add(lvi)
                Next id

                currentRecordNumber += 1
                ' Besides stopNow, only an exception ends this loop. An IOException is swallowed
                ' and the rows already listed are kept, while any other exception is reported
                ' through DoRaiseException.
                If (importMgr.stopNow = True) Then Exit Do
                ' Closing and reopening the update block lets the ListView repaint the rows added
                ' so far, then the request flag is cleared.
                If (importMgr.refreshDisplay) Then
                    lsvResult.EndUpdate()
                    lsvResult.BeginUpdate()
                    importMgr.refreshDisplay = False
                End If
                ' Sleep(0) gives up the rest of the time slice so other threads can run between
                ' records.
                Thread.Sleep(0)
            Loop
        Catch Ex As System.IO.IOException
        Catch Ex As Exception
            DoRaiseException(Ex)
        End Try
        lsvResult.EndUpdate()
        ' The catches do not return, so files are closed after both normal and exceptional exits.
        Me.CloseFiles(theFiles)

        Me.EndProcessing()

    End Sub
    Private Sub DisplayPartiel(ByVal lsvResult As System.Windows.Forms.ListView)
        Dim theStockRec As CStockRefPartiel
        theStockRec = New CStockRefPartiel
        Dim theRec As ValueType = theStockRec

        ' This path and recordLength are both set before OpenSingleFile, which is called without
        ' arguments.
        currentFileName = IO.Path.Combine(defs.stockDir, "import.ctl")

        recordLength = Len(theStockRec)
        If Not (OpenSingleFile()) Then
            DoAddWarning("Impossible de trouver le fichier des stocks partiels", defs.warningLevelEnum.Fatal)
            Return
        End If

        Dim theFilesMag(nbrMag) As Integer
        Dim id As Integer
        Dim lvi As ListViewItem
        For id = 0 To Me.nbrMag - 1
            ' Slots are filled 1-based because a partial record's nummag is a shop position: with
            ' 3 shops, nummag 2 maps to MagIdFromPos(2). Slot 0 stays 0, and a nummag above nbrMag
            ' throws, ending the loop through the generic catch.
            theFilesMag(id + 1) = MagIdFromPos(id + 1)
        Next

        lsvResult.View = View.Details
        lsvResult.Clear()
        lsvResult.BeginUpdate()

        lsvResult.Columns.Add("i", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("mag", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("num", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("qte", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pam", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pv", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("pvsolde", 60, HorizontalAlignment.Left)
        Try
            Do
                'Ajout d'une nouvelle ligne
                lvi = New ListViewItem(currentRecordNumber.ToString)
                ' No leading record is skipped here, unlike the full mode.
                FileGet(currentFileNum, theRec)
                theStockRec = CType(theRec, CStockRefPartiel)
                DoStepProgress()

                lvi.SubItems.Add(CStr(theFilesMag(theStockRec.nummag)))
                lvi.SubItems.Add(CStr(theStockRec.num))
                lvi.SubItems.Add(CStr(theStockRec.qte))
                lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pam)))
                lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pv)))
                lvi.SubItems.Add(CStr(RealToDouble(theStockRec.pvSolde)))
                lsvResult.Items.Add(lvi)

                currentRecordNumber += 1
                If (importMgr.stopNow = True) Then Exit Do
                Thread.Sleep(0)
            Loop
        Catch Ex As System.IO.IOException
        Catch Ex As Exception
            DoRaiseException(Ex)
        End Try
        lsvResult.EndUpdate()
        Me.TerminateSingleFile()
    End Sub

#End Region
#Region "Gestion de l'import"
    Public Overrides Sub Import()
        ' The base Import runs before the mode is chosen.
        MyBase.Import()
        If (importMgr.isPartial And StockCtlExists()) Then
            partialImport = True
        Else
            partialImport = False
        End If
        If (partialImport) Then
            ImportPartiel()
        Else
            ImportComplet()
        End If
    End Sub


    Private Sub ImportComplet()
        Dim id As Integer
        Dim fileLength As Long
        Dim theFileName As String
        Dim theFiles() As Integer
        Dim theFilesMag() As Integer
        Dim theStockRec As CStockQte
        Dim theStockRefRec As CStockRef
        Dim theRecRef As ValueType
        Dim theStockRefFile As Integer
        Dim theRec As ValueType
        Dim pvStk As Double
        Dim theExec As cProcExec

        theStockRec = New CStockQte
        theRec = theStockRec

        ' One command object serves every call. Parameters are added once and only their values
        ' change afterwards.
        theExec = New cProcExec("Import_AddStock")

        'Initialisation des fichiers
        '=====================
        ReDim theFiles(nbrMag)
        ReDim theFilesMag(nbrMag)

        'Ouverture des fichiers
        recordLength = Len(theStockRec)
        For id = 0 To Me.nbrMag - 1
            'Ouverture du Stock
            theFileName = IO.Path.Combine(defs.stockDir, "stock" & getStrFromMag(id + 1) & ".dat")
            fileLength = commonFunc.OpenFile(theFileName, recordLength, theFiles(id))
            If (fileLength < 0) Then
                DoAddWarning("Ouverture de " & theFileName & " Impossible", defs.warningLevelEnum.Fatal)
                Me.CloseFiles(theFiles)
                Return
            End If
            theFilesMag(id) = MagIdFromPos(id + 1)
            FileGet(theFiles(id), theRec)
        Next

        'ajout des paramètres
        theExec.AddParam("idArt", 0)
        theExec.AddParam("idMag", 0)
        theExec.AddParam("qtt", 0)
        ' 0D is a Decimal literal, so these three parameters start out typed as Decimal.
        theExec.AddParam("pam", 0D)
        theExec.AddParam("pv", 0D)
        theExec.AddParam("pvs", 0D)
        theExec.AddParam("cnt", 0, ParameterDirection.Output)

        ' Before any article is sent, the procedure runs once per shop with idArt 0 and zero
        ' quantities and prices.
        For id = 0 To Me.nbrMag - 1
            theExec.ChangeParamValue("idMag", theFilesMag(id))
            theExec.Exec()
        Next

        'Ouverture du premier fichier
        theStockRefRec = New CStockRef
        theRecRef = theStockRefRec
        recordLength = Len(theStockRefRec)
        fileLength = commonFunc.OpenFile(IO.Path.Combine(defs.stockDir, "stockref.dat"), recordLength, theStockRefFile)
        If (fileLength < 0) Then
            DoAddWarning("Ouverture de stockref.dat Impossible", defs.warningLevelEnum.Fatal)
            Me.CloseFiles(theFiles)
            Return
        End If

        ' As with the shop files, the first stockref record is read and dropped, which keeps
        ' stockref and the shop files on the same record position.
        FileGet(theStockRefFile, theRecRef)
        DoInitGeneralProgress(fileLength / recordLength)
        DoInitFileProgress(fileLength / recordLength)
        DoSelectFile(Nothing)

        'On supprime le commutateur pour 
        removeStockCtl()

        'Import des documents
        '==========================
        Try
            ' The switch was removed just before this loop, so it stays removed even if the loop
            ' stops or fails midway.
            Do
                DoStepProgress()

                'Read des reference articles
                FileGet(theStockRefFile, theRecRef)
                theStockRefRec = CType(theRecRef, CStockRef)

                ' The article id sent is the record position, so stockref and the shop files must
                ' stay aligned record for record.
                theExec.ChangeParamValue("idArt", currentRecordNumber)
                For id = 0 To Me.nbrMag - 1
                    'Lecture d'un stock
                    FileGet(theFiles(id), theRec)
                    ' Each shop record is read before this test, so a skipped article still
                    ' advances every file and the next pass stays aligned. Only status 0 is sent.
                    If theStockRefRec.status = 0 Then
                        theStockRec = CType(theRec, CStockQte)

                        pvStk = RealToDouble(theStockRec.pv)

                        theExec.ChangeParamValue("idMag", theFilesMag(id))
                        theExec.ChangeParamValue("qtt", theStockRec.qtt)
                        theExec.ChangeParamValue("pam", RealToDouble(theStockRec.pam))
                        theExec.ChangeParamValue("pv", pvStk)
                        theExec.ChangeParamValue("pvs", RealToDouble(theStockRec.pvsolde))
                        theExec.Exec()
                        ' A returned cnt of 0 counts as an added row, and any other value as a
                        ' changed one.
                        If theExec.IntParamValue("cnt") = 0 Then
                            addedRecords += 1
                        Else
                            changedRecords += 1
                        End If
                    End If
                Next id

                currentRecordNumber += 1
                If (importMgr.stopNow = True) Then Exit Do
                Thread.Sleep(0)
            Loop
        Catch Ex As System.IO.IOException
        Catch Ex As Exception
            DoRaiseException(Ex)
        End Try
        Me.CloseFiles(theFiles)
        FileClose(theStockRefFile)
        Me.EndProcessing()
    End Sub
    ''' <summary>
    ''' File numbers of 0 or less are skipped, so unopened slots and the spare last slot are left
    ''' alone.
    ''' </summary>
    Private Sub CloseFiles(ByVal theFiles() As Integer)
        For Each id As Integer In theFiles
            'fermeture du fichier
            If (id > 0) Then FileClose(id)
        Next id
    End Sub
    Private Sub ImportPartiel()
        Dim theStockRec As CStockRefPartiel
        Dim theRec As ValueType
        Dim theFilesMag(nbrMag) As Integer
        Dim id As Integer
        Dim theExec As cProcExec
        theExec = New cProcExec("Import_ChangeStock")
        theStockRec = New CStockRefPartiel
        theRec = theStockRec

        currentFileName = IO.Path.Combine(defs.stockDir, "import.ctl")
        recordLength = Len(theStockRec)
        If Not (OpenSingleFile()) Then
            DoAddWarning("Impossible de trouver le fichier des stocks partiels", defs.warningLevelEnum.Fatal)
            Return
        End If

        'Import des articles
        '===================
        For id = 1 To nbrMag
            theFilesMag(id) = MagIdFromPos(id)
        Next
        Try
            Do
                FileGet(currentFileNum, theRec)
                theStockRec = CType(theRec, CStockRefPartiel)
                DoStepProgress()

                ' Unlike the full import, parameters are rebuilt for every record here, with cnt
                ' as InputOutput starting at 0.
                theExec.ClearParam()
                theExec.AddParam("idArt", theStockRec.num)
                ' nummag is a 1-based shop position, looked up in the array filled above.
                theExec.AddParam("idMag", theFilesMag(theStockRec.nummag))
                theExec.AddParam("qtt", theStockRec.qte)
                theExec.AddParam("pam", RealToDouble(theStockRec.pam))
                theExec.AddParam("pv", RealToDouble(theStockRec.pv))
                theExec.AddParam("pvs", RealToDouble(theStockRec.pvSolde))
                theExec.AddParam("cnt", 0, ParameterDirection.InputOutput)
                theExec.Exec()
                If theExec.IntParamValue("cnt") = 0 Then addedRecords += 1 Else changedRecords += 1

                currentRecordNumber += 1
                If (importMgr.stopNow = True) Then Exit Do
                Thread.Sleep(0)
            Loop
            ' Reached only on a stop: the file is closed and the switch stays.
            TerminateSingleFile()
        Catch Ex As System.IO.IOException
            ' Only this path removes the switch, and it does so after closing the control file.
            TerminateSingleFile()
            removeStockCtl()
        Catch Ex As Exception
            DoRaiseException(Ex)
            TerminateSingleFile()
        End Try
    End Sub

    Public Overrides Sub Delete()

        DoAddWarning("Effacement des stocks", defs.warningLevelEnum.Information)
        Dim theExec As New cProcExec("Import_DeleteStock")
        ' A single parameterless call with a timeout of 720, and the command is disposed right
        ' after.
        theExec.SetExecutionTimeout(720)
        theExec.Exec()
        theExec.Dispose()

    End Sub
#End Region
End Class
