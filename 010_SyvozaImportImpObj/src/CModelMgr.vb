' Resolves each imported model line to a model id. When no match exists, it creates models,
' criteria and model-criterion links through stored procedures and numbers duplicate model names.
' FillData must run first, then InitializeCodeHashTables and InitializeImpModHashTable, because
' the lookup tables are built by reading the loaded views. For each line, GetExistingModelId
' decodes the supplier, category and sub-category codes and stores the key fields that the other
' methods then read. ProcessDisplayModel only previews names in a ListView, while
' ProcessImportModel writes to the database; UpdateImportTable finally saves the ImportMod rows
' added or edited in memory.
Imports Syvoza.slCommun
Imports Syvoza.slConnect

''' <summary>
''' One instance keeps its lookup tables, its per-line key fields and the remembered rename decision
''' for the whole run, so the order of calls on it matters.
''' </summary>
Friend Class cModelMgr
    ''' <summary>
    ''' The read-only views over DSImportMod2 hold reference tables; only dvImportMod, over
    ''' DSImportMod2Bis, is added to and edited.
    ''' </summary>
    Private dvCatGri As New C1.Data.C1DataView
    Private dvImportCat As New C1.Data.C1DataView
    Private dvImportFourn As New C1.Data.C1DataView
    Private dvImportSCat As New C1.Data.C1DataView
    Private dvImportMod As New C1.Data.C1DataView
    Private dvCrit As New C1.Data.C1DataView
    Private DSImportMod2 As New C1.Data.C1DataSet
    Private DSImportMod2Bis As New C1.Data.C1DataSet
    Private importClass As cBaseImport
    ''' <summary>
    ''' These are set by GetExistingModelId for the current line. An unknown code leaves 0 here,
    ''' because a missing Hashtable key yields Nothing, which converts to 0.
    ''' </summary>
    Private idCat, idSCat, idFourn As Integer
    Private currentModel As String
    Private currentChampV As String
    ''' <summary>
    ''' keyMod is "model_idSCat_idFourn" and fullKeyMod appends "_champV"; for example, model TABLE,
    ''' idSCat 12, idFourn 3 and champV Rouge give "TABLE_12_3" and "TABLE_12_3_Rouge".
    ''' </summary>
    Private keyMod As String
    Private fullKeyMod As String
    ''' <summary>
    ''' fullModHash maps fullKeyMod to idMod, fournHash and catHash map two-character codes to ids,
    ''' scatHash maps "letter_idCat" to a sub-category id, and critHash maps criterion names to ids.
    ''' </summary>
    Private fullModHash As New Hashtable
    Private fournHash As New Hashtable
    Private catHash As New Hashtable
    Private scatHash As New Hashtable
    Private critHash As New Hashtable

    ''' <summary>
    ''' Each procedure object is reused for every call, so ClearParam runs before parameters are
    ''' added.
    ''' </summary>
    Private prModel As New cProcExec("Import_AddModel")
    Private prCrit As New cProcExec("Import_AddCritere")
    Private prModCrit As New cProcExec("Import_AddModCrit")
    Private prRenModel As New cProcExec("RenameModel")

    ''' <summary>
    ''' Holds the "apply to all" choice from the duplicate dialog for the rest of this instance's
    ''' life; none means the user is asked again.
    ''' </summary>
    Private lastRenameDecision As LastRenameDecisions = LastRenameDecisions.none

    Private Enum LastRenameDecisions As Byte
        none = 0
        rename = 1
        create = 2
    End Enum


    ''' <summary>
    ''' Only configures the datasets and views; no data is read until FillData.
    ''' </summary>
    Public Sub New(ByVal anImportClass As cBaseImport)
        importClass = anImportClass

        With DSImportMod2
            .DataLibrary = "slDataLibrary"
            .DataSetDef = "DSImportMod2"
            .FillOnRequest = False
            .Locale = New System.Globalization.CultureInfo("fr-FR")
            .Name = "DSImportMod2"
            .SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        End With

        With dvCatGri
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSImportMod2
            .ReadOnly = True
            .TableName = "Cat_Gri"
            .Sort = "idCat"
        End With


        With dvImportCat
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSImportMod2
            .ReadOnly = True
            .TableViewName = "CTImportCat"
            .Sort = "id"
        End With

        With dvImportFourn
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSImportMod2
            .ReadOnly = True
            .TableViewName = "CTImportFourn"
            .Sort = "id"
        End With

        With dvImportSCat
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSImportMod2
            .ReadOnly = True
            .TableViewName = "CTImportSCat"
            .Sort = "id"
        End With

        With dvCrit
            .AllowAddNew = False
            .AllowDelete = False
            .DataSet = DSImportMod2
            .ReadOnly = True
            .TableName = "Critere"
            .Sort = "id"
        End With

        With DSImportMod2Bis
            .DataLibrary = "slDataLibrary"
            .DataSetDef = "DSImportMod2Bis"
            .FillOnRequest = False
            .Locale = New System.Globalization.CultureInfo("fr-FR")
            .Name = "DSImportMod2Bis"
            .SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        End With


        ' This view is not read-only because rows are added and edited. Sorting by keyMod lets
        ' Find locate a key and keeps rows with the same key next to each other for
        ' UpdateLastDoublon.
        With dvImportMod
            .DataSet = DSImportMod2Bis
            .TableName = "ImportMod"
            .TableViewName = ""
            .Sort = "keyMod"
        End With

    End Sub

#Region "Load and Store Datas / Initialisation"
    ''' <summary>
    ''' The reference dataset is always filled in full; with isDisplayFull, ImportMod is filled only
    ''' with rows whose keyMod is '1' instead of the whole table.
    ''' </summary>
    Public Sub FillData(Optional ByVal isDisplayFull As Boolean = False)
        DSImportMod2.Fill()
        If isDisplayFull Then
            Dim fCondition As New C1.Data.FilterCondition(DSImportMod2Bis, "ImportMod", "keyMod='1'")
            DSImportMod2Bis.Fill(fCondition, False)
        Else
            DSImportMod2Bis.Fill()
        End If
    End Sub


    ''' <summary>
    ''' Turns each row's position into the short code used inside an import code, so
    ''' GetExistingModelId can map codes back to ids.
    ''' </summary>
    Public Sub InitializeCodeHashTables()
        Dim ind, pos As Integer
        Dim code As String
        Dim itm As C1.Data.C1DataRow

        For ind = 0 To dvImportFourn.Count - 1
            itm = dvImportFourn.Item(ind)
            pos = CType(itm.Item("pos"), Integer)
            ' The position becomes two letters in base 26 with '@' for zero; pos 1 gives "@A",
            ' which becomes "0A", pos 26 gives "A0", and pos 27 gives "AA".
            code = Chr(pos \ 26 + 64) & Chr(pos Mod 26 + 64)
            code = code.Replace("@"c, "0"c)
            ' Hashtable.Add throws on a duplicate key, so two rows with the same position, or a
            ' second call to this method, raise an exception.
            fournHash.Add(code, CType(itm.Item("id"), Integer))
        Next
        For ind = 0 To dvImportCat.Count - 1
            itm = dvImportCat.Item(ind)
            pos = CType(itm.Item("pos"), Integer)
            code = Chr(pos \ 26 + 64) & Chr(pos Mod 26 + 64)
            code = code.Replace("@"c, "0"c)
            catHash.Add(code, CType(itm.Item("id"), Integer))
        Next
        For ind = 0 To dvImportSCat.Count - 1
            itm = dvImportSCat.Item(ind)
            ' For example, posSCat 2 with idCat 15 gives "B_15"; the category id is included
            ' because sub-category letters repeat across categories.
            code = Chr(CType(itm.Item("posSCat"), Integer) + 64) & _
                   "_" & CType(itm.Item("idCat"), String)
            scatHash.Add(code, CType(itm.Item("id"), Integer))
        Next

    End Sub

    ''' <summary>
    ''' Keys are built in the same shape as fullKeyMod, so GetExistingModelId can find existing
    ''' models. A null champV gives a trailing "_", which matches a line with an empty champV.
    ''' </summary>
    Public Sub InitializeImpModHashTable()
        Dim ind As Integer
        Dim itm As C1.Data.C1DataRow

        For ind = 0 To dvImportMod.Count - 1
            itm = dvImportMod.Item(ind)
            If itm.Item("champV") Is DBNull.Value Then
                fullModHash.Add(String.Format("{0}_", itm.Item("keyMod")),
                                CType(itm.Item("idMod"), Integer))
            Else
                fullModHash.Add(String.Format("{0}_{1}", itm.Item("keyMod"), itm.Item("champV")),
                                CType(itm.Item("idMod"), Integer))
            End If
        Next
        For ind = 0 To dvCrit.Count - 1
            itm = dvCrit.Item(ind)
            critHash.Add(CType(itm.Item("nom"), String), CType(itm.Item("id"), Integer))
        Next
    End Sub
#End Region

#Region "Process Datas"
    'Retourne: 0 si échec
    '         -idmod si création (car idmod est positif. Appelant doit changer le signe)
    '          idmod si modèle existant
    Public Function ProcessImportModel(ByVal code As String, ByVal modele As String, ByVal champV As String, Optional ByVal visible As Integer = 1) As Integer
        Dim dblNum As Integer
        Dim ind As Integer
        Dim isRename As Boolean

        ' When the variable field is stored as an observation instead of as criteria, models are
        ' matched without it; currentChampV is then reset so AddModel can still write it to obs.
        If defs.importOptMgr.varAsCrit = 0 Then
            ProcessImportModel = GetExistingModelId(code, modele, champV)
        Else
            ProcessImportModel = GetExistingModelId(code, modele, "")
            currentChampV = champV
        End If

        'Modèle doublon?
        If ProcessImportModel = 0 Then
            ' There is no exact match, so look for the same model, sub-category and supplier with
            ' a different champV.
            ind = dvImportMod.Find(keyMod)
            If ind < 0 Then
                ' No row has this key, so a new model is created and its id is negated to signal
                ' creation.
                ProcessImportModel = -AddModel(0, visible)
            Else
                Dim oldCV As String
                oldCV = dvImportMod.Item(ind).Item("champV").ToString()
                ' Only a partial import asks the user; a full import always creates a numbered
                ' duplicate.
                If defs.importMgr.isPartial Then
                    Select Case lastRenameDecision
                        Case LastRenameDecisions.none
                            Using frm As New frmDoubleMod
                                frm.ShowDialog(String.Format("Modèle: {0}    Fournisseur: {1}    Catégorie: {2}    Sous catégorie: {3}", _
                                                             currentModel,
                                                             dvImportFourn.Item(dvImportFourn.Find(idFourn)).Item("raison_sociale"),
                                                             dvImportCat.Item(dvImportCat.Find(idCat)).Item("nom"),
                                                             dvImportSCat.Item(dvImportSCat.Find(idSCat)).Item("nomSCat")),
                                                             oldCV,
                                                             currentChampV)
                                isRename = frm.ShouldRename
                                If frm.ApplyToAll Then
                                    ' With ApplyToAll checked, later duplicates reuse this choice
                                    ' without showing the dialog.
                                    lastRenameDecision = IIf(isRename, LastRenameDecisions.rename, LastRenameDecisions.create)
                                End If
                            End Using
                        Case LastRenameDecisions.rename
                            isRename = True
                        Case LastRenameDecisions.create
                            isRename = False
                    End Select
                Else
                    isRename = False
                End If
                If isRename Then
                    'Dans le cas où on importe une deuxième fois la même enquête, le modèle existe déjà. Attention il faut tester
                    fullModHash.Remove(String.Format("{0}_{1}", keyMod, oldCV))
                    ProcessImportModel = CInt(dvImportMod.Item(ind).Item("idMod"))
                    fullModHash.Add(fullKeyMod, ProcessImportModel)
                    ' Old criterion links are deleted before links are added from the new champV;
                    ' if adding fails, 0 is returned after the delete has already run.
                    SqlUtils.ExecSimpleProc("Import_DeleteModCrit", "idMod", ProcessImportModel)
                    If Not AddModCrit(ProcessImportModel, currentChampV) Then Return 0
                    dvImportMod.Item(ind).Item("champV") = If(defs.importOptMgr.varAsCrit = 0, currentChampV, "")
                    dvImportMod.Item(ind).EndEdit()
                    importClass.DoAddWarning(String.Format("Modèle {0}: Champ variable renommé de {1} à {2}", currentModel, oldCV, currentChampV), defs.warningLevelEnum.Information)
                Else
                    ' Duplicate numbering: with lastNum 0, the existing model is renamed with
                    ' suffix 1 and the new one gets 2; with lastNum 2, the new one gets 3.
                    dblNum = dvImportMod.Item(ind).Item("lastNum")
                    If dblNum = 0 Then RenameModel(ind) : dblNum = 1
                    dblNum += 1
                    importClass.DoAddWarning(String.Format("Modèle {0} renommé en {0}{1}{2}", currentModel, defs.MODEL_SEPARATOR, dblNum), defs.warningLevelEnum.Attention)
                    importClass.DoAddWarning(String.Format("    Fournisseur: {0}    Catégorie: {1}    Sous catégorie: {2}    Champ variable: {3}", _
                                                           CType(dvImportFourn.Item(dvImportFourn.Find(idFourn)).Item("raison_sociale"), String),
                                                           CType(dvImportCat.Item(dvImportCat.Find(idCat)).Item("nom"), String),
                                                           CType(dvImportSCat.Item(dvImportSCat.Find(idSCat)).Item("nomSCat"), String), currentChampV), defs.warningLevelEnum.Information)
                    ProcessImportModel = -AddModel(dblNum, visible)
                    ' This runs after AddModel so the newly added row with the same keyMod also
                    ' gets the new number.
                    UpdateLastDoublon(dblNum)
                End If
            End If
        End If
    End Function

    'Retourne True si modèle doit être affiché
    Public Function ProcessDisplayModel(ByVal code As String, ByVal modele As String, ByVal champV As String, ByVal line As Integer, ByVal listView As System.Windows.Forms.ListView) As Boolean
        Dim dblNum As Integer
        Dim ind As Integer

        ' Lines that already match a model by full key are not shown; champV is always part of the
        ' key here, whatever varAsCrit says.
        If GetExistingModelId(code, modele, champV) <> 0 Then Return False

        ind = dvImportMod.Find(keyMod)
        If ind < 0 Then
            dblNum = 0
        Else
            dblNum = dvImportMod.Item(ind).Item("lastNum")
            ' On the first duplicate, the existing row is renamed with suffix 1 in memory only and
            ' shown in red; the database is not changed in preview.
            If dblNum = 0 Then 'ajout du modele 1
                dvImportMod.Item(ind).Item("newMod") = currentModel & defs.MODEL_SEPARATOR & "1"
                dblNum = 1
                Dim listviewitem1 As New System.Windows.Forms.ListViewItem(CType(dvImportMod.Item(ind).Item("idMod"), String))
                listviewitem1.ForeColor = Color.Red
                listviewitem1.SubItems.Add(currentModel & defs.MODEL_SEPARATOR & "1")
                listviewitem1.SubItems.Add(dvImportMod.Item(ind).Item("champV").ToString())
                listviewitem1.SubItems.Add(code)
                listviewitem1.SubItems.Add(CType(dvImportFourn.Item(dvImportFourn.Find(idFourn)).Item("raison_sociale"), String))
                listviewitem1.SubItems.Add(CType(dvImportCat.Item(dvImportCat.Find(idCat)).Item("nom"), String))
                listviewitem1.SubItems.Add(CType(dvImportSCat.Item(dvImportSCat.Find(idSCat)).Item("nomSCat"), String))
                listView.Items.Add(listviewitem1)
                importClass.DoAddWarning(String.Format("Ligne {0} renommage {1} en {1}{2}1", dvImportMod.Item(ind).Item("idMod"), currentModel, defs.MODEL_SEPARATOR), defs.warningLevelEnum.Information)
            End If
            dblNum += 1
            importClass.DoAddWarning(String.Format("Ligne {0} renommage {1} en {1}{2}{3}", line, currentModel, defs.MODEL_SEPARATOR, dblNum), defs.warningLevelEnum.Information)
            currentModel &= defs.MODEL_SEPARATOR & CType(dblNum, String)
            UpdateLastDoublon(dblNum)
        End If

        ' A non-zero value is stored so a later line with the same full key makes
        ' GetExistingModelId return non-zero and is not listed again.
        fullModHash.Add(fullKeyMod, 111)
        Dim itm As C1.Data.C1DataRow
        itm = dvImportMod.AddNew
        itm.Item("keyMod") = keyMod
        itm.Item("champV") = currentChampV
        itm.Item("lastNum") = dblNum
        itm.Item("newMod") = currentModel
        ' The preview has no database id, so idMod holds the source line number.
        itm.Item("idMod") = line
        itm.EndEdit()
        Dim listviewitem2 As New System.Windows.Forms.ListViewItem(CType(line, String))
        If dblNum <> 0 Then listviewitem2.ForeColor = Color.Brown
        listviewitem2.SubItems.Add(currentModel)
        listviewitem2.SubItems.Add(currentChampV)
        listviewitem2.SubItems.Add(code)
        listviewitem2.SubItems.Add(CType(dvImportFourn.Item(dvImportFourn.Find(idFourn)).Item("raison_sociale"), String))
        listviewitem2.SubItems.Add(CType(dvImportCat.Item(dvImportCat.Find(idCat)).Item("nom"), String))
        listviewitem2.SubItems.Add(CType(dvImportSCat.Item(dvImportSCat.Find(idSCat)).Item("nomSCat"), String))
        listView.Items.Add(listviewitem2)
        Return True
    End Function

    ''' <summary>
    ''' The code's characters 1–2 select the supplier, 3–4 the category, and character 5 the
    ''' sub-category within that category; a code shorter than five characters throws.
    ''' </summary>
    Public Function GetExistingModelId(ByVal code As String, ByVal modele As String, ByVal champV As String) As Integer
        Dim scatCode As String

        idFourn = CType(fournHash.Item(code.Substring(0, 2)), Integer)
        idCat = CType(catHash.Item(code.Substring(2, 2)), Integer)
        scatCode = code.Chars(4) & "_" & CType(idCat, String)
        idSCat = CType(scatHash.Item(scatCode), Integer)

        currentModel = modele
        currentChampV = champV
        importClass.NormalizeString(currentModel)
        keyMod = currentModel & "_" & CType(idSCat, String) & "_" & CType(idFourn, String)
        fullKeyMod = keyMod & "_" & currentChampV
        ' Returns 0 when the full key is unknown, and that 0 is what the callers test for.
        Return CType(fullModHash.Item(fullKeyMod), Integer)

    End Function
#End Region

#Region "Modification de la base"
    ''' <summary>
    ''' Returns the new model id, or 0 on failure. A non-zero dblNum permanently appends the
    ''' separator and number to currentModel, which the following steps then use.
    ''' </summary>
    Private Function AddModel(ByVal dblNum As Integer, ByVal visible As Integer) As Integer
        If dblNum <> 0 Then currentModel &= defs.MODEL_SEPARATOR & CType(dblNum, String)
        Dim dvNew As C1.Data.C1DataRow
        Try
            With prModel
                .ClearParam()
                .AddParam("nom", currentModel)
                .AddParam("idSCat", idSCat)
                .AddParam("idFourn", idFourn)
                ' FindFirstGrille returns -1, with a Fatal warning, when the category has no grid;
                ' the procedure is still called with that value.
                .AddParam("idGri1", FindFirstGrille(idCat))
                .AddParam("visible", visible)
                If defs.importOptMgr.varAsCrit = 0 Then
                    .AddParam("obs", "")
                Else
                    .AddParam("obs", currentChampV)
                End If
                .AddParam("id", 0, ParameterDirection.Output)
                .Exec()
                AddModel = .IntParamValue("id")
            End With
        Catch ex As Exception
            importClass.DoRaiseException(ex)
            importClass.DoAddWarning("AddModel:", defs.warningLevelEnum.Attention)
            importClass.DoAddWarning("    nom: " & currentModel, defs.warningLevelEnum.Attention)
            importClass.DoAddWarning("    idSCat: " & CType(idSCat, String), defs.warningLevelEnum.Attention)
            importClass.DoAddWarning("    idFourn: " & CType(idFourn, String), defs.warningLevelEnum.Attention)
            importClass.DoAddWarning("    idGri1: " & CType(FindFirstGrille(idCat), String), defs.warningLevelEnum.Attention)
            Return 0
        End Try

        ' The hash entry is added before the criteria, so it remains even when AddModCrit fails
        ' and 0 is returned.
        fullModHash.Add(fullKeyMod, AddModel)
        If Not AddModCrit(AddModel, currentChampV) Then Return 0

        'Composants en strings arrays pour ne pas lier la lib vers le datalib
        dvNew = dvImportMod.AddNew
        dvNew.Item("keyMod") = keyMod
        If defs.importOptMgr.varAsCrit = 0 Then
            dvNew.Item("champV") = currentChampV
        Else
            dvNew.Item("champV") = ""
        End If
        dvNew.Item("lastNum") = dblNum
        dvNew.Item("newMod") = currentModel
        dvNew.Item("idMod") = AddModel
        dvNew.EndEdit()
    End Function

    ''' <summary>
    ''' Links the model to one criterion per '|'-separated value, creating unknown criteria first.
    ''' It returns True when there is nothing to do, and False on the first failed procedure call.
    ''' </summary>
    Private Function AddModCrit(ByVal idMod As Integer, ByVal crit As String) As Boolean
        Dim arr As String()
        Dim idCrit As Integer

        If defs.importOptMgr.varAsCrit <> 0 Then Return True
        If crit.Length = 0 Then Return True

        ' One trailing '|' is dropped, so "Rouge|XL|" splits into "Rouge" and "XL" instead of
        ' producing an extra empty value.
        If crit.EndsWith("|") Then crit = crit.Substring(0, crit.Length - 1)
        arr = crit.Split(CType("|", Char))
        For Each crit In arr
            'Normalise la chaine
            Call importClass.NormalizeString(crit)
            If critHash.Item(crit) Is Nothing Then
                Try
                    With prCrit
                        .ClearParam()
                        .AddParam("nom", crit)
                        .AddParam("id", 0, ParameterDirection.Output)
                        .Exec()
                    End With
                Catch ex As Exception
                    importClass.DoRaiseException(ex)
                    importClass.DoAddWarning("AddCritere:", defs.warningLevelEnum.Attention)
                    importClass.DoAddWarning("    nom: " & crit, defs.warningLevelEnum.Attention)
                    Return False
                End Try
                ' The new id is cached so a later value with the same name reuses it without
                ' calling the procedure again.
                idCrit = prCrit.IntParamValue("id")
                critHash.Add(crit, idCrit)
            Else
                idCrit = CType(critHash.Item(crit), Integer)
            End If
            Try
                With prModCrit
                    .ClearParam()
                    .AddParam("idMod", idMod)
                    .AddParam("idCrit", idCrit)
                    .Exec()
                End With
            Catch ex As Exception
                importClass.DoRaiseException(ex)
                importClass.DoAddWarning("AddModCrit:", defs.warningLevelEnum.Attention)
                importClass.DoAddWarning("    idMod: " & CType(idMod, String), defs.warningLevelEnum.Attention)
                importClass.DoAddWarning("    idCrit: " & CType(idCrit, String), defs.warningLevelEnum.Attention)
                ' Links made for earlier values in this loop remain in the database when a later
                ' one fails.
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Uses the category-to-grid view sorted by idCat and returns idGri from the row Find locates.
    ''' </summary>
    Private Function FindFirstGrille(ByVal idCat As Integer) As Integer
        Dim ind As Integer

        ind = dvCatGri.Find(idCat)
        If ind < 0 Then
            importClass.DoAddWarning("Grille inexistante pour categ " & CType(idCat, String), defs.warningLevelEnum.Fatal)
            FindFirstGrille = -1
        Else
            FindFirstGrille = CType(dvCatGri.Item(ind).Item("idGri"), Integer)
        End If
    End Function

    ''' <summary>
    ''' Renames the existing model in the database and in the ImportMod row to the suffix-1 name;
    ''' this must run before the second duplicate is added.
    ''' </summary>
    Private Sub RenameModel(ByVal recNumber As Integer)

        'Updata table
        prRenModel.ClearParam()
        prRenModel.AddParam("id", CType(dvImportMod.Item(recNumber).Item("idMod"), Integer))
        prRenModel.AddParam("nouveauNom", currentModel & defs.MODEL_SEPARATOR & "1")
        prRenModel.Exec()

        importClass.DoAddWarning(String.Format("Modèle {0} renommé en {0}{1}1", currentModel, defs.MODEL_SEPARATOR), defs.warningLevelEnum.Attention)
        importClass.DoAddWarning(String.Format("    Fournisseur: {0}    Catégorie: {1}    Sous catégorie: {2}    Champ variable: {3}", _
                                                     CType(dvImportFourn.Item(dvImportFourn.Find(idFourn)).Item("raison_sociale"), String),
                                                     CType(dvImportCat.Item(dvImportCat.Find(idCat)).Item("nom"), String),
                                                     CType(dvImportSCat.Item(dvImportSCat.Find(idSCat)).Item("nomSCat"), String), CType(dvImportMod.Item(recNumber).Item("champV"), String)),
                                                     defs.warningLevelEnum.Information)
        dvImportMod.Item(recNumber).Item("newMod") = currentModel & defs.MODEL_SEPARATOR & "1"
    End Sub

    ''' <summary>
    ''' Copies the latest duplicate number onto every row with the current keyMod, walking forward
    ''' from the row Find returns through the contiguous rows sorted by that key.
    ''' </summary>
    Private Sub UpdateLastDoublon(ByVal lastNum As Integer)
        Dim ind As Integer

        ' Any exception, such as an index past the last row, silently ends the walk.
        Try
            ind = dvImportMod.Find(keyMod)
            While CType(dvImportMod.Item(ind).Item("keyMod"), String) = keyMod
                dvImportMod.Item(ind).Item("lastNum") = lastNum
                ind += 1
            End While
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Statistiques"
    ''' <summary>
    ''' The row filter is switched temporarily to count the added rows and then restored to
    ''' CurrentRows, so later Find and Item calls see every current row.
    ''' </summary>
    Public Function GetAddedRecords() As Integer
        dvImportMod.RowStateFilter = C1.Data.DataViewRowStateEnum.AddedCurrent
        GetAddedRecords = dvImportMod.Count
        dvImportMod.RowStateFilter = C1.Data.DataViewRowStateEnum.CurrentRows
    End Function
    Public Function GetChangedRecords() As Integer
        dvImportMod.RowStateFilter = C1.Data.DataViewRowStateEnum.ModifiedCurrent
        GetChangedRecords = dvImportMod.Count
        dvImportMod.RowStateFilter = C1.Data.DataViewRowStateEnum.CurrentRows
    End Function
#End Region

#Region "Update base"

    ''' <summary>
    ''' Writes the rows added or edited in dvImportMod to the database; nothing from that view is
    ''' saved before this call.
    ''' </summary>
    Public Sub UpdateImportTable()
        DSImportMod2Bis.Update()
    End Sub
#End Region

End Class
