' Edits the list of point-of-sale stations ("postes") and their shops in one grid, then writes
' every change to the database when the user validates. A station with an idMag is a caisse
' belonging to a shop; a station with a null idMag is a detail station. Edits change only the
' in-memory views dvMag (shops) and dvPoste (stations), the grid rows and three pending maps.
' SaveData then creates or deletes the matching SQL logins and saves both data sets in one
' transaction. The views must stay sorted by id (dvMag) and by description (dvPoste), because most
' lookups use Find on that sort key.
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slSQL
Partial Public Class frmPostes
    Inherits Syvoza.slBaseGrid.frmBaseRech

    ''' <summary>
    ''' Station kind shown in the icon column. The values are also the keys of imageMapTypePoste, so
    ''' the grid shows an icon by storing the enum in the cell.
    ''' </summary>
    Private Enum TypePosteEnum
        Detail = 0
        Caisse = 1
    End Enum

    ''' <summary>
    ''' Grid column indices. They must follow the order of myColList, so each entry here is the
    ''' position of its descriptor in that array. lastCol equals the number of columns.
    ''' </summary>
    Public Enum coldef
        id = 0
        type = 1
        nom = 2
        idMag = 3
        nomMag = 4
        utilisé = 5
        distant = 6
        lastCol = 7
    End Enum

    ''' <summary>
    ''' Column descriptors passed to the base grid, in coldef order. The icon column is typed Object
    ''' so it can hold a TypePosteEnum value that the image map turns into an icon.
    ''' </summary>
    Private myColList() As cGridColDesc = { _
        New cGridColDesc("id", cGridColDesc.gridColType.hidden, 1), _
        New cGridColDesc("  ", GetType(Object)), _
        New cGridColDesc(My.Resources.ButtonNom, cGridColDesc.gridColType.text), _
        New cGridColDesc("idMag", cGridColDesc.gridColType.hidden, 1), _
        New cGridColDesc(My.Resources.ButtonMagasin, cGridColDesc.gridColType.text), _
        New cGridColDesc(My.Resources.ButtonUtilise, cGridColDesc.gridColType.check, 4), _
        New cGridColDesc(My.Resources.ButtonDistant, cGridColDesc.gridColType.check, 4) _
    }

    ''' <summary>
    ''' Maps each TypePosteEnum value to its 16-pixel icon. It is filled in PostInitializeDialog and
    ''' released in CloseForm.
    ''' </summary>
    Private imageMapTypePoste As New Hashtable

    'variables privées
    Private skipAddPoste As Boolean = False
    ''' <summary>
    ''' Pending renames of stations the database already holds, keyed by old name with the new name
    ''' as value. SaveData drops the old SQL login and adds the new one for each entry.
    ''' </summary>
    Private renameList As New Hashtable
    ''' <summary>
    ''' Shared trace object used to log the SQL login steps.
    ''' </summary>
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()
    ''' <summary>
    ''' Shops added in this session, keyed by shop name. The value is the id of the reference shop
    ''' whose groups and profiles CreateMagStocks copies, and 0 means no copy. SaveData removes each
    ''' entry once the procedure has run.
    ''' </summary>
    Private lstAddedMag As New Hashtable
    ''' <summary>
    ''' Number of shops found at load. It picks how AddMag chooses a reference shop and is not
    ''' updated as shops are added.
    ''' </summary>
    Private initialMagCount As Integer = 0
    ''' <summary>
    ''' Id of the single shop present at load, set only when initialMagCount is 1.
    ''' </summary>
    Private refMagId As Integer = 0

    ''' <summary>
    ''' Sets up the base search grid for in-place editing with no sorting, no total row, no export
    ''' and no row/column change handling, then attaches the help page.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        MyBase.fgAllowEdit = True
        MyBase.hasTotalRow = False
        MyBase.colList = myColList
        MyBase.fgAllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        MyBase.firstSortCol = coldef.nom
        MyBase.lastSortCol = coldef.nom
        MyBase.handleRowColChange = False
        MyBase.allowGridExport = False

        Me.HelpIndex = HelpPage.GestionMagasinPoste
    End Sub

    ' *****************************************************************************************
    '   initialise le dialogue et les données
    ' ----------------------------------------------------------------
    Public Overloads Function ShowDialog() As DialogResult

        ' Loads shops, then stations, before calling the base dialog. Each view is sorted before
        ' its Fill so that its Find calls work: dvMag by id for AddPosteRow, dvPoste by
        ' description for name lookups. The dialog returns Abort without opening when there are
        ' more shops than the licence allows caisses.
        Me.SetIcon(My.Resources.Postes_16)

        dvMag.Sort = "id"
        DSMag.Fill()

        If dvMag.Count > licenseMgr.MaxCaisse Then
            SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Postes, licenseMgr.MaxCaisse), My.Resources.TxtVousNePouvezPasProcederALInitialisation, My.Resources.TxtContactezSyvozaPourObtenirUneExtensionDeLicence, My.Resources.TitleSyvozaAdministration)
            Return DialogResult.Abort
        End If

        dvPoste.Sort = "description"
        DSPoste.Fill()

        ' Runs before the demo branch, so on a first launch with existing shops the caisses are
        ' already created and saved.
        CheckFirstLaunch()

        ' Demo licence with no shop: seeds one shop (with its default caisse) and one detail
        ' station. The value 0 in lstAddedMag means no group/profile copy when saved. skipAddPoste
        ' stops AddCaisse and AddDetailRow from adding grid rows here; the grid is built later by
        ' FillGrid from dvPoste.
        If licenseMgr.IsDemo AndAlso dvMag.Count = 0 Then
            skipAddPoste = True
            lstAddedMag.Add("DEMO_CAISSE", 0)
            AddMagRow("DEMO_CAISSE")
            AddDetailRow("DEMO_DETAIL")
            skipAddPoste = False
        End If

        Return MyBase.ShowDialog()
    End Function

    ' *****************************************************************************************
    '   Initialisations spécifiques
    ' ----------------------------------------------------------------
    Protected Overrides Sub PostInitializeDialog()
        ' Printing is hidden. The icon column is set to show only the image, centred, taken from
        ' the enum stored in each cell.
        btPrint.Visible = False

        With imageMapTypePoste
            .Add(TypePosteEnum.Detail, My.Resources.Detail_16)
            .Add(TypePosteEnum.Caisse, My.Resources.Caisse_16)
        End With

        With fgResult
            .Cols(coldef.type).ImageMap = imageMapTypePoste
            .Cols(coldef.type).ImageAndText = False
            .Cols(coldef.type).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        End With

    End Sub

    ' *****************************************************************************************
    '   Libérations spécifiques
    ' ----------------------------------------------------------------
    Protected Overrides Sub CloseForm()
        ' Releases the icon map before the base form closes.
        imageMapTypePoste.Clear()
        imageMapTypePoste = Nothing

        MyBase.CloseForm()

    End Sub

    ' *****************************************************************************************
    '   Remplit la grille
    ' ----------------------------------------------------------------
    Protected Overrides Function FillGrid() As Integer
        ' Adds one grid row per station in dvPoste's current order and returns the number added.
        ' The progress bar receives the fraction done: with 8 stations, i = 2 gives 0.25. The
        ' division never sees a zero count because the loop only runs when Count is at least 1.
        Dim r As C1.Data.C1DataRow
        Dim i As Integer

        For i = 0 To dvPoste.Count - 1
            StepProgressBar(i / dvPoste.Count)

            r = dvPoste.Item(i)

            AddPosteRow(r)
        Next

        Return dvPoste.Count
    End Function

    ' *****************************************************************************************
    '   Traitement spécifique en fin de recherche
    ' ----------------------------------------------------------------
    Protected Overrides Function PostProcessSearch() As Boolean

        ' With no rows, only the button states are refreshed. Otherwise the first data row is
        ' selected. When the selection is already there, ChangeRowPosition is called directly so
        ' the buttons are still set.
        If dataRows = 0 Then
            ChangeRowPosition()
        Else
            If fgResult.RowSel <> firstDataRow Then
                fgResult.Select(firstDataRow, 0)
            Else
                ChangeRowPosition()
            End If
        End If

        Return True
    End Function

    ' *****************************************************************************************
    '   Ajoute une ligne de résultat
    ' ----------------------------------------------------------------
    Private Function AddPosteRow(ByVal row As C1.Data.C1DataRow) As Integer
        ' Appends one grid row for a station and returns its index. A null idMag makes the row a
        ' detail station with an empty shop name. Otherwise the row is a caisse, and its shop name
        ' is read from dvMag through Find on the id sort set in ShowDialog. The empty shop name is
        ' the marker that ChangeRowPosition and ValidateEdit use to tell detail rows from caisse
        ' rows.
        Dim fgRow As C1.Win.C1FlexGrid.Row
        Dim rrow As Integer
        fgRow = fgResult.Rows.Add

        fgRow.Item(coldef.id) = row.Item("id")

        fgRow.Item(coldef.idMag) = row.Item("idMag")

        If (row.Item("idMag") Is DBNull.Value) Then
            fgRow.Item(coldef.type) = TypePosteEnum.Detail
            fgRow.Item(coldef.nomMag) = ""
        Else
            fgRow.Item(coldef.type) = TypePosteEnum.Caisse
            rrow = dvMag.Find(CInt(row.Item("idMag")))
            fgRow.Item(coldef.nomMag) = dvMag.Item(rrow).Item("raison_sociale")
        End If

        fgRow.Item(coldef.nom) = row.Item("description")

        ' définit l'état par défaut
        fgRow.Item(coldef.utilisé) = row.Item("assigned")
        fgRow.Item(coldef.distant) = row.Item("distant")

        fgResult.AutoSizeCols()

        Return fgRow.Index
    End Function

    ' *****************************************************************************************
    '   supprime une ligne de résultat
    ' ----------------------------------------------------------------
    Private Sub DeletePosteRow(ByVal idPoste As Integer)
        ' Removes the first grid row whose id matches, starting at 1 because row 0 holds the
        ' column titles. If no row matches, nothing is removed and the columns are still resized.
        Dim i As Integer
        For i = 1 To fgResult.Rows.Count - 1
            If CInt(fgResult.Item(i, coldef.id)) = idPoste Then
                fgResult.RemoveItem(i)
                Exit For
            End If
        Next
        fgResult.AutoSizeCols()
    End Sub

    ' *****************************************************************************************
    '   changement de ligne maître
    ' ----------------------------------------------------------------
    Protected Overrides Sub ChangeRowPosition()
        ' Enables the buttons that fit the selected row. With no rows, every action button is
        ' disabled. A row with an empty shop name is a detail station, so only detail deletion and
        ' renaming apply. A caisse row enables the shop and caisse buttons instead. Rename works
        ' for both kinds.
        If dataRows = 0 Then
            btDelCaisse.Enabled = False
            btAddCaisse.Enabled = False

            btDeleteMag.Enabled = False
            btEditMag.Enabled = False

            btDelDetail.Enabled = False
            btRename.Enabled = False
        Else
            'selection detail
            If CStr(fgResult.Item(fgResult.Row, coldef.nomMag)) = "" Then
                btDelCaisse.Enabled = False
                btAddCaisse.Enabled = False

                btEditMag.Enabled = False
                btDeleteMag.Enabled = False

                btDelDetail.Enabled = True
            Else
                btDelCaisse.Enabled = True
                btAddCaisse.Enabled = True

                btEditMag.Enabled = True
                btDeleteMag.Enabled = True

                btDelDetail.Enabled = False
            End If

            btRename.Enabled = True
        End If

    End Sub

    ' *****************************************************************************************
    '   validation de cellule
    ' ----------------------------------------------------------------
    Protected Overrides Function ValidateEdit(ByVal r As Integer, ByVal c As Integer, ByVal cbState As C1.Win.C1FlexGrid.CheckEnum) As Boolean

        ' Returns False for an edit of the distant column on a row with a shop name, that is on a
        ' caisse. Caisses are created with distant set to True, and only detail stations get a
        ' different value from this column.
        If c = coldef.distant Then
            If CStr(fgResult.Item(r, coldef.nomMag)) <> "" Then
                Return False
            End If
        End If

        Return True
    End Function

    ' *****************************************************************************************
    '   vérifie le premier lancement
    ' ----------------------------------------------------------------
    Private Sub CheckFirstLaunch()
        ' Detects a first launch, meaning no station is yet linked to a shop. In that case it
        ' gives every existing shop a caisse and saves at once. skipAddPoste keeps those caisses
        ' out of the grid. Trimming the grid to its header row means SaveData's copy of the grid
        ' check boxes has no rows to read.
        Dim i As Integer
        Dim rowCount As Integer

        dvPoste.RowFilter = "not idMag is NULL"
        rowCount = dvPoste.Count

        ' c'est le premier lancement
        If rowCount = 0 Then
            skipAddPoste = True

            ' créé les caisses correspondantes s'il reste des magasins dans la base
            If dvMag.Count <> 0 Then
                For i = 0 To dvMag.Count - 1
                    AddCaisse(dvMag.Item(i).Item("id"), dvMag.Item(i).Item("raison_sociale"))
                Next
                fgResult.Rows.Count = 1
                SaveData()
            End If

            skipAddPoste = False
        End If

        ' Recorded after any first-launch creation. AddMag uses these two values to choose a
        ' reference shop for new shops.
        initialMagCount = dvMag.Count
        If initialMagCount = 1 Then
            refMagId = CInt(dvMag(0)("id"))
        End If

        ' Clears the "not idMag is NULL" filter so later Find calls and FillGrid see every
        ' station.
        dvPoste.RowFilter = ""

    End Sub

    ' *****************************************************************************************
    '   créé tous les postes par défaut
    ' ----------------------------------------------------------------
    Private Sub CreateAll()
        ' Recreates the SQL login of every station in dvPoste, reached through Ctrl+Shift+F12.
        ' Each login is deleted before it is added. A failed add shows a message and the loop
        ' carries on with the next station. An exception ends the loop and reports the station
        ' being processed.
        Dim i As Integer

        Try
            Cursor.Current = Cursors.WaitCursor

            For i = 0 To dvPoste.Count - 1
                tr.TraceMsg("Ajout de l'utilisateur " & CStr(dvPoste.Item(i).Item("description")), TraceLevel.Verbose)

                ' efface au préalable (le code retour du DELETE n'est pas significatif)
                serverMgr.DeleteDBUser(gDBConfigMgr.database, dvPoste.Item(i).Item("description"))
                Dim ret As cSQLServerMgr.SQLRetCodeEnum
                ret = serverMgr.AddDBUser(dvPoste.Item(i).Item("description"), gDBConfigMgr.database, cSQLServerMgr.userTypeEnum.Standard)
                If ret <> slSQL.cSQLServerMgr.SQLRetCodeEnum.OK Then
                    SyvozaMessage.Show(String.Format(My.Resources.TxtFormatErreurLorsDeLaCreationDeLUtilisateur0, CStr(dvPoste.Item(i).Item("description"))), My.Resources.TitleGestionDesPostes)
                End If
            Next

            Beep()
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            SyvozaMessage.Show(String.Format(My.Resources.TxtFormatProblemeLorsDeLaCreationDeLUtilisateur0, CStr(dvPoste.Item(i).Item("description"))), ex.Message, My.Resources.TitleGestionDesPostes)
        End Try

    End Sub

    ' *****************************************************************************************
    '   verifie les licences
    ' ----------------------------------------------------------------
    Private Function CheckLicense(ByVal type As TypePosteEnum) As Boolean
        ' Tells whether one more station of the given kind fits the licence, and shows the limit
        ' when it does not. Caisses are counted as stations with an idMag and detail stations as
        ' those without. The test is >=, so with MaxCaisse = 3 and three caisses already present,
        ' a fourth is refused. The filter is always reset to "" afterwards, so callers must set
        ' their own filter after calling this.
        Dim rowCount As Integer
        Dim result As Boolean

        If type = TypePosteEnum.Caisse Then
            dvPoste.RowFilter = "not idMag is NULL"
            rowCount = dvPoste.Count

            If rowCount >= licenseMgr.MaxCaisse Then
                SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Poste, licenseMgr.MaxCaisse), My.Resources.TxtContactezSyvozaPourObtenirUneExtensionDeLicence, My.Resources.TitleGestionDesPostes)
                result = False
            Else
                result = True
            End If
        Else
            dvPoste.RowFilter = "idMag is NULL"
            rowCount = dvPoste.Count

            If rowCount >= licenseMgr.MaxDetail Then
                SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0PosteDetail, licenseMgr.MaxDetail), My.Resources.TxtContactezSyvozaPourObtenirUneExtensionDeLicence, My.Resources.TitleGestionDesPostes)
                result = False
            Else
                result = True
            End If
        End If
        dvPoste.RowFilter = ""
        Return result
    End Function

    ' *****************************************************************************************
    '   renomme un poste ou un magasin
    ' ----------------------------------------------------------------
    Private Sub RenamePoste()
        ' Renames the selected row. On a caisse row the shop is renamed and its caisse names
        ' follow; on a detail row only that station is renamed. Names are limited to 29
        ' characters. An empty or cancelled entry ends the rename, because in Visual Basic a
        ' string compared with Nothing is treated as "". An unchanged name, a reserved name, or a
        ' name already present in the same column also ends it.
        Dim newName As String = Nothing
        Dim oldName As String
        Dim col As Integer
        Dim i As Integer

        Dim DlgEnterName As New frmEnterName
        If CInt(fgResult.Item(fgResult.Row, coldef.type)) = TypePosteEnum.Caisse Then
            col = coldef.nomMag
        Else
            col = coldef.nom
        End If

        oldName = fgResult.Item(fgResult.Row, col)

        DlgEnterName.MaxSize = 29
        If DlgEnterName.ShowDialog(My.Resources.TitleNouveauNom) = DialogResult.OK Then
            newName = DlgEnterName.Result
        End If

        DlgEnterName.Dispose()
        DlgEnterName = Nothing

        If newName = Nothing Then
            Exit Sub
        End If

        If newName = oldName Then
            Exit Sub
        End If

        ' vérification si pas un nom systeme
        If IsSystemName(newName) Then Return


        ' Checks the new name against the column being renamed: shop names for a caisse row,
        ' station names for a detail row.
        For i = 1 To fgResult.Rows.Count - 1
            If CStr(fgResult.Item(i, col)) = newName Then
                SyvozaMessage.Show(My.Resources.ErrorCeNomExisteDeja, My.Resources.TitleNouveauNom)
                Exit Sub
            End If
        Next

        Dim rowNo As Integer
        Dim magName As String
        Dim posteName As String
        ' The shop row is found by its id through dvMag's id sort.
        If CInt(fgResult(fgResult.Row, coldef.type)) = TypePosteEnum.Caisse Then
            rowNo = dvMag.Find(fgResult.Item(fgResult.Row, coldef.idMag))
            dvMag.Item(rowNo).Item("raison_sociale") = newName
            dvMag.Item(rowNo).EndEdit()

            ' Moves a pending new shop's reference-shop entry under its new name, because SaveData
            ' looks it up by the shop name.
            If lstAddedMag.Contains(oldName) Then
                lstAddedMag.Add(newName, lstAddedMag.Item(oldName))
                lstAddedMag.Remove(oldName)
            End If

            ' on renomme tous les postes affectés à ce magasin aussi...
            For i = 1 To fgResult.Rows.Count - 1
                ' Every caisse of the shop is renamed to the new shop name plus the part after the
                ' separator: with shop "Lyon" renamed "Paris", caisse "Lyon_2" becomes "Paris_2".
                ' The dvPoste row is found by its old description, then the grid cells are
                ' updated.
                If CStr(fgResult.Item(i, coldef.nomMag)) = oldName Then
                    posteName = CStr(fgResult.Item(i, coldef.nom))
                    magName = String.Concat(newName, "_", SubstringAfter(posteName, "_"))

                    rowNo = dvPoste.Find(posteName)
                    dvPoste.Item(rowNo).Item("description") = magName
                    dvPoste.Item(rowNo).EndEdit()

                    fgResult(i, coldef.nom) = magName
                    fgResult(i, coldef.nomMag) = newName

                    ' Only stations with a positive id are queued for a login rename. Other rows
                    ' get their SQL login from SaveData's Added-state pass, under whatever
                    ' description they have at that time.
                    If CInt(fgResult.Item(i, coldef.id)) > 0 Then
                        renameList.Add(posteName, magName)
                    End If

                End If
            Next
        Else
            ' A detail station is found by its description through dvPoste's description sort.
            rowNo = dvPoste.Find(oldName)
            dvPoste.Item(rowNo).Item("description") = newName
            dvPoste.Item(rowNo).EndEdit()

            fgResult.Item(fgResult.Row, coldef.nom) = newName

            If CInt(fgResult.Item(fgResult.Row, coldef.id)) > 0 Then
                renameList.Add(oldName, newName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True, after warning the user, when the name is one of the reserved SQL names
    ''' "Admin", "dbo", "guest" or "sys". The comparison is case-sensitive as written.
    ''' </summary>
    Private Function IsSystemName(ByVal name As String) As Boolean
        If (name = "Admin" Or name = "dbo" Or name = "guest" Or name = "sys") Then
            SyvozaMessage.Show(My.Resources.ErrorCeNomEstReserveChoisissezUnAutreNom, My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
        End If

        Return False
    End Function

    ' *****************************************************************************************
    '   Ajout d'un magasin avec caisse par défaut
    ' ----------------------------------------------------------------
    Private Sub AddMag()
        ' Adds a shop with a default caisse after the licence check and name checks. An empty
        ' name, a reserved name, or a name already pending in lstAddedMag is refused. The
        ' reference shop recorded for the group/profile copy depends on how many shops existed at
        ' load.
        If Not CheckLicense(TypePosteEnum.Caisse) Then
            Exit Sub
        End If

        Dim newName As String = Nothing

        Using dlg As New frmEnterName
            With dlg
                .MaxSize = 29
                If .ShowDialog(My.Resources.TitleNouveauMagasin) = DialogResult.OK Then
                    newName = .Result
                End If
            End With
        End Using

        If newName = Nothing Then
            Exit Sub
        End If

        ' vérification si pas un nom systeme
        If IsSystemName(newName) Then Return

        If lstAddedMag.Contains(newName) Then
            SyvozaMessage.Show(My.Resources.ErrorCeNomDeMagasinNePeutEtreAjouteVerifiezQueVousNAvezPas, My.Resources.TitleNouveauMagasin, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Try
            ' si 1 magasin... on récupère idMag de ce magasin en vue de la copie des groupes et profils
            Select Case initialMagCount
                ' No shop at load: 0 is stored, so there is no copy source. With one shop at load,
                ' that shop's id is used without asking.
                Case 0 ' aucun poste, pas de copie de groupe/profil
                    lstAddedMag.Add(newName, 0)
                Case 1 ' 1 seul poste, copie par défaut
                    lstAddedMag.Add(newName, refMagId)
                ' Several shops at load: the user picks the reference shop. Cancelling the picker
                ' ends the add with nothing recorded.
                Case Is > 1 ' plusieurs postes, choix du magasin de copie
                    SyvozaMessage.Show(My.Resources.TxtVousDevezSelectionnerUnMagasinDeReferencePourInitialiser, My.Resources.TitleNouveauMagasin)
                    Dim magName As String = Nothing
                    Dim idMag As Integer = 0
                    If gMagSelector.SelectOneElem(magName, idMag) Then
                        lstAddedMag.Add(newName, idMag)
                    Else
                        Exit Sub
                    End If
            End Select

            ' Runs only after the lstAddedMag entry exists, so the new shop's caisses can be
            ' matched to it by name in SaveData.
            AddMagRow(newName)
        Catch ex As Exception
            SyvozaMessage.Show(My.Resources.ErrorCeNomDeMagasinNePeutEtreAjouteVerifiezQueVousNAvezPas, My.Resources.TitleNouveauMagasin, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)

            ' A name already pending is refused before the Try, and AddMagRow can fail. The entry
            ' for this name is removed so SaveData does not run CreateMagStocks for it.
            lstAddedMag.Remove(newName)
        End Try

    End Sub

    ''' <summary>
    ''' Creates an in-memory shop row typed as a shop, matching the filter applied in
    ''' DSMag_BeforeFill. The id is read only after EndEdit, once the row has its id, and is then
    ''' passed to AddCaisse to link the first caisse.
    ''' </summary>
    Private Sub AddMagRow(ByVal nomMag As String)
        Dim rowMag As C1.Data.C1DataRow
        Dim idMag As Integer

        rowMag = dvMag.AddNew
        rowMag.Item("raison_sociale") = nomMag
        rowMag.Item("type") = DestType.DestMagasin
        rowMag.EndEdit()

        idMag = CInt(rowMag.Item("id"))

        AddCaisse(idMag, nomMag)
    End Sub

    ' *****************************************************************************************
    '   Suppression d'un magasin et de ses caisses
    ' ----------------------------------------------------------------
    Private Sub DeleteMag(ByVal row As Integer)
        ' Deletes a shop that exists only in this session, together with all its stations, from
        ' the views and from the grid. A shop the database already holds is refused.
        Dim rowNo As Integer
        Dim idMag As Integer
        Dim nomMag As String

        idMag = fgResult.Item(row, coldef.idMag)

        ' on efface que les magasins créés "à la volée" (id < 0)
        If idMag < 0 Then
            rowNo = dvMag.Find(idMag)
            dvMag.Delete(rowNo)

            nomMag = CStr(fgResult.Item(row, coldef.nomMag))
            lstAddedMag.Remove(nomMag)

            ' Each deletion removes the row from the filtered view, so index 0 is always the next
            ' station of the shop. The loop ends when the filter matches nothing. The grid row is
            ' removed first, while the view row is still readable.
            dvPoste.RowFilter = "idMag=" & idMag
            While dvPoste.Count <> 0
                DeletePosteRow(dvPoste.Item(0).Item("id"))
                dvPoste.Delete(0)
            End While
            dvPoste.RowFilter = ""
        Else
            SyvozaMessage.Show(My.Resources.ErrorCeMagasinADejaEteValideVousNePouvezProcederASonEffacement, My.Resources.TitleGestionDesPostes)
        End If
    End Sub

    ' *****************************************************************************************
    '   Ajoute une caisse pour un magasin
    ' ----------------------------------------------------------------
    Private Function AddCaisse(ByVal idMag As Integer, ByVal nomMag As String) As Boolean
        ' Adds one caisse to a shop after the licence check and returns False when the licence
        ' refuses it. The filter is set after CheckLicense because CheckLicense resets it.
        Dim rowPoste As C1.Data.C1DataRow
        Dim nomPoste As String
        Dim options As Integer

        If Not CheckLicense(TypePosteEnum.Caisse) Then
            Return False
        End If

        options = 0
        dvPoste.RowFilter = "idMag=" & idMag
        If dvPoste.Count <> 0 Then
            ' A new caisse copies the options of the shop's first existing caisse; a shop with no
            ' caisse yet gives 0.
            options = dvPoste.Item(0).Item("options") ' on récupère les options d'un magasin déjà paramétré 
        End If
        ' Caisse names are "<shop>_<n>", n starting at count+1 and raised past any name the shop
        ' already uses: the third caisse of "Lyon" is "Lyon_3". SaveData
        ' and RenamePoste rely on this shape.
        Dim num As Integer = dvPoste.Count + 1
        ' Find works here only because dvPoste is sorted by description.
        While dvPoste.Find(nomMag & "_" & num) >= 0
            num += 1
        End While
        nomPoste = nomMag & "_" & num
        rowPoste = dvPoste.AddNew
        rowPoste.Item("description") = nomPoste
        rowPoste.Item("assigned") = False
        rowPoste.Item("distant") = True
        rowPoste.Item("options") = options
        rowPoste.Item("idMag") = idMag
        rowPoste.EndEdit()

        ' During first-launch and demo seeding no grid row is added; FillGrid or the header-only
        ' grid covers those cases.
        If Not skipAddPoste Then
            AddPosteRow(rowPoste)
        End If
        dvPoste.RowFilter = ""

        Return True
    End Function

    ' *****************************************************************************************
    '   Supprime une caisse pour un magasin
    ' ----------------------------------------------------------------
    Private Function DeleteCaisse(ByVal idMag As Integer, ByVal nomPoste As String) As Boolean
        ' Deletes one caisse of a shop, but refuses when it is the shop's last one, so every shop
        ' keeps at least one caisse. The result is returned by assigning to the function name. The
        ' caisse is found by name within the shop filter.
        Dim rowNo As Integer

        dvPoste.RowFilter = "idMag=" & idMag
        If dvPoste.Count <= 1 Then
            SyvozaMessage.Show(My.Resources.TxtIlYAUnSeulPosteDansCeMagasinEffacezLeMagasin, My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
            DeleteCaisse = False
        Else
            rowNo = dvPoste.Find(nomPoste)
            DeletePosteRow(dvPoste.Item(rowNo).Item("id"))
            dvPoste.Delete(rowNo)
            DeleteCaisse = True
        End If
        dvPoste.RowFilter = ""
    End Function

    ' *****************************************************************************************
    '   Ajoute un détail
    ' ----------------------------------------------------------------
    Private Sub AddDetail()
        ' Adds a detail station after the licence check. Cancelling the dialog, leaving the name
        ' empty, or entering a reserved name adds nothing.
        If Not CheckLicense(TypePosteEnum.Detail) Then
            Exit Sub
        End If

        Using dlg As New frmEnterName
            With dlg
                .MaxSize = 29
                If .ShowDialog(My.Resources.TitleNouveauPosteDetail) = DialogResult.OK Then
                    If .Result = Nothing Then
                        Exit Sub
                    End If
                    If IsSystemName(.Result) Then
                        Exit Sub
                    End If
                    AddDetailRow(.Result)
                End If
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Creates a detail station with a null idMag, not in use, not distant, and with a fixed
    ''' options value. When setting the fields or EndEdit throws, the user is warned and the
    ''' half-built row is deleted. Its grid row is skipped while skipAddPoste is set.
    ''' </summary>
    Private Sub AddDetailRow(ByVal posteName As String)
        Dim rowPoste As C1.Data.C1DataRow

        rowPoste = dvPoste.AddNew
        Try
            rowPoste.Item("description") = posteName
            rowPoste.Item("assigned") = False
            rowPoste.Item("distant") = False
            rowPoste.Item("options") = 54
            rowPoste.Item("idMag") = DBNull.Value
            rowPoste.EndEdit()

            If Not skipAddPoste Then
                AddPosteRow(rowPoste)
            End If

        Catch ex As Exception
            SyvozaMessage.Show(My.Resources.ErrorCeNomDePosteNePeutEtreAjouteVerifiezQueVousNAvezPas, My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            rowPoste.Delete()
        End Try
    End Sub

    ' *****************************************************************************************
    '   supprime un poste
    ' ----------------------------------------------------------------
    Private Sub DeleteDetail(ByVal idPoste As Integer, ByVal nomPoste As String)
        ' Removes the station from dvPoste through the description sort, then from the grid by id.
        ' SaveData deletes its SQL login later through the Deleted row state.
        Dim i As Integer

        i = dvPoste.Find(nomPoste)
        dvPoste.Delete(i)

        DeletePosteRow(idPoste)
    End Sub

    ' *****************************************************************************************
    '   Affiche le détail d'un magasin
    ' ----------------------------------------------------------------
    Private Sub ZoomPoste(ByVal row As Integer)
        ' Opens the shop dialog for a caisse row's shop. A negative shop id means the shop has not
        ' been saved yet, so the user is asked to validate first. Detail rows do nothing.
        If CInt(fgResult.Item(row, coldef.type)) = TypePosteEnum.Caisse Then
            If CInt(fgResult.Item(row, coldef.idMag)) < 0 Then
                SyvozaMessage.Show(My.Resources.TxtValidezLAjoutDesMagasinsAvantDeModifierLesInformations, My.Resources.TitleGestionDesPostes)
                Exit Sub
            End If
            Using dlg As New frmMag
                With dlg
                    .ShowDialog(CInt(fgResult.Item(row, coldef.idMag)))
                End With
            End Using
        End If
    End Sub

    ' *****************************************************************************************
    '   valider - CoeurDeProduit
    ' ----------------------------------------------------------------
    Private Sub SaveData()
        ' Applies every pending change in one transaction. SQL logins come first: deleted
        ' stations, added stations, then renames. Next come deleted station rows, then shops with
        ' new-shop set-up, then the station flags and rows, and finally InitMagView. On error the
        ' transaction is rolled back. A duplicate-name error on IX_FournMag becomes a user
        ' message; any other error is rethrown wrapped.
        Dim totalAdded As Integer
        Dim i As Integer
        Dim row As Integer
        Dim magName As String
        Dim idMag As Integer
        Dim tmpName As String

        With New frmStatus
            .DisplayImage = frmStatus.StatusImageEnum.MiscImg
            tr.TraceFunctionEntry(False)
            Try
                REM commencer la transaction courante (pour enchaîner)
                gTxMgr.StartTransaction()

                ' *******************************************************************
                ' d'abord les utilisateurs MSSQL (sinon il y a des erreurs)
                ' *******************************************************************
                .Show(My.Resources.TxtMiseEnPlaceDesUtilisateursSQL)
                ' The Deleted row-state filter exposes only stations removed in this session, so
                ' only their logins are dropped. A failed drop shows a message and the loop
                ' continues.
                dvPoste.RowStateFilter = C1.Data.DataViewRowStateEnum.Deleted
                For i = 0 To dvPoste.Count - 1
                    tr.TraceMsg("Effacement de l'utilisateur " & CStr(dvPoste.Item(i).Item("description")), TraceLevel.Verbose)
                    If serverMgr.DeleteDBUser(gDBConfigMgr.database, dvPoste.Item(i).Item("description")) <> cSQLServerMgr.SQLRetCodeEnum.OK Then
                        SyvozaMessage.Show(String.Format(My.Resources.ErrorErreurLorsDeLEffacementDeLUtilisateur0LaProcedureVa, CStr(dvPoste.Item(i).Item("description"))), My.Resources.TitleGestionDesPostes)
                    End If
                Next

                ' Added rows are counted before the loop. The count is kept to show the images
                ' reminder after the commit.
                dvPoste.RowStateFilter = C1.Data.DataViewRowStateEnum.Added
                totalAdded = dvPoste.Count
                For i = 0 To totalAdded - 1
                    tr.TraceMsg("Ajout de l'utilisateur " & CStr(dvPoste.Item(i).Item("description")), TraceLevel.Verbose)
                    If serverMgr.AddDBUser(dvPoste.Item(i).Item("description"), gDBConfigMgr.database, cSQLServerMgr.userTypeEnum.Standard) <> cSQLServerMgr.SQLRetCodeEnum.OK Then
                        SyvozaMessage.Show(String.Format(My.Resources.ErrorErreurLorsDeLaCreationDeLUtilisateur0LUtilisateurExiste, CStr(dvPoste.Item(i).Item("description"))), My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Next

                ' on gere les renames (effacement de l'ancien et creation du nouveau)
                If renameList.Count <> 0 Then
                    ' Each queued rename drops the old login and adds the new one. A failed step
                    ' shows a message and the next step still runs.
                    For Each tmpName In renameList.Keys
                        tr.TraceMsg("Renommage - Effacement de l'utilisateur " & tmpName, TraceLevel.Verbose)
                        If serverMgr.DeleteDBUser(gDBConfigMgr.database, tmpName) <> cSQLServerMgr.SQLRetCodeEnum.OK Then
                            SyvozaMessage.Show(String.Format(My.Resources.ErrorErreurLorsDeLEffacementDeLUtilisateur0LaProcedureVa, tmpName), My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        tr.TraceMsg("Renommage - Ajout de l'utilisateur " & CStr(renameList.Item(tmpName)), TraceLevel.Verbose)
                        If serverMgr.AddDBUser(CStr(renameList.Item(tmpName)), gDBConfigMgr.database, cSQLServerMgr.userTypeEnum.Standard) <> cSQLServerMgr.SQLRetCodeEnum.OK Then
                            SyvozaMessage.Show(String.Format(My.Resources.ErrorErreurLorsDeLaCreationDeLUtilisateur0LUtilisateurExiste, CStr(renameList.Item(tmpName))), My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Next
                End If
                ' Restores the normal view before the data-set updates.
                dvPoste.RowStateFilter = C1.Data.DataViewRowStateEnum.CurrentRows

                ' *******************************************************************
                ' Ensuite les postes (état deleted)
                ' *******************************************************************
                REM si lignes effacées... on les efface dans la base
                Dim dsch As C1.Data.C1DataSet
                ' Saves only the deleted station rows first, through a change set limited to the
                ' station table.
                Dim lstTable() As String = {dvPoste.TableName}

                dsch = DSPoste.GetChanges(lstTable, C1.Data.DataRowStateEnum.Deleted)
                If Not dsch Is Nothing Then
                    ' efface
                    .Show(My.Resources.TxtEffacementDePostes)

                    tr.TraceMsg("Effacement des postes", TraceLevel.Verbose)
                    dsch.Update()
                End If

                ' *******************************************************************
                ' Ensuite les utilisateurs (états added et modified)
                ' *******************************************************************

                ' sauvegarde les magasins (étape 1 : appel à la sauvegarde régulière)
                ' le but ici est de sauvegarder les modifications 
                ' et les ajouts dans FournMag (ajout d'un magasin)
                If DSMag.HasChanges Then
                    ' Saving shops gives the new shops their database ids. The global shop
                    ' selector is rebuilt so it lists them.
                    .Show(My.Resources.TxtMiseAJourDesMagasins)
                    DSMag.Update()

                    ' reload du magselector pour être synchro avec l'ajout
                    gMagSelector = Nothing
                    gMagSelector = New cMagSel

                    ' mise en place de l'association entre poste et magasin
                    ' c-a-d affectation de l'id magasin (idMag) aux postes
                    tr.TraceMsg("mise en place de l'association entre poste et magasin", TraceLevel.Verbose)
                    ' Stations still pointing at a negative, unsaved shop id are relinked. The
                    ' shop name is taken from the text before the separator in the station name,
                    ' as in "Paris" from "Paris_2", and found in dvMag re-sorted by name.
                    ' Assigning the real id drops the row out of the "idMag < 0" filter, which is
                    ' what ends the While loop.
                    dvPoste.RowFilter = "idMag < 0"
                    dvMag.Sort = "raison_sociale"
                    While dvPoste.Count <> 0
                        magName = SubstringBefore(dvPoste.Item(0).Item("description"), "_")
                        .Show(My.Resources.TxtCreationDuMagasin & magName)
                        i = dvMag.Find(magName)
                        idMag = dvMag.Item(i).Item("id")
                        dvPoste.Item(0).Item("idMag") = idMag

                        ' Mis en place des groupes/profils copié d'un autre magasin
                        ' qui ont ete defini auparavant
                        If lstAddedMag.Contains(magName) Then
                            ' For a shop added in this session, CreateMagStocks is run with the
                            ' reference shop id saved by AddMag, with a 600-second timeout. The
                            ' entry is removed so the procedure runs only once per shop, even when
                            ' the shop has several caisses.
                            Using sqlProc As New slConnect.cProcExec("CreateMagStocks")
                                With sqlProc
                                    .AddParam("idMag", idMag)
                                    .AddParam("idMagRef", CInt(lstAddedMag.Item(magName)))
                                    .CommandTimeout = 600
                                    .Exec()
                                End With
                            End Using
                            lstAddedMag.Remove(magName)
                        End If
                    End While
                    BindingContext(dvPoste).EndCurrentEdit()
                End If
                ' sauvegarde les postes (étape 2 : sauvegarde uniquement des propriétés distant et assigned)
                .Show(My.Resources.TxtMiseAJourDesPostes)

                tr.TraceMsg("mise à jour des postes", TraceLevel.Verbose)
                ' Copies the grid check boxes for distant and in-use back into dvPoste. Each row
                ' is matched by id under a temporary id sort, starting at grid row 1. The
                ' description sort is restored afterwards for the name lookups elsewhere.
                dvPoste.RowFilter = ""
                dvPoste.Sort = "id"
                For i = 1 To fgResult.Rows.Count - 1 ' 1ere ligne = titre de colonne
                    row = dvPoste.Find(fgResult.Item(i, coldef.id))
                    dvPoste.Item(row).Item("distant") = fgResult.Item(i, coldef.distant)
                    dvPoste.Item(row).Item("assigned") = fgResult.Item(i, coldef.utilisé)
                Next
                dvPoste.Sort = "description"
                BindingContext(dvPoste).EndCurrentEdit()

                tr.TraceMsg("sauvegarde en base des postes", TraceLevel.Verbose)
                ' All remaining station inserts and updates are saved, then InitMagView runs, all
                ' before the commit.
                DSPoste.Update()

                ExecSimpleProc("InitMagView")

                REM commit de la transaction
                gTxMgr.CommitTransaction()

                .Hide()

                ' The reminder appears only when at least one station was added.
                If totalAdded <> 0 Then
                    SyvozaMessage.Show(My.Resources.TxtSiVousUtilisezDesImagesPourLesModelesNOubliezPasDAller, _
                    My.Resources.PourMettreAJourLesImagesSurLeSNouveauXMagasinS, _
                    My.Resources.TxtAllezDansLesFenetresDeFiltragePourDeterminerQuelsPostes, My.Resources.TitleGestionDesPostes, _
                    SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch ex As Exception

                REM rollback de la transaction
                gTxMgr.RollbackTransaction()

                ' An error mentioning IX_FournMag is reported as a station name clashing with a
                ' supplier name, and the dialog stays open. Any other error is rethrown.
                If ex.Message.Contains("IX_FournMag") Then
                    SyvozaMessage.Show(My.Resources.ErrorUnDesNomsDePostesEstIdentiqueAUnFournisseurRenommez, My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Throw New Syvoza.slBase.Utils.SyvozaException(My.Resources.ErrorErreurDeCreationDUtilisateur, ex)
                End If

            Finally
                ' The status window is closed and disposed, and the trace exit is logged, on
                ' success and on failure alike.
                .Hide()
                .Dispose()
                tr.TraceFunctionExit()
            End Try
        End With

    End Sub

    ' *****************************************************************************************
    '   bouton ajouter magasin
    ' ----------------------------------------------------------------
    Private Sub btAddMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddMag.Click
        ' Adds a shop with its first caisse.
        AddMag()
    End Sub

    ' *****************************************************************************************
    '   bouton enlever magasin
    ' ----------------------------------------------------------------
    Private Sub btDeleteMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDeleteMag.Click
        ' Deletes the shop of the selected row, if it is not yet saved.
        DeleteMag(fgResult.Row)
    End Sub

    ' *****************************************************************************************
    '   bouton ajouter caisse
    ' ----------------------------------------------------------------
    Private Sub btAddCaisse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddCaisse.Click
        ' Adds a caisse to the selected row's shop. The button is enabled only on caisse rows.
        AddCaisse(fgResult.Item(fgResult.Row, coldef.idMag), fgResult.Item(fgResult.Row, coldef.nomMag))
    End Sub

    ' *****************************************************************************************
    '   bouton enlever caisse
    ' ----------------------------------------------------------------
    Private Sub btDelCaisse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelCaisse.Click
        ' Deletes the selected caisse, unless it is its shop's last one.
        DeleteCaisse(fgResult.Item(fgResult.Row, coldef.idMag), fgResult.Item(fgResult.Row, coldef.nom))
    End Sub

    ' *****************************************************************************************
    '   bouton valider
    ' ----------------------------------------------------------------
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Validates and saves every pending change.
        SaveData()
    End Sub

    ' *****************************************************************************************
    '   raccourcis clavier
    ' ----------------------------------------------------------------
    Private Sub frmMag_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 saves and closes with OK, but only when the OK button is usable. Ctrl+Shift+F12
        ' recreates every station's SQL login.
        If e.KeyCode = Keys.F8 AndAlso btOK.Enabled AndAlso btOK.Visible Then
            SaveData()
            DialogResult = System.Windows.Forms.DialogResult.OK
        ElseIf e.KeyCode = Keys.F12 AndAlso e.Shift AndAlso e.Control Then
            CreateAll()
        End If
    End Sub

    ' *****************************************************************************************
    '   bouton ajouter détail
    ' ----------------------------------------------------------------
    Private Sub btAddDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddDetail.Click
        ' Adds a detail station.
        AddDetail()
    End Sub

    ' *****************************************************************************************
    '   bouton enlever détail
    ' ----------------------------------------------------------------
    Private Sub btDelDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelDetail.Click
        ' Deletes the selected detail station, passing its id for the grid and its name for the
        ' view lookup.
        DeleteDetail(fgResult.Item(fgResult.Row, coldef.id), fgResult.Item(fgResult.Row, coldef.nom))
    End Sub

    Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgResult.DoubleClick
        ' Opens the selected caisse's shop.
        ZoomPoste(fgResult.Row)
    End Sub

    Private Sub btEditMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEditMag.Click
        ' Same as a double-click on the grid.
        ZoomPoste(fgResult.Row)
    End Sub

    Private Sub btRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRename.Click
        ' Renames the selected shop or detail station.
        RenamePoste()
    End Sub

    Private Sub fgResult_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.StartEdit
        ' The in-use column can only be cleared, after the user confirms. Ticking an unticked box
        ' is always cancelled, so this grid can release a station but never mark it in use.
        If e.Col = coldef.utilisé Then
            Try
                If CBool(fgResult.Item(e.Row, e.Col)) Then
                    If SyvozaMessage.Show(My.Resources.TxtAttentionLibererUnPosteNePeutServirQueLorsDeLaReinstallation, _
                    My.Resources.TxtUtiliserCetteFonctionPourCreerUnDeuxiemePosteSousLa, _
                    My.Resources.TxtConfirmezVousLOperation, My.Resources.TitleGestionDesPostes, SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        e.Cancel = True
                    End If
                Else
                    e.Cancel = True
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub DSMag_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSMag.BeforeFill
        ' Limits the shop fill to rows whose type is the shop type, so dvMag holds only shops. New
        ' rows get the same type in AddMagRow.
        e.Filter.Add(New C1.Data.FilterCondition(DSMag, dvMag.TableName, "type=" & DestType.DestMagasin))
    End Sub
End Class
