<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits frmBaseWzd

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
    Friend WithEvents btOptions As System.Windows.Forms.Button
    Friend WithEvents rbtDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents rbtDelete As System.Windows.Forms.RadioButton
    Friend WithEvents rbPartial As System.Windows.Forms.RadioButton
    Friend WithEvents rbFull As System.Windows.Forms.RadioButton
    Friend WithEvents lblDBText As System.Windows.Forms.Label
    Friend WithEvents lblDB As System.Windows.Forms.Label
    Friend WithEvents lblImportDirText As System.Windows.Forms.Label
    Friend WithEvents lblImportDir As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btOptions = New System.Windows.Forms.Button()
        Me.rbtDisplay = New System.Windows.Forms.RadioButton()
        Me.rbtDelete = New System.Windows.Forms.RadioButton()
        Me.rbPartial = New System.Windows.Forms.RadioButton()
        Me.rbFull = New System.Windows.Forms.RadioButton()
        Me.lblDBText = New System.Windows.Forms.Label()
        Me.lblDB = New System.Windows.Forms.Label()
        Me.lblImportDirText = New System.Windows.Forms.Label()
        Me.lblImportDir = New System.Windows.Forms.Label()
        Me.pnlTitle.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        '
        'dlgFinishButton
        '
        resources.ApplyResources(Me.dlgFinishButton, "dlgFinishButton")
        '
        'dlgPreviousButton
        '
        resources.ApplyResources(Me.dlgPreviousButton, "dlgPreviousButton")
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.lblImportDir)
        Me.pnlControls.Controls.Add(Me.lblImportDirText)
        Me.pnlControls.Controls.Add(Me.lblDB)
        Me.pnlControls.Controls.Add(Me.lblDBText)
        Me.pnlControls.Controls.Add(Me.btOptions)
        Me.pnlControls.Controls.Add(Me.rbtDisplay)
        Me.pnlControls.Controls.Add(Me.rbtDelete)
        Me.pnlControls.Controls.Add(Me.rbPartial)
        Me.pnlControls.Controls.Add(Me.rbFull)
        resources.ApplyResources(Me.pnlControls, "pnlControls")
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        '
        'btOptions
        '
        resources.ApplyResources(Me.btOptions, "btOptions")
        Me.btOptions.Name = "btOptions"
        '
        'rbtDisplay
        '
        resources.ApplyResources(Me.rbtDisplay, "rbtDisplay")
        Me.rbtDisplay.Name = "rbtDisplay"
        '
        'rbtDelete
        '
        resources.ApplyResources(Me.rbtDelete, "rbtDelete")
        Me.rbtDelete.Name = "rbtDelete"
        '
        'rbPartial
        '
        Me.rbPartial.Checked = True
        resources.ApplyResources(Me.rbPartial, "rbPartial")
        Me.rbPartial.Name = "rbPartial"
        Me.rbPartial.TabStop = True
        '
        'rbFull
        '
        resources.ApplyResources(Me.rbFull, "rbFull")
        Me.rbFull.Name = "rbFull"
        '
        'lblDBText
        '
        Me.lblDBText.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblDBText, "lblDBText")
        Me.lblDBText.Name = "lblDBText"
        '
        'lblDB
        '
        Me.lblDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDB.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblDB, "lblDB")
        Me.lblDB.Name = "lblDB"
        '
        'lblImportDirText
        '
        Me.lblImportDirText.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblImportDirText, "lblImportDirText")
        Me.lblImportDirText.Name = "lblImportDirText"
        '
        'lblImportDir
        '
        Me.lblImportDir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblImportDir.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblImportDir, "lblImportDir")
        Me.lblImportDir.Name = "lblImportDir"
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmMain"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
