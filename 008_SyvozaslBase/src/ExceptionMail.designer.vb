<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionMail
    Inherits frmBaseDlg

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents textSubject As System.Windows.Forms.TextBox
    Friend WithEvents textFrom As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents textMsg As System.Windows.Forms.TextBox
    Friend WithEvents gbMailParam As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btTerminate As System.Windows.Forms.Button
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents chkMail As System.Windows.Forms.CheckBox
    Friend WithEvents btRetry As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents textException As System.Windows.Forms.TextBox
    Friend WithEvents chkAttachScreenShot As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents gbErrorDetail As System.Windows.Forms.GroupBox
    Friend WithEvents btMore As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExceptionMail))
        Me.pnlError = New System.Windows.Forms.Panel
        Me.btMore = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.chkMail = New System.Windows.Forms.CheckBox
        Me.btRetry = New System.Windows.Forms.Button
        Me.btTerminate = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.textSubject = New System.Windows.Forms.TextBox
        Me.textFrom = New System.Windows.Forms.TextBox
        Me.label3 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.textMsg = New System.Windows.Forms.TextBox
        Me.gbMailParam = New System.Windows.Forms.GroupBox
        Me.chkAttachScreenShot = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.textException = New System.Windows.Forms.TextBox
        Me.gbErrorDetail = New System.Windows.Forms.GroupBox
        Me.pnlError.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMailParam.SuspendLayout()
        Me.gbErrorDetail.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.btMore)
        Me.pnlError.Controls.Add(Me.PictureBox1)
        Me.pnlError.Controls.Add(Me.chkMail)
        Me.pnlError.Controls.Add(Me.btRetry)
        Me.pnlError.Controls.Add(Me.btTerminate)
        Me.pnlError.Controls.Add(Me.Label6)
        Me.pnlError.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.pnlError, "pnlError")
        Me.pnlError.Name = "pnlError"
        '
        'btMore
        '
        resources.ApplyResources(Me.btMore, "btMore")
        Me.btMore.Name = "btMore"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources._error
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'chkMail
        '
        resources.ApplyResources(Me.chkMail, "chkMail")
        Me.chkMail.Name = "chkMail"
        '
        'btRetry
        '
        resources.ApplyResources(Me.btRetry, "btRetry")
        Me.btRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btRetry.Name = "btRetry"
        '
        'btTerminate
        '
        resources.ApplyResources(Me.btTerminate, "btTerminate")
        Me.btTerminate.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btTerminate.Name = "btTerminate"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'textSubject
        '
        resources.ApplyResources(Me.textSubject, "textSubject")
        Me.textSubject.Name = "textSubject"
        '
        'textFrom
        '
        resources.ApplyResources(Me.textFrom, "textFrom")
        Me.textFrom.Name = "textFrom"
        Me.tTip.SetToolTip(Me.textFrom, resources.GetString("textFrom.ToolTip"))
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Gainsboro
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'textMsg
        '
        resources.ApplyResources(Me.textMsg, "textMsg")
        Me.textMsg.Name = "textMsg"
        '
        'gbMailParam
        '
        Me.gbMailParam.Controls.Add(Me.textSubject)
        Me.gbMailParam.Controls.Add(Me.chkAttachScreenShot)
        Me.gbMailParam.Controls.Add(Me.label3)
        Me.gbMailParam.Controls.Add(Me.label1)
        Me.gbMailParam.Controls.Add(Me.textFrom)
        Me.gbMailParam.Controls.Add(Me.Label7)
        Me.gbMailParam.Controls.Add(Me.textMsg)
        resources.ApplyResources(Me.gbMailParam, "gbMailParam")
        Me.gbMailParam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbMailParam.Name = "gbMailParam"
        Me.gbMailParam.TabStop = False
        '
        'chkAttachScreenShot
        '
        resources.ApplyResources(Me.chkAttachScreenShot, "chkAttachScreenShot")
        Me.chkAttachScreenShot.Name = "chkAttachScreenShot"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'textException
        '
        resources.ApplyResources(Me.textException, "textException")
        Me.textException.Name = "textException"
        Me.textException.ReadOnly = True
        '
        'gbErrorDetail
        '
        Me.gbErrorDetail.Controls.Add(Me.textException)
        resources.ApplyResources(Me.gbErrorDetail, "gbErrorDetail")
        Me.gbErrorDetail.Name = "gbErrorDetail"
        Me.gbErrorDetail.TabStop = False
        '
        'ExceptionMail
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.gbErrorDetail)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.gbMailParam)
        Me.Controls.Add(Me.pnlError)
        Me.Name = "ExceptionMail"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMailParam.ResumeLayout(False)
        Me.gbMailParam.PerformLayout()
        Me.gbErrorDetail.ResumeLayout(False)
        Me.gbErrorDetail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
