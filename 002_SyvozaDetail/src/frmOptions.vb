' Runs a modal options dialog in one of two modes, chosen by whether the current workstation
' already has a non-zero PosteId. In assignment mode only the workstation tab is shown; otherwise
' the application, extended and sync tabs are filled from MyPoste. ShowDialog must run first,
' because it loads DSPoste and the controls that SaveOptions later reads back when OK is clicked.
' Saving writes only the visible tabs and stores them through defs.gDetailOptMgr. Changing the
' workstation marks the row assigned in the database and then exits the application.
Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slConnect

Public Class frmOptions
    Inherits slBase.frmBaseDlg

    ''' <summary>
    ''' Set only when SaveOptions assigns a different workstation; it triggers the disconnect and
    ''' application exit at the end of the save.
    ''' </summary>
    Private mustReboot As Boolean = False

    ''' <summary>
    ''' Lets the caller read the checkbox after the dialog has closed.
    ''' </summary>
    ReadOnly Property MustUpdateData() As Boolean
        Get
            Return chkUpdateData.Checked
        End Get
    End Property

    ReadOnly Property MustUpdateImages() As Boolean
        Get
            Return ChkUpdateImages.Checked
        End Get
    End Property

    ''' <summary>
    ''' Hides the base ShowDialog so controls are filled before display; it can return Cancel
    ''' without ever showing the form.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        SetIcon(My.Resources.Options_16)

        slCommun.Utils.SetTabVisualStyle(dtOptions)

        dvPoste.Sort = "description"
        ' The Fill goes through DSPoste_BeforeFill, so only rows whose idMag is NULL are loaded.
        DSPoste.Fill()

        cbPoste.DisplayMember = "description"
        cbPoste.ValueMember = "id"
        cbPoste.DataSource = dvPoste

        ' PosteId is used as a Boolean: any non-zero id counts as already assigned, and zero
        ' selects assignment mode.
        If MyPoste.PosteId Then
            ' The blank entry has value 0, and the query excludes id 0, so a saved DefaultCrit of
            ' 0 selects this blank item.
            cbCrit.Items.Add(New slBase.cListItem(" ", 0))
            SqlUtils.FillComboBox(cbCrit, "select id, nom from critere  WITH (nolock) where id <> 0 order by nom")
            cbCrit.SelectedValue = MyPoste.DefaultCrit

            If Not gGlobalOptions.CanUsePR Then
                chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.Visible = False
            Else
                chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.Checked = MyPoste.EnterPReventeOnNewArt
            End If

            chkShowEAN.Checked = MyPoste.ShowEAN

            cbPoste.SelectedValue = MyPoste.PosteId

            ' The workstation selector is hidden once a workstation is assigned, so a normal
            ' options session can't reassign it.
            tpPoste.TabVisible = False

            lblBackColor.BackColor = Color.FromArgb(MyPoste.MainWindowBackColor)

            tbImageDir.Text = MyPoste.ImageDirectory

            ' An empty per-workstation inventory format falls back to the global one; whatever the
            ' control returns is saved back per workstation.
            If MyPoste.FormatInventaire = "" Then
                UcFormatInventaire1.Initialize(gGlobalOptions.FormatInventaire)
            Else
                UcFormatInventaire1.Initialize(MyPoste.FormatInventaire)
            End If

            ' Distant workstations hide the image group, and local ones hide the sync tab, so each
            ' sees only one of the two.
            If MyPoste.IsDistant Then gbImages.Visible = False Else tpSync.TabVisible = False

            dtOptions.SelectedTab = tpApps

            chkPrintPreview.Checked = MyPoste.DispPrintPrev
            chkUsePreformatedPaper.Checked = MyPoste.UsePreformatedPaper
            chkHidePrintFourn.Checked = MyPoste.HideFournOnPrint
            tbEmail.Text = MyPoste.MailSender
            tbSMTP.Text = MyPoste.SMTPServer

            ' The radio pair mirrors one Boolean: True checks "do not load", and SaveOptions
            ' writes back rbFilterDoNotLoad.Checked.
            If MyPoste.LoadSimpleProductFilter Then
                rbFilterDoNotLoad.Checked = True
            Else
                rbFilterLoadAll.Checked = True
            End If

        Else

            If Not gMasterMode Then
                ' The filter is used only to count unassigned rows; it is cleared again below so
                ' the combo lists every workstation. In master mode the check is skipped entirely.
                dvPoste.RowFilter = "assigned=0"
                If dvPoste.Count = 0 Then
                    SyvozaMessage.Show(My.Resources.TxtAucunNouveauPosteDeTravailNePeutEtreAssigne, _
                                       My.Resources.TxtUtilisezLApplicationDAdministrationSurLeServeurAfin, _
                                       My.Resources.TitleAssignementDePoste, _
                                       slBase.SyvozaMessageBoxButtons.OK, _
                                       MessageBoxIcon.Error)

                    ' Returning here means the form is never shown, so SaveOptions can't run.
                    Return DialogResult.Cancel
                End If
            End If

            dvPoste.RowFilter = ""

            tpApps.TabVisible = False
            tpSync.TabVisible = False
            tpExtended.TabVisible = False

            ActiveControl = cbPoste

            StartPosition = FormStartPosition.CenterScreen

        End If

        slStVt.Utils.DisplayStyle = Nothing

        Return MyBase.ShowDialog()
    End Function

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillShortcutList()
    End Sub

    Private Sub SaveOptions()

        ' Captured before re-sorting, because changing the sort can move the combo's current row.
        Dim posteSelected As Integer = cbPoste.SelectedValue

        ' DataView.Find searches on the sort key, so sorting by id is required before the Find
        ' calls below. The selection is then restored to the captured id.
        dvPoste.Sort = "id"
        cbPoste.SelectedValue = posteSelected

        ' Picking the workstation already held by this machine passes. Another machine's
        ' workstation needs confirmation in master mode and is refused otherwise.
        If dvPoste.Item(dvPoste.Find(posteSelected))("assigned") AndAlso posteSelected <> defs.gDetailOptMgr.PosteId Then

            If gMasterMode Then
                If SyvozaMessage.Show(My.Resources.TxtCePosteDeTravailEstDejaAssigneAUneAutreMachine, _
                                      My.Resources.TxtConfirmezLAttribution, _
                                      My.Resources.TitleAttention, _
                                      SyvozaMessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Question) = DialogResult.No _
                Then
                    ' Resetting DialogResult keeps the dialog open so the user can pick again;
                    ' nothing has been saved yet.
                    DialogResult = DialogResult.None
                    Exit Sub
                End If
            Else
                SyvozaMessage.Show(My.Resources.TxtCePosteDeTravailEstDejaAssigneAUneAutreMachine, _
                                   My.Resources.TxtSelectionnezUnAutrePoste, _
                                   My.Resources.TitleErreurDeSelection, _
                                   slBase.SyvozaMessageBoxButtons.OK, _
                                   MessageBoxIcon.Error)

                DialogResult = DialogResult.None
                Exit Sub
            End If
        End If

        If defs.gDetailOptMgr.PosteId <> posteSelected Then

            If defs.gDetailOptMgr.PosteId Then
                ' Any failure while clearing the previous row's flag is ignored, so a previous
                ' workstation missing from the view doesn't block the new assignment.
                Try : dvPoste.Item(dvPoste.Find(defs.gDetailOptMgr.PosteId))("assigned") = False : Catch ex As Exception : End Try
            End If

            defs.gDetailOptMgr.PosteId = posteSelected

            dvPoste.Item(dvPoste.Find(posteSelected))("assigned") = True
            ' Commits the pending edit on the bound view before Update pushes the changed assigned
            ' flags to the database.
            BindingContext(dvPoste).EndCurrentEdit()

            DSPoste.Update()

            mustReboot = True
        End If

        ' Hidden tabs are not saved, so first assignment leaves those preferences untouched.
        If tpApps.TabVisible Then

            ' The directory must exist only for local workstations, where the image group is
            ' visible. A missing path aborts the whole save before any preference is written.
            If Not MyPoste.IsDistant AndAlso Not System.IO.Directory.Exists(tbImageDir.Text) Then
                SyvozaMessage.Show(String.Format(My.Resources.TxtFormatLeRepertoireDeStockageDesImages0EstIntrouvableVeuillez, tbImageDir.Text), _
                                   My.Resources.TitleErreurDAcces, _
                                   slBase.SyvozaMessageBoxButtons.OK, _
                                   MessageBoxIcon.Warning)
                DialogResult = DialogResult.None
                Exit Sub
            End If

            MyPoste.DispPrintPrev = chkPrintPreview.Checked
            MyPoste.UsePreformatedPaper = chkUsePreformatedPaper.Checked
            MyPoste.HideFournOnPrint = chkHidePrintFourn.Checked
            MyPoste.ImageDirectory = tbImageDir.Text
            ' The label's color holds the pending choice made in ChangeBackColor; it is persisted
            ' only here.
            MyPoste.MainWindowBackColor = lblBackColor.BackColor.ToArgb

            gDateShortcutMgr.SaveShortcuts()

        End If

        If tpExtended.TabVisible Then
            MyPoste.FormatInventaire = UcFormatInventaire1.Data
            MyPoste.DefaultCrit = cbCrit.SelectedValue
            MyPoste.LoadSimpleProductFilter = rbFilterDoNotLoad.Checked
            MyPoste.EnterPReventeOnNewArt = chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.Checked
            MyPoste.ShowEAN = chkShowEAN.Checked
            MyPoste.MailSender = tbEmail.Text
            MyPoste.SMTPServer = tbSMTP.Text
        End If

        ' Runs even when nothing else changed, so the workstation change or the tab values above
        ' reach storage together.
        defs.gDetailOptMgr.SaveOptions()

        If mustReboot Then
            ' Closes the connection before exiting. DialogResult Abort lets the caller tell a
            ' restart apart from OK or Cancel.
            gTxMgr.Disconnect()
            SyvozaMessage.Show(My.Resources.TxtRedemarrezLApplicationPourQueLesModificationsSoient, My.Resources.TitleAttention)
            Application.Exit()
            DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub ChangeBackColor()

        ' The picker starts from the saved color, not from the label, so reopening it after an
        ' unsaved pick shows the stored value again.
        ColorDialog1.Color = Color.FromArgb(MyPoste.MainWindowBackColor)
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            lblBackColor.BackColor = ColorDialog1.Color

        End If

    End Sub

    Private Sub SelectImageDirectory()

        ' Length is used as a Boolean: a non-empty path that exists becomes the starting folder,
        ' and anything else starts from an empty path.
        If tbImageDir.Text.Length AndAlso System.IO.Directory.Exists(tbImageDir.Text) Then
            fbImage.SelectedPath = tbImageDir.Text
        Else
            fbImage.SelectedPath = ""
        End If

        fbImage.ShowNewFolderButton = True
        fbImage.Description = My.Resources.TxtSelectionnerLeRepertoireContenantLesImagesDesModeles

        If fbImage.ShowDialog() = DialogResult.OK Then
            tbImageDir.Text = fbImage.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Mode 0 comes from the grid button and mode 1 from the print button.
    ''' </summary>
    Private Sub ConfigGrids(ByVal mode As Integer)
        Using frm As New slStock.frmStyles
            frm.ShowDialog(mode)
        End Using
    End Sub

    Private Sub FillShortcutList()

        ' Each character of the string is one shortcut key and becomes its own combo item.
        Dim shortcutList As String = gDateShortcutMgr.ShortcutStringList
        Dim c As Char

        cbShortcuts.Items.Clear()
        For Each c In shortcutList
            cbShortcuts.Items.Add(c)
        Next

        cbShortcuts.Sorted = True
        ' Selecting the first item raises SelectedIndexChanged, which runs SelectShortcut to fill
        ' the description and the delete button state.
        cbShortcuts.SelectedIndex = 0
    End Sub

    Private Sub AddShortcut()

        ' The list is rebuilt only when the add dialog returns OK.
        Using frm As New frmAddShortcut
            If frm.ShowDialog = DialogResult.OK Then
                FillShortcutList()
            End If
        End Using
    End Sub

    Private Sub DeleteShortcut()
        ' Only Yes deletes; No and Cancel both leave the shortcut in place.
        If SyvozaMessage.Show(String.Format(My.Resources.TxtFormatConfirmezVousLEffacementDuRaccourcis0, cbShortcuts.Text), _
                              My.Resources.TitleEffacementDeRaccourcis, _
                              slBase.SyvozaMessageBoxButtons.YesNoCancel, _
                              MessageBoxIcon.Question) = DialogResult.Yes _
        Then
            ' Shortcuts are keyed by the first character of the combo text.
            gDateShortcutMgr.DeleteShortcut(cbShortcuts.Text(0))
            FillShortcutList()
        End If
    End Sub

    Private Sub SelectShortcut()

        ' Default shortcuts are shown in brown and their delete button is disabled, so only
        ' user-added ones can be removed.
        If gDateShortcutMgr.IsDefault(cbShortcuts.Text(0)) Then
            lblDesc.ForeColor = Color.Brown
            btDelShortcut.Enabled = False
        Else
            lblDesc.ForeColor = Color.Black
            btDelShortcut.Enabled = True
        End If

        lblDesc.Text = gDateShortcutMgr.GetShortcutFullDesc(cbShortcuts.Text(0))
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveOptions()
    End Sub

    Private Sub btGridColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGridColor.Click
        ConfigGrids(0)
    End Sub

    Private Sub btPrintColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintColor.Click
        ConfigGrids(1)
    End Sub

    Private Sub btAddShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddShortcut.Click
        AddShortcut()
    End Sub

    Private Sub btDelShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelShortcut.Click
        DeleteShortcut()
    End Sub

    Private Sub cbShortcuts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShortcuts.SelectedIndexChanged
        SelectShortcut()
    End Sub

    Private Sub btBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowse.Click
        SelectImageDirectory()
    End Sub

    Private Sub DSPoste_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSPoste.BeforeFill
        ' Adds an "idMag is NULL" condition to every fill of DSPoste, which limits the workstation
        ' list to rows without a store id.
        e.Filter.Add(New C1.Data.FilterCondition(DSPoste, dvPoste.TableViewName, "idMag is NULL"))
    End Sub

    Protected Overrides Sub DisplayHelp()
        ' The help page is chosen by the selected tab's TabIndex; any other tab opens no help.
        Select Case dtOptions.SelectedTab.TabIndex
            Case tpApps.TabIndex
                LaunchHelp(slBase.HelpPage.PageOptionsApplication)
            Case tpExtended.TabIndex
                LaunchHelp(slBase.HelpPage.PageOptionsOther)
            Case tpSync.TabIndex
                LaunchHelp(slBase.HelpPage.PageOptionsSync)
            Case tpPoste.TabIndex
                LaunchHelp(slBase.HelpPage.PageOptionsPoste)
        End Select
    End Sub

    Private Sub btBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBackColor.Click
        ChangeBackColor()
    End Sub
End Class
