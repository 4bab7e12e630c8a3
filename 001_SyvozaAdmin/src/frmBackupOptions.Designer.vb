<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackupOptions
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackupOptions))
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbBackupDir = New System.Windows.Forms.TextBox
        Me.btBrowseImageDir = New System.Windows.Forms.Button
        Me.fbBackup = New System.Windows.Forms.FolderBrowserDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cbBackupPoste1 = New System.Windows.Forms.ComboBox
        Me.chkTransfertDesSauvegardesSurUnPoste = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbHeureSauvegarde = New C1.Win.C1Input.C1DateEdit
        Me.tbNbrSauvegardes = New C1.Win.C1Input.C1TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tbDelayBackupLog = New C1.Win.C1Input.C1TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkBackupLog = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbHeureSauvegarde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNbrSauvegardes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.tbDelayBackupLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbBackupDir
        '
        resources.ApplyResources(Me.tbBackupDir, "tbBackupDir")
        Me.tbBackupDir.Name = "tbBackupDir"
        '
        'btBrowseImageDir
        '
        resources.ApplyResources(Me.btBrowseImageDir, "btBrowseImageDir")
        Me.btBrowseImageDir.Name = "btBrowseImageDir"
        Me.btBrowseImageDir.UseVisualStyleBackColor = True
        '
        'fbBackup
        '
        Me.fbBackup.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cbBackupPoste1)
        Me.GroupBox1.Controls.Add(Me.chkTransfertDesSauvegardesSurUnPoste)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.tbHeureSauvegarde)
        Me.GroupBox1.Controls.Add(Me.tbNbrSauvegardes)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cbBackupPoste1
        '
        Me.cbBackupPoste1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBackupPoste1.FormattingEnabled = True
        resources.ApplyResources(Me.cbBackupPoste1, "cbBackupPoste1")
        Me.cbBackupPoste1.Name = "cbBackupPoste1"
        '
        'chkTransfertDesSauvegardesSurUnPoste
        '
        resources.ApplyResources(Me.chkTransfertDesSauvegardesSurUnPoste, "chkTransfertDesSauvegardesSurUnPoste")
        Me.chkTransfertDesSauvegardesSurUnPoste.Name = "chkTransfertDesSauvegardesSurUnPoste"
        Me.chkTransfertDesSauvegardesSurUnPoste.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'tbHeureSauvegarde
        '
        resources.ApplyResources(Me.tbHeureSauvegarde, "tbHeureSauvegarde")
        Me.tbHeureSauvegarde.Name = "tbHeureSauvegarde"
        Me.tbHeureSauvegarde.Tag = Nothing
        '
        'tbNbrSauvegardes
        '
        Me.tbNbrSauvegardes.DataType = GetType(Integer)
        resources.ApplyResources(Me.tbNbrSauvegardes, "tbNbrSauvegardes")
        Me.tbNbrSauvegardes.Name = "tbNbrSauvegardes"
        Me.tbNbrSauvegardes.Tag = Nothing
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbDelayBackupLog)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.chkBackupLog)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'tbDelayBackupLog
        '
        Me.tbDelayBackupLog.DataType = GetType(Integer)
        resources.ApplyResources(Me.tbDelayBackupLog, "tbDelayBackupLog")
        Me.tbDelayBackupLog.Name = "tbDelayBackupLog"
        Me.tbDelayBackupLog.Tag = Nothing
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'chkBackupLog
        '
        resources.ApplyResources(Me.chkBackupLog, "chkBackupLog")
        Me.chkBackupLog.Name = "chkBackupLog"
        Me.chkBackupLog.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "sql"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'frmBackupOptions
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btBrowseImageDir)
        Me.Controls.Add(Me.tbBackupDir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmBackupOptions"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tbHeureSauvegarde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNbrSauvegardes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.tbDelayBackupLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbBackupDir As System.Windows.Forms.TextBox
    Friend WithEvents btBrowseImageDir As System.Windows.Forms.Button
    Friend WithEvents fbBackup As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tbHeureSauvegarde As C1.Win.C1Input.C1DateEdit
    Friend WithEvents tbNbrSauvegardes As C1.Win.C1Input.C1TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBackupLog As System.Windows.Forms.CheckBox
    Friend WithEvents tbDelayBackupLog As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkTransfertDesSauvegardesSurUnPoste As System.Windows.Forms.CheckBox
    Friend WithEvents cbBackupPoste1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
