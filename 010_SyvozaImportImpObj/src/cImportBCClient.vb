' Imports customer purchase orders from "cg*.dat" files into the order header and order line
' tables, with no preview. Import walks the files, resolves the store from each file name and the
' customer from each record, and hands each resolved order to FillCommandeRow. FillCommandeRow
' builds a header row, decodes the line block through FillComDet and commits both with
' DSCom.Update. The private fields idMag and idClient carry the current store and customer from
' Import into FillCommandeRow, so they must be set before each call. A partial import first runs
' DeleteBC to clear the orders in each file's date range, while Delete removes all customer
' orders.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Syvoza.slTools.cTools
Imports Syvoza.slConnect.cDBAccess
Imports Syvoza.slConnect

Public Class cImportBCClient
    Inherits cBaseImport
    ''' <summary>
    ''' DeleteBC also overwrites idMag for each file it scans. Import sets it again per file
    ''' afterwards.
    ''' </summary>
    Private idMag As Integer
    Private nomClient As String
    Private idClient As Integer


    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        shortDesc = "BC client" 'Texte affiché dans la listbox de sélection
        longDesc = "Bons de commande client" 'Texte affiché dans la barre d'état
        deleteDesc = "Bons de commande client" 'Texte affiché dans les messages de suppression
        fileMask = "cg*.dat"
        recordLength = Len(New CComClient()) 'Longueur de l'enregistrement physique
        importMgr.stopOnFatalError = False 'Ne pas arrêter sur erreur fatale

    End Sub

    ''' <summary>
    ''' The override is empty, so no preview grid is built for customer orders.
    ''' </summary>
    Public Overloads Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
    End Sub

    Public Overloads Overrides Sub Import()

        Dim com As New CComClient
        Dim row As C1.Data.C1DataRow

        'Exécution de la méthode du parent
        MyBase.Import()

        If InitMultipleFiles(pieceDir) Then
            Try
                ' For a partial import, orders in each file's store and date range are deleted
                ' first, so the orders read next replace them.
                If importMgr.isPartial Then
                    DeleteBC()
                    DoAddWarning("Etape 2: import des bons dans la plage de dates", warningLevelEnum.Information)
                End If
                ' Fill runs once, before the file loop, and new rows build up in the same dataset
                ' across all files.
                DSCom.Fill()
                Do While OpenNextFile
                    ' A negative store id marks a store missing from the database. The file is
                    ' then skipped, or the run stops if stopOnFatalError is set.
                    idMag = commonFunc.MagIdFromFileName(currentFileName, 6)
                    If idMag < 0 Then
                        DoAddWarning("Magasin non trouvé dans la base. Fichier=" & currentFileName & vbNewLine, warningLevelEnum.Fatal)
                        If importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                        Continue Do
                    End If
                    currentRecordNumber = 1
                    Try
                        ' The loop ends when FileGet reads past the end of the file: the
                        ' IOException is swallowed and the next file opens.
                        Do
                            FileGet(currentFileNum, com)
                            DoStepProgress()
                            ' The customer name is cut to its stored length sClient and normalised
                            ' before lookup. A negative id leaves the order out with only an
                            ' Information warning, and the run goes on.
                            nomClient = com.client.Substring(0, com.sClient)
                            NormalizeString(nomClient)
                            idClient = commonFunc.FournMagIdFromName(nomClient, 0)
                            If idClient < 0 Then
                                DoAddWarning("Client " & nomClient & " non trouvé dans la base. Bon " & com.num.Substring(0, com.sNum).Trim & " non importé", warningLevelEnum.Information)
                            Else
                                row = dvCom.AddNew()
                                FillCommandeRow(com, row)
                            End If
                            currentRecordNumber += 1
                            If importMgr.stopNow Then
                                Exit Do
                            End If
                            Threading.Thread.Sleep(0)
                        Loop
                    Catch eIo As IO.IOException
                    Catch ex As Exception
                        DoRaiseException(ex)
                        If importMgr.stopOnFatalError Then
                            Exit Do
                        End If
                    End Try
                    If importMgr.stopNow Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            TerminateMultipleFile()
        End If

    End Sub

    ''' <summary>
    ''' Builds and commits one order. Header fields come from the record and from the idMag and
    ''' idClient fields, and the lines come from the det block. A single DSCom.Update sends the
    ''' header and its lines. On failure the pending rows are removed from the views, and the
    ''' function returns False only for errors other than a missing-article key violation.
    ''' </summary>
    Private Function FillCommandeRow(ByVal com As CComClient, ByVal row As C1.Data.C1DataRow) As Boolean

        Dim listDet As New ArrayList
        Dim strObs As String = ""
        Dim n As Integer
        Dim strTmp As String
        Dim NewId As Integer
        ' The observation is made of the three pieces from commonFunc.GetRecord (width 31), each
        ' trimmed and joined by one space. Empty pieces are skipped, so "A", "" and "B" give "A
        ' B".
        For n = 1 To 3
            strTmp = commonFunc.GetRecord(com.obs, n, 31, True)
            If strTmp.Length Then
                strObs &= strTmp.Trim & " "
            End If
        Next

        Dim ligneCom As CLigneComClient

        'Ajout de l'agent s'il existe
        Dim nomAgent As String = com.agent.Substring(0, com.sAgent).Trim
        ' A non-blank agent name is sent to Import_AddAgent with the customer id before the header
        ' is written. The Using block disposes the command even if Exec fails.
        If nomAgent.Length Then
            Using cmd As New Syvoza.slConnect.cProcExec("Import_AddAgent")
                cmd.AddParam("nomAgent", nomAgent)
                cmd.AddParam("idClient", idClient)
                cmd.Exec()
            End Using
        End If

        'Contrôle si client existant
        row("idMag") = idMag
        row("idFourn") = idClient
        row("numero") = com.num.Substring(0, com.sNum).Trim
        row("dateCom") = com.comDate.Substring(0, com.sComDate)
        row("dateLiv") = com.livDate.Substring(0, com.sLivDate)
        row("obs") = strObs.Trim
        row("remise") = 0
        row("comretro") = 1
        ' EndEdit commits the row edit so its id can be read and used as idCom on each line added
        ' below.
        row.EndEdit()
        NewId = CInt(row("id"))
        FillComDet(listDet, com.det, com.tcom)
        ' Commit sur l'entête
        For Each ligneCom In listDet
            Dim rowLig As C1.Data.C1DataRow = dvLigCom.AddNew()
            rowLig("idCom") = NewId
            rowLig("idArt") = ligneCom.num
            rowLig("quantiteCom") = ligneCom.qtecom
            rowLig("quantiteRest") = ligneCom.qte
            ' The purchase price stays as raw text in FillComDet and is converted only here. Sale
            ' and shipper prices are set to 0.
            rowLig("prixAchat") = commonFunc.RealToDouble(ligneCom.pa)
            rowLig("prixVente") = 0
            rowLig("prixAchatExpediteur") = 0
            rowLig.EndEdit()
        Next
        Try
            DSCom.Update()
            ' addedRecords counts orders, not lines.
            addedRecords += 1
        Catch ex As Exception
            ' The view is filtered to added rows, and its first row is deleted until none remain.
            ' Then the header is deleted and the filter restored, so the failed order is not sent
            ' again with the next order's Update.
            dvLigCom.RowStateFilter = C1.Data.DataViewRowStateEnum.Added
            While dvLigCom.Count
                dvLigCom.Item(0).Delete()
            End While
            row.Delete()
            dvLigCom.RowStateFilter = C1.Data.DataViewRowStateEnum.CurrentRows
            ' A FK_LigneCom_Article violation only logs an Information warning and drops the
            ' order. Any other error is raised and the function returns False.
            If ExceptionContains(ex, "FK_LigneCom_Article") Then
                DoAddWarning("Article inexistant dans le Bon n°" & com.num.Substring(0, com.sNum) & "Position:" & currentRecordNumber & ". Bon non créé", warningLevelEnum.Information)
            Else
                DoRaiseException(ex)
                Return False
            End If
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Splits detStr into size line records of Len(ligneCom) characters each and appends them to
    ''' comDet after clearing it. Within a line, the quantity and ordered quantity take 2 characters
    ''' each, the price 6 and the article number 4. If Len(ligneCom) is 14, line n = 2 starts at
    ''' character 28 and its article number at 38.
    ''' </summary>
    Private Sub FillComDet(ByRef comDet As ArrayList, ByVal detStr As String, ByVal size As Integer)

        Dim ligneCom As New CLigneComClient
        Dim n As Integer, strTmp As String
        Dim longRecLigneCom As Integer = Len(ligneCom)
        comDet.Clear()
        For n = 0 To size - 1
            strTmp = detStr.Substring(n * longRecLigneCom, longRecLigneCom)
            ligneCom.qte = cConvert.CVS(strTmp.Substring(0, 2))
            ligneCom.qtecom = cConvert.CVS(strTmp.Substring(2, 2))
            ligneCom.pa = strTmp.Substring(4, 6)
            ligneCom.num = cConvert.CVI(strTmp.Substring(10, 4))
            comDet.Add(ligneCom)
        Next

    End Sub

    ''' <summary>
    ''' For each file whose store resolves, Import_DeleteComPeriode deletes that store's customer
    ''' orders between the file's start and end dates. Files whose store doesn't resolve are skipped
    ''' without a warning.
    ''' </summary>
    Private Sub DeleteBC()
        Dim strFileName As String
        DoAddWarning("Etape 1: Effacement des bons sur les périodes concernées", warningLevelEnum.Information)
        'Effacement des anciens bons sur les périodes concernées
        Using cmd As New Slconnect.cProcExec("Import_DeleteComPeriode")
            cmd.AddParam("bonClient", 1)
            cmd.AddParam("idMag", 0)
            cmd.AddParam("dateDebut", "", 10, ParameterDirection.Input)
            cmd.AddParam("dateFin", "", 10, ParameterDirection.Input)
            For Each strFileName In fileTable
                idMag = commonFunc.MagIdFromFileName(strFileName, 6)
                If idMag >= 0 Then
                    cmd.ChangeParamValue("idMag", idMag)
                    cmd.ChangeParamValue("dateDebut", GetFileStartDate(strFileName, False))
                    cmd.ChangeParamValue("dateFin", GetFileEndDate(strFileName, False))
                    cmd.Exec()
                End If
            Next
        End Using
    End Sub

    Public Overloads Overrides Sub Delete()

        DoAddWarning("Effacement des bons de commande (clients) ...", warningLevelEnum.Information)
        Dim cmd As New Syvoza.slConnect.cProcExec("Import_DeleteCom")
        ' bonClient 1 limits the deletion to customer orders, whereas cImportSplCom passes False.
        cmd.AddParam("bonClient", 1)
        cmd.Exec()
        cmd.Dispose()
    End Sub

End Class
