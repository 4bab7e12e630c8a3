<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionSQL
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
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents btMore As System.Windows.Forms.Button
    Friend WithEvents btTerminate As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents textException As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btRetry As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExceptionSQL))
        Me.pnlError = New System.Windows.Forms.Panel
        Me.btRetry = New System.Windows.Forms.Button
        Me.btMore = New System.Windows.Forms.Button
        Me.btTerminate = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.textException = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlError.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.PictureBox1)
        Me.pnlError.Controls.Add(Me.btRetry)
        Me.pnlError.Controls.Add(Me.btMore)
        Me.pnlError.Controls.Add(Me.btTerminate)
        Me.pnlError.Controls.Add(Me.Label6)
        Me.pnlError.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.pnlError, "pnlError")
        Me.pnlError.Name = "pnlError"
        '
        'btRetry
        '
        resources.ApplyResources(Me.btRetry, "btRetry")
        Me.btRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btRetry.Name = "btRetry"
        '
        'btMore
        '
        resources.ApplyResources(Me.btMore, "btMore")
        Me.btMore.Name = "btMore"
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
        'textException
        '
        resources.ApplyResources(Me.textException, "textException")
        Me.textException.Name = "textException"
        Me.textException.ReadOnly = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Disconnect
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ExceptionSQL
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.textException)
        Me.Controls.Add(Me.pnlError)
        Me.Name = "ExceptionSQL"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
