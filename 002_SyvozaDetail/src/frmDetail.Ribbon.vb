' Sets up the main form's ribbon and answers its commands. RefreshMenu sets the tab captions and
' then hides or disables commands according to the global options, the number of stores and the
' station's rights. It calls CheckFournCat, which calls CheckClient, so that tabs are enabled only
' once the database holds categories and clients. The quick-access toolbar is saved to and read
' from the "QATConfig" setting as a list of numeric codes; InitQAT and SaveQAT must keep the same
' code-to-button table. A background worker checks the age and drive of the last full database
' backup and warns the user. The handler region opens the modal forms behind each ribbon button.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading.Thread
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slStVt
Imports Syvoza.slStock
Imports Syvoza.slSQL
Imports Syvoza.slCaisse
Imports Syvoza.Detail.dtCateg
Imports Syvoza.slFidele
Imports Syvoza.slConfigMgr
Imports C1.Win.C1Ribbon

Partial Public Class frmDetail
    Inherits frmMain


    ''' <summary>
    ''' Rebuilds the ribbon state. CheckFournCat runs after the option and store checks, and the JPO
    ''' block runs last, so the JPO restrictions are applied on top of whatever the earlier steps
    ''' enabled.
    ''' </summary>
    Private Sub RefreshMenu()
        SetTitle()

        ' Each tab caption puts its keyboard shortcut on a second line, for example "Fiches" then
        ' "(F2)".
        rbTabFiches.Text = My.Resources.ButtonFiches & vbCrLf & "(F2)"
        rbTabFourn.Text = My.Resources.ButtonPieces & vbCrLf & "(F3)"
        rbTabInterne.Text = My.Resources.ButtonInternes & vbCrLf & "(F4)"
        rbTabGC.Text = My.Resources.ButtonClients & vbCrLf & "(F11)"
        rbTabStocks.Text = My.Resources.ButtonStocks & vbCrLf & "(F5)"
        rbTabCaisses.Text = My.Resources.ButtonCaisses & vbCrLf & "(F6)"
        rbTabStats.Text = My.Resources.ButtonStats & vbCrLf & "(F7)"
        rbTabEtiq.Text = My.Resources.ButtonEtiq & vbCrLf & "(F8)"
        rbTabFidel.Text = My.Resources.ButtonFidelite & vbCrLf & "(F9)"
        rbTabTools.Text = My.Resources.ButtonOutils & vbCrLf & "(F12)"

        Select Case gAccessRights.GetLevel
            Case AccessLevel.Both
            Case AccessLevel.PrimaryOnly
            Case AccessLevel.SecondaryOnly
            Case AccessLevel.NoAccess
        End Select

        ' With CanUsePR on, the commercial stock distribution commands are hidden. Otherwise the
        ' client and commercial-management entries are hidden instead, so the two sets are never
        ' shown together.
        If gGlobalOptions.CanUsePR Then
            cmd_StockComConsultDetail.Visible = False
            cmd_StockComRepart.Visible = False
            cmd_StockComRepartMag.Visible = False
        Else
            cmd_FicheClient.Visible = False
            rbTabGC.Visible = False
            cmd_MenuStockComClient.Visible = False
            cmd_MenuStockComFourn.Visible = False
            cmd_ConsBCInterneGroupe.Visible = False
        End If

        If CType(gMagSelector, cBaseElemSel).ElemCount = 1 Then
            ' Mono magasin, on masque invalide toutes les rétros
            rbGrpInterneCommande.Enabled = False
            cmd_SaisieRetroManuel.Enabled = False
            cmd_SaisieRetroCB.Enabled = False
            cmd_SaisieRetroBCI.Enabled = False
            cmd_SaisieLivrRetro.Enabled = False
        End If

        CheckFournCat()

        ' Stations holding the JPO right lose the master-data tab and the stock order, threshold,
        ' inventory and history groups. CheckFournCat also reads this right, so JPO stations keep
        ' the supplier and internal tabs disabled too.
        If gAdminOptMgr.HasRight(PosteAccess.JPO) Then
            rbTabFiches.Enabled = False
            rbGrpStockComm.Enabled = False
            rbGrpStockSeuil.Enabled = False
            rbGrpStockInvent.Enabled = False
            rbGrpStockHistorique.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the tabs that need data, using the number of categories returned by the
    ''' CountFournCat procedure. It ends by calling CheckClient, which reads the rbTabFourn state
    ''' set here.
    ''' </summary>
    Private Sub CheckFournCat()
        Try
            Dim nbCateg As Integer = SqlUtils.ExecReturnProc("CountFournCat", "count", 0)
            ' bHasFourn is True only when at least one category exists and the station lacks the
            ' JPO right. For example, nbCateg = 3 with no JPO gives If(...) = 1, and CBool(1) =
            ' True. nbCateg = 0 gives 0, so False.
            Dim bHasFourn As Boolean = CBool(If(nbCateg = 0 OrElse gAdminOptMgr.HasRight(PosteAccess.JPO), 0, 1))

            rbTabFourn.Enabled = bHasFourn
            rbTabInterne.Enabled = bHasFourn
            cmd_EtiqEdit.Enabled = bHasFourn
            ' These tabs depend only on categories existing, whatever the JPO right.
            rbTabStats.Enabled = nbCateg <> 0
            rbTabCaisses.Enabled = nbCateg <> 0
            rbTabStocks.Enabled = nbCateg <> 0
            rbTabEtiq.Enabled = nbCateg <> 0
            cmd_FicheModel.Enabled = nbCateg <> 0

            ' If the count query or CheckClient throws, the Catch leaves whatever states were
            ' already set and returns quietly.
            CheckClient()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables the clients tab when clients exist and the depot rule passes. The tooltip tells the
    ''' user why the tab stays disabled when CanUsePR is set but no depot is configured.
    ''' </summary>
    Private Sub CheckClient()
        Try
            Dim nbClient As Integer = SqlUtils.ExecReturnProc("CountClient", "count", 0)
            If nbClient = 0 Then
                rbTabGC.Enabled = False
            Else
                If gGlobalOptions.CanUsePR AndAlso gGlobalOptions.IdDepot = 0 Then
                    rbTabGC.Enabled = False
                    rbTabGC.ToolTip = My.Resources.TxtVousDevezConfigurerUnDepotDansSyvozaAdministration
                Else
                    ' Follows the supplier tab, so the clients tab is blocked by the same category
                    ' and JPO conditions. This is why CheckClient must run after CheckFournCat has
                    ' set rbTabFourn.
                    rbTabGC.Enabled = rbTabFourn.Enabled
                    rbTabGC.ToolTip = My.Resources.TxtGestionDesPiecesClientsGestionCommerciale
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables the label commands only when a default label of the matching kind exists. Preview
    ''' also needs the station's product label format to be Roll.
    ''' </summary>
    Private Sub CheckEtiq()
        cmd_EtiqPrint.Enabled = slEtiq.Utils.HasDefaultEtiq(slEtiq.typeEtiqEnum.Matricielle)
        cmd_EtiqPreview.Enabled = cmd_EtiqPrint.Enabled AndAlso slBase.defs.MyPoste.TypeFormatEtiqProduct = TypeFormatEtiq.Roll
        rbGrpFidelPrint.Enabled = slEtiq.Utils.HasDefaultEtiq(slEtiq.typeEtiqEnum.Fidelite)
        ' The new-card print and card view commands follow the loyalty print group's state.
        cmd_FidelNouvelPrint.Enabled = rbGrpFidelPrint.Enabled
        cmd_FidelNouvelVisuCartes.Enabled = rbGrpFidelPrint.Enabled
    End Sub

    ''' <summary>
    ''' After the base class has added the extended-module tabs, tab images are removed when there
    ''' are more than 10 tabs on a screen narrower than 1280 pixels. For example, 11 tabs at 1024
    ''' wide leave only the text, so the tabs fit. At 10 tabs or at 1280 pixels and wider, the
    ''' images stay.
    ''' </summary>
    Protected Overrides Sub LoadExtendedModules(ByVal myRibbon As C1.Win.C1Ribbon.C1Ribbon)
        MyBase.LoadExtendedModules(myRibbon)

        If C1Ribbon1.Tabs.Count > 10 AndAlso My.Computer.Screen.Bounds.Width < 1280 Then
            For Each tab As RibbonTab In C1Ribbon1.Tabs
                tab.Image = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the quick-access toolbar. With no saved setting it uses a default of four items.
    ''' Otherwise it clears the toolbar and adds one item per code in the string.
    ''' </summary>
    Private Sub InitQAT()
        Try
            Dim sConfig As String = ConfigurationManager.Read("QATConfig")
            If sConfig Is Nothing OrElse sConfig.Length = 0 Then
                ' Initialisation du QAT
                RibbonQat1.Items.Add(cmd_ConsOperations)
                RibbonQat1.Items.Add(cmd_ToolsConfig)
                RibbonQat1.Items.Add(cmd_HelpContents)
                RibbonQat1.Items.Add(RibbonSeparator1)
            Else
                ' Lecture du QAT d'après l'ini
                RibbonQat1.Items.ClearAndDisposeItems()

                ' Codes are read in order, so "1;0;3" gives Operations, a separator, then Help.
                ' Numbers with no matching Case are ignored. A code that is not a number makes
                ' CInt throw, so the remaining codes are skipped and only the items added before
                ' it stay.
                Dim Etape() As String = sConfig.Split(";")
                For Each sQat As String In Etape
                    Select Case CInt(sQat)
                        Case 0
                            RibbonQat1.Items.Add(RibbonSeparator1)
                        Case 1
                            RibbonQat1.Items.Add(cmd_ConsOperations)
                        Case 2
                            RibbonQat1.Items.Add(cmd_ToolsConfig)
                        Case 3
                            RibbonQat1.Items.Add(cmd_HelpContents)
                        Case 4
                            RibbonQat1.Items.Add(mnuOptTeamViewer)
                        Case 5
                            RibbonQat1.Items.Add(cmd_StockConsultDetail)
                        Case 6
                            RibbonQat1.Items.Add(cmd_CaisseRech)
                        Case 7
                            RibbonQat1.Items.Add(cmd_CaisseTB)
                        Case 8
                            RibbonQat1.Items.Add(cmd_ToolsMail)
                        Case 9
                            RibbonQat1.Items.Add(cmd_ToolsNewMail)
                    End Select
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current quick-access items back to "QATConfig", joined with ";", using the same
    ''' codes that InitQAT reads. Items with no code here are left out of the saved string and will
    ''' not come back on the next load.
    ''' </summary>
    Private Sub SaveQAT()
        Dim sQAT As New cStringSeparator(";")
        Try
            For Each item As RibbonItem In RibbonQat1.Items
                Select Case item
                    Case RibbonSeparator1
                        sQAT.AddElement(0)
                    Case cmd_ConsOperations
                        sQAT.AddElement(1)
                    Case cmd_ToolsConfig
                        sQAT.AddElement(2)
                    Case cmd_HelpContents
                        sQAT.AddElement(3)
                    Case mnuOptTeamViewer
                        sQAT.AddElement(4)
                    Case cmd_StockConsultDetail
                        sQAT.AddElement(5)
                    Case cmd_CaisseRech
                        sQAT.AddElement(6)
                    Case cmd_CaisseTB
                        sQAT.AddElement(7)
                    Case cmd_ToolsMail
                        sQAT.AddElement(8)
                    Case cmd_ToolsNewMail
                        sQAT.AddElement(9)
                End Select
            Next

            ' Any failure while building or writing the string ends in the Catch, and the previous
            ' setting stays in place.
            ConfigurationManager.Write("QATConfig", sQAT.Build)

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Opens the default-label chooser for the given label kind. Retry opens the label editor. OK
    ''' re-runs CheckEtiq so the print buttons reflect the new default. Abort and Cancel change
    ''' nothing.
    ''' </summary>
    Private Sub EtiqSelectDefault(ByVal [type] As slEtiq.typeEtiqEnum)
        Using frmEtiqDefault As New slEtiq.frmDefaultEtiq
            Select Case frmEtiqDefault.ShowDialog([type])
                Case System.Windows.Forms.DialogResult.Retry
                    LaunchEtiqEditor()
                Case System.Windows.Forms.DialogResult.Abort
                Case System.Windows.Forms.DialogResult.Cancel
                Case System.Windows.Forms.DialogResult.OK
                    CheckEtiq()
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Saves the user's product and model filters as XML and then touches lastCxFile. The Data
    ''' folder under the startup path is created first, in case the saves write there.
    ''' </summary>
    Protected Overrides Sub SaveDBDataThread()
        Try
            If Not Directory.Exists(Application.StartupPath() & "\Data") Then
                Directory.CreateDirectory(Application.StartupPath() & "\Data")
            End If
            ' Panier
            Dim ProdFilter As New slStVt.ucProdFilter(Nothing)
            ProdFilter.SaveXML()
            ProdFilter = Nothing

            ' Modèles filter
            Dim BonModFilter As New slBons.ucModelFilter2
            BonModFilter.SaveXML()
            BonModFilter = Nothing

            ' File.Create creates or empties the marker file and returns an open stream. Dispose
            ' closes the stream at once so the file is not left locked. This line only runs when
            ' both XML saves succeeded.
            File.Create(lastCxFile).Dispose()
        Catch ex As Exception
            ' Erreur de synchro
            SyvozaMessage.Show(My.Resources.TxtLaSynchronisationDesDonneesAEchoue, slBase.Utils.GetFullExceptionText(ex), My.Resources.TitleErreurDeSynchro, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on failure, so StopSync is always called once the thread ends,
            ' even after the error message.
            StopSync()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the three style toggles. The sender's ID picks the style. The style is stored for
    ''' the station and in the global default, then SetVisualStyle applies it.
    ''' </summary>
    Private Sub StyleButton_Click(sender As Object, e As EventArgs) Handles Office2007BlackStyleButton.Click, Office2007BlueStyleButton.Click, Office2007SilverStyleButton.Click
        Dim RibbonStyle As RibbonToggleButton = DirectCast(sender, RibbonToggleButton)
        Select Case RibbonStyle.ID
            Case "Office2007BlueStyleButton"
                VisualStyle = VisualStyle.Office2007Blue
            Case "Office2007SilverStyleButton"
                VisualStyle = VisualStyle.Office2007Silver
            Case "Office2007BlackStyleButton"
                VisualStyle = VisualStyle.Office2007Black
        End Select
        MyPoste.GlobalVisualStyle = Me.VisualStyle

        slBase.defs.gVisualStyle = Me.VisualStyle

        SetVisualStyle()
    End Sub

    ''' <summary>
    ''' Keeps the pressed toggle in step with the style, whichever way the style was changed.
    ''' </summary>
    Private Sub c1Ribbon1_VisualStyleChanged(sender As Object, e As EventArgs) Handles C1Ribbon1.VisualStyleChanged
        UpdateRibbonStyleMenuCheckMark()
    End Sub

    ''' <summary>
    ''' Presses only the toggle that matches the current style. With any other style, the toggles
    ''' stay as they were.
    ''' </summary>
    Private Sub UpdateRibbonStyleMenuCheckMark()
        Select Case VisualStyle
            Case VisualStyle.Office2007Blue
                Office2007BlueStyleButton.Pressed = True
            Case VisualStyle.Office2007Silver
                Office2007SilverStyleButton.Pressed = True
            Case VisualStyle.Office2007Black
                Office2007BlackStyleButton.Pressed = True
        End Select
    End Sub

    ''' <summary>
    ''' Starts the backup check off the UI thread. BackgroundWorker.RunWorkerAsync throws
    ''' InvalidOperationException if the worker is still busy from an earlier call.
    ''' </summary>
    Private Sub CheckBackup()
        backupBackgroundWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Reports a result the completion handler tells apart: a Date when the last full backup is
    ''' more than a day old, False when the backup file sits on the application's drive, and Nothing
    ''' when neither applies.
    ''' </summary>
    Private Sub backupBackgroundWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles backupBackgroundWorker.DoWork
        Dim oCnx As New cSQLServerMgr
        oCnx.SetServer(slConnect.defs.gDBConfigMgr.server, slConnect.defs.gDBConfigMgr.UserName)
        Dim oLastBackup As Date = oCnx.LastDataBackupDate(slConnect.defs.gDBConfigMgr.database)
        ' For example, a last backup two days ago gives AddDays(1) = yesterday, which is still
        ' before Now, so that date is returned and the drive check is skipped.
        If oLastBackup.AddDays(1) < [Now] Then
            e.Result = oLastBackup
            Return
        End If
        oCnx = Nothing

        ' Finds the device path of the most recent full ('D'), non-copy-only backup of the current
        ' database, using the msdb history tables. Single quotes in the database name are doubled
        ' so the name stays a valid string literal.
        Dim lastbackuppath As String = "SELECT physical_device_name FROM msdb.dbo.backupmediafamily F inner join msdb.dbo.backupset backupset_outer on F.media_set_id = backupset_outer.media_set_id WHERE backupset_outer.database_name = '" & Replace(slConnect.defs.gDBConfigMgr.database, "'", "''") & "' " &
"AND backupset_outer.type = 'D' " &
"AND backupset_outer.backup_start_date = " &
            "(SELECT MAX(backupset_inner.backup_start_date)  " &
            "FROM msdb.dbo.backupset backupset_inner  " &
            "WHERE(backupset_inner.database_name = backupset_outer.database_name)  " &
            "    AND backupset_inner.type = backupset_outer.type  " &
            "     AND backupset_inner.is_copy_only = 0 ) " &
            "AND backupset_outer.is_copy_only = 0"

        Dim oBackupPath As String = SqlUtils.GetStringFromBase(lastbackuppath)
        ' Compares only the first character, the drive letter, without regard to case. With the
        ' application in "C:\App" and a backup at "c:\Backup\x.bak", both start with "c", so the
        ' result is False.
        If oBackupPath.ToLower.StartsWith(Application.StartupPath.ToLower.Chars(0)) Then
            e.Result = False
            Return
        End If

        e.Result = Nothing
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The splash screen is hidden before any message so that the dialog is
    ''' not hidden behind it. With a Nothing result, no message is shown and the splash stays.
    ''' </summary>
    Private Sub backupBackgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles backupBackgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            HideSplashScreen()
            SyvozaMessage.Show(e.Error.Message, slBase.Utils.GetFullExceptionText(e.Error), My.Resources.TitleSauvegardeDeLaBase, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Not e.Result Is Nothing Then
            HideSplashScreen()
            ' A Boolean False turns into the text "False". Any other non-Nothing result is the
            ' backup date, which is placed into the format string.
            If e.Result.ToString = "False" Then
                ' Backup sur disque local
                SyvozaMessage.Show(My.Resources.TxtAttentionLaSauvegardeDeLaBaseSEffectueSurLeDisqueLocal, My.Resources.TxtContactezVotreAdministrateurPourModifierLesOptionsDe, My.Resources.TitleSauvegardeDeLaBase)
            Else
                ' Pas de backup sur le server
                SyvozaMessage.Show(String.Format(My.Resources.TxtAttentionIlNYAPasEuDeSauvegardeDeLaBaseDepuisLe0DdMM, e.Result), My.Resources.ContactezVotreAdministrateurPourVerifiezLeStatusDeDalroNex, My.Resources.TitleSauvegardeDeLaBase)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tells which of the two top panels is under the mouse. The cursor is converted to
    ''' TableLayoutPanel1 client coordinates to compare it with the panels' Bounds. It returns None
    ''' when the cursor is outside both panels or when the panel under it is busy.
    ''' </summary>
    Private Function ValidateControl() As PanelPosition
        ' declare a variable and set it to mouse postion values
        Dim ptMouse As Point = TableLayoutPanel1.PointToClient(MousePosition)

        ' check the source checking the rectangle
        If (pnlTopLeft.Bounds.Contains(ptMouse)) Then
            Dim targetPanel As PanelPosition = PanelPosition.TopLeft

            If panelList(targetPanel).IsBusy Then
                ' déjà utilise, pas touche
                Return PanelPosition.None
            End If
            Return targetPanel

            ' check the target checking the rectangle
        ElseIf pnlTopRight.Bounds.Contains(ptMouse) Then
            Dim targetPanel As PanelPosition = PanelPosition.TopRight

            If panelList(targetPanel).IsBusy Then
                ' déjà utilise, pas touche
                Return PanelPosition.None
            End If
            Return targetPanel
        End If
        Return PanelPosition.None
    End Function

#Region "Handler"
    ''' <summary>
    ''' Re-runs CheckFournCat after the category list closes, so tabs blocked for lack of categories
    ''' can become enabled without a restart.
    ''' </summary>
    Private Sub cmd_FicheCat_Click(sender As Object, e As EventArgs) Handles cmd_FicheCat.Click
        Using frmCatList As New frmCatList
            frmCatList.ShowDialog()
            CheckFournCat()
        End Using
    End Sub

    Private Sub cmd_FicheGammes_Click(sender As Object, e As EventArgs) Handles cmd_FicheGammes.Click
        Using fiche As New frmGamList
            fiche.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_FicheGrilles_Click(sender As Object, e As EventArgs) Handles cmd_FicheGrilles.Click
        Using fiche As New frmGriList
            fiche.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The categories are checked again only after OK, and only while the stocks tab is still
    ''' disabled; once it is enabled, nothing changes.
    ''' </summary>
    Private Sub cmd_FicheFourn_Click(sender As Object, e As EventArgs) Handles cmd_FicheFourn.Click
        Using fiche As New frmFourn
            If fiche.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If rbTabStocks.Enabled = False Then CheckFournCat()
            End If

        End Using
    End Sub

    ''' <summary>
    ''' On OK, the clients tab is checked again when disabled. The global client and client-store
    ''' selectors are then disposed and recreated so that later lookups reflect the edited client
    ''' data.
    ''' </summary>
    Private Sub cmd_FicheClient_Click(sender As Object, e As EventArgs) Handles cmd_FicheClient.Click
        Using fiche As New dtCateg.frmClient
            If fiche.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If rbTabGC.Enabled = False Then CheckClient()

                CType(gClientSelector, cBaseElemSel).Dispose()
                CType(gCliMagSelector, cBaseElemSel).Dispose()
                gClientSelector = New cClientSel
                gCliMagSelector = New cCliMagSel
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A Retry result from the model form starts a data sync.
    ''' </summary>
    Private Sub cmd_FicheModel_Click(sender As Object, e As EventArgs) Handles cmd_FicheModel.Click
        Using fiche As New slBons.frmMod
            If fiche.ShowDialog() = System.Windows.Forms.DialogResult.Retry Then
                SyncData()
            End If
        End Using
    End Sub

    Private Sub cmd_FicheArtSpec_Click(sender As Object, e As EventArgs) Handles cmd_FicheArtSpec.Click
        Using fiche As New slCaisse.frmRechArtSpec
            fiche.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_ConsBC_Click(sender As Object, e As EventArgs) Handles cmd_ConsBC.Click
        Using Rech As New slBons.frmRechBC
            Rech.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_SaisieCommandeModele_Click(sender As Object, e As EventArgs) Handles cmd_SaisieCommandeModele.Click
        Using frm As New slBons.frmCommande
            frm.ShowDialog(TypeBon.Modele)
        End Using
    End Sub

    Private Sub cmd_SaisieCommandeCB_Click(sender As Object, e As EventArgs) Handles cmd_SaisieCommandeCB.Click
        Using frm As New slBons.frmSaisieCB
            frm.ShowDialog(TypeBon.Modele)
        End Using
    End Sub

    Private Sub cmd_ConsBLBR_Click(sender As Object, e As EventArgs) Handles cmd_ConsBL.Click
        Using Rech As New slBons.frmRechBL
            Rech.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_SaisieLivrManuel_Click(sender As Object, e As EventArgs) Handles cmd_SaisieLivrManuel.Click
        Using frm As New slBons.frmCommande
            frm.ShowDialog(TypeBon.Livraison)
        End Using
    End Sub

    Private Sub cmd_SaisieLivrCB_Click(sender As Object, e As EventArgs) Handles cmd_SaisieLivrCB.Click
        Using frm As New slBons.frmSaisieCB
            frm.ShowDialog(TypeBon.Livraison)
        End Using
    End Sub

    ''' <summary>
    ''' SetModeSaisie is called before ShowDialog so that the order search opens in entry mode, for
    ''' creating a delivery from an order.
    ''' </summary>
    Private Sub cmd_SaisieLivrBC_Click(sender As Object, e As EventArgs) Handles cmd_SaisieLivrBC.Click
        Using Rech As New slBons.frmRechBC
            Rech.SetModeSaisie()
            Rech.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_SaisieRetourManuel_Click(sender As Object, e As EventArgs) Handles cmd_SaisieRetourManuel.Click
        Using frm As New slBons.frmCommande
            frm.ShowDialog(TypeBon.Retour)
        End Using
    End Sub

    Private Sub cmd_SaisieRetourCB_Click(sender As Object, e As EventArgs) Handles cmd_SaisieRetourCB.Click
        Using frm As New slBons.frmSaisieCB
            frm.ShowDialog(TypeBon.Retour)
        End Using
    End Sub

    Private Sub cmd_ConsFactAvoir_Click(sender As Object, e As EventArgs) Handles cmd_ConsFact.Click
        Using fiche As New dtBons2.frmRechFA
            fiche.ShowDialog()
        End Using
    End Sub

    Private Sub mniFactSBL_Click(sender As Object, e As EventArgs) Handles cmd_SaisieFactSBL.Click
        Using frm As New dtBons2.frmSaisieFact
            frm.ShowDialog(TypeBon.Facture)
        End Using
    End Sub

    Private Sub mniFactBL_Click(sender As Object, e As EventArgs) Handles cmd_SaisieFactBL.Click
        Using fiche As New dtBons2.frmRechBLFact
            fiche.ShowDialog(TypeBonLivraison.FactFrmBL)
        End Using
    End Sub

    Private Sub mniAvoir_Click(sender As Object, e As EventArgs) Handles cmd_SaisieAvoir.Click
        Using fiche As New dtBons2.frmRechBLFact
            fiche.ShowDialog(TypeBonLivraison.Avoir)
        End Using
    End Sub

    ''' <summary>
    ''' Clicking the atypical entry opens its drop-down of four document kinds instead of running a
    ''' command.
    ''' </summary>
    Private Sub mnu_SaisieBonAtyp_Click(sender As Object, e As EventArgs) Handles mnu_SaisieBonAtyp.Click
        mnu_SaisieBonAtyp.DroppedDown = True
    End Sub

    ''' <summary>
    ''' The four atypical handlers open the same form and differ only in the document type passed to
    ''' ShowDialog.
    ''' </summary>
    Private Sub mniAtyLivr_Click(sender As Object, e As EventArgs) Handles cmd_SaisieAtypLivr.Click
        Using frm As New dtBons2.frmAtypique
            frm.ShowDialog(TypeBon.Livraison)
        End Using
    End Sub

    Private Sub mniAtyRetour_Click(sender As Object, e As EventArgs) Handles cmd_SaisieAtypRetour.Click
        Using frm As New dtBons2.frmAtypique
            frm.ShowDialog(TypeBon.Retour)
        End Using
    End Sub

    Private Sub mniAtyFact_Click(sender As Object, e As EventArgs) Handles cmd_SaisieAtypFact.Click
        Using frm As New dtBons2.frmAtypique
            frm.ShowDialog(TypeBon.Facture)
        End Using
    End Sub

    Private Sub mniAtyAvoir_Click(sender As Object, e As EventArgs) Handles cmd_SaisieAtypAvoir.Click
        Using frm As New dtBons2.frmAtypique
            frm.ShowDialog(TypeBon.Avoir)
        End Using
    End Sub

    Private Sub cmd_Echeancier_Click(sender As Object, e As EventArgs) Handles cmd_ConsEcheancier.Click
        Using frm As New dtBons2.frmEchFourn
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_SaisieCommandeRetroManuel_Click(sender As Object, e As EventArgs) Handles cmd_SaisieCommandeRetroManuel.Click
        Using frm As New slBons.frmCommande
            frm.ShowDialog(TypeBon.InterRetro)
        End Using
    End Sub

    Private Sub cmd_SaisieCommandeRetroCB_Click(sender As Object, e As EventArgs) Handles cmd_SaisieCommandeRetroCB.Click
        Using frm As New slBons.frmSaisieCB
            frm.ShowDialog(TypeBon.InterRetro)
        End Using
    End Sub

    Private Sub cmd_ConsBCInterne_Click(sender As Object, e As EventArgs) Handles cmd_ConsBCInterne.Click
        Using Rech As New slBons.frmRechBCInterne
            Rech.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_ConsBCInterneGroupe_Click(sender As Object, e As EventArgs) Handles cmd_ConsBCInterneGroupe.Click
        Using Rech As New slBons.frmRechBCIG
            Rech.ShowDialog()
        End Using
    End Sub

    Private Sub cmd_SaisieRetroManuel_Click(sender As Object, e As EventArgs) Handles cmd_SaisieRetroManuel.Click
        Using frm As New slBons.frmCommande
            frm.ShowDialog(TypeBon.InterCommande)
        End Using
    End Sub

    Private Sub cmd_SaisieRetroCB_Click(sender As Object, e As EventArgs) Handles cmd_SaisieRetroCB.Click
        Using frm As New slBons.frmSaisieCB
            frm.ShowDialog(TypeBon.InterCommande)
        End Using
    End Sub

    ''' <summary>
    ''' The internal order search is opened in entry mode, like the delivery-from-order command
    ''' above.
    ''' </summary>
    Private Sub cmd_SaisieRetroBCI_Click(sender As Object, e As EventArgs) Handles cmd_SaisieRetroBCI.Click
        Using Rech As New slBons.frmRechBCInterne
            Rech.SetModeSaisie()
            Rech.ShowDialog()
        End Using
    End Sub

#End Region


End Class
