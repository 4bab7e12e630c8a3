<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddShortcut
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents tbDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btCancel As Button
    Friend WithEvents btOK As Button
    Friend WithEvents tbKey As TextBox
    Friend WithEvents dtpDu As C1.Win.C1Input.C1DateEdit
    Friend WithEvents dtpAu As C1.Win.C1Input.C1DateEdit

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddShortcut))
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.tbDesc = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbKey = New System.Windows.Forms.TextBox
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.dtpDu = New C1.Win.C1Input.C1DateEdit
        Me.dtpAu = New C1.Win.C1Input.C1DateEdit
        CType(Me.dtpDu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpAu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblDesc
        '
        Me.lblDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDesc.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'tbDesc
        '
        resources.ApplyResources(Me.tbDesc, "tbDesc")
        Me.tbDesc.Name = "tbDesc"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbKey
        '
        resources.ApplyResources(Me.tbKey, "tbKey")
        Me.tbKey.Name = "tbKey"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'dtpDu
        '
        Me.dtpDu.Calendar.ShowClearButton = CBool(resources.GetObject("dtpDu.Calendar.ShowClearButton"))
        Me.dtpDu.Calendar.ShowToday = True
        Me.dtpDu.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDu.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpDu, "dtpDu")
        Me.dtpDu.Name = "dtpDu"
        Me.dtpDu.Tag = Nothing
        '
        'dtpAu
        '
        Me.dtpAu.Calendar.ShowClearButton = CBool(resources.GetObject("dtpAu.Calendar.ShowClearButton"))
        Me.dtpAu.Calendar.ShowToday = True
        Me.dtpAu.Calendar.UIStrings.Content = CType(resources.GetObject("dtpAu.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpAu, "dtpAu")
        Me.dtpAu.Name = "dtpAu"
        Me.dtpAu.Tag = Nothing
        '
        'frmAddShortcut
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.dtpAu)
        Me.Controls.Add(Me.dtpDu)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbKey)
        Me.Controls.Add(Me.tbDesc)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblDesc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddShortcut"
        CType(Me.dtpDu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpAu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
