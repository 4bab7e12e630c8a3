<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportComptable_CopyOpt
    Inherits Syvoza.slBase.frmBaseDlg

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportComptable_CopyOpt))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbAllMags = New System.Windows.Forms.RadioButton
        Me.rbNextMag = New System.Windows.Forms.RadioButton
        Me.chkIncrement = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbIncrement = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbAllMags)
        Me.GroupBox1.Controls.Add(Me.rbNextMag)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rbAllMags
        '
        resources.ApplyResources(Me.rbAllMags, "rbAllMags")
        Me.rbAllMags.Name = "rbAllMags"
        Me.rbAllMags.UseVisualStyleBackColor = True
        '
        'rbNextMag
        '
        resources.ApplyResources(Me.rbNextMag, "rbNextMag")
        Me.rbNextMag.Checked = True
        Me.rbNextMag.Name = "rbNextMag"
        Me.rbNextMag.TabStop = True
        Me.rbNextMag.UseVisualStyleBackColor = True
        '
        'chkIncrement
        '
        resources.ApplyResources(Me.chkIncrement, "chkIncrement")
        Me.chkIncrement.Name = "chkIncrement"
        Me.chkIncrement.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbIncrement
        '
        resources.ApplyResources(Me.tbIncrement, "tbIncrement")
        Me.tbIncrement.Name = "tbIncrement"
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
        'frmExportComptable_CopyOpt
        '
        Me.AcceptButton = Me.btOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.tbIncrement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkIncrement)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmExportComptable_CopyOpt"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAllMags As System.Windows.Forms.RadioButton
    Friend WithEvents rbNextMag As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbIncrement As System.Windows.Forms.TextBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
