' Drives the administration options dialog: it loads global settings, access-right matrices,
' resale-price formulas and licence data into the tabs, and writes them back when the user
' confirms. frmOptions_Load fills every control from gGlobalOptions, adminOpt, licenseMgr and the
' two rights managers. Closing with OK or F8 runs ValidateData, then SaveData, which copies the
' controls back and saves each store in turn. The two FlexGrids share one layout: caption in
' column 0, the hidden PosteAccess key in column 1, then one Boolean column per store or
' workstation. Cancelling reloads the resale formulas, because ChangePRFormula edits them in
' memory at once.
Imports Microsoft.VisualBasic.FileIO

Imports System.Windows.Forms
Imports System.IO

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConfigMgr

Public Class frmOptions
    Inherits Syvoza.slBase.frmBaseDlg

    ''' <summary>
    ''' Rights manager for the till grid; HasRight fills fgCaisseOpt on load and SetRight plus Save
    ''' write it back.
    ''' </summary>
    Private caisseOpt As New slCommun.cCaisseAdminOptMgr
    ''' <summary>
    ''' Rights manager for the workstation grid, used the same way as caisseOpt but keyed by dvPoste
    ''' ids.
    ''' </summary>
    Private posteOpt As New slCommun.cDetailAdminOptMgr
    ''' <summary>
    ''' Store list whose row order sets the till grid's columns: grid column c always maps to dvMag
    ''' row c - 2.
    ''' </summary>
    Private dvMag As C1.Data.C1DataView = gMagSelector.ElemList

    'stocke les nom de champs des mags
    Private ttips As New Hashtable

    '6 checkBoxes pour la saisie du prix de revente
    Private PRCheckTable(5) As CheckBox
    '6 zones texte pour afficher le PR calculé
    Private PRTextTable(5) As TextBox
    'mots réservés lors de la saisie des types de remise
    Private reservedMessages As New List(Of String)

    ''' <summary>
    ''' Sets the dialog icon before handing over to the base dialog, so callers get the icon without
    ''' setting it themselves.
    ''' </summary>
    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
        SetIcon(My.Resources.Options_16)
        ShowDialog = MyBase.ShowDialog()
    End Function

    'on initialise dans ce qui sera transmis à la caisse
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fgCaisseColIndex As Integer
        Dim fgPosteColIndex As Integer
        Dim col As Column
        Dim hshCaisse As Hashtable
        Dim hshPoste As Hashtable
        Dim myPosteAccess As PosteAccess
        Dim thisRow As C1.Win.C1FlexGrid.Row

        ' Everything that follows only fills controls; nothing is saved until SaveData runs.
        slCommun.Utils.SetTabVisualStyle(dtOptions)

        'this is not optimal, if anyone changes the resources...
        reservedMessages.Add("soldes")
        ' These lowercase words are checked against trimmed, lowercased input in AddRemise and
        ' fgRemise_ValidateEdit, so "Soldes " is refused as well.
        reservedMessages.Add("fidélité")
        reservedMessages.Add("divers")

        tbServerName.Text = gGlobalOptions.ServerName
        chkUseLong.Checked = gGlobalOptions.UseLongueur
        chkUseEAN.Checked = gGlobalOptions.UseEANFourn
        tbIdCodeEAN.Value = gGlobalOptions.IdEAN

        'Prix de revient article
        Select Case gGlobalOptions.ModePAArt
            Case ModeModifArticlePA.ModeLibre
                rbPALibre.Checked = True
            Case ModeModifArticlePA.ModeGeré
                rbPAParCoul.Checked = True
        End Select

        chkShowFourn.Checked = gGlobalOptions.ShowFourn
        chkUseFidel.Checked = gGlobalOptions.UseFidel
        chkShareFidelMag.Checked = gGlobalOptions.ShareFidelInMags
        UcFormuleFidel1.Enabled = gGlobalOptions.UseFidel
        chkShareFidelMag.Enabled = gGlobalOptions.UseFidel
        chkAvoirGlobal.Checked = gGlobalOptions.AvoirGlobal
        chkAcompteGlobal.Checked = gGlobalOptions.AcompteGlobal
        cbArrondi.SelectedIndex = gGlobalOptions.ArrondiRemise


        lstCreditCard.Items.AddRange(gGlobalOptions.CardList.Split("|"))
        ' Splitting an empty string would yield one empty item, so the list is only filled when
        ' the stored text is non-empty.
        If gGlobalOptions.TauxFidelFixes.Length Then
            lstTauxFidelFixes.Items.AddRange(gGlobalOptions.TauxFidelFixes.Split("|"))
        End If

        UcFormuleFidel1.Initialize(gGlobalOptions.FormuleFidel)

        UcMaxRemise1.Initialize(gGlobalOptions.OptMaxRemise)

        'optimisations capital des données d'inventaire
        UcFormatInventaire1.Initialize(gGlobalOptions.FormatInventaire)

        hshCaisse = New Hashtable

        DSOptions.Fill()

        ' Only discount types with a positive id are shown; AddRemise computes its next id from
        ' this filtered view.
        dvTypeRemise.RowFilter = "id > 0"

        With fgCaisseOpt
            ' Une colonne invisible qui contiendra l'id du poste
            .Cols(1).Visible = False
            ' Adds one Boolean column per store after the two fixed columns; with 3 stores,
            ' columns 2, 3 and 4 map to dvMag rows 0, 1 and 2.
            For fgCaisseColIndex = 0 To dvMag.Count - 1
                col = .Cols.Add
                ' A store with no initials gets "??" so the header is never blank; the full
                ' company name is still available through the tooltip.
                If (dvMag.Item(fgCaisseColIndex)("initiales") Is DBNull.Value) OrElse CStr(dvMag.Item(fgCaisseColIndex)("initiales")) = "" Then
                    col.Caption = "??"
                Else
                    col.Caption = CStr(dvMag.Item(fgCaisseColIndex)("initiales"))
                End If

                col.DataType = GetType(Boolean)
                col.ImageAlign = ImageAlignEnum.CenterCenter
                ' Tooltips are keyed by grid column index, which fgResult_MouseEnterCell reads
                ' back when the mouse is over a header cell.
                ttips.Add(col.Index, CStr(dvMag.Item(fgCaisseColIndex)("raison_sociale")))
            Next
        End With
        '--------------------------------------
        'On range les données pour le fgCaisseOptListage
        '--------------------------------------
        slCommun.cCaisseAdminOptMgr.GetCaisseRightStrings(hshCaisse)

        ' Each row stores its PosteAccess key in hidden column 1 and its label in column 0, so
        ' later sorting cannot separate a row from its key.
        For Each myPosteAccess In hshCaisse.Keys
            thisRow = fgCaisseOpt.Rows.Add
            thisRow(1) = myPosteAccess
            thisRow(0) = hshCaisse(myPosteAccess)
        Next

        'On ordonne le fgCaisseOptListage selon l'ordre de l'énumération PosteAccess
        fgCaisseOpt.Sort(SortFlags.Ascending, 0)
        ' Sorting only on the label column is safe because HasRight and SetRight read the key from
        ' column 1 of each row.
        fgCaisseOpt.AutoSizeCols()


        'On remplit la matrice fgCaisseOptListage pour la vue
        'Format: ACompteur;AVenteTD;....
        For fgCaisseColIndex = 1 To fgCaisseOpt.Rows.Count - 1
            ' Row 0 is the header and columns 0 and 1 hold label and key, so the loops start at
            ' row 1 and column 2.
            For fgPosteColIndex = 2 To fgCaisseOpt.Cols.Count - 1
                fgCaisseOpt(fgCaisseColIndex, fgPosteColIndex) = caisseOpt.HasRight(CType(dvMag.Item(fgPosteColIndex - 2)("id"), Integer), _
                                                                fgCaisseOpt.Item(fgCaisseColIndex, 1))
            Next fgPosteColIndex
        Next fgCaisseColIndex
        '------------------------------------------------
        ' Partie poste
        '------------------------------------------------
        chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande.Checked = gGlobalOptions.AutoriserQttNegSurBLC

        hshPoste = New Hashtable

        ' Setting the sort before Fill makes the workstation columns follow description order, and
        ' the id lookups below rely on that same order.
        dvPoste.Sort = "description"

        DSPoste.Fill()

        With fgPosteOpt
            ' Une colonne invisible qui contiendra l'id du poste
            .Cols(1).Visible = False
            ' One Boolean column per workstation, laid out like the till grid: column c maps to
            ' dvPoste row c - 2.
            For fgCaisseColIndex = 0 To dvPoste.Count - 1
                col = .Cols.Add
                col.Caption = CStr(dvPoste.Item(fgCaisseColIndex)("description"))
                col.DataType = GetType(Boolean)
                col.ImageAlign = ImageAlignEnum.CenterCenter
            Next fgCaisseColIndex
        End With
        '--------------------------------------
        'On range les données pour le Listage
        '--------------------------------------
        slCommun.cDetailAdminOptMgr.GetPosteRightStrings(hshPoste)

        For Each myPosteAccess In hshPoste.Keys
            thisRow = fgPosteOpt.Rows.Add
            thisRow(1) = myPosteAccess
            thisRow(0) = hshPoste(myPosteAccess)
        Next

        'On ordonne le Listage selon l'ordre de l'énumération PosteAccess
        fgPosteOpt.Sort(SortFlags.Ascending, 0)
        fgPosteOpt.AutoSizeCols()


        'On remplit la matrice Listage pour la vue
        'Format: ACompteur;AVenteTD;....
        For fgCaisseColIndex = 1 To fgPosteOpt.Rows.Count - 1
            For fgPosteColIndex = 2 To fgPosteOpt.Cols.Count - 1
                ' Each cell is ticked when the workstation, found by its column, holds the right
                ' named by the row's hidden key.
                fgPosteOpt(fgCaisseColIndex, fgPosteColIndex) = posteOpt.HasRight(CType(dvPoste.Item(fgPosteColIndex - 2)("id"), Integer), _
                                                               fgPosteOpt.Item(fgCaisseColIndex, 1))
            Next fgPosteColIndex
        Next fgCaisseColIndex
        '-----------------------------
        'images
        '------------------------------------
        tbImageDir.Text = adminOpt.imageDirectory


        ' The resale-price tab is filled only when the licence allows it; otherwise it is hidden,
        ' and SaveData checks its visibility before saving formulas.
        If gGlobalOptions.CanUsePR Then
            'Prix de revente
            PRCheckTable(1) = chkPR1
            PRTextTable(1) = tbPR1
            PRCheckTable(2) = chkPR2
            PRTextTable(2) = tbPR2
            PRCheckTable(3) = chkPR3
            PRTextTable(3) = tbPR3
            PRCheckTable(4) = chkPR4
            PRTextTable(4) = tbPR4
            PRCheckTable(5) = chkPR5
            PRTextTable(5) = tbPR5
            For fgCaisseColIndex = 1 To 5
                ' The checkbox shows whether the formula is in use, and the textbox shows its
                ' readable form; the formula itself is edited through ChangePRFormula.
                PRCheckTable(fgCaisseColIndex).Checked = gPrixReventeMgr.FormuleRevente(fgCaisseColIndex).IsUsed
                PRTextTable(fgCaisseColIndex).Text = gPrixReventeMgr.FormuleRevente(fgCaisseColIndex).ReadableFormule(False)
            Next fgCaisseColIndex

            cbDepot.DisplayMember = "raison_sociale"
            cbDepot.ValueMember = "id"
            cbDepot.DataSource = gMagSelector.ElemList
            ' An IdDepot of 0 means no depot has been chosen yet, so the first store in the list
            ' is selected as the default.
            If gGlobalOptions.IdDepot <> 0 Then
                cbDepot.SelectedValue = gGlobalOptions.IdDepot
            Else
                cbDepot.SelectedIndex = 0
            End If
        Else
            dtpRevente.TabVisible = False
        End If
        '-------------------------------------------------------------
        tbMachineID.Text = licenseMgr.MachineID
        tbLicense.Text = adminOpt.licenseString
        ' Copies the licence's resale-price right into the global options after the tab decision
        ' above has already been made with the old value.
        gGlobalOptions.CanUsePR = licenseMgr.CanUsePR

        ' The mobile code is kept in the user's registry settings, in a section named after the
        ' current database, so each database has its own value.
        tbIPhone.Text = GetSetting("Syvoza", "DB" & gDBConfigMgr.database, "iPhoneCode", "")
        lblLicInfo.Text = licenseMgr.GetLicenseDesc

        hshPoste = Nothing

        hshCaisse = Nothing


        ' Opens on the general tab whatever tab was last used in the designer.
        dtOptions.SelectedTab = dtpGeneral

    End Sub

    ''' <summary>
    ''' Returns False at the first VAT rate that is not strictly between 0 and 100 and shows the
    ''' matching message; for example, 0 and 100 are refused and 99.5 passes.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim i As Integer

        For i = 0 To dvTVA.Count - 1
            If CDbl(dvTVA.Item(i)("TVA")) <= 0 Then
                SyvozaMessage.Show(My.Resources.ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100Meme, My.Resources.TitleErreurDeSaisieDeTVA)
                Return False
            End If

            If CDbl(dvTVA.Item(i)("TVA")) >= 100 Then
                SyvozaMessage.Show(My.Resources.ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100, My.Resources.TitleErreurDeSaisieDeTVA)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies every control back into its store and saves the stores in turn: global options, the
    ''' options dataset, workstation rights, till rights, then the image folder, admin config and
    ''' mobile code.
    ''' </summary>
    Private Sub SaveData()
        Dim fgPosteColIndex As Integer
        Dim fgCaisseColIndex As Integer
        Dim sSep As cStringSeparator
        Dim i As Integer
        Dim myError As Exception


        '---------------------
        'On range dans les options
        '-------------------------------------

        gGlobalOptions.ServerName = tbServerName.Text

        '========= Les multiples ================
        gGlobalOptions.UseLongueur = chkUseLong.Checked
        gGlobalOptions.UseEANFourn = chkUseEAN.Checked
        gGlobalOptions.IdEAN = tbIdCodeEAN.Value

        'Prix de revient article
        If rbPALibre.Checked Then
            gGlobalOptions.ModePAArt = ModeModifArticlePA.ModeLibre
        Else
            gGlobalOptions.ModePAArt = ModeModifArticlePA.ModeGeré
        End If

        'Prix de revente
        If gGlobalOptions.CanUsePR AndAlso dtpRevente.TabVisible Then

            For fgCaisseColIndex = 1 To 5
                ' Only the in-use flags are copied here; the formula text was already set in
                ' gPrixReventeMgr by ChangePRFormula.
                gPrixReventeMgr.FormuleRevente(fgCaisseColIndex).IsUsed = PRCheckTable(fgCaisseColIndex).Checked
            Next

            gPrixReventeMgr.Save()

            gGlobalOptions.IdDepot = CInt(cbDepot.SelectedValue)
        End If

        gGlobalOptions.ShowFourn = chkShowFourn.Checked
        gGlobalOptions.UseFidel = chkUseFidel.Checked

        gGlobalOptions.FormuleFidel = UcFormuleFidel1.GetFormule

        gGlobalOptions.OptMaxRemise = UcMaxRemise1.Formule
        gGlobalOptions.ShareFidelInMags = chkShareFidelMag.Checked

        gGlobalOptions.AvoirGlobal = chkAvoirGlobal.Checked
        gGlobalOptions.AcompteGlobal = chkAcompteGlobal.Checked
        gGlobalOptions.ArrondiRemise = cbArrondi.SelectedIndex

        ' Rebuilds the pipe-separated card list that frmOptions_Load splits on the same character.
        sSep = New cStringSeparator("|")
        For i = 0 To lstCreditCard.Items.Count - 1
            sSep.AddElement(CStr(lstCreditCard.Items.Item(i)))
        Next
        gGlobalOptions.CardList = sSep.Build
        ' Clean runs between the two lists so the separator object can be reused for the loyalty
        ' rates.
        sSep.Clean()

        For i = 0 To lstTauxFidelFixes.Items.Count - 1
            ' The rates are stored exactly as shown, as percent strings, and come back unchanged
            ' through Split on load.
            sSep.AddElement(lstTauxFidelFixes.Items.Item(i))
        Next
        gGlobalOptions.TauxFidelFixes = sSep.Build

        gGlobalOptions.FormatInventaire = UcFormatInventaire1.Data

        gGlobalOptions.Save()

        ' Writes the VAT, currency and discount-type edits made in the grids bound to this
        ' dataset.
        DSOptions.Update()
        '--------------------------------------------
        '========= les multiples ========================

        gGlobalOptions.AutoriserQttNegSurBLC = chkAutoriserLesQuantitesNegativesSurSaisieDeLivraisonDeCommande.Checked


        ' sauvegarde des droits liés aux postes
        '-------------------------------------------
        '   Partie Poste
        '--------------------------------------------

        For fgCaisseColIndex = 1 To fgPosteOpt.Rows.Count - 1
            ' Writes every cell back, including unchanged ones, so each workstation's rights match
            ' the grid once posteOpt.Save runs.
            For fgPosteColIndex = 2 To fgPosteOpt.Cols.Count - 1
                posteOpt.SetRight(CType(dvPoste.Item(fgPosteColIndex - 2)("id"), Integer), _
                fgPosteOpt.Item(fgCaisseColIndex, 1), _
                CType(fgPosteOpt(fgCaisseColIndex, fgPosteColIndex), Boolean))
            Next fgPosteColIndex
        Next fgCaisseColIndex

        'Maj en DB
        posteOpt.Save()

        '--------------------------------------------
        '   Partie CAISSE
        '--------------------------------------------

        For fgCaisseColIndex = 1 To fgCaisseOpt.Rows.Count - 1
            For fgPosteColIndex = 2 To fgCaisseOpt.Cols.Count - 1
                ' Same rule as the workstation loop: grid column c is the store at dvMag row c -
                ' 2, and the row's right comes from hidden column 1.
                caisseOpt.SetRight(CType(dvMag.Item(fgPosteColIndex - 2)("id"), Integer), _
                                   fgCaisseOpt.Item(fgCaisseColIndex, 1), _
                                   CType(fgCaisseOpt(fgCaisseColIndex, fgPosteColIndex), Boolean))
            Next fgPosteColIndex
        Next fgCaisseColIndex

        'Maj en DB
        caisseOpt.Save()
        '------------------------------------------------
        'on a fini avec les droits
        '------------------------------------------------

        'les images
        If adminOpt.imageDirectory <> tbImageDir.Text Then
            ' The folder is created when missing; if that fails, the user is warned but the new
            ' path is still stored below.
            If Not Directory.Exists(tbImageDir.Text) Then
                Try
                    Directory.CreateDirectory(tbImageDir.Text)
                Catch myError
                    SyvozaMessage.Show(My.Resources.ErrorLeRepertoireDesImagesEstInvalideVousNePourrezPasAcceder, _
                                    My.Resources.TxtErreur, , MessageBoxIcon.Error)
                End Try
            End If

            adminOpt.imageDirectory = tbImageDir.Text
            ' The image path is saved both in adminOpt and in the per-database registry section,
            ' and a restart is requested before it takes effect.
            SaveSetting("Syvoza", "DB" & gDBConfigMgr.database, "ImageDirectory", tbImageDir.Text)
            SyvozaMessage.Show(My.Resources.TxtRedemarrezLApplicationDalroNexPourTenirCompteDe, _
                My.Resources.TxtAttention2, , MessageBoxIcon.Information)
        End If

        ConfigurationManager.Write("AdminConfig", adminOpt)

        ' An empty box leaves the stored code as it is; a non-empty code is kept only when it
        ' matches the licence's code, and is otherwise cleared.
        If tbIPhone.Text.Length Then
            If tbIPhone.Text = licenseMgr.GetiPhoneCode() Then
                SaveSetting("Syvoza", "DB" & gDBConfigMgr.database, "iPhoneCode", tbIPhone.Text)
            Else
                SaveSetting("Syvoza", "DB" & gDBConfigMgr.database, "iPhoneCode", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for a currency name until it is new or the user cancels, then asks for its rate against
    ''' one euro and adds a row to dvDevise.
    ''' </summary>
    Private Sub AddDevise()
        Dim dlg As frmEnterNumber
        Dim msg As String = ""
        Dim devName As String
        Dim row As C1.Data.C1DataRow = Nothing
        Dim title As String = My.Resources.TitleNomDeLaDevise


        Using frmName As New frmEnterName
            frmName.MaxSize = 25
            frmName.SetDescription(My.Resources.TxtEntrezLaDevise)

            While frmName.ShowDialog(title, msg) = Windows.Forms.DialogResult.OK
                devName = frmName.Result

                ' Case-insensitive full match in column 0 from row 1; a duplicate shows the error
                ' in the next prompt instead of leaving the loop.
                If fgDevises.FindRow(devName, 1, 0, False, True, False) < 0 Then
                    dlg = New frmEnterNumber
                    If dlg.ShowDialog(My.Resources.TxtEntrezLeTauxDeConversionPour1Uro, FormatTypeEnum.GeneralNumber) = Windows.Forms.DialogResult.OK Then
                        row = dvDevise.AddNew
                        row.Item("nom") = devName
                        row.Item("taux") = dlg.Result
                        row.EndEdit()

                    End If
                    dlg.Dispose()
                    dlg = Nothing

                    ' The loop ends once the name is accepted even if the rate dialog was
                    ' cancelled, in which case no row is added.
                    Exit While
                Else
                    msg = My.Resources.ErrorCeNomExisteDeja
                End If
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Adds a discount message with the next free id after checking it against reserved words and
    ''' existing names; the prompt repeats with an error text until one is accepted or cancelled.
    ''' </summary>
    Private Sub AddRemise()
        Dim msg As String = ""
        Dim message As String
        Dim i As Integer
        Dim row As C1.Data.C1DataRow = Nothing
        ' Static, so the highest id is looked up only once per form and then incremented; with ids
        ' 1, 3 and 7, the new rows get 8, then 9.
        Static newId As Integer


        If newId = 0 Then
            For i = 0 To dvTypeRemise.Count - 1
                newId = Math.Max(newId, CInt(dvTypeRemise(i)("id")))
            Next
        End If

        Using frmName As New frmEnterName
            frmName.MaxSize = 30
            frmName.SetDescription(My.Resources.TxtEntrezLeMessage)

            While frmName.ShowDialog(My.Resources.TitleMessageDeRemise, msg) = Windows.Forms.DialogResult.OK
                message = frmName.Result.Trim

                If reservedMessages.Contains(message.ToLower) Then
                    msg = My.Resources.ErrorMessageReserve
                    Continue While
                End If

                ' Case-insensitive full match on the message column; only an unused message
                ' creates a row with visible set to 1.
                If fgRemise.FindRow(message, 1, 1, False, True, False) < 0 Then
                    row = dvTypeRemise.AddNew
                    row.Item("id") = newId + 1
                    row.Item("nom") = message
                    row.Item("visible") = 1
                    row.EndEdit()
                    ' Incremented only after a row is really added, so a refused or cancelled
                    ' entry does not use up an id.
                    newId += 1

                    Exit While
                Else
                    msg = My.Resources.ErrorCeMessageExisteDeja
                End If
            End While
        End Using
    End Sub

    Private Sub AddCreditCard()
        ' Prompts for a card name of at most 15 characters; Nothing means the user cancelled.
        Dim type As String = slBase.Utils.GetInput(My.Resources.TitleNouvelleCarteDeCredit, 15)

        If type Is Nothing Then
            Return
        End If

        ' FindStringExact ignores case, so "Visa" and "VISA" count as the same card.
        If Me.lstCreditCard.FindStringExact(type) < 0 Then
            Me.lstCreditCard.Items.Add(type)
        Else
            SyvozaMessage.Show(My.Resources.ErrorCeNomExisteDeja, My.Resources.TxtAttention2)
        End If
    End Sub

    Private Sub RemoveCreditCard()
        ' Removes the item whose text matches the list's current text, which is the selected
        ' entry.
        If Me.lstCreditCard.Text Is Nothing Then
            Return
        End If
        Me.lstCreditCard.Items.Remove(Me.lstCreditCard.Text)
    End Sub

    Private Sub AddTauxFidel()
        Dim taux As Double
        Dim tauxStr As String

        If slCommun.Utils.EnterPercent("Entrez le nouveau taux", taux) = False Then
            Return
        End If

        ' The "p" format multiplies by 100 and adds the culture's percent sign, so 0.05 becomes
        ' about "5,00 %"; duplicates are checked on this text.
        tauxStr = taux.ToString("p")

        If Me.lstTauxFidelFixes.FindStringExact(tauxStr) < 0 Then
            Me.lstTauxFidelFixes.Items.Add(tauxStr)
        Else
            SyvozaMessage.Show("Ce taux existe déjà!", My.Resources.TxtAttention2)
        End If
    End Sub

    Private Sub RemoveTauxFidel()
        If Me.lstTauxFidelFixes.Text Is Nothing Then
            Return
        End If
        Me.lstTauxFidelFixes.Items.Remove(Me.lstTauxFidelFixes.Text)
    End Sub

    ''' <summary>
    ''' Opens the editor for formula num (1 to 5); on OK, the new formula is marked used and stored
    ''' in gPrixReventeMgr at once, so only frmOptions_Closed can undo it.
    ''' </summary>
    Private Sub ChangePRFormula(ByVal num As Integer)
        Using frmPR As New frmPVRevente
            If frmPR.ShowDialog(num, gPrixReventeMgr.FormuleRevente(num).Formule) = DialogResult.OK Then
                gPrixReventeMgr.FormuleRevente(num).SetValues(True, frmPR.Formule)
                PRTextTable(num).Text = gPrixReventeMgr.FormuleRevente(num).ReadableFormule(False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' F8 works like the OK button while it is enabled and visible, but it also closes the dialog
    ''' by setting DialogResult itself.
    ''' </summary>
    Private Sub frmOptions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 AndAlso btOK.Enabled AndAlso btOK.Visible Then
            ' Moving focus to the button first ends any edit in progress, so its value is
            ' validated and included before saving.
            ActiveControl = btOK
            If ValidateData() Then
                SaveData()
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub frmOptions_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Cancelling discards formula edits made through ChangePRFormula by reloading the saved
        ' formulas from the resale manager.
        If (Me.DialogResult = Windows.Forms.DialogResult.Cancel) And gGlobalOptions.CanUsePR Then
            gPrixReventeMgr.LoadData()
        End If
    End Sub

    Private Sub fgResult_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCaisseOpt.MouseEnterCell
        Dim colIndex As Integer = fgCaisseOpt.MouseCol

        ' Over a store's header cell the tooltip shows its company name; in column 0, on any row,
        ' it shows the double-click hint.
        If fgCaisseOpt.MouseRow = 0 AndAlso colIndex >= 2 Then
            tTip.SetToolTip(Me.fgCaisseOpt, CStr(ttips(colIndex)))
        ElseIf colIndex = 0 Then
            tTip.SetToolTip(Me.fgCaisseOpt, My.Resources.TxtDoubleClickPourChangerTouteLaLigne)
        Else
            tTip.SetToolTip(Me.fgCaisseOpt, "")
        End If
    End Sub

    Private Sub fgResult_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCaisseOpt.MouseLeaveCell
        tTip.SetToolTip(Me.fgCaisseOpt, "")
    End Sub

    ''' <summary>
    ''' Double-clicking a label in column 0 sets every store on that row to the opposite of the
    ''' first store's value; if column 2 is ticked, the whole row is cleared, and otherwise the
    ''' whole row is ticked.
    ''' </summary>
    Private Sub fgCaisseOpt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgCaisseOpt.DoubleClick
        Dim colindex As Integer
        Dim val As Boolean

        If fgCaisseOpt.Col <> 0 OrElse fgCaisseOpt.Row < 1 Then
            Return
        End If

        val = CType(fgCaisseOpt(fgCaisseOpt.Row, 2), Boolean)
        For colindex = 2 To fgCaisseOpt.Cols.Count - 1
            fgCaisseOpt(fgCaisseOpt.Row, colindex) = Not val
        Next
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If ValidateData() Then
            SaveData()
        Else
            ' Setting None keeps the dialog open so the user can correct the VAT rates.
            DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub btBrowseImageDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowseImageDir.Click
        ' Starts the folder browser at the current path when one is entered.
        If tbImageDir.Text.Length Then
            fbImage.SelectedPath = tbImageDir.Text
        Else
            fbImage.SelectedPath = ""
        End If

        fbImage.ShowNewFolderButton = True
        fbImage.RootFolder = System.Environment.SpecialFolder.MyComputer
        fbImage.Description = My.Resources.SelectionnerLeRepertoireContenantLesImagesDesModeles
        If fbImage.ShowDialog() = DialogResult.OK Then
            tbImageDir.Text = fbImage.SelectedPath
        End If
    End Sub

    Private Sub btValidateLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btValidateLicense.Click
        Dim repBLC As Boolean

        ' When the new licence is accepted, it is compared with the old one for the resale-price
        ' right; a change saves everything and quits, because the tabs were built for the old
        ' right.
        If licenseMgr.ChangeLicense(tbLicense.Text.Trim) Then

            repBLC = False

            If gGlobalOptions.CanUsePR <> licenseMgr.CanUsePR Then
                repBLC = True
            End If

            gGlobalOptions.CanUsePR = licenseMgr.CanUsePR

            lblLicInfo.Text = licenseMgr.GetLicenseDesc

            ConfigurationManager.Write("AdminConfig", adminOpt)

            ' Saves the current option values without calling ValidateData first.
            SaveData()

            If repBLC Then
                SyvozaMessage.Show(My.Resources.TxtLeChangementDeLicenceNecessiteUnRedemarrageDeLApplication, My.Resources.TitleSyvozaAdministration, , MessageBoxIcon.Information)
                Application.Exit()
            End If
        Else
            lblLicInfo.Text = My.Resources.ErrorLaLicenceEntreeEstIncorrecteVeuillezLaSaisirANouveau
        End If
    End Sub

    Private Sub chkUseFidel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseFidel.CheckedChanged
        ' The loyalty formula and the share-between-stores option can only be edited while loyalty
        ' is enabled; frmOptions_Load sets the same state from the saved option.
        UcFormuleFidel1.Enabled = chkUseFidel.Checked
        chkShareFidelMag.Enabled = chkUseFidel.Checked
    End Sub

    Private Sub btAddCreditCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddCreditCard.Click
        AddCreditCard()
    End Sub

    Private Sub btAddTaux_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddTaux.Click
        AddTauxFidel()
    End Sub

    Private Sub btAddDevise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddDevise.Click
        AddDevise()
    End Sub

    Private Sub fgRemise_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgRemise.ValidateEdit
        If e.Col = 1 Then
            ' Blocks renaming a discount type in the grid to a reserved word, using the same trim
            ' and lowercase rule as AddRemise.
            If reservedMessages.Contains(Me.fgRemise.Editor.Text.Trim.ToLower()) Then
                e.Cancel = True
                SyvozaMessage.Show(My.Resources.ErrorMessageReserve, My.Resources.TxtErreur)
            End If
        End If
    End Sub

    Private Sub btAddTypeRemise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddTypeRemise.Click
        AddRemise()

    End Sub

    Private Sub lstCreditCard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstCreditCard.KeyDown
        If e.KeyCode = Keys.Delete Then
            RemoveCreditCard()
        End If
    End Sub

    Private Sub lstTauxFidelFixes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTauxFidelFixes.KeyDown
        If e.KeyCode = Keys.Delete Then
            RemoveTauxFidel()
        End If
    End Sub

    Private Sub chkUseEAN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseEAN.CheckedChanged
        ' The EAN id field can only be edited while supplier EAN codes are not used.
        tbIdCodeEAN.Enabled = Not chkUseEAN.Checked
    End Sub

    '-----------------------------------------------------------------------------
    'prix de revente
    'gestion des chks et boutons
    Private Sub chkPR1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPR1.CheckedChanged
        ' Each formula's edit button is enabled only while its checkbox is ticked; the five pairs
        ' follow the same pattern.
        btPR1.Enabled = chkPR1.Checked
    End Sub

    Private Sub btPR1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPR1.Click
        ChangePRFormula(1)
    End Sub

    Private Sub chkPR2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPR2.CheckedChanged
        btPR2.Enabled = chkPR2.Checked
    End Sub

    Private Sub btPR2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPR2.Click
        ChangePRFormula(2)
    End Sub

    Private Sub chkPR3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPR3.CheckedChanged
        btPR3.Enabled = chkPR3.Checked
    End Sub

    Private Sub btPR3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPR3.Click
        ChangePRFormula(3)
    End Sub

    Private Sub chkPR4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPR4.CheckedChanged
        btPR4.Enabled = chkPR4.Checked
    End Sub

    Private Sub btPR4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPR4.Click
        ChangePRFormula(4)
    End Sub

    Private Sub chkPR5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPR5.CheckedChanged
        btPR5.Enabled = chkPR5.Checked
    End Sub

    Private Sub btPR5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPR5.Click
        ChangePRFormula(5)
    End Sub
    '-----------------------------------------------------------------------------

    Private Sub DSPoste_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSPoste.BeforeFill
        ' Limits the workstation list to rows with no store id, so these are the workstations that
        ' become the grid's columns.
        e.Filter.Add(New C1.Data.FilterCondition(Me.DSPoste, Me.dvPoste.TableViewName, "idMag is NULL"))
    End Sub

    Protected Overrides Sub DisplayHelp()
        ' Chooses the help page from the selected tab's TabIndex; the resale tab has no page, so
        ' help does nothing there.
        Select Case dtOptions.SelectedTab.TabIndex
            Case dtpGeneral.TabIndex
                LaunchHelp(HelpPage.AdminOptionGeneral2010)

            Case dtpCaisses1.TabIndex
                LaunchHelp(HelpPage.AdminOptionCaisses1_2010)

            Case dtpCaisses2.TabIndex
                LaunchHelp(HelpPage.AdminOptionCaisses2_8_5)

            Case dtpCaisseAccess.TabIndex
                LaunchHelp(HelpPage.AdminOptionCaisseAccess)

            Case dtpPosteAccess.TabIndex
                LaunchHelp(HelpPage.AdminOptionPosteAccess)

            Case dtpLicence.TabIndex
                LaunchHelp(HelpPage.AdminOptionLicence)

            Case dtpRevente.TabIndex
        End Select
    End Sub

End Class
