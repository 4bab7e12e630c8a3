<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDalroNex
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDalroNex))
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tbBackup = New System.Windows.Forms.TabPage
        Me.txtBackupOutput = New System.Windows.Forms.TextBox
        Me.lstBackup = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.tpTransfer = New System.Windows.Forms.TabPage
        Me.txtTransferOutput = New System.Windows.Forms.TextBox
        Me.lstTransfer = New System.Windows.Forms.ListView
        Me.columnClient = New System.Windows.Forms.ColumnHeader
        Me.columnRequest = New System.Windows.Forms.ColumnHeader
        Me.columnResponse = New System.Windows.Forms.ColumnHeader
        Me.columnProgress = New System.Windows.Forms.ColumnHeader
        Me.columnRate = New System.Windows.Forms.ColumnHeader
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.txtOutputGeneral = New System.Windows.Forms.TextBox
        Me.lblUpdateNotification = New System.Windows.Forms.Label
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackupTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ServerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.trayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrayShow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrayStop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayBackup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayCheckForUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayRestart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayExit = New System.Windows.Forms.ToolStripMenuItem
        Me.iPhoneTimer = New System.Windows.Forms.Timer(Me.components)
        Me.mnuTrayPublishIPhone = New System.Windows.Forms.ToolStripMenuItem
        Me.tcMain.SuspendLayout()
        Me.tbBackup.SuspendLayout()
        Me.tpTransfer.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.trayMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tbBackup)
        Me.tcMain.Controls.Add(Me.tpTransfer)
        Me.tcMain.Controls.Add(Me.tpGeneral)
        resources.ApplyResources(Me.tcMain, "tcMain")
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        '
        'tbBackup
        '
        Me.tbBackup.Controls.Add(Me.txtBackupOutput)
        Me.tbBackup.Controls.Add(Me.lstBackup)
        resources.ApplyResources(Me.tbBackup, "tbBackup")
        Me.tbBackup.Name = "tbBackup"
        Me.tbBackup.UseVisualStyleBackColor = True
        '
        'txtBackupOutput
        '
        Me.txtBackupOutput.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtBackupOutput, "txtBackupOutput")
        Me.txtBackupOutput.Name = "txtBackupOutput"
        Me.txtBackupOutput.ReadOnly = True
        '
        'lstBackup
        '
        Me.lstBackup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        resources.ApplyResources(Me.lstBackup, "lstBackup")
        Me.lstBackup.FullRowSelect = True
        Me.lstBackup.GridLines = True
        Me.lstBackup.MultiSelect = False
        Me.lstBackup.Name = "lstBackup"
        Me.lstBackup.UseCompatibleStateImageBehavior = False
        Me.lstBackup.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'tpTransfer
        '
        Me.tpTransfer.Controls.Add(Me.txtTransferOutput)
        Me.tpTransfer.Controls.Add(Me.lstTransfer)
        resources.ApplyResources(Me.tpTransfer, "tpTransfer")
        Me.tpTransfer.Name = "tpTransfer"
        Me.tpTransfer.UseVisualStyleBackColor = True
        '
        'txtTransferOutput
        '
        Me.txtTransferOutput.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtTransferOutput, "txtTransferOutput")
        Me.txtTransferOutput.Name = "txtTransferOutput"
        Me.txtTransferOutput.ReadOnly = True
        '
        'lstTransfer
        '
        Me.lstTransfer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnClient, Me.columnRequest, Me.columnResponse, Me.columnProgress, Me.columnRate})
        resources.ApplyResources(Me.lstTransfer, "lstTransfer")
        Me.lstTransfer.FullRowSelect = True
        Me.lstTransfer.GridLines = True
        Me.lstTransfer.Name = "lstTransfer"
        Me.lstTransfer.UseCompatibleStateImageBehavior = False
        Me.lstTransfer.View = System.Windows.Forms.View.Details
        '
        'columnClient
        '
        resources.ApplyResources(Me.columnClient, "columnClient")
        '
        'columnRequest
        '
        resources.ApplyResources(Me.columnRequest, "columnRequest")
        '
        'columnResponse
        '
        resources.ApplyResources(Me.columnResponse, "columnResponse")
        '
        'columnProgress
        '
        resources.ApplyResources(Me.columnProgress, "columnProgress")
        '
        'columnRate
        '
        resources.ApplyResources(Me.columnRate, "columnRate")
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.tpGeneral, "tpGeneral")
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.txtOutputGeneral, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblUpdateNotification, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'txtOutputGeneral
        '
        Me.txtOutputGeneral.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtOutputGeneral, "txtOutputGeneral")
        Me.txtOutputGeneral.Name = "txtOutputGeneral"
        Me.txtOutputGeneral.ReadOnly = True
        '
        'lblUpdateNotification
        '
        resources.ApplyResources(Me.lblUpdateNotification, "lblUpdateNotification")
        Me.lblUpdateNotification.Name = "lblUpdateNotification"
        '
        'UpdateTimer
        '
        Me.UpdateTimer.Interval = 30000
        '
        'BackupTimer
        '
        Me.BackupTimer.Interval = 1000
        '
        'ServerTimer
        '
        Me.ServerTimer.Interval = 1000
        '
        'notifyIcon
        '
        Me.notifyIcon.ContextMenuStrip = Me.trayMenu
        resources.ApplyResources(Me.notifyIcon, "notifyIcon")
        '
        'trayMenu
        '
        Me.trayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrayShow, Me.ToolStripSeparator1, Me.mnuTrayStart, Me.mnuTrayStop, Me.ToolStripSeparator2, Me.mnuTrayBackup, Me.ToolStripSeparator3, Me.mnuTrayCheckForUpdate, Me.mnuTrayPublishIPhone, Me.ToolStripSeparator4, Me.mnuTrayRestart, Me.ToolStripSeparator5, Me.mnuTrayExit})
        Me.trayMenu.Name = "ContextMenuStrip1"
        Me.trayMenu.ShowImageMargin = False
        resources.ApplyResources(Me.trayMenu, "trayMenu")
        '
        'mnuTrayShow
        '
        resources.ApplyResources(Me.mnuTrayShow, "mnuTrayShow")
        Me.mnuTrayShow.Name = "mnuTrayShow"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuTrayStart
        '
        Me.mnuTrayStart.Name = "mnuTrayStart"
        resources.ApplyResources(Me.mnuTrayStart, "mnuTrayStart")
        '
        'mnuTrayStop
        '
        Me.mnuTrayStop.Name = "mnuTrayStop"
        resources.ApplyResources(Me.mnuTrayStop, "mnuTrayStop")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'mnuTrayBackup
        '
        Me.mnuTrayBackup.Name = "mnuTrayBackup"
        resources.ApplyResources(Me.mnuTrayBackup, "mnuTrayBackup")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuTrayCheckForUpdate
        '
        Me.mnuTrayCheckForUpdate.Name = "mnuTrayCheckForUpdate"
        resources.ApplyResources(Me.mnuTrayCheckForUpdate, "mnuTrayCheckForUpdate")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'mnuTrayRestart
        '
        Me.mnuTrayRestart.Name = "mnuTrayRestart"
        resources.ApplyResources(Me.mnuTrayRestart, "mnuTrayRestart")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'mnuTrayExit
        '
        Me.mnuTrayExit.Name = "mnuTrayExit"
        resources.ApplyResources(Me.mnuTrayExit, "mnuTrayExit")
        '
        'iPhoneTimer
        '
        Me.iPhoneTimer.Interval = 30000
        '
        'mnuTrayPublishIPhone
        '
        Me.mnuTrayPublishIPhone.Name = "mnuTrayPublishIPhone"
        resources.ApplyResources(Me.mnuTrayPublishIPhone, "mnuTrayPublishIPhone")
        '
        'frmDalroNex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.ContextMenuStrip = Me.trayMenu
        Me.Controls.Add(Me.tcMain)
        Me.Name = "frmDalroNex"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.tcMain.ResumeLayout(False)
        Me.tbBackup.ResumeLayout(False)
        Me.tbBackup.PerformLayout()
        Me.tpTransfer.ResumeLayout(False)
        Me.tpTransfer.PerformLayout()
        Me.tpGeneral.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.trayMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tbBackup As System.Windows.Forms.TabPage
    Friend WithEvents tpTransfer As System.Windows.Forms.TabPage
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents lstTransfer As System.Windows.Forms.ListView
    Friend WithEvents columnClient As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnRequest As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnResponse As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnProgress As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtTransferOutput As System.Windows.Forms.TextBox
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Friend WithEvents BackupTimer As System.Windows.Forms.Timer
    Friend WithEvents ServerTimer As System.Windows.Forms.Timer
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents txtBackupOutput As System.Windows.Forms.TextBox
    Friend WithEvents lstBackup As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents trayMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrayShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrayStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayCheckForUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUpdateNotification As System.Windows.Forms.Label
    Friend WithEvents txtOutputGeneral As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents mnuTrayRestart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents iPhoneTimer As System.Windows.Forms.Timer
    Friend WithEvents mnuTrayPublishIPhone As System.Windows.Forms.ToolStripMenuItem

End Class
