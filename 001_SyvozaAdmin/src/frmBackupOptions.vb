' Lets the user view and edit backup settings for the current database. They are kept with
' GetSetting and SaveSetting in a section named "DB" plus the configured database name. Loading
' fills the controls from stored values or defaults. OK or F8 runs ValidateForm, which writes the
' values back, switches the recovery model and closes with OK. The browse button opens a folder
' picker for the backup directory. Workstation transfer settings are read and saved only when
' gMagSelector has elements.
Imports System.Windows.Forms
Imports Syvoza.slCommun.SqlUtils
Imports Syvoza.slCommun.defs
Imports Syvoza.slBase.frmBaseDlg
Imports Syvoza.slConnect.defs

Public Class frmBackupOptions
    Inherits Syvoza.slBase.frmBaseDlg

    ''' <summary>
    ''' Sets the dialog icon before showing it; being Shadows, a call made through a frmBaseDlg
    ''' reference reaches the base ShowDialog and skips SetIcon.
    ''' </summary>
    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult

        SetIcon(My.Resources.dbSave_16)

        Return MyBase.ShowDialog()
    End Function

    Private Sub frmBackupOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbName As String

        ' Each database gets its own settings section, so database "Sales" reads and writes
        ' section "DBSales".
        dbName = "DB" + gDBConfigMgr.database

        tbBackupDir.Text = GetSetting("Syvoza", dbName, "BackupDirectory", Application.StartupPath + "\Backup")
        ' The stored time is written with ToShortTimeString in ValidateForm, and CDate parses it
        ' back here.
        tbHeureSauvegarde.Value = CDate(GetSetting("Syvoza", dbName, "HeureSauvegarde", "20:00"))
        tbNbrSauvegardes.Value = CInt(GetSetting("Syvoza", dbName, "NbrSauvegarde", "5"))
        chkBackupLog.Checked = CBool(GetSetting("Syvoza", dbName, "BackupLog", "True"))
        tbDelayBackupLog.Value = CInt(GetSetting("Syvoza", dbName, "DelayBackupLog", "60"))
        ' With no elements, the workstation controls are disabled and their stored values are
        ' neither loaded nor saved.
        If gMagSelector.ElemCount = 0 Then
            cbBackupPoste1.Enabled = False
            chkTransfertDesSauvegardesSurUnPoste.Enabled = False
        Else
            chkTransfertDesSauvegardesSurUnPoste.Checked = CBool(GetSetting("Syvoza", _
                                                        dbName, "TransferBackup", "False"))
            FillComboBox(cbBackupPoste1, "select id, description from poste order by description")
            Dim backupPoste As Integer = CInt(GetSetting("Syvoza", dbName, "BackupPoste1", "0"))
            ' A stored 0 means no workstation was chosen, so the first entry is selected when the
            ' list has any.
            If backupPoste = 0 Then
                If cbBackupPoste1.Items.Count > 0 Then cbBackupPoste1.SelectedIndex = 0
            Else
                cbBackupPoste1.SelectedValue = CInt(GetSetting("Syvoza", dbName, "BackupPoste1", "0"))
            End If
            ' A stored workstation that no longer exists falls back to the first entry as well.
            If cbBackupPoste1.SelectedIndex < 0 AndAlso cbBackupPoste1.Items.Count > 0 Then cbBackupPoste1.SelectedIndex = 0
        End If
    End Sub
    Private Sub ChangeBackupDirectory()
        If tbBackupDir.Text.Length <> 0 Then
            fbBackup.SelectedPath = tbBackupDir.Text
        Else
            fbBackup.SelectedPath = ""
        End If
        fbBackup.ShowNewFolderButton = True
        fbBackup.RootFolder = Environment.SpecialFolder.MyComputer
        fbBackup.Description = My.Resources.TxtSelectionnerLeRepertoireContenantLesSauvegardes
        ' Cancelling the picker keeps the current directory text.
        If fbBackup.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbBackupDir.Text = fbBackup.SelectedPath
        End If
    End Sub

    Private Sub ValidateForm()
        Dim dbName As String
        dbName = "DB" + gDBConfigMgr.database

        SaveSetting("Syvoza", dbName, "BackupDirectory", tbBackupDir.Text)
        SaveSetting("Syvoza", dbName, "HeureSauvegarde", CDate(tbHeureSauvegarde.Value).ToShortTimeString)
        SaveSetting("Syvoza", dbName, "NbrSauvegarde", CStr(tbNbrSauvegardes.Value))
        SaveSetting("Syvoza", dbName, "BackupLog", chkBackupLog.Checked.ToString)
        SaveSetting("Syvoza", dbName, "DelayBackupLog", CStr(tbDelayBackupLog.Value))
        If gMagSelector.ElemCount <> 0 Then
            SaveSetting("Syvoza", dbName, "TransferBackup", chkTransfertDesSauvegardesSurUnPoste.Checked.ToString)
            ' Nothing selected is saved as "0", which loading treats as "select the first entry".
            SaveSetting("Syvoza", dbName, "BackupPoste1", If(cbBackupPoste1.SelectedValue Is Nothing, "0", CStr(cbBackupPoste1.SelectedValue)))
        End If
        ' Checked log backups pass False and unchecked pass True to ChangeRecoveryModel.
        If chkBackupLog.Checked Then
            serverMgr.ChangeRecoveryModel(gDBConfigMgr.database, False)
        Else
            serverMgr.ChangeRecoveryModel(gDBConfigMgr.database, True)
        End If
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btBrowseImageDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowseImageDir.Click
        ChangeBackupDirectory()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
       ValidateForm()
    End Sub

    Private Sub frmBackupOptions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            ' Focus moves to OK before saving, so the control being edited loses focus before its
            ' value is read.
            ActiveControl = btOK
            ValidateForm()
        End If
    End Sub
End Class
