' Imports customer delivery and return notes from fixed-length "bg*.dat" record files into the
' database through stored procedures. Import creates three reusable procedure commands and, in
' partial mode, first deletes the notes earlier imported from the same files. It then reads each
' file record by record, resolves the store from the file name and the customer from the record,
' and hands each kept record to FillLivraisonRow. FillLivraisonRow inserts the note header,
' decodes its lines with FillLivDet, adds them and records the file key and position; it deletes
' the header again if any line fails. The shared command fields live only from the start to the
' end of Import, so FillLivraisonRow and DeleteBL must run inside it.
Imports System.Collections
Imports System.IO
Imports Microsoft.VisualBasic.FileSystem
Imports Syvoza.slBase.TypeBonLivraison
Imports Syvoza.slTools

Partial Public Class cImportBLClient

    Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.deleteDesc = "BL, BR, Factures, Avoirs. Clients"
        Me.shortDesc = "BL_BR Clients"
        Me.longDesc = "Bons de livraison et de retour clients"
        Me.fileMask = "bg*.dat"
        ' The record size equals the size of the CLivClient structure, so each FileGet call reads
        ' exactly one note.
        Me.recordLength = Len(New CLivClient)
        Me.dvImportLiv.Sort = "idLivr"
        ' With this off, a missing store or a failing note is reported and the import moves on to
        ' the next file or record instead of stopping.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Set for each record in Import and read by FillLivraisonRow when it builds the note header.
    ''' </summary>
    Private idMag As Integer
    Private idClient As Integer
    Private nomClient As String
    Private typeBon As Syvoza.slBase.TypeBonLivraison
    ''' <summary>
    ''' Created at the start of Import and disposed at its end; parameters are declared once and
    ''' only their values change on each call.
    ''' </summary>
    Private spAddLigneBL As slConnect.cProcExec
    Private spAddImportBL As slConnect.cProcExec
    Private spDeleteBL As slConnect.cProcExec

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

    End Sub


    Public Overrides Sub Import()
        MyBase.Import()

        If InitMultipleFiles(defs.pieceDir) Then

            Dim BLClient As CLivClient
            Dim mont As Double
            Dim pushOut As Boolean
            Dim fournId As Integer

            'Gestion mode Import partiel
            spAddLigneBL = New slConnect.cProcExec("Import_AddLigneBL")
            ' The values here are placeholders; FillLivraisonRow replaces them through
            ' ChangeParamValue before every Exec.
            spAddLigneBL.AddParam("idLivr", 0)
            spAddLigneBL.AddParam("idArt", 0)
            spAddLigneBL.AddParam("quantite", 0)
            spAddLigneBL.AddParam("PA", Decimal.Zero)
            spAddLigneBL.AddParam("PV", Decimal.Zero)
            spAddLigneBL.AddParam("PAExp", Decimal.Zero)
            ' A negative returned id means the article was not found, which FillLivraisonRow
            ' treats as a failed note.
            spAddLigneBL.AddParam("id", 0, ParameterDirection.Output)

            spAddImportBL = New slConnect.cProcExec("Import_AddImportBL")
            spAddImportBL.AddParam("fichier", "", 6, ParameterDirection.Input)
            spAddImportBL.AddParam("pos", 0)
            spAddImportBL.AddParam("idLivr", 0)
            ' Flags the import record as a customer note, the same flag DeleteBL filters on.
            spAddImportBL.AddParam("bonClient", 1)

            spDeleteBL = New slConnect.cProcExec("DeleteBL")
            spDeleteBL.AddParam("idBon", 0)

            ' In partial mode the notes earlier imported from each listed file are removed first,
            ' so importing the same files again does not duplicate them.
            If defs.importMgr.isPartial Then
                Me.DoAddWarning("Etape 1: Effacement des bons dans la plage de dates", defs.warningLevelEnum.Information)
                DSLivr.Fill()
                Dim fileName As String

                For Each fileName In Me.fileTable
                    Me.DeleteBL(fileName)
                Next

                Me.DoAddWarning("Etape 2: Import des bons dans la plage de dates", defs.warningLevelEnum.Information)
            End If

            'Import

            Try
                While Me.OpenNextFile()
                    'Recherche du magasin correspondant au fichier
                    Me.idMag = commonFunc.MagIdFromFileName(currentFileName, 6)
                    ' A negative id means no store matches the file name. The file is
                    ' skipped, and the import stops if stopOnFatalError is set.
                    If Me.idMag < 0 Then
                        Me.DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, ControlChars.NewLine), defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError Then
                            Exit While
                        End If
                        Continue While
                    End If

                    'on itère sur les enregistrements du fichier
                    Me.currentRecordNumber = 1
                    Try
                        ' The loop has no exit test: reading past the end of the file raises an IO
                        ' exception, which the empty handler below swallows so the next file is
                        ' opened.
                        Do
                            'lecture de la ligne
                            FileGet(currentFileNum, BLClient, -1)
                            Me.DoStepProgress(-1)

                            ' The amount's sign picks the note type further down.
                            mont = commonFunc.RealToDouble(BLClient.montant)

                            pushOut = False
                            ' sClient is the used length of the fixed-width client field; zero
                            ' means no name, so the record is skipped.
                            If BLClient.sClient = 0 Then
                                pushOut = True
                            Else

                                Me.nomClient = BLClient.client.Substring(0, BLClient.sClient)
                                Me.NormalizeString(nomClient)

                                'Recherche du client
                                Me.idClient = commonFunc.FournMagIdFromName(nomClient, fournId)

                                ' An unknown customer only skips this note with an informational
                                ' warning; the rest of the file is still read.
                                If Me.idClient = -1 Then
                                    Me.DoAddWarning("Client " & nomClient & " non trouvé dans la base. Bon " & BLClient.num.Substring(0, BLClient.sNum).Trim & " non importé", defs.warningLevelEnum.Information)
                                    pushOut = True
                                Else
                                    ' A negative amount marks a return, and the amount is made
                                    ' positive, e.g. -120.5 gives BonRetour with 120.5.
                                    If mont < 0.0 Then
                                        Me.typeBon = slBase.TypeBonLivraison.BonRetour
                                        mont = -mont
                                    Else : Me.typeBon = slBase.TypeBonLivraison.BonLivraison
                                    End If
                                End If
                            End If

                            If Not pushOut Then
                                Try
                                    ' An error while creating a note is reported; the whole import
                                    ' stops only when stopOnFatalError is set, which the
                                    ' constructor turns off.
                                    Me.FillLivraisonRow(BLClient)
                                Catch ex As Exception
                                    Me.DoRaiseException(ex)
                                    If defs.importMgr.stopOnFatalError Then
                                        defs.importMgr.stopNow = True
                                        Exit Do
                                    End If
                                End Try
                            End If

                            ' Counted for skipped records too, so the stored position matches the
                            ' record's place in the file, starting at 1.
                            Me.currentRecordNumber += 1

                            If defs.importMgr.stopNow Then Exit Do

                            ' Yields the thread between records so other work can run during long
                            ' imports.
                            System.Threading.Thread.Sleep(0)
                        Loop

                    Catch se As IO.IOException
                    Catch ex As Exception
                        Me.DoRaiseException(ex)
                        If defs.importMgr.stopOnFatalError Then Exit While
                    End Try

                    ' stopNow, set inside the record loop, also ends the loop over files.
                    If defs.importMgr.stopNow Then Exit While
                End While

            Catch ex As Exception
                Me.DoRaiseException(ex)
            End Try


            ' Reached after the loops end or fail, so files are closed and the commands disposed
            ' before Import returns.
            Me.TerminateMultipleFile()

            spAddImportBL.Dispose()
            spAddLigneBL.Dispose()
            spDeleteBL.Dispose()

        End If
    End Sub


    Private Sub FillLivraisonRow(ByVal livr As CLivClient)
        Dim ligList As New ArrayList
        Dim desDate As String
        Dim bonId As SqlClient.SqlParameter

        ' tbl is the line count; a note with no lines creates nothing and is not counted.
        If livr.tbl = 0 Then Exit Sub

        'bon de livraison    
        Using spAddLivrConso As New slConnect.cProcExec("Import_AddBL")
            spAddLivrConso.AddParam("type", Me.typeBon)
            spAddLivrConso.AddParam("idMag", Me.idMag)
            spAddLivrConso.AddParam("idFourn", Me.idClient)
            spAddLivrConso.AddParam("numero", livr.num.Substring(0, livr.sNum), 10, ParameterDirection.Input)
            spAddLivrConso.AddParam("date", livr.LivDate.Substring(0, livr.sLivDate).Trim, 10, ParameterDirection.Input)
            spAddLivrConso.AddParam("remise", 0)
            spAddLivrConso.AddParam("pointe", 1)
            spAddLivrConso.AddParam("comRetro", 1)
            spAddLivrConso.AddParam("obs", "")
            spAddLivrConso.AddParam("totAtyp", Decimal.Zero)
            ' The new note's id is read from this parameter after Exec and used for lines,
            ' deletion and the import record.
            spAddLivrConso.AddParam("id", 0, ParameterDirection.Output)


            spAddLivrConso.Exec()

            bonId = spAddLivrConso.Param("id")
        End Using

        ' The header is already inserted, so a failed line decode must delete it to avoid leaving
        ' a note without lines.
        If Not (Me.FillLivDet(ligList, livr.det, livr.tbl)) Then
            Me.DoAddWarning("Lignes du bon invalides. Bon n°" & livr.num.Substring(0, livr.sNum) & ". Position:" & Me.currentRecordNumber & ". Bon non créé", defs.warningLevelEnum.Attention)
            spDeleteBL.ChangeParamValue("idBon", bonId.Value)
            spDeleteBL.Exec()
            Exit Sub
        Else
            spAddLigneBL.ChangeParamValue("idLivr", bonId.Value)
            Dim ligLivConso As CLigneLivClient

            For Each ligLivConso In ligList
                spAddLigneBL.ChangeParamValue("idArt", ligLivConso.num)
                spAddLigneBL.ChangeParamValue("quantite", ligLivConso.qte)
                ' The record's pa value goes to PAExp and its pv value goes to PA.
                spAddLigneBL.ChangeParamValue("PAExp", commonFunc.RealToDouble(ligLivConso.pa))
                spAddLigneBL.ChangeParamValue("PA", commonFunc.RealToDouble(ligLivConso.pv))

                spAddLigneBL.Exec()
                ' One unknown article cancels the whole note: the header is deleted through
                ' DeleteBL and the loop stops.
                If (spAddLigneBL.IntParamValue("id")) < 0 Then
                    Me.DoAddWarning("Article " & ligLivConso.num & " inexistant. Bon n°" & livr.num.Substring(0, livr.sNum) & ". Position:" & Me.currentRecordNumber & ". Bon non créé", defs.warningLevelEnum.Attention)
                    spDeleteBL.ChangeParamValue("idBon", bonId.Value)
                    spDeleteBL.Exec()
                    Exit Sub
                End If
            Next
        End If

        desDate = IO.Path.GetFileName(currentFileName)
        ' The file key is built the same way as in DeleteBL: for bg0315ab.dat, "bg0315ab" becomes
        ' "0315ab" and then "0315". A name shorter than six characters before the dot makes
        ' Substring throw.
        desDate = cTools.SubstringBefore(desDate, ".").Substring(2)
        spAddImportBL.ChangeParamValue("fichier", desDate.Substring(0, 4))
        spAddImportBL.ChangeParamValue("idLivr", bonId.Value)
        spAddImportBL.ChangeParamValue("pos", Me.currentRecordNumber)
        spAddImportBL.Exec()

        ' Only counted once every line has been added.
        Me.addedRecords += 1
    End Sub

    ''' <summary>
    ''' detStr holds size consecutive fixed-width entries of Len(CLigneLivClient) characters each,
    ''' so entry i starts at i times that length. Within an entry, characters 0-1 are the quantity,
    ''' 2-7 and 8-13 the two prices, and 14-17 the article number. Any entry reaching past the end
    ''' of detStr throws, and the function returns False.
    ''' </summary>
    Private Function FillLivDet(ByRef livDet As ArrayList, ByVal detStr As String, ByVal size As Integer) As Boolean
        Dim ligLivConso As CLigneLivClient
        Dim lgElemStr As Integer
        Dim i As Integer
        Dim elem As String

        lgElemStr = Len(ligLivConso)
        ' Cleared first so that a caller's list never mixes lines from two notes.
        livDet.Clear()
        Try
            For i = 0 To size - 1
                elem = detStr.Substring(i * lgElemStr, lgElemStr)
                ligLivConso.qte = cConvert.CVS(elem.Substring(0, 2))
                ligLivConso.pa = elem.Substring(2, 6)
                ligLivConso.pv = elem.Substring(8, 6)
                ligLivConso.num = cConvert.CVI(elem.Substring(14, 4))
                livDet.Add(ligLivConso)
            Next

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes every customer note whose import record carries this file's four-character key,
    ''' derived as in FillLivraisonRow.
    ''' </summary>
    Private Sub DeleteBL(ByVal fileName As String)
        Dim fileNo As String = IO.Path.GetFileName(fileName)
        fileNo = cTools.SubstringBefore(fileNo, ".").Substring(2, 4)

        ' Single quotes are doubled so that the key is read as a literal inside the row filter.
        dvImportLiv.RowFilter = "fichier='" & fileNo.Replace("'", "''") & "' AND bonClient=1"
        For i As Integer = 0 To dvImportLiv.Count - 1
            Me.spDeleteBL.ChangeParamValue("idBon", dvImportLiv(i).Item("idLivr"))
            Me.spDeleteBL.Exec()
        Next
    End Sub


    ''' <summary>
    ''' Removes all customer delivery notes, then all customer invoices and credit notes;
    ''' bonClient=1 limits both procedures to customer documents.
    ''' </summary>
    Public Overrides Sub Delete()

        Me.DoAddWarning("Effacement des bons de livraison (clients)...", defs.warningLevelEnum.Information)
        Dim spBL As New slConnect.cProcExec("Import_DeleteLivr")
        spBL.AddParam("bonClient", 1)
        spBL.Exec()
        spBL.Dispose()


        Me.DoAddWarning("Effacement des factures et avoirs (clients)...", defs.warningLevelEnum.Information)
        Dim spF As New slConnect.cProcExec("Import_DeleteFacture")
        spF.AddParam("bonClient", 1)
        spF.Exec()
        spF.Dispose()
    End Sub
End Class
