' Imports customer records from the fixed-length file client.dat into the DSImportClient data set
' and saves them. Import opens the file and fills the data set. It then runs ImportPays and
' ImportModeRegl, which load hashPays and hashModeRegl from the existing rows and add any new
' countries and payment modes from pays.dat and reglemt.dat. The customer loop relies on those two
' caches to turn names into ids. FillClientRow maps each live record onto a data row, and in
' partial mode an existing row is matched by its record position, while AddPays and AddRegl create
' unknown entries on the fly and keep the caches current.
Imports System.Threading
Imports C1.Data
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class cImportClient

#Region " Composants Windows Form "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call

        ' parametrage de la database
        shortDesc = "Clients"
        longDesc = "Clients gestion commerciale"
        deleteDesc = "Clients gestion commerciale"
        currentFileName = "client.dat"

        defs.importMgr.stopOnFatalError = False ' Ne pas s'arrêter sur les erreurs fatales, mais continuer

        ' recordLength is taken from Len of an empty cClient, the size of one fixed-length record
        ' in client.dat.
        recordLength = Len(New cClient)

    End Sub

#End Region

#Region " Triggers "
#End Region

#Region " Methodes privees "

    Private client As cClient
    ''' <summary>
    ''' FileGet fills this ValueType-typed field, and each read is then assigned to client, which
    ''' FillClientRow receives.
    ''' </summary>
    Private value As ValueType = client

    ''' <summary>
    ''' Both caches map an uppercased, normalized name to its database id. Every caller checks the
    ''' cache before calling AddPays or AddRegl, so each name reaches the stored procedure at most
    ''' once per run.
    ''' </summary>
    Private hashPays As New Hashtable
    Private hashModeRegl As New Hashtable

#End Region

#Region " Methodes publiques "

    Public Overrides Sub Display(ByVal lsvResult As System.Windows.Forms.ListView, _
                        ByVal fgResult As C1FlexGrid)

        If My.Computer.FileSystem.FileExists(IO.Path.Combine(defs.rootDir, fileMask)) Then

        End If
    End Sub

    Public Overrides Sub Import()

        Dim row As C1DataRow
        Dim position As Integer

        MyBase.Import()

        ' When client.dat is absent under defs.rootDir nothing is done and no warning is raised.
        If My.Computer.FileSystem.FileExists(IO.Path.Combine(defs.rootDir, currentFileName)) Then
            If Not OpenSingleFile() Then
                DoAddWarning("Impossible de trouver le fichier des clients", defs.warningLevelEnum.Fatal)
                Exit Sub
            End If

            Try
                DSImportClient.Fill()
                ' Countries and payment modes are imported before any customer so that
                ' FillClientRow finds their ids in the caches. A False result leaves the Try
                ' without reading customers or saving anything.
                If Not ImportPays() Then
                    Exit Try
                End If
                If Not ImportModeRegl() Then
                    Exit Try
                End If
                ' The loop has no end test of its own. It stops on stopNow, or when FileGet raises
                ' an IOException, which the handler below treats as the end of the file and uses
                ' to save the data set.
                Do
                    FileGet(currentFileNum, value)
                    client = value

                    ' Only records whose statusto is 0 are processed; the others are skipped.
                    If client.statusto = 0 Then
                        DoStepProgress(-1)
                        ' In partial mode the record position is looked up in dvImpClient. For
                        ' example, if a row with pos 12 exists, record 12 updates it; otherwise a
                        ' new row with pos 12 is added and counted in addedRecords. A full import
                        ' always adds a new row.
                        If defs.importMgr.isPartial Then
                            position = dvImpClient.Find(currentRecordNumber)
                            If position >= 0 Then
                                row = dvImpClient.Item(position)
                            Else
                                row = dvImpClient.AddNew
                                row.Item("pos") = currentRecordNumber
                                addedRecords += 1
                            End If
                        Else
                            row = dvImpClient.AddNew
                            row.Item("pos") = currentRecordNumber
                            addedRecords += 1
                        End If

                        FillClientRow(client, row)
                        currentRecordNumber += 1

                        ' stopNow is checked after each record, so a stop request ends the loop at
                        ' a record boundary; Sleep(0) yields the processor to other threads.
                        If defs.importMgr.stopNow Then
                            Exit Do
                        End If
                        Thread.Sleep(0)
                    End If

                Loop

            Catch ioe As System.IO.IOException
                Try
                    ' Reaching the end of the file is the normal path: pending added, changed and
                    ' deleted rows are written back before the procedure runs.
                    DSImportClient.Update()
                    ' effacement des tous les fournisseurs qui ne sont pas
                    ' référencés dans les catalogues (idxxxx=0)
                    SqlUtils.ExecSimpleProc("Import_DeleteEmptyFourn")
                Catch ex As Exception
                    DoRaiseException(ex)
                End Try
            Catch ex As Exception
                DoRaiseException(ex)
            End Try
            ' The file is closed on every outcome once it has been opened.
            TerminateSingleFile()
        End If

    End Sub
    ' Mise à jour d'un enregistrement client
    Private Sub FillClientRow(ByVal client As cClient, ByVal row As C1DataRow)
        Dim raisonSociale As String
        Dim ex As Exception

        Dim idPays As Integer
        Dim nomPays As String

        Dim idModeRegl As Integer
        Dim modeRegl As String

        ' A zero senseigne, the used length of enseigne, marks an empty slot. A Detached row was
        ' just created by AddNew, so the add is undone in addedRecords and the row is discarded. A
        ' stored row is counted as deleted and marked for deletion, which Update then applies.
        If client.senseigne = 0 Then
            If row.RowState = DataRowStateEnum.Detached Then
                addedRecords -= 1
                DoAddWarning("Position " & currentRecordNumber & " vide", defs.warningLevelEnum.Trace)
                row.Item("type") = TypePersonne.tpsFantome
                row.Item("raison_sociale") = "" & currentRecordNumber & defs.MODEL_SEPARATOR
                row.CancelEdit()
                row.Delete()
            Else
                deletedRecords += 1
                DoAddWarning(row.Item("raison_sociale") & " effacé", defs.warningLevelEnum.Trace)
                row.CancelEdit()
                row.Delete()
            End If
        Else
            ' Each text field has a companion length field (senseigne, snomsoc, ...), and only
            ' that many leading characters are kept. For example, enseigne "DUPONT    " with
            ' senseigne 6 gives "DUPONT".
            raisonSociale = client.enseigne.Substring(0, client.senseigne).Trim
            NormalizeString(raisonSociale)

            row.Item("type") = TypePersonne.tpsClient
            row.Item("raison_sociale") = raisonSociale
            row.Item("societe") = client.nomsoc.Substring(0, client.snomsoc)

            row.Item("numClient") = client.client.Substring(0, client.sclient)
            row.Item("responsable") = client.respons.Substring(0, client.srespons)
            row.Item("siret") = client.siren.ToString.Trim

            ' The two observation lines are trimmed and joined without a separator.
            row.Item("observations") = client.obs1.Substring(0, client.sobs1).Trim & client.obs2.Substring(0, client.sobs2).Trim

            ' Only a groupe of "N" gives a tax-exclusive (HT) customer; any other value gives TTC.
            row.Item("typeTVA") = IIf(client.groupe = "N", TypeTVA.tvaHT, TypeTVA.tvaTTC)

            row.Item("telephone1") = client.tel1.Substring(0, client.stel1).Trim
            row.Item("telephone2") = client.tel2.Substring(0, client.stel2).Trim

            row.Item("telecopie") = client.fax.Substring(0, client.sfax).Trim

            ' Rounding settings are not in the file and are reset to none for every imported
            ' customer.
            row.Item("formule_arrondi") = SensArrondi.Aucun
            row.Item("type_arrondi") = TypeArrondi.Aucun
            row.Item("unite_arrondi") = 0

            ' Amounts are stored in the file's real format and converted through RealToDouble.
            row.Item("remise") = commonFunc.RealToDouble(client.remise)
            row.Item("pEscompte") = commonFunc.RealToDouble(client.escompte)
            row.Item("encours") = commonFunc.RealToDouble(client.encours)

            row.Item("devise") = client.monnaie.Substring(0, client.smonnaie)
            row.Item("codeTVA") = client.codetva.Substring(0, client.scodetva)

            ' codepv is shifted by 3, so code "1" becomes 4 and "2" becomes 5. Text that CInt
            ' cannot convert falls back to TypeRetro1.
            Try
                row.Item("codeRevente") = CInt(client.codepv) - 1 + 4
            Catch ex
                row.Item("codeRevente") = TypeRetro.TypeRetro1
            End Try

            row.Item("livradresse") = client.rue1liv.Substring(0, client.srue1liv).Trim
            row.Item("livradresse2") = client.rue2liv.Substring(0, client.srue2liv).Trim
            ' depliv holds the postal code and city together. When it has at least five characters
            ' and IsDigits accepts it, the first five are the postal code and the rest the city:
            ' "75012 PARIS" with sdepliv 11 gives 75012 and PARIS. Otherwise the whole text is the
            ' city and the postal code is empty.
            If client.sdepliv >= 5 Then
                If commonFunc.IsDigits(client.depliv.Substring(0, client.sdepliv), 5) Then
                    ' on a un code postal et une ville
                    row.Item("livrcodepostal") = client.depliv.Substring(0, 5).Trim
                    row.Item("livrville") = client.depliv.Substring(5, client.sdepliv - 5).Trim
                Else
                    ' on a seulement la ville
                    row.Item("livrcodepostal") = ""
                    row.Item("livrville") = client.depliv.Substring(0, client.sdepliv).Trim
                End If
            Else
                row.Item("livrcodepostal") = ""
                row.Item("livrville") = client.depliv.Substring(0, client.sdepliv).Trim
            End If

            row.Item("adresse") = client.rue1fac.Substring(0, client.srue1fac).Trim
            row.Item("adresse2") = client.rue2fac.Substring(0, client.srue2fac).Trim

            ' The billing address (depfac) is split by the same rule as the delivery address.
            If client.sdepfac >= 5 Then
                If commonFunc.IsDigits(client.depfac.Substring(0, client.sdepfac), 5) Then
                    ' on a un code postal et une ville
                    row.Item("code_postal") = client.depfac.Substring(0, 5).Trim
                    row.Item("ville") = client.depfac.Substring(5, client.sdepfac - 5).Trim
                Else
                    ' on a seulement la ville
                    row.Item("code_postal") = ""
                    row.Item("ville") = client.depfac.Substring(0, client.sdepfac).Trim
                End If
            Else
                row.Item("code_postal") = ""
                row.Item("ville") = client.depfac.Substring(0, client.sdepfac).Trim
            End If

            ' traitement du pays
            '-------------------
            If client.spays <> 0 Then
                nomPays = client.pays.Substring(0, client.spays).ToUpper
                NormalizeString(nomPays)
                If hashPays.Contains(nomPays) Then
                    idPays = hashPays.Item(nomPays)
                Else
                    idPays = AddPays(nomPays, "")
                End If
                row.Item("idpays") = idPays
                row.Item("livrpays") = nomPays
                ' on recopie le pays dans la champ libre
                row.Item("pays") = nomPays
            End If

            ' traitement du règlement
            '-------------------
            If client.sreglib <> 0 Then
                modeRegl = client.reglib.Substring(0, client.sreglib).ToUpper
                NormalizeString(modeRegl)
                If hashModeRegl.Contains(modeRegl) Then
                    idModeRegl = hashModeRegl.Item(modeRegl)
                Else
                    idModeRegl = AddRegl(modeRegl)
                End If
                row.Item("modeRegl") = String.Format("{0}|{1}|{2}", idModeRegl, client.regjrs, client.regdat)
            End If

            row.Item("numero_client") = client.domi.Substring(0, client.sdomi).Trim

            row.Item("banque") = client.banque.Substring(0, client.sbanque).Trim
            row.Item("guichet") = client.guichet.Substring(0, client.sguichet).Trim
            row.Item("compte") = client.compte.Substring(0, client.scompte).Trim
            row.Item("rib") = CType(client.rib.ToString, Integer)

            ' After EndEdit, a stored row that reports Modified is traced and counted in
            ' changedRecords. New rows stay Added, are already counted by Import, and are traced
            ' only in partial mode.
            row.EndEdit()
            If row.RowState = DataRowStateEnum.Modified Then
                DoAddWarning(raisonSociale & " modifié", defs.warningLevelEnum.Trace)
                changedRecords += 1
            End If
            If defs.importMgr.isPartial And row.RowState = DataRowStateEnum.Added Then
                DoAddWarning(raisonSociale & " ajouté", defs.warningLevelEnum.Trace)
            End If
        End If

    End Sub

#End Region

    ' importation des pays
    '----------------------

    Private pays As CPays
    Private valuePays As ValueType = pays

    ''' <summary>
    ''' Loads hashPays from the countries already in dvPays, then reads pays.dat and adds each
    ''' country whose uppercased, normalized name is not cached yet. Returns True once the file has
    ''' been read to its end (the IOException), and False when it cannot be opened or another error
    ''' occurs. Hashtable.Add throws on a duplicate key, so two dvPays rows with the same nom raise
    ''' an exception to the caller.
    ''' </summary>
    Private Function ImportPays() As Boolean
        Dim nomPays As String
        Dim libelle As String
        Dim strLibel As String
        Dim ligne As String
        Dim index As Integer
        Dim pFileNum As Integer

        For index = 0 To dvPays.Count - 1
            hashPays.Add(CType(dvPays.Item(index).Item("nom"), String), CType(dvPays.Item(index).Item("id"), Integer))
        Next index

        If commonFunc.OpenFile("pays.dat", Len(pays), pFileNum) < 0 Then
            DoAddWarning("Impossible de trouver le fichier des pays", defs.warningLevelEnum.Fatal)
            ImportPays = False
            Exit Function
        End If

        Try
            Do
                FileGet(pFileNum, valuePays)
                pays = valuePays

                nomPays = pays.nom.Substring(0, pays.snom).ToUpper
                NormalizeString(nomPays)
                If Not hashPays.ContainsKey(nomPays) Then
                    libelle = ""
                    strLibel = commonFunc.ConvertString(pays.libelle)
                    ' The description is rebuilt from maxlib lines, each taken by GetRecord from
                    ' the converted libelle, normalized and ended with a CrLf.
                    For index = 1 To pays.maxlib
                        ligne = commonFunc.GetRecord(strLibel, index, 76, False)
                        NormalizeString(ligne)
                        libelle = libelle + ligne + vbCrLf
                    Next index
                    AddPays(nomPays, libelle)
                End If
            Loop
        Catch excep As System.IO.IOException
            Return True
        Catch ex As Exception
            DoRaiseException(ex)
            Return False
        Finally
            ' pays.dat is closed on every outcome once it was opened.
            FileClose(pFileNum)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a country through Import_AddPays, reads its new id from the output parameter, and
    ''' caches it under the same name. Hashtable.Add throws on a name already present, so callers
    ''' check the cache first.
    ''' </summary>
    Private Function AddPays(ByVal nom As String, ByVal libelle As String) As Integer
        Dim idPays As Integer

        Using cmd As New cProcExec("Import_AddPays")
            cmd.AddParam("nom", nom)
            cmd.AddParam("libelle", libelle)
            cmd.AddParam("id", 0, ParameterDirection.Output)
            cmd.Exec()
            idPays = cmd.IntParamValue("id")
        End Using

        hashPays.Add(nom, idPays)
        Return idPays

    End Function

    ' importation des modes de règlement
    '------------------------------------
    Private modeRegl As CModeRegl
    Private valueModeRegl As ValueType = modeRegl
    ''' <summary>
    ''' Follows the same scheme as ImportPays for payment modes: load hashModeRegl from
    ''' dvModeReglClient, then read reglemt.dat. Each record there holds up to maxlib labels, and
    ''' every uppercased, normalized label not yet cached is added. A label repeated in the file is
    ''' added once, because AddRegl caches it.
    ''' </summary>
    Private Function ImportModeRegl() As Boolean
        Dim strLibel As String
        Dim index As Integer
        Dim pFileNum As Integer
        Dim regl As String

        For index = 0 To dvModeReglClient.Count - 1
            hashModeRegl.Add(CType(dvModeReglClient.Item(index).Item("nom"), String), CType(dvModeReglClient.Item(index).Item("id"), Integer))
        Next index

        If commonFunc.OpenFile("reglemt.dat", Len(modeRegl), pFileNum) < 0 Then
            DoAddWarning("Impossible de trouver le fichier des reglements", defs.warningLevelEnum.Fatal)
            ImportModeRegl = False
            Exit Function
        End If

        Try
            Do
                FileGet(pFileNum, valueModeRegl)
                modeRegl = valueModeRegl

                strLibel = commonFunc.ConvertString(modeRegl.libelle)
                For index = 1 To modeRegl.maxlib
                    regl = commonFunc.GetRecord(strLibel, index, 21, False).ToUpper
                    NormalizeString(regl)
                    If Not hashModeRegl.ContainsKey(regl) Then
                        AddRegl(regl)
                    End If
                Next index

            Loop
        Catch excep As System.IO.IOException
            Return True
        Catch ex As Exception
            DoRaiseException(ex)
            Return False
        Finally
            FileClose(pFileNum)
        End Try

    End Function
    ''' <summary>
    ''' Calls Import_AddRegl with the name, takes the id that ExecReturnProc returns for "id", and
    ''' caches it the same way as AddPays.
    ''' </summary>
    Private Function AddRegl(ByVal nom As String) As Integer
        Dim idRegl As Integer


        idRegl = SqlUtils.ExecReturnProc("Import_AddRegl", "nom", nom, "id", 0)
        hashModeRegl.Add(nom, idRegl)

        Return idRegl

    End Function

End Class
