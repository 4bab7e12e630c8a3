' Imports articles, either all of them from stockref.dat or a partial set from the control file.
' OpenSingleFile picks the file, record layout and header skip. InitLookups loads the category,
' colour and size tables and the model manager. ReadArticle turns each active record into an
' article id and the model, colour and size ids. Import sends each article with a model to
' Import_AddArticle and counts it as added or changed, while Display lists the same data and marks
' articles with no model in red. Delete removes every article through one procedure.
Imports System.IO
Imports System.Data.SqlClient
Imports Syvoza.slConnect
Imports Syvoza.slConnect.defs

''' <summary>
''' Articles de stockref.dat (import complet, en-tête ignoré : l'article k est l'enregistrement
''' k+1) ou de import.ctl (import partiel : l'article est le champ num). Le code article donne la
''' catégorie (caractères 3-4), la couleur (6) et la taille (7) par les tables ImportCat, ImportCoul
''' et ImportTail ; le modèle est celui que l'import des modèles a créé pour ce code, ce nom et ce
''' champ variable.
''' </summary>
Public Class cImportArticle
    Inherits cBaseImport

    Private sRef As CStockRef
    Private valueSRef As ValueType = sRef
    Private sCtl As CStockRefPartiel
    Private valueCtl As ValueType = sCtl
    Private partialImport As Boolean
    Private modelMgr As cModelMgr
    Private catHash, coulHash, tailHash As Hashtable

    Public Sub New()
        MyBase.New()
        shortDesc = "Articles"
        longDesc = "Articles"
        deleteDesc = "Articles"
    End Sub

    Protected Overrides Function OpenSingleFile() As Boolean
        ' The partial file is used only when a partial import is requested and the control file
        ' exists. "And" evaluates both tests.
        partialImport = defs.importMgr.isPartial And commonFunc.StockCtlExists()
        currentFileName = IO.Path.Combine(defs.stockDir, If(partialImport, defs.importStockFile, "stockref.dat"))
        recordLength = If(partialImport, Len(sCtl), Len(sRef))
        skipFirstRecord = Not partialImport
        If Not MyBase.OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des stocks: " & currentFileName, defs.warningLevelEnum.Fatal)
            Return False
        End If
        ' Only the full file has a header record; reading it here makes the first article record
        ' number 1.
        If skipFirstRecord Then FileGet(currentFileNum, valueSRef)
        Return True
    End Function

    Private Function LoadHash(ByVal sql As String, ByVal isCat As Boolean) As Hashtable
        Dim h As New Hashtable
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx), r As SqlDataReader = c.ExecuteReader()
            While r.Read()
                Dim pos As Integer = r.GetInt32(0)
                If isCat Then
                    ' The position gives a two-letter key compared with characters 3-4 of the
                    ' code. For example, 27 gives "AA", 26 gives "A0" and 5 gives "0E", since a
                    ' zero digit (Chr 64, "@") becomes "0".
                    h((Chr(pos \ 26 + 64) & Chr(pos Mod 26 + 64)).Replace("@"c, "0"c)) = r.GetInt32(1)
                Else
                    ' The key is the position as a letter plus the category id. Position 3 in
                    ' category 12 gives "C_12".
                    h(Chr(pos + 64) & "_" & r.GetInt32(1)) = r.GetInt32(2)
                End If
            End While
        End Using
        Return h
    End Function

    Private Sub InitLookups()
        catHash = LoadHash("SELECT pos, idCat FROM ImportCat", True)
        coulHash = LoadHash("SELECT pos, idCat, id FROM ImportCoul", False)
        tailHash = LoadHash("SELECT pos, idCat, id FROM ImportTail", False)
        modelMgr = New cModelMgr(Me)
        modelMgr.FillData(False)
        modelMgr.InitializeCodeHashTables()
        modelMgr.InitializeImpModHashTable()
    End Sub

    ''' <summary>Lit l'enregistrement suivant : False quand il est inactif, sinon l'article et ses identifiants.</summary>
    Private Function ReadArticle(ByRef idArt As Integer, ByRef code As String, ByRef model As String, ByRef champ As String, ByRef ids As Integer()) As Boolean
        ' Only status 0 is an active article; any other status returns False before any lookup.
        Dim status As Integer
        If partialImport Then
            FileGet(currentFileNum, valueCtl)
            sCtl = valueCtl
            status = sCtl.status : idArt = sCtl.num
            ' The stored lengths scode, smodel and schamp trim each fixed-width field to its used
            ' part.
            code = sCtl.code.Substring(0, sCtl.scode) : model = sCtl.model.Substring(0, sCtl.smodel) : champ = sCtl.champ.Substring(0, sCtl.schamp)
        Else
            FileGet(currentFileNum, valueSRef)
            sRef = valueSRef
            status = sRef.status : idArt = currentRecordNumber
            code = sRef.code.Substring(0, sRef.scode) : model = sRef.model.Substring(0, sRef.smodel) : champ = sRef.champ.Substring(0, sRef.schamp)
        End If
        DoStepProgress()
        If status <> 0 Then Return False
        ' An unknown category gives CInt(Nothing), that is 0. A code shorter than 7 characters
        ' makes this line or the next throw, which ends the read loop in the caller.
        Dim idCat As Integer = CInt(catHash(code.Substring(2, 2)))
        ' The variable field is part of the model key only when varAsCrit is 0. Model id 0 means
        ' no model was found.
        ids = New Integer() {modelMgr.GetExistingModelId(code, model, If(defs.importOptMgr.varAsCrit = 0, champ, "")), _
                             CInt(coulHash(code(5) & "_" & idCat)), CInt(tailHash(code(6) & "_" & idCat))}
        Return True
    End Function

    Public Overrides Sub Import()
        Dim idArt As Integer, code As String = "", model As String = "", champ As String = "", ids As Integer() = Nothing
        MyBase.Import()
        If Not OpenSingleFile() Then Exit Sub
        Dim pr As New cProcExec("Import_AddArticle")
        Try
            InitLookups()
            pr.AddParam("id", 0L)
            pr.AddParam("idMod", 0)
            pr.AddParam("idCoul", 0)
            pr.AddParam("idTail", 0)
            ' The procedure returns 0 in cnt for a new article and any other value for an existing
            ' one.
            pr.AddParam("cnt", 0, ParameterDirection.Output)
            ' Only stopNow can end this loop; otherwise a read exception does. An IOException is
            ' dropped silently and any other is passed to DoRaiseException.
            Do
                If ReadArticle(idArt, code, model, champ, ids) Then
                    If ids(0) = 0 Then
                        DoAddWarning(String.Format("Article {0} ({1} {2}): modèle introuvable, article non créé", idArt, code, model), defs.warningLevelEnum.Attention)
                    Else
                        pr.ChangeParamValue("id", CLng(idArt))
                        pr.ChangeParamValue("idMod", ids(0))
                        pr.ChangeParamValue("idCoul", ids(1))
                        pr.ChangeParamValue("idTail", ids(2))
                        pr.Exec()
                        If pr.IntParamValue("cnt") = 0 Then addedRecords += 1 Else changedRecords += 1
                    End If
                End If
                ' Counts every record, inactive ones too, so that in the full file the record
                ' number stays equal to the article id.
                currentRecordNumber += 1
                If defs.importMgr.stopNow Then Exit Do
                ' Yields the rest of the thread's time slice on each record.
                Threading.Thread.Sleep(0)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            DoRaiseException(ex)
        End Try
        pr.Dispose()
        TerminateSingleFile()
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim idArt As Integer, code As String = "", model As String = "", champ As String = "", ids As Integer() = Nothing
        fgResult.Visible = False
        MyBase.Display(lsvResult)
        If Not OpenSingleFile() Then Exit Sub
        ' BeginUpdate holds back redrawing while the rows are added, until EndUpdate.
        lsvResult.BeginUpdate()
        For Each col As String In New String() {"Article", "Code", "Modèle", "Champ", "idMod", "idCoul", "idTail"}
            lsvResult.Columns.Add(col, 80, HorizontalAlignment.Left)
        Next
        Try
            InitLookups()
            Do
                If ReadArticle(idArt, code, model, champ, ids) Then
                    Dim lvi As New ListViewItem(New String() {CStr(idArt), code, model, champ, CStr(ids(0)), CStr(ids(1)), CStr(ids(2))})
                    ' Red marks the articles that Import would skip because no model was found.
                    If ids(0) = 0 Then lvi.ForeColor = Color.Red
                    lsvResult.Items.Add(lvi)
                End If
                currentRecordNumber += 1
                If defs.importMgr.stopNow Then Exit Do
            Loop
        Catch ex As IOException
        Catch ex As Exception
            DoRaiseException(ex)
        End Try
        lsvResult.EndUpdate()
        TerminateSingleFile()
    End Sub

    Public Overrides Sub Delete()
        DoAddWarning("Effacement des articles", defs.warningLevelEnum.Information)
        Using pr As New cProcExec("Import_DeleteArticle")
            ' Deleting every article runs as one call with its own execution timeout.
            pr.SetExecutionTimeout(720)
            pr.Exec()
        End Using
    End Sub
End Class
