' Reads the fixed-length supplier file fourn.dat one record at a time with FileGet, either listing
' each record in a ListView for preview or copying it into the dvImpFourn view and saving that to
' the database. Display and Import share one loop shape: open the file with OpenSingleFile, read
' until FileGet raises an IOException or importMgr.stopNow is set, advance currentRecordNumber
' after each record, then call TerminateSingleFile. Partial imports need the constructor's sort of
' dvImpFourn on pos, because records are matched to existing rows by record number. FillFournRow
' maps one record onto one row, and Delete clears the tables through a stored procedure.
Option Strict Off
Option Explicit On

Imports C1.Data
Imports Syvoza.Import.Defs
Imports System.IO
Imports Syvoza.slBase.Constantes
Imports slBase = Syvoza.slBase
Imports slCommun = Syvoza.slCommun
Imports Syvoza.slConfigMgr
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Partial Public Class cImportFournisseur

    Public Sub New()

        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitComponent() call
        shortDesc = "Fournisseurs"
        longDesc = "Fournisseurs"
        deleteDesc = "Fournisseurs, magasins et clients"
        currentFileName = "fourn.dat"
        ' Find in Import searches on the sort key, so the view must be sorted by pos before a
        ' partial import matches records to rows.
        dvImpFourn.Sort = "pos"
        ' recordLength comes from Len of the CFourn structure rather than a fixed number, so it
        ' follows any change to that structure's layout.
        recordLength = Len(fourn)
    End Sub

    Private fourn As CFourn
    ''' <summary>
    ''' FileGet fills a ValueType passed by reference, so the structure is kept boxed in value and
    ''' each read copies the result back into fourn.
    ''' </summary>
    Private value As System.ValueType = fourn

    Public Overrides Sub Display(ByVal lsvResult As ListView, ByVal fgResult As C1FlexGrid)
        Dim lvItem As ListViewItem
        Dim typeVers As String

        ' Suppliers are shown only in the ListView, so the grid is hidden before the
        ' single-argument Display overload runs.
        fgResult.Visible = False
        Display(lsvResult)
        If Not OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des fournisseurs", warningLevelEnum.Fatal)
            Exit Sub
        End If
        lsvResult.BeginUpdate()
        lsvResult.Columns.Add("Code", 40, HorizontalAlignment.Left)
        lsvResult.Columns.Add("Nom", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("rue", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("dept", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("tel1", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("tel2", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("respons", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("telex", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("siren", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("vers", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("client", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("compte", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("banque", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("guichet", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("rib", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("obs1", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("obs2", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("marge", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("remise", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("tp", 60, HorizontalAlignment.Left)
        lsvResult.Columns.Add("arrondi", 60, HorizontalAlignment.Left)
        Try
            ' The loop has no end test of its own: it stops on stopNow or on any exception, and an
            ' IOException is caught and ignored so that it ends the listing quietly.
            Do
                FileGet(currentFileNum, value)
                fourn = value
                DoStepProgress()
                lvItem = New ListViewItem(fourn.code.ToString)
                ' Each text field is cut to the length held in its matching s field, so characters
                ' past that length are never shown.
                lvItem.SubItems.Add(fourn.nom.Substring(0, fourn.sNom))
                lvItem.SubItems.Add(fourn.rue.Substring(0, fourn.sRue))
                lvItem.SubItems.Add(fourn.dept.Substring(0, fourn.sDept))
                lvItem.SubItems.Add(fourn.tel1.Substring(0, fourn.sTel1))
                lvItem.SubItems.Add(fourn.tel2.Substring(0, fourn.sTel2))
                lvItem.SubItems.Add(fourn.respons.Substring(0, fourn.sRespons))
                lvItem.SubItems.Add(fourn.telex.Substring(0, fourn.sTelex))
                lvItem.SubItems.Add(fourn.siren.ToString)
                lvItem.SubItems.Add(fourn.vers.Substring(0, fourn.svers))
                lvItem.SubItems.Add(fourn.client.Substring(0, fourn.sclient))
                lvItem.SubItems.Add(fourn.compte.Substring(0, fourn.scompte))
                lvItem.SubItems.Add(fourn.banque.Substring(0, fourn.sbanque))
                lvItem.SubItems.Add(fourn.guichet.Substring(0, fourn.sguichet))
                lvItem.SubItems.Add(fourn.rib.ToString)
                lvItem.SubItems.Add(fourn.obs1.Substring(0, fourn.sObs1))
                lvItem.SubItems.Add(fourn.obs2.Substring(0, fourn.sObs2))
                lvItem.SubItems.Add(commonFunc.RealToDouble(fourn.marge).ToString)
                lvItem.SubItems.Add(commonFunc.RealToDouble(fourn.remise).ToString)
                lvItem.SubItems.Add(commonFunc.RealToDouble(fourn.tp).ToString)
                lvItem.SubItems.Add(fourn.arrondi.Substring(0, fourn.sArrondi))
                ' With checking on, vers must be exactly "<", "=" or ">", and any non-empty
                ' arrondi is flagged; each problem adds an Attention warning and turns the row
                ' red.
                If Defs.importMgr.checkDataOnDisplay Then
                    typeVers = fourn.vers.Substring(0, fourn.svers)
                    If typeVers <> "<" And typeVers <> "=" And typeVers <> ">" Then
                        DoAddWarning("Fournisseur: " & fourn.nom.Substring(0, fourn.sNom) & ": champ sver inconnu: " & fourn.vers.Substring(0, fourn.svers), warningLevelEnum.Attention)
                        lvItem.ForeColor = Color.Red
                    End If
                    ' With Option Strict Off the length is used as a condition, so any arrondi of
                    ' one or more characters is reported.
                    If fourn.arrondi.Substring(0, fourn.sArrondi).Length Then
                        DoAddWarning("Fournisseur: " & fourn.nom.Substring(0, fourn.sNom) & ": champ arrondi a mettre en place: " & fourn.arrondi.Substring(0, fourn.sArrondi), warningLevelEnum.Attention)
                        lvItem.ForeColor = Color.Red
                    End If
                End If
                lsvResult.Items.Add(lvItem)
                ' currentRecordNumber counts the records read; Import stores it as the row's pos.
                currentRecordNumber += 1
                If Defs.importMgr.stopNow Then
                    Exit Do
                End If
                ' Sleep(0) gives up the rest of the time slice on each record.
                System.Threading.Thread.Sleep(0)
            Loop
        Catch IOExc As System.IO.IOException
        Catch Exc As Exception
            DoRaiseException(Exc)
        End Try
        lsvResult.EndUpdate()
        TerminateSingleFile()

    End Sub

    Public Overrides Sub Import()
        Dim row As C1.Data.C1DataRow
        Dim pos As Integer

        MyBase.Import()
        If Not OpenSingleFile() Then
            DoAddWarning("Impossible de trouver le fichier des fournisseurs", warningLevelEnum.Fatal)
            Exit Sub
        End If
        Try
            ' The init procedure runs before Fill, so the dataset loads the tables as that
            ' procedure leaves them.
            slCommun.SqlUtils.ExecSimpleProc("Import_InitFournTables")
            DSImportFourn.Fill()
            Do
                FileGet(currentFileNum, value)
                fourn = value
                DoStepProgress()
                ' A partial import updates the row whose pos equals the record number and adds a
                ' row only when none is found; a full import adds a row for every record.
                If Defs.importMgr.isPartial Then
                    pos = dvImpFourn.Find(currentRecordNumber)
                    If pos >= 0 Then
                        row = dvImpFourn(pos)
                    Else
                        row = dvImpFourn.AddNew
                        row("pos") = currentRecordNumber
                        ' The count is raised before the record is checked; FillFournRow lowers it
                        ' again when the record turns out to be empty.
                        addedRecords += 1
                    End If
                Else
                    row = dvImpFourn.AddNew
                    row("pos") = currentRecordNumber
                    addedRecords += 1
                End If
                FillFournRow(fourn, row)
                currentRecordNumber += 1
                If Defs.importMgr.stopNow Then
                    Exit Do
                End If
                System.Threading.Thread.Sleep(0)
            Loop
        Catch IOexc As System.IO.IOException
            ' Saving happens only in this handler, so rows are written back and empty suppliers
            ' removed only when reading ends with an IOException.
            Try
                DSImportFourn.Update()
                slCommun.SqlUtils.ExecSimpleProc("Import_DeleteEmptyFourn")
            Catch Exc As Exception
                DoRaiseException(Exc)
            End Try
        Catch Exc As Exception
            DoRaiseException(Exc)
        End Try
        TerminateSingleFile()
    End Sub

    ''' <summary>
    ''' Copies one supplier record into a row that is either freshly added or already stored, and
    ''' updates the added, changed and deleted counters to match.
    ''' </summary>
    Private Sub FillFournRow(ByVal fourn As CFourn, ByVal row As C1DataRow)
        Dim strName As String
        Dim typeVers As String

        ' A record with an empty name counts as a blank slot: a new row is abandoned, and an
        ' existing row at that position is deleted.
        If fourn.sNom = 0 Then
            ' A row from AddNew stays Detached until EndEdit, which tells a new row apart from one
            ' loaded by Fill.
            If row.RowState = DataRowStateEnum.Detached Then
                addedRecords -= 1
                DoAddWarning("Position " & currentRecordNumber & " vide", warningLevelEnum.Trace)
                row("type") = typeContact._INCONNU
                row("raison_sociale") = currentRecordNumber & defs.MODEL_SEPARATOR
                row.CancelEdit()
                row.Delete()
            Else
                deletedRecords += 1
                DoAddWarning(CStr(row("raison_sociale")) & " effacé", warningLevelEnum.Trace)
                row.CancelEdit()
                row.Delete()
            End If
            Exit Sub
        End If

        ' NormalizeString takes strName by reference, so the normalized name is what gets stored
        ' and what appears in later warnings.
        strName = fourn.nom.Substring(0, fourn.sNom)
        NormalizeString(strName)
        row("type") = typeContact._CLIENT_ADEBITER
        row("raison_sociale") = strName
        row("adresse") = fourn.rue.Substring(0, fourn.sRue).Trim
        ' The first five characters become the postal code and the rest the town only when the
        ' field is at least five long and passes IsDigits; for example, "75001PARIS" with sDept 10
        ' gives "75001" and "PARIS". Otherwise the whole field becomes the town.
        If fourn.sDept >= 5 Then
            If commonFunc.IsDigits(fourn.dept.Substring(0, fourn.sDept), 5) Then
                row("code_postal") = fourn.dept.Substring(0, 5).Trim
                row("ville") = fourn.dept.Substring(5, fourn.sDept - 5).Trim
            Else
                row("code_postal") = ""
                row("ville") = fourn.dept.Substring(0, fourn.sDept).Trim
            End If
        Else
            row("code_postal") = ""
            row("ville") = fourn.dept.Substring(0, fourn.sDept).Trim
        End If
        row("pays") = ""
        row("telephone1") = fourn.tel1.Substring(0, fourn.sTel1).Trim
        row("telephone2") = fourn.tel2.Substring(0, fourn.sTel2).Trim
        row("telecopie") = fourn.telex.Substring(0, fourn.sTelex).Trim
        row("responsable") = fourn.respons.Substring(0, fourn.sRespons).Trim
        row("email") = ""
        row("siret") = fourn.siren.ToString.Trim
        typeVers = fourn.vers.Substring(0, fourn.svers)
        ' "=" sets the rounding type and unit here; "<" and ">" set only the direction and leave
        ' type and unit to the arrondi length below.
        Select Case typeVers
            Case "="
                row("formule_arrondi") = slBase.SensArrondi._EGAL
                row("type_arrondi") = slBase.TypeArrondi._ARRONDI_A_VOLONTE
                row("unite_arrondi") = 0
            Case "<"
                row("formule_arrondi") = slBase.SensArrondi._VERS_INFERIEUR
            Case ">"
                row("formule_arrondi") = slBase.SensArrondi._VERS_SUPERIEUR
            Case Else
                DoAddWarning("Fournisseur: " & strName & ": contenu du champ <vers> incorrect: " & fourn.vers.Substring(0, fourn.svers), warningLevelEnum.Attention)
        End Select
        ' The arrondi length picks the rounding type: 0 means no rounding, 1 means rounding to
        ' units with that digit as the unit (for example "5" gives 5), and 3 means "0.1" for
        ' tenths or anything else for centimes. Any other length only adds a warning and leaves
        ' type_arrondi unset.
        If fourn.vers.Substring(0, fourn.svers) <> "=" Then
            Select Case fourn.sArrondi
                Case 0
                    row("type_arrondi") = slBase.TypeArrondi._PAS_ARRONDI
                    row("unite_arrondi") = 0
                Case 1
                    row("type_arrondi") = slBase.TypeArrondi._ARRONDI_A_UNITES
                    row("unite_arrondi") = CInt(fourn.arrondi.Substring(0, 1))
                Case 3
                    If fourn.arrondi.Substring(0, 3) = "0.1" Then
                        row("type_arrondi") = slBase.TypeArrondi._ARRONDI_SUPERIEUR_AU_DIXIEME
                    Else
                        row("type_arrondi") = slBase.TypeArrondi._ARRONDI_SUPERIEUR_AU_CENTIME
                    End If
                    row("unite_arrondi") = 0
                Case Else
                    DoAddWarning("Fournisseur: " & strName & ": taille champ <arrondi> incorrecte: " & fourn.arrondi.Substring(0, fourn.sArrondi), warningLevelEnum.Attention)
            End Select
        End If
        row("numero_client") = fourn.client.Substring(0, fourn.sclient).Trim
        row("banque") = fourn.banque.Substring(0, fourn.sbanque).Trim
        row("guichet") = fourn.guichet.Substring(0, fourn.sguichet).Trim
        row("compte") = fourn.compte.Substring(0, fourn.scompte).Trim
        row("rib") = CInt(fourn.rib.ToString)
        ' Both observation lines are joined with no separator between them.
        row("observations") = fourn.obs1.Substring(0, fourn.sObs1).Trim & fourn.obs2.Substring(0, fourn.sObs2).Trim
        row("marge") = commonFunc.RealToDouble(fourn.marge)
        row("remise") = commonFunc.RealToDouble(fourn.remise)
        ' The parafiscal tax is stored divided by 100; for example, a tp of 5.5 is saved as 0.055.
        row("taxe_parafiscale") = commonFunc.RealToDouble(fourn.tp) / 100
        ' Columns with no source field in the record are set to empty strings.
        row("societe") = ""
        row("capital") = ""
        row("codeTVA") = ""
        row("codeAPE") = ""
        row("initiales") = ""
        row("transfertOpt") = ""
        row.EndEdit()
        ' After EndEdit, a Modified state marks an existing row that was changed, and only those
        ' rows are counted as changed.
        If row.RowState = DataRowStateEnum.Modified Then
            DoAddWarning(strName & " modifié", warningLevelEnum.Trace)
            changedRecords += 1
        End If
        ' Added rows are traced only in partial mode; a full import adds every row, so tracing
        ' each one would report nothing useful.
        If Defs.importMgr.isPartial And row.RowState = DataRowStateEnum.Added Then
            DoAddWarning(strName & " ajouté", warningLevelEnum.Trace)
        End If
    End Sub

    ''' <summary>
    ''' The log message and deleteDesc both say that this procedure clears stores and clients as
    ''' well as suppliers.
    ''' </summary>
    Public Overrides Sub Delete()

        DoAddWarning("Effacement des fournisseurs, magasins et clients", warningLevelEnum.Information)
        slCommun.SqlUtils.ExecSimpleProc("Import_DeleteFournMag")
    End Sub

End Class
