' Reads loyalty-card records from the fixed-length fidel*.dat files in defs.rootDir. Display shows
' them in a tree grid, Import writes them through the AddFidel and AddFidelDetail stored
' procedures, and Delete empties them through Import_DeleteFidel. Display and Import both use the
' first file's size to choose between the detailed cFidel layout, which carries packed sale lines,
' and the shorter cFidelNoDetail layout; short records are then copied into a cFidel. Each text
' field is cut to the length held in its s-prefixed companion. FillFidDet unpacks the sale lines,
' AddFidelDetail writes them plus a summary line, and ExtractNaissance turns birth-date text into
' numbers.
Imports Syvoza.slConnect

Public Class cImportFidel

    ''' <summary>
    ''' Store id taken from the current file name by commonFunc.MagIdFromFileName; a negative value
    ''' means the store was not found. Import sends it to both procedures and appends it to a
    ''' duplicate client's name.
    ''' </summary>
    Private idMag As Integer
    ''' <summary>
    ''' Record layout chosen by Import from the first file's size; AddFidelDetail reads it to decide
    ''' whether there are sale lines to write. Display keeps its own local of the same name and
    ''' never sets this field.
    ''' </summary>
    Private noDetail As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        shortDesc = "Fidélité"
        longDesc = "Cartes de fidélité"
        deleteDesc = "Cartes de fidélité"
        ' The same pattern is also written out literally in the GetFiles calls of Display and
        ' Import.
        fileMask = "fidel*.dat"
        isFileNameFormatable = False
        ' With this False, Import skips a file whose store is unknown and carries on after a
        ' failing file instead of ending the whole run.
        defs.importMgr.stopOnFatalError = False
    End Sub

    ''' <summary>
    ''' Builds a three-level outline in fgResult: a level-0 node per file, a level-1 node per card
    ''' with its fields in columns 1 to 16, and level-2 nodes for each sale line in columns 17 to
    ''' 20; lsvResult is only hidden.
    ''' </summary>
    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, ByVal fgResult As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim counter As Integer
        counter = 0
        Dim nbVentCarte As Integer
        nbVentCarte = 0

        Dim fidel As New cFidel
        Dim fidelNoDet As New cFidelNoDetail
        Dim ventCarte As cFidelDet
        Dim fidelDetails As New ArrayList

        Dim FidelRecord As ValueType
        Dim noDetail As Boolean
        Dim nom As String
        Dim prenom As String

        lsvResult.Visible = False
        Me.Display(fgResult)

        ' Only the first file found is used to choose the record layout; every later file is read
        ' with that same layout.
        Dim FidelFiles() As String = System.IO.Directory.GetFiles(defs.rootDir, "fidel*.dat")
        Try
            If (FidelFiles.Length = 0) Then
                Me.DoAddWarning("Pas de fichier de cartes de fidélité", defs.warningLevelEnum.Attention)
                Exit Sub
            End If
            Dim FInfo As New System.IO.FileInfo(FidelFiles(0))
            ' A file whose length is an exact multiple of the detailed record size is taken as
            ' detailed, anything else as short; e.g. with a detailed size of N bytes, a 10-record
            ' detailed file is 10N long and leaves remainder 0.
            If FInfo.Length Mod Len(fidel) = 0 Then
                noDetail = False
                FidelRecord = fidel
                ' recordLength is set here, before InitMultipleFiles and OpenNextFile run.
                recordLength = Len(fidel)
            Else
                noDetail = True
                FidelRecord = fidelNoDet
                recordLength = Len(fidelNoDet)
            End If
        Catch ex As Exception
            Me.DoAddWarning("Erreur d'ouverture du fichier " + FidelFiles(0) + ". Pas de traitement des cartes de fidélité", defs.warningLevelEnum.Attention)
            Exit Sub
        End Try

        If Not Me.InitMultipleFiles(defs.rootDir) Then Exit Sub

        With fgResult
            ' Columns 0 to 16 hold file, record and card values; columns 17 to 20 are filled only
            ' on sale-line rows.
            .Cols.Count = 21

            .Cols(0).Caption = "fichier"
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).Caption = "numero"
            .Cols(2).Caption = "nom"
            .Cols(3).Caption = "prénom"
            .Cols(4).Caption = "tel"
            .Cols(5).Caption = "adr1"
            .Cols(6).Caption = "adr2"
            .Cols(7).Caption = "dept"
            .Cols(8).Caption = "date Cré"
            .Cols(9).Caption = "date Nais"
            .Cols(10).Caption = "obs"
            .Cols(11).Caption = "passage"
            .Cols(12).Caption = "T. Art."
            .Cols(13).Caption = "T. C.A."
            .Cols(14).Caption = "Fid. Art."
            .Cols(15).Caption = "Fid. C.A."
            .Cols(16).Caption = "Fid. Date"

            .Cols(17).Caption = "date"
            .Cols(18).Caption = "description"
            .Cols(19).Caption = "P. Vente"
            .Cols(20).Caption = "P. Vendu"

        End With
        ' EndUpdate at the end runs after the loop whatever the loop throws, since those
        ' exceptions are caught.
        fgResult.BeginUpdate()
        Try
            While (Me.OpenNextFile())

                ' The store lookup is optional here: only when checkDataOnDisplay is on does an
                ' unknown store end the listing for all remaining files.
                If defs.importMgr.checkDataOnDisplay Then
                    Me.idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 5)
                    If Me.idMag < 0 Then
                        Me.DoAddWarning( _
                            String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", Me.currentFileName, vbCrLf) + _
                            vbCrLf + _
                            "Traitement des cartes de fidélité interrompu.", defs.warningLevelEnum.Fatal)
                        Exit While
                    End If
                End If

                counter += 1
                ' counter is both the next grid row index and the running row count; each
                ' InsertNode puts a node of the given outline level at that row.
                fgResult.Rows.InsertNode(counter, 0)
                fgResult.Item(counter, 0) = IO.Path.GetFileName(Me.currentFileName)
                ' Record numbers restart at 1 for each file and are shown in column 0 of each card
                ' row.
                Me.currentRecordNumber = 1
                Try

                    ' The only exits from this loop are stopNow or an exception thrown inside its
                    ' body.
                    Do While (1)
                        FileGet(Me.currentFileNum, FidelRecord)

                        ' Short records are copied field by field into fidel so the code below
                        ' handles both layouts alike; nbFidelDet is forced to 0 since short
                        ' records carry no sale lines.
                        If noDetail Then
                            fidelNoDet = FidelRecord

                            fidel.num = fidelNoDet.num
                            fidel.snom = fidelNoDet.snom
                            fidel.nom = fidelNoDet.nom
                            fidel.sprenom = fidelNoDet.sprenom
                            fidel.prenom = fidelNoDet.prenom
                            fidel.stel = fidelNoDet.stel
                            fidel.tel = fidelNoDet.tel
                            fidel.sadr1 = fidelNoDet.sadr1
                            fidel.adr1 = fidelNoDet.adr1
                            fidel.sadr2 = fidelNoDet.sadr2
                            fidel.adr2 = fidelNoDet.adr2
                            fidel.sdep = fidelNoDet.sdep
                            fidel.dep = fidelNoDet.dep
                            fidel.sdateCre = fidelNoDet.sdateCre
                            fidel.dateCre = fidelNoDet.dateCre
                            fidel.sdateNais = fidelNoDet.sdateNais
                            fidel.dateNais = fidelNoDet.dateNais
                            fidel.sobs = fidelNoDet.sobs
                            fidel.obs = fidelNoDet.obs
                            fidel.passage = fidelNoDet.passage
                            fidel.article = fidelNoDet.article
                            fidel.ca = fidelNoDet.ca
                            fidel.tpArt = fidelNoDet.tpArt
                            fidel.tpCA = fidelNoDet.tpCA
                            fidel.stpDate = fidelNoDet.stpDate
                            fidel.tpDate = fidelNoDet.tpDate
                            fidel.nbFidelDet = 0

                        Else
                            fidel = FidelRecord
                        End If

                        Me.DoStepProgress(-1)

                        ' Each text field is cut to the length in its s-prefixed companion, e.g.
                        ' snom = 6 keeps the first 6 characters of nom; a length past the field's
                        ' end makes Substring throw, which reaches the generic catch below.
                        nom = fidel.nom.Substring(0, fidel.snom)
                        prenom = fidel.prenom.Substring(0, fidel.sprenom)
                        Me.NormalizeString(nom)
                        Me.NormalizeString(prenom)

                        counter += 1
                        fgResult.Rows.InsertNode(counter, 1)
                        fgResult.Item(counter, 0) = Me.currentRecordNumber
                        fgResult.Item(counter, 1) = fidel.num
                        fgResult.Item(counter, 2) = nom
                        fgResult.Item(counter, 3) = prenom
                        fgResult.Item(counter, 4) = fidel.tel.Substring(0, fidel.stel)
                        fgResult.Item(counter, 5) = fidel.adr1.Substring(0, fidel.sadr1)
                        fgResult.Item(counter, 6) = fidel.adr2.Substring(0, fidel.sadr2)
                        fgResult.Item(counter, 7) = fidel.dep.Substring(0, fidel.sdep)
                        fgResult.Item(counter, 8) = fidel.dateCre.Substring(0, fidel.sdateCre)
                        fgResult.Item(counter, 9) = fidel.dateNais.Substring(0, fidel.sdateNais)
                        fgResult.Item(counter, 10) = fidel.obs.Substring(0, fidel.sobs)

                        fgResult.Item(counter, 11) = fidel.passage
                        fgResult.Item(counter, 12) = fidel.article
                        fgResult.Item(counter, 13) = commonFunc.RealToDouble(fidel.ca)
                        fgResult.Item(counter, 14) = fidel.tpArt
                        fgResult.Item(counter, 15) = commonFunc.RealToDouble(fidel.tpCA)
                        fgResult.Item(counter, 16) = fidel.tpDate.Substring(0, fidel.stpDate)

                        If Not noDetail Then
                            ' Sale lines are unpacked again for every card into fidelDetails,
                            ' which FillFidDet clears first.
                            Me.FillFidDet(fidelDetails, fidel.fidelDet, fidel.nbFidelDet)

                            nbVentCarte = 0
                            For Each ventCarte In fidelDetails
                                counter += 1
                                fgResult.Rows.InsertNode(counter, 2)
                                nbVentCarte += 1
                                ' Sale rows are labelled Ligne 1, Ligne 2 and so on within each
                                ' card, counted by nbVentCarte.
                                fgResult.Item(counter, 0) = "Ligne " & nbVentCarte
                                fgResult.Item(counter, 17) = ventCarte.dateAchat.Substring(0, ventCarte.sdateAchat)
                                ' The description joins modele, cat, souscat, coul and tail with
                                ' slashes, the same text Import stores.
                                fgResult.Item(counter, 18) = ventCarte.modele + "/" + ventCarte.cat + "/" + ventCarte.souscat + "/" + ventCarte.coul + "/" + ventCarte.tail
                                fgResult.Item(counter, 19) = commonFunc.RealToDouble(ventCarte.pvente)
                                fgResult.Item(counter, 20) = commonFunc.RealToDouble(ventCarte.pvendu)
                            Next
                        End If

                        If defs.importMgr.stopNow Then
                            Exit Do
                        End If

                        ' Sleep(0) gives up the rest of the time slice to other threads between
                        ' records.
                        System.Threading.Thread.Sleep(0)
                        Me.currentRecordNumber += 1
                    Loop

                Catch exIO As System.IO.IOException
                Catch ex As Exception
                    ' Any error other than an IOException is reported and stops the listing of all
                    ' remaining files; an IOException, caught above with no action, only ends the
                    ' current file.
                    Me.DoRaiseException(ex)
                    Exit While
                End Try

                If defs.importMgr.stopNow Then

                    Exit While

                End If

            End While
        Catch ex As Exception
            Me.DoRaiseException(ex)
        End Try
        ' Reached on every path that got past InitMultipleFiles.
        Me.TerminateMultipleFile()

        fgResult.AutoSizeCols()
        fgResult.Tree.Show(1)
        fgResult.Tree.Show(0)
        fgResult.EndUpdate()

    End Sub

    ''' <summary>
    ''' Sends one AddFidel call per card with a non-empty name, then its lines through
    ''' AddFidelDetail, counting successes in addedRecords; an IX_CarteFidel index error gets one
    ''' retry under a renamed client.
    ''' </summary>
    Public Overrides Sub Import()

        Dim fidel As New cFidel
        Dim fidelNoDet As New cFidelNoDetail
        Dim FidelRecord As ValueType

        ' Both procedure objects are disposed on each early exit as well as at the end.
        Dim prFidel As New cProcExec("AddFidel")
        Dim prFidelDetail As New cProcExec("AddFidelDetail")

        Dim nom As String
        Dim prenom As String
        Dim dep As String

        Dim FidelFiles() As String = System.IO.Directory.GetFiles(defs.rootDir, "fidel*.dat")
        Try
            If (FidelFiles.Length = 0) Then
                Me.DoAddWarning("Pas de fichier de cartes de fidélité", defs.warningLevelEnum.Attention)
                prFidel.Dispose()
                prFidelDetail.Dispose()
                Exit Sub
            End If
            Dim FInfo As New System.IO.FileInfo(FidelFiles(0))
            ' Same layout test as in Display, but the result goes into the noDetail field where
            ' AddFidelDetail can see it.
            If FInfo.Length Mod Len(fidel) = 0 Then
                noDetail = False
                FidelRecord = fidel
                Me.recordLength = Len(fidel)
            Else
                noDetail = True
                FidelRecord = fidelNoDet
                Me.recordLength = Len(fidelNoDet)
            End If
        Catch ex As Exception
            Me.DoAddWarning("Erreur d'ouverture du fichier " + FidelFiles(0) + ". Pas de traitement des cartes de fidélité", defs.warningLevelEnum.Attention)
            prFidel.Dispose()
            prFidelDetail.Dispose()
            Exit Sub
        End Try

        If Not Me.InitMultipleFiles(defs.rootDir) Then
            prFidel.Dispose()
            prFidelDetail.Dispose()
            Exit Sub
        End If

        ' Parameters are declared once with sizes and direction; only values change per store and
        ' per card. intitule, mobile and pays are never changed below, so every call sends their
        ' initial values.
        With prFidel
            .AddParam("id", 0, ParameterDirection.InputOutput)
            .AddParam("idMag", 0)
            .AddParam("intitule", 0)
            .AddParam("nom", "", 20, ParameterDirection.Input)
            .AddParam("prenom", "", 20, ParameterDirection.Input)
            .AddParam("tel", "", 15, ParameterDirection.Input)
            .AddParam("mobile", "", 15, ParameterDirection.Input)
            .AddParam("adr", "", 50, ParameterDirection.Input)
            .AddParam("adr2", "", 50, ParameterDirection.Input)
            .AddParam("cp", "", 10, ParameterDirection.Input)
            .AddParam("ville", "", 20, ParameterDirection.Input)
            .AddParam("pays", "", 20, ParameterDirection.Input)
            .AddParam("moisNaiss", CType(0, Short), ParameterDirection.Input)
            .AddParam("anneeNaiss", CType(0, Short), ParameterDirection.Input)
            .AddParam("dateCreation", "", 10, ParameterDirection.Input)
            .AddParam("obs", "", 500, ParameterDirection.Input)
            .AddParam("nbrPass", 0)
            .AddParam("nbrArt", 0)
            .AddParam("totMontant", 0D)
            .AddParam("found", 0, System.Data.ParameterDirection.Output)
        End With
        ' idMag is set once per file and idCarteFid per card; the other values are set per line in
        ' AddFidelDetail.
        prFidelDetail.AddParam("idCarteFid", 0)
        prFidelDetail.AddParam("date", "", 10, ParameterDirection.Input)
        prFidelDetail.AddParam("description", "", 100, ParameterDirection.Input)
        prFidelDetail.AddParam("idMag", 0)
        prFidelDetail.AddParam("qte", 0)
        prFidelDetail.AddParam("pVente", 0D)
        prFidelDetail.AddParam("pVendu", 0D)
        prFidelDetail.AddParam("utilise", False)

        With Me
            Try
                Dim MoisNaiss As Short
                Dim anneeNaiss As Short
                While (.OpenNextFile())
                    'récupère le id du magasin à partir du nom du fichier
                    Me.idMag = commonFunc.MagIdFromFileName(Me.currentFileName, 5)
                    ' An unknown store is fatal for the file: with stopOnFatalError False, as the
                    ' constructor sets it, the file is skipped, otherwise the import stops.
                    If Me.idMag < 0 Then
                        Me.DoAddWarning( _
                            String.Format("Magasin non trouvé dans la base. Fichier={0}{1}", Me.currentFileName, vbCrLf), _
                            defs.warningLevelEnum.Fatal)
                        If defs.importMgr.stopOnFatalError Then
                            Exit While
                        Else
                            Continue While
                        End If
                    Else
                        ' Both procedures receive the store id once per file, before any of its
                        ' records are read.
                        prFidel.ChangeParamValue("idMag", Me.idMag)
                        prFidelDetail.ChangeParamValue("idMag", Me.idMag)
                    End If

                    .currentRecordNumber = 1
                    Try
                        Do While (1)
                            FileGet(.currentFileNum, FidelRecord)
                            If noDetail Then
                                fidelNoDet = FidelRecord
                                fidel.num = fidelNoDet.num
                                fidel.snom = fidelNoDet.snom
                                fidel.nom = fidelNoDet.nom
                                fidel.sprenom = fidelNoDet.sprenom
                                fidel.prenom = fidelNoDet.prenom
                                fidel.stel = fidelNoDet.stel
                                fidel.tel = fidelNoDet.tel
                                fidel.sadr1 = fidelNoDet.sadr1
                                fidel.adr1 = fidelNoDet.adr1
                                fidel.sadr2 = fidelNoDet.sadr2
                                fidel.adr2 = fidelNoDet.adr2
                                fidel.sdep = fidelNoDet.sdep
                                fidel.dep = fidelNoDet.dep
                                fidel.sdateCre = fidelNoDet.sdateCre
                                fidel.dateCre = fidelNoDet.dateCre
                                fidel.sdateNais = fidelNoDet.sdateNais
                                fidel.dateNais = fidelNoDet.dateNais
                                fidel.sobs = fidelNoDet.sobs
                                fidel.obs = fidelNoDet.obs
                                fidel.passage = fidelNoDet.passage
                                fidel.article = fidelNoDet.article
                                fidel.ca = fidelNoDet.ca
                                fidel.tpArt = fidelNoDet.tpArt
                                fidel.tpCA = fidelNoDet.tpCA
                                fidel.stpDate = fidelNoDet.stpDate
                                fidel.tpDate = fidelNoDet.tpDate
                                fidel.nbFidelDet = 0
                            Else
                                fidel = FidelRecord
                            End If
                            Me.DoStepProgress(-1)

                            'intialise les params de la procStock d'ajout de client
                            nom = fidel.nom.Substring(0, fidel.snom).Trim
                            If nom.Length <> 0 Then
                                prenom = fidel.prenom.Substring(0, fidel.sprenom).Trim
                                Me.NormalizeString(nom)
                                Me.NormalizeString(prenom)
                                ' The card number is passed in id; found is read back after Exec.
                                prFidel.ChangeParamValue("id", fidel.num)
                                prFidel.ChangeParamValue("nom", nom)
                                prFidel.ChangeParamValue("prenom", prenom)
                                prFidel.ChangeParamValue("tel", fidel.tel.Substring(0, fidel.stel).Trim)
                                prFidel.ChangeParamValue("adr", fidel.adr1.Substring(0, fidel.sadr1).Trim)
                                prFidel.ChangeParamValue("adr2", fidel.adr2.Substring(0, fidel.sadr2).Trim)
                                dep = fidel.dep.Substring(0, fidel.sdep).Trim
                                ' dep is split when it has at least 5 characters and
                                ' commonFunc.IsDigits accepts the first 5, e.g. "12345 VILLE"
                                ' gives cp "12345" and ville "VILLE", while "VILLE" gives cp ""
                                ' and ville "VILLE".
                                If dep.Length >= 5 AndAlso commonFunc.IsDigits(dep, 5) Then
                                    prFidel.ChangeParamValue("cp", dep.Substring(0, 5).Trim)
                                    prFidel.ChangeParamValue("ville", dep.Substring(5).Trim)
                                Else
                                    prFidel.ChangeParamValue("cp", "")
                                    prFidel.ChangeParamValue("ville", dep)
                                End If
                                ' ExtractNaissance resets both outputs to 0 first, so a missing or
                                ' unreadable birth date sends 0 and 0.
                                Me.ExtractNaissance(fidel.dateNais.Substring(0, fidel.sdateNais).Trim, MoisNaiss, anneeNaiss)
                                prFidel.ChangeParamValue("moisNaiss", MoisNaiss)
                                prFidel.ChangeParamValue("anneeNaiss", anneeNaiss)
                                prFidel.ChangeParamValue("dateCreation", fidel.dateCre.Substring(0, fidel.sdateCre).Trim)
                                prFidel.ChangeParamValue("obs", fidel.obs.Substring(0, fidel.sobs).Trim)
                                prFidel.ChangeParamValue("nbrPass", fidel.passage)
                                prFidel.ChangeParamValue("nbrArt", fidel.article)
                                prFidel.ChangeParamValue("totMontant", commonFunc.RealToDouble(fidel.ca))

                                'executes la procStock d'ajout de client
                                Try
                                    prFidel.Exec()
                                    ' A non-zero found is only reported as information; the card
                                    ' still counts as added.
                                    If prFidel.IntParamValue("found") Then
                                        Me.DoAddWarning(String.Format( _
                                            "Carte N°{0} ({1} {2}): " + _
                                            "numéro en double pris en compte.", _
                                            fidel.num, nom, prenom), _
                                            defs.warningLevelEnum.Information)
                                    End If
                                    Me.addedRecords += 1                                'met à jour le compteur
                                    ' Lines are written only after AddFidel succeeds;
                                    ' AddFidelDetail handles its own errors, so a failure there
                                    ' leaves the card and its count in place.
                                    Me.AddFidelDetail(prFidelDetail, fidel)

                                Catch exAdd As Exception

                                    ' An IX_CarteFidel index error is treated as a duplicate
                                    ' client: the name gets "~" and the store id appended, e.g.
                                    ' ABC in store 12 becomes ABC~12, and the call is retried
                                    ' once.
                                    If slTools.cTools.ExceptionContains(exAdd, "IX_CarteFidel") Then
                                        Me.DoAddWarning(String.Format( _
                                            "Carte N°{0}: {1} {2}: CLIENT EN DOUBLE !", _
                                            fidel.num, nom, prenom), _
                                            defs.warningLevelEnum.Attention)
                                        nom = nom & "~" & Me.idMag
                                        prFidel.ChangeParamValue("nom", nom)
                                        Me.DoAddWarning(String.Format( _
                                            "Carte N°{0}: Modification du nom en {1}", _
                                            fidel.num, nom), _
                                            defs.warningLevelEnum.Information)
                                        Try
                                            prFidel.Exec()
                                            If prFidel.IntParamValue("found") Then
                                                Me.DoAddWarning(String.Format( _
                                                    "Carte N°{0} ({1} {2}): " + _
                                                    "numéro en double pris en compte.", _
                                                    fidel.num, nom, prenom), _
                                                    defs.warningLevelEnum.Information)
                                            End If
                                            Me.addedRecords += 1
                                            Me.AddFidelDetail(prFidelDetail, fidel)
                                        Catch exRetry As Exception
                                            ' A second index error means the renamed client also
                                            ' exists, so the card is dropped with a warning; there
                                            ' is no further retry.
                                            If slTools.cTools.ExceptionContains(exRetry, "IX_CarteFidel") Then
                                                Me.DoAddWarning(String.Format( _
                                                    "Carte N°{0} ({1} {2}): Carte NON incluse (dupliquée dans le même magasin).", _
                                                    fidel.num, nom, prenom), _
                                                    defs.warningLevelEnum.Attention)
                                            Else
                                                Me.DoAddWarning(String.Format( _
                                                    "Erreur d'ajout de la carte N°{0} ({1} {2}): {3}", _
                                                    fidel.num, nom, prenom, exRetry.Message), _
                                                    defs.warningLevelEnum.Attention)
                                            End If
                                        End Try
                                    Else
                                        ' Other insert errors are reported and the next record is
                                        ' read.
                                        Me.DoAddWarning(String.Format( _
                                            "Erreur d'ajout de la carte N°{0} ({1} {2}): {3}", _
                                            fidel.num, nom, prenom, exAdd.Message), _
                                            defs.warningLevelEnum.Attention)
                                    End If

                                End Try
                            End If

                            If defs.importMgr.stopNow Then
                                Exit Do
                            End If

                            System.Threading.Thread.Sleep(0)
                            .currentRecordNumber += 1
                        Loop
                    Catch exIO As System.IO.IOException
                    Catch ex As Exception
                        ' Errors outside the per-card handlers are reported and the next file is
                        ' opened unless stopOnFatalError is set; an IOException ends the current
                        ' file with no message.
                        .DoRaiseException(ex)
                        If defs.importMgr.stopOnFatalError Then
                            Exit While
                        End If
                    End Try
                    If defs.importMgr.stopNow Then
                        Exit While
                    End If
                End While
            Catch ex As Exception
                .DoRaiseException(ex)
            End Try
            ' TerminateMultipleFile and the Dispose calls after it run once the loop ends, whether
            ' it finished, was stopped or caught an exception.
            .TerminateMultipleFile()
        End With
        prFidel.Dispose()
        prFidelDetail.Dispose()

    End Sub

    ''' <summary>
    ''' Writes each sale line with qte 1 and utilise True, then one summary line dated the day after
    ''' tpDate with qte tpArt, both prices tpCA and utilise False; for short records only the
    ''' summary is written, described FID DETAIL 1 instead of RESTE DETAIL 1.
    ''' </summary>
    Private Sub AddFidelDetail(ByVal prFidDetail As cProcExec, ByVal fid As cFidel)
        Dim cardDet As cFidelDet
        ' These values let the catch block format its warning even when no sale line was read;
        ' after a failure it shows the last line attempted.
        cardDet.dateAchat = ""
        cardDet.pvendu = ""
        Dim cardDetails As New ArrayList
        Dim dt As DateTime
        Dim modele As String

        Try
            If noDetail Then
                modele = "FID DETAIL 1"
            Else
                Me.FillFidDet(cardDetails, fid.fidelDet, fid.nbFidelDet)
                Dim ventCarte As cFidelDet
                For Each ventCarte In cardDetails
                    cardDet = ventCarte
                    prFidDetail.ChangeParamValue("idCarteFid", fid.num)
                    prFidDetail.ChangeParamValue("date", cardDet.dateAchat.Substring(0, cardDet.sdateAchat))
                    prFidDetail.ChangeParamValue("description", cardDet.modele + "/" + cardDet.cat + "/" + cardDet.souscat + "/" + cardDet.coul + "/" + cardDet.tail)
                    prFidDetail.ChangeParamValue("qte", 1)
                    prFidDetail.ChangeParamValue("pVente", commonFunc.RealToDouble(cardDet.pvente))
                    prFidDetail.ChangeParamValue("pVendu", commonFunc.RealToDouble(cardDet.pvendu))
                    prFidDetail.ChangeParamValue("utilise", True)
                    ' Each line is sent as soon as its values are set; an exception here skips the
                    ' remaining lines and the summary, leaving earlier lines written.
                    prFidDetail.Exec()
                Next
                modele = "RESTE DETAIL 1"
            End If
            ' DateTime.Parse uses the current culture; a tpDate it cannot read throws, so no
            ' summary line is written and only the warning below is issued.
            dt = DateTime.Parse(fid.tpDate.Substring(0, fid.stpDate).Trim)
            prFidDetail.ChangeParamValue("idCarteFid", fid.num)
            ' AddDays(1) moves to the next calendar day, rolling over month and year ends;
            ' ToShortDateString formats it in the current culture.
            prFidDetail.ChangeParamValue("date", dt.AddDays(1).ToShortDateString)
            prFidDetail.ChangeParamValue("description", modele)
            prFidDetail.ChangeParamValue("qte", fid.tpArt)
            prFidDetail.ChangeParamValue("pVente", commonFunc.RealToDouble(fid.tpCA))
            prFidDetail.ChangeParamValue("pVendu", commonFunc.RealToDouble(fid.tpCA))
            prFidDetail.ChangeParamValue("utilise", False)
            prFidDetail.Exec()

        Catch ex As Exception

            Me.DoAddWarning(String.Format( _
                "Erreur d'ajout de la ligne du {0} ({1}) à la carte N°{2}", _
                 cardDet.dateAchat.Substring(0, cardDet.sdateAchat), commonFunc.RealToDouble(cardDet.pvendu), fid.num), _
                  defs.warningLevelEnum.Attention)
        End Try
    End Sub

    ''' <summary>
    ''' Turns birth-date text into moisJour as month times 100 plus day and a year, leaving 0 for
    ''' unknown parts; 1800 marks a missing year during parsing.
    ''' </summary>
    Private Sub ExtractNaissance(ByVal strDate As String, ByRef moisJour As Short, ByRef annee As Short)

        ' Both outputs are reset first so every early return and parse failure yields 0.
        moisJour = 0
        annee = 0
        Select Case strDate.Length
            ' Strings of up to 4 characters are not read at all.
            Case 0, 1, 2, 3, 4
                Exit Sub
            ' A 5-character value such as dd/MM gets the year 1800 appended with a dash.
            Case 5
                strDate = strDate & "-1800"
            ' A 6-character value such as dd/MM/ gets 1800 appended.
            Case 6
                strDate = strDate & "1800"
            ' With 7 characters the last one is taken as a year from 1900 to 1909, e.g. dd/MM/5
            ' becomes dd/MM/1905.
            Case 7
                strDate = strDate.Substring(0, 6) & "190" & strDate.Substring(6, 1)
            ' Lengths 9 and 10 are parsed as they are.
            Case 9, 10
            ' For length 8 and above 10, the first six characters are kept and the last two
            ' are read as a 1900s year, e.g. "25/12/65" becomes "25/12/1965".
            Case Else
                strDate = strDate.Substring(0, 6) & "19" & strDate.Substring(strDate.Length - 2, 2)
        End Select
        Try
            Dim dt As DateTime = DateTime.Parse(strDate)
            ' moisJour packs month and day, e.g. month 3 and day 7 give "0307" and so 307.
            moisJour = CType(dt.ToString("MMdd"), Short)
            annee = CType(dt.Year, Short)
            ' The 1800 year is turned back into 0, meaning no year.
            If annee = 1800 Then annee = 0
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unpacks up to size sale lines from detStr into fidDet, which is cleared first; each line is
    ''' a Len(cFidelDet)-character slice with a 4-character number read by cConvert.CVI and
    ''' length-prefixed text fields at fixed offsets.
    ''' </summary>
    Private Sub FillFidDet(ByRef fidDet As System.Collections.ArrayList, ByVal detStr As String, ByVal size As Integer)
        Dim fidelDet As New cFidelDet
        Dim i As Integer
        Dim fidDetStr As String

        fidDet.Clear()
        Dim longueur As Integer = Len(fidelDet)
        ' A size of 0 or less leaves fidDet empty.
        For i = 0 To size - 1
            Try
                fidDetStr = detStr.Substring(i * longueur, longueur)
                fidelDet.numVente = cConvert.CVI(fidDetStr.Substring(0, 4))
                ' Each length byte is the character code at that offset and its text starts just
                ' after it, e.g. sdateAchat at 4 and dateAchat from 5.
                fidelDet.sdateAchat = CByte(Asc(fidDetStr.Substring(4, 1)))
                fidelDet.dateAchat = fidDetStr.Substring(5, fidelDet.sdateAchat)
                fidelDet.scat = CByte(Asc(fidDetStr.Substring(15, 1)))
                fidelDet.cat = fidDetStr.Substring(16, fidelDet.scat)
                fidelDet.ssousCat = CByte(Asc(fidDetStr.Substring(33, 1)))
                fidelDet.souscat = fidDetStr.Substring(34, fidelDet.ssousCat)
                fidelDet.scoul = CByte(Asc(fidDetStr.Substring(54, 1)))
                fidelDet.coul = fidDetStr.Substring(55, fidelDet.scoul)
                fidelDet.stail = CByte(Asc(fidDetStr.Substring(65, 1)))
                fidelDet.tail = fidDetStr.Substring(66, fidelDet.stail)
                fidelDet.smodele = CByte(Asc(fidDetStr.Substring(71, 1)))
                fidelDet.modele = fidDetStr.Substring(72, fidelDet.smodele)
                ' pvente and pvendu are kept as raw 6-character strings; callers convert them with
                ' commonFunc.RealToDouble.
                fidelDet.pvente = fidDetStr.Substring(92, 6)
                fidelDet.pvendu = fidDetStr.Substring(98, 6)

                fidDet.Add(fidelDet)

            Catch ex As Exception
                ' Any slicing error ends the unpacking and keeps the lines already added, with no
                ' warning.
                Exit For
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Posts an information message, then runs Import_DeleteFidel with no parameters.
    ''' </summary>
    Public Overrides Sub Delete()
        Me.DoAddWarning("Effacement des cartes de fidélité ...", defs.warningLevelEnum.Information)
        Dim exec As New cProcExec("Import_DeleteFidel")
        exec.Exec()
        exec.Dispose()
    End Sub

End Class
