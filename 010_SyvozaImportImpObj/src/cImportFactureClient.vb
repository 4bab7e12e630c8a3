' Imports customer invoices and credit notes from fixed-length record files into the database
' through stored procedures. Import prepares six stored-procedure commands once and, in partial
' mode, first deletes the invoices already imported from the same files. It then reads each file
' record by record and passes each record whose client is found to FillFactureRow. FillFactureRow
' inserts the invoice, then either links it to the delivery notes decoded by FillFactDet or, when
' there are none, creates a default delivery note holding the free lines decoded by FillFactLibre.
' Last it stores the due-date instalment and the source file key that DeleteFact later filters on.
Imports Syvoza.slConnect
Imports Syvoza.ImportFichiers
Imports Syvoza.slTools
Imports Syvoza.slBase

Public Class cImportFactureClient
    Inherits cBaseImport

    ''' <summary>
    ''' Commands built once at the start of Import and reused for every record by changing parameter
    ''' values. They are disposed when Import ends, so they are only valid during an import run.
    ''' </summary>
    Private spAddFact, spAddEchFact, spAddImportFact As cProcExec
    Private spFindBL, spLinkFactBL As cProcExec
    Private spDeleteFact As cProcExec
    ''' <summary>
    ''' Store id taken from the current file name in Import and read by FillFactureRow when it
    ''' creates a default delivery note.
    ''' </summary>
    Private idMag As Integer
    ''' <summary>
    ''' Client id of the current record, set in Import just before FillFactureRow runs for that
    ''' record.
    ''' </summary>
    Private idClient As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        recordLength = Len(New CFactClient)
        ' With this off, a fatal warning such as an unknown store is logged and the import carries
        ' on with the next step instead of leaving the loop.
        defs.importMgr.stopOnFatalError = False
        shortDesc = "Factures client"
        longDesc = "Factures et avoirs clients"
        fileMask = "fg*.dat"
    End Sub

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)
    End Sub

    Overrides Sub Import()
        Dim fact As CFactClient
        MyBase.Import()

        ' Nothing is prepared or imported when no file of the piece directory matches the mask.
        If InitMultipleFiles(defs.pieceDir) Then
            spAddFact = New cProcExec("AddFact")
            spAddFact.AddParam("type", 0)
            spAddFact.AddParam("numero", "", 10, Data.ParameterDirection.Input)
            spAddFact.AddParam("date", "", 10, Data.ParameterDirection.Input)
            spAddFact.AddParam("montant", 0D)
            spAddFact.AddParam("montantHT", 0D)
            spAddFact.AddParam("ech", 0)
            spAddFact.AddParam("tva1", 0D)
            spAddFact.AddParam("tva2", 0D)
            spAddFact.AddParam("tva3", 0D)
            spAddFact.AddParam("tva4", 0D)
            spAddFact.AddParam("tva5", 0D)
            spAddFact.AddParam("remise", 0D)
            spAddFact.AddParam("escompte", 0D)
            spAddFact.AddParam("taxePara", 0D)
            spAddFact.AddParam("transportHT", 0D)
            spAddFact.AddParam("transportTVA", 0D)
            spAddFact.AddParam("tvaFixe", 1)
            spAddFact.AddParam("etat", 0)
            spAddFact.AddParam("qtt", -1)
            spAddFact.AddParam("id", 0, Data.ParameterDirection.Output)

            spAddEchFact = New slConnect.cProcExec("Import_AddEchFact")
            spAddEchFact.AddParam("idFact", 0)
            spAddEchFact.AddParam("date", "", 10, Data.ParameterDirection.Input)
            spAddEchFact.AddParam("montant", 0D)

            spAddImportFact = New slConnect.cProcExec("Import_AddImportFact")
            spAddImportFact.AddParam("fichier", "", 6, Data.ParameterDirection.Input)
            spAddImportFact.AddParam("idFact", 0)
            spAddImportFact.AddParam("interne", 0)
            spAddImportFact.AddParam("bonClient", 1)

            spFindBL = New cProcExec("Import_FindBL")
            spFindBL.AddParam("fichier", "", 6, Data.ParameterDirection.Input)
            spFindBL.AddParam("pos", 0)
            spFindBL.AddParam("bonClient", 1)
            spFindBL.AddParam("idLivr", 0, Data.ParameterDirection.Output)

            spLinkFactBL = New cProcExec("Import_LinkFactBL")
            spLinkFactBL.AddParam("idLivr", 0)
            spLinkFactBL.AddParam("idFact", 0)
            spLinkFactBL.AddParam("invertPosMag", 0)

            spDeleteFact = New cProcExec("DeleteFacture")
            spDeleteFact.AddParam("idBon", 0)

            Try
                ' Partial mode deletes every invoice previously imported from each listed file
                ' before importing any record, so a re-import does not duplicate invoices.
                ' DSFact.Fill runs first so that DeleteFact's filter has rows to select.
                If defs.importMgr.isPartial Then
                    DSFact.Fill()
                    DoAddWarning("Etape 1: Effacement des factures/avoirs dans la plage de dates", defs.warningLevelEnum.Information)
                    For Each fNom As String In fileTable
                        DeleteFact(fNom)
                    Next
                    DoAddWarning("Etape 2: Import des factures/avoirs dans la plage de dates", defs.warningLevelEnum.Information)
                End If
                Do While OpenNextFile()
                    ' A negative id means no store matches the file name; the file is still read
                    ' unless stopOnFatalError is set.
                    idMag = commonFunc.MagIdFromFileName(currentFileName, 6)
                    If idMag < 0 Then
                        DoAddWarning(String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", currentFileName, vbCrLf), defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError Then Exit Do
                    End If

                    'boucle de lecture du fichier
                    currentRecordNumber = 1
                    ' This Try wraps the whole reading loop, so any error ends the current file;
                    ' an IOException is taken as the end of its records and passes silently.
                    Try
                        While True
                            ' A record number of -1 reads the next record in sequence.
                            FileGet(currentFileNum, fact, -1)
                            DoStepProgress(-1)
                            'Recéupère le n° du client
                            Dim clientName As String
                            ' The client name is a fixed-width field whose real length is held in
                            ' sClient.
                            clientName = fact.client.Substring(0, fact.sClient)
                            NormalizeString(clientName)
                            idClient = commonFunc.FournMagIdFromName(clientName, 0)
                            ' Records of unknown clients are only logged, so they are neither
                            ' inserted nor counted in addedRecords.
                            If idClient = -1 Then
                                DoAddWarning("Client " & clientName & " non trouvé dans la base. Bon " & fact.num.Substring(0, fact.sNum).Trim & " non importé", defs.warningLevelEnum.Information)
                            Else
                                FillFactureRow(fact)
                            End If
                            currentRecordNumber += 1
                            If defs.importMgr.stopNow Then Exit While
                            ' Yields the rest of the time slice after each record, letting other
                            ' threads run during a long import.
                            System.Threading.Thread.Sleep(0)
                        End While
                    Catch ioex As System.IO.IOException
                        ' Skip -> pas d'enregistrement trouvé...
                    Catch ex As Exception
                        ' Any other error is reported and ends this file; the loop moves to the
                        ' next file unless stopOnFatalError is set.
                        DoRaiseException(ex)
                        If defs.importMgr.stopOnFatalError Then Exit Do
                    End Try
                    If defs.importMgr.stopNow Then Exit Do
                Loop
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            ' Files are closed and commands disposed after the loop, including when it left
            ' through an exception caught just above.
            TerminateMultipleFile()

            spAddFact.Dispose()
            spAddEchFact.Dispose()
            spAddImportFact.Dispose()
            spFindBL.Dispose()
            spLinkFactBL.Dispose()
            spDeleteFact.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Inserts one invoice record and its links. Nothing is written when the state code is unknown;
    ''' if a referenced delivery note is missing, the invoice is inserted and then deleted again.
    ''' </summary>
    Private Sub FillFactureRow(ByVal fact As CFactClient)
        Dim montant As Double
        Dim tvaIndex As Integer
        Dim isPayee As Boolean
        Dim i As Integer
        Dim ligneFact As CligneFactClient
        Dim ligneFactDet As New ArrayList
        Dim ligneFactLibre As CLigneLibreFactClient
        Dim factDet As New ArrayList
        Dim newFactId As Integer
        Dim linenbrEch As Integer

        Dim factType As TypeFact
        Dim qtt As Integer
        Dim blListID As New ArrayList
        Dim blID As Integer

        montant = commonFunc.RealToDouble(fact.montant)

        ' The sign of the total picks the type: -120.50 gives a credit note, while the stored
        ' amounts are made positive below.
        If montant < 0 Then
            factType = TypeFact.Avoir
        Else
            factType = TypeFact.Facture
        End If
        Select Case fact.etat
            Case "N" 'non payée
                spAddFact.ChangeParamValue("etat", 0)
            Case "R" 'Réglée
                spAddFact.ChangeParamValue("etat", 2)
            Case "P" 'partiellement réglée (depuis ib3)
                spAddFact.ChangeParamValue("etat", 1)
            ' An unknown state leaves before spAddFact.Exec, so no row is created for this record.
            Case Else
                DoAddWarning(String.Format("Etat de facture inconnu:{0}. Fichier {1} Numéro: {2}", fact.etat, IO.Path.GetFileName(currentFileName), fact.num.Substring(0, fact.sNum)), defs.warningLevelEnum.Information)
                Exit Sub
        End Select

        spAddFact.ChangeParamValue("type", factType)
        spAddFact.ChangeParamValue("montant", Math.Abs(montant))
        spAddFact.ChangeParamValue("montantHT", Math.Abs(commonFunc.RealToDouble(fact.montht)))
        For tvaIndex = 0 To 4
            ' The tva field holds five 6-character values back to back: tvaIndex 2 reads
            ' characters 12 to 17 into tva3.
            spAddFact.ChangeParamValue("tva" & (tvaIndex + 1), Math.Abs(commonFunc.RealToDouble(fact.tva.Substring(tvaIndex * 6, 6))))
        Next tvaIndex
        spAddFact.ChangeParamValue("numero", fact.num.Substring(0, fact.sNum))
        spAddFact.ChangeParamValue("date", fact.factDate.Substring(0, fact.sfactDate))
        linenbrEch = 0
        ' The year in characters 6 to 9 of the due date must lie strictly between 1753 and 9999;
        ' "15/03/2004" gives 2004, so one instalment is declared.
        If fact.sDatEch <> 0 AndAlso (CInt(fact.DatEch.Substring(6, 4)) > 1753 And CInt(fact.DatEch.Substring(6, 4)) < 9999) Then
            linenbrEch = 1
        End If
        spAddFact.ChangeParamValue("ech", linenbrEch)
        spAddFact.ChangeParamValue("remise", commonFunc.RealToDouble(fact.remise))
        spAddFact.ChangeParamValue("escompte", commonFunc.RealToDouble(fact.escompte))
        spAddFact.ChangeParamValue("taxePara", commonFunc.RealToDouble(fact.tp))
        spAddFact.ChangeParamValue("transportHT", commonFunc.RealToDouble(fact.transht))
        spAddFact.ChangeParamValue("transportTVA", commonFunc.RealToDouble(fact.transtva))
        ' An invoice without delivery notes uses its free lines, and qtt is their total quantity:
        ' lines of 2 and 3 give 5. With delivery notes qtt is -1.
        If fact.nbl = 0 Then
            FillFactLibre(factDet, fact.Ligneslibres, fact.nLignesLibres)
            qtt = 0

            For Each ligneFactLibre In factDet
                qtt += ligneFactLibre.qte
            Next
            spAddFact.ChangeParamValue("qtt", qtt)
        Else
            spAddFact.ChangeParamValue("qtt", -1)
        End If

        spAddFact.Exec()
        ' The new id is read back from the output parameter and used for every later link,
        ' instalment and import record.
        newFactId = spAddFact.IntParamValue("id")

        'Ajouter les lignes de fact
        If fact.nbl <> 0 Then
            isPayee = False
            FillFactDet(ligneFactDet, fact.bl, fact.nbl)
            For Each ligneFact In ligneFactDet
                'on cherche les bl correpondant
                i = ligneFact.num
                spFindBL.ChangeParamValue("fichier", ligneFact.mois.Substring(0, ligneFact.sMois))
                spFindBL.ChangeParamValue("pos", i)
                spFindBL.Exec()
                blID = spFindBL.IntParamValue("idLivr")
                ' A negative id means the note was not found. The notes already linked in blListID
                ' are unlinked by setting idFact to 0, the new invoice is deleted, and isPayee
                ' makes the rest of the method skip the instalment and the import record.
                If blID < 0 Then
                    DoAddWarning("BL client non trouvé. Fichier " & ligneFact.mois.Substring(0, ligneFact.sMois) & " Position: " & i, defs.warningLevelEnum.Information)
                    'on créé un bon de bl ?????? --> non, pour chaque fact on va creer autant de fact que de BC associés en liant les BL correspondant
                    'plus tard lors de l'import des les bl .....-->abandon on annule la facturation , on va voir pas de bl par défaut, c'est des cas aberrants
                    For Each blID In blListID
                        spLinkFactBL.ChangeParamValue("idLivr", blID)
                        spLinkFactBL.ChangeParamValue("idFact", 0)
                        spLinkFactBL.ChangeParamValue("invertPosMag", False)
                        spLinkFactBL.Exec()
                    Next
                    spDeleteFact.ChangeParamValue("idBon", newFactId)
                    spDeleteFact.Exec()
                    isPayee = True
                    'une écheance par facture non liée
                    Exit For
                End If
                'on lie les bl et les fact
                spLinkFactBL.ChangeParamValue("idLivr", blID)
                spLinkFactBL.ChangeParamValue("idFact", newFactId)
                spLinkFactBL.ChangeParamValue("invertPosMag", False)
                spLinkFactBL.Exec()
                ' Kept so the links can be undone if a later note of the same invoice is not
                ' found.
                blListID.Add(blID)
            Next
        Else
            'on créé un bon de BL par defaut
            Using spAddDefautBL As New slConnect.cProcExec("Import_AddBL")
                spAddDefautBL.AddParam("type", TypeBonLivraison.BonCommande)
                spAddDefautBL.AddParam("idMag", idMag)
                spAddDefautBL.AddParam("idFourn", idClient)
                spAddDefautBL.AddParam("numero", "F_" & fact.num.Substring(0, fact.sNum))
                spAddDefautBL.AddParam("date", fact.factDate.Substring(0, fact.sfactDate), 10, Data.ParameterDirection.Input)
                spAddDefautBL.AddParam("remise", 0)
                spAddDefautBL.AddParam("pointe", 1)
                spAddDefautBL.AddParam("comRetro", 1)
                spAddDefautBL.AddParam("obs", "")
                spAddDefautBL.AddParam("totAtyp", 0D)
                spAddDefautBL.AddParam("id", 0, Data.ParameterDirection.Output)
                spAddDefautBL.Exec()
                blID = spAddDefautBL.IntParamValue("id")
            End Using

            Using spAddDefautBLLigneLibre As New slConnect.cProcExec("Import_AddLigneBLLibre")

                spAddDefautBLLigneLibre.AddParam("idLivr", blID)
                spAddDefautBLLigneLibre.AddParam("qte", 0)
                spAddDefautBLLigneLibre.AddParam("libelle", "", 50, Data.ParameterDirection.Input)
                spAddDefautBLLigneLibre.AddParam("prix", 0D)
                spAddDefautBLLigneLibre.AddParam("PA", 0D)
                ' factDet still holds the free lines decoded above; their purchase price PA stays
                ' 0.
                For Each ligneFactLibre In factDet
                    spAddDefautBLLigneLibre.ChangeParamValue("qte", ligneFactLibre.qte)
                    spAddDefautBLLigneLibre.ChangeParamValue("libelle", ligneFactLibre.libelle)
                    spAddDefautBLLigneLibre.ChangeParamValue("prix", commonFunc.RealToDouble(ligneFactLibre.prix))

                    spAddDefautBLLigneLibre.Exec()

                Next
            End Using

            'on lie les bl et les fact
            spLinkFactBL.ChangeParamValue("idLivr", blID)
            spLinkFactBL.ChangeParamValue("idFact", newFactId)
            spLinkFactBL.ChangeParamValue("invertPosMag", False)
            spLinkFactBL.Exec()

        End If
        ' Only invoices that were kept reach this point; they get their instalment, their import
        ' record and a count in addedRecords.
        If Not isPayee Then 'on doit sauter tout le reste
            If linenbrEch = 1 Then
                spAddEchFact.ChangeParamValue("idFact", newFactId)
                spAddEchFact.ChangeParamValue("date", fact.DatEch.Substring(0, fact.sDatEch))
                ' The instalment receives the signed total, not the absolute value used for the
                ' invoice.
                spAddEchFact.ChangeParamValue("montant", commonFunc.RealToDouble(fact.montant))
                spAddEchFact.Exec()
            End If

            Dim fichier As String
            fichier = IO.Path.GetFileName(currentFileName)
            ' The file key is the part of the name before ".", minus its first two characters;
            ' DeleteFact derives it the same way, so both must stay in step.
            fichier = cTools.SubstringBefore(fichier, ".").Substring(2)
            spAddImportFact.ChangeParamValue("idFact", newFactId)
            spAddImportFact.ChangeParamValue("fichier", fichier)
            spAddImportFact.Exec()

            addedRecords += 1
        End If
    End Sub

    ''' <summary>
    ''' Decodes size delivery-note references laid out back to back, each Len(ligneFact) characters
    ''' long: with size 3, slices start at 0, L and 2L.
    ''' </summary>
    Private Sub FillFactDet(ByRef FactDet As ArrayList, ByVal detStr As String, ByVal size As Integer)
        Dim i As Integer
        Dim ligneFact As New CligneFactClient
        Dim str As String

        FactDet.Clear()

        For i = 0 To size - 1
            str = detStr.Substring(i * Len(ligneFact), Len(ligneFact))
            ' Characters 0 and 1 hold the note position, byte 2 the length of the file name that
            ' follows from character 3.
            ligneFact.num = cConvert.CVS(str.Substring(0, 2))
            ligneFact.sMois = Asc(str.Substring(2, 1))
            ligneFact.mois = str.Substring(3, ligneFact.sMois)
            FactDet.Add(ligneFact)
        Next
    End Sub

    ''' <summary>
    ''' Decodes size free invoice lines with the same fixed-slice layout as FillFactDet.
    ''' </summary>
    Private Sub FillFactLibre(ByRef factLibre As ArrayList, ByVal detStr As String, ByVal size As Integer)
        Dim i As Integer
        Dim ligneFactLibre As New CLigneLibreFactClient
        Dim str As String

        factLibre.Clear()

        For i = 0 To size - 1
            str = detStr.Substring(i * Len(ligneFactLibre), Len(ligneFactLibre))
            ' Quantity in characters 0 and 1, libelle length in byte 2, libelle from character 3,
            ' and the price as 6 raw characters at offset 33 that FillFactureRow converts with
            ' RealToDouble.
            ligneFactLibre.qte = cConvert.CVS(str.Substring(0, 2))
            ligneFactLibre.sLibelle = Asc(str.Substring(2, 1))
            ligneFactLibre.libelle = str.Substring(3, ligneFactLibre.sLibelle)
            ligneFactLibre.prix = str.Substring(33, 6)
            factLibre.Add(ligneFactLibre)
        Next
    End Sub

    ''' <summary>
    ''' Deletes every client invoice whose import record matches the key derived from this file
    ''' name.
    ''' </summary>
    Private Sub DeleteFact(ByVal fileName As String)
        Dim fichier As String
        Dim i As Integer

        fichier = IO.Path.GetFileName(fileName)
        fichier = cTools.SubstringBefore(fichier, ".").Substring(2)

        ' Single quotes are doubled so the filter stays valid: a key o'1 becomes 'o''1'. bonClient
        ' = 1 limits the deletion to client invoices.
        dvImportFact.RowFilter = "fichier='" & fichier.Replace("'", "''") & "' AND bonClient = 1"
        For i = 0 To dvImportFact.Count - 1
            spDeleteFact.ChangeParamValue("idBon", dvImportFact(i)("idFact"))
            spDeleteFact.Exec()
        Next i
    End Sub
End Class
