<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImporting
    Inherits frmBaseWzd

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstImports As System.Windows.Forms.ListBox
    Friend WithEvents lblCurrentImport As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents btStop As System.Windows.Forms.Button
    Friend WithEvents tbWarning As System.Windows.Forms.RichTextBox
    Friend WithEvents pbCurrentFile As Syvoza.slTools.ucProgressBar
    Friend WithEvents pbAllFiles As Syvoza.slTools.ucProgressBar
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents lblFileRecNbr As System.Windows.Forms.Label
    Friend WithEvents lblFileRecNbrText As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecNbrText As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecNbr As System.Windows.Forms.Label
    Friend WithEvents lblRemainingTime As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImporting))
        Me.lstImports = New System.Windows.Forms.ListBox()
        Me.lblCurrentImport = New System.Windows.Forms.Label()
        Me.lblImport = New System.Windows.Forms.Label()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.btStop = New System.Windows.Forms.Button()
        Me.tbWarning = New System.Windows.Forms.RichTextBox()
        Me.pbCurrentFile = New Syvoza.slTools.ucProgressBar()
        Me.pbAllFiles = New Syvoza.slTools.ucProgressBar()
        Me.lblFileRecNbr = New System.Windows.Forms.Label()
        Me.lblFileRecNbrText = New System.Windows.Forms.Label()
        Me.lblTotalRecNbrText = New System.Windows.Forms.Label()
        Me.lblTotalRecNbr = New System.Windows.Forms.Label()
        Me.lblRemainingTime = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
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
        Me.pnlButtons.Controls.Add(Me.btStop)
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        Me.pnlButtons.Controls.SetChildIndex(Me.btStop, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.dlgPreviousButton, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.dlgFinishButton, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.dlgNextButton, 0)
        '
        'dlgNextButton
        '
        resources.ApplyResources(Me.dlgNextButton, "dlgNextButton")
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
        Me.pnlControls.Controls.Add(Me.lblRemainingTime)
        Me.pnlControls.Controls.Add(Me.lblTotalRecNbr)
        Me.pnlControls.Controls.Add(Me.lblFileRecNbr)
        Me.pnlControls.Controls.Add(Me.lblTotalRecNbrText)
        Me.pnlControls.Controls.Add(Me.lblFileRecNbrText)
        Me.pnlControls.Controls.Add(Me.tbWarning)
        Me.pnlControls.Controls.Add(Me.lstFiles)
        Me.pnlControls.Controls.Add(Me.lstImports)
        Me.pnlControls.Controls.Add(Me.lblCurrentImport)
        Me.pnlControls.Controls.Add(Me.lblImport)
        Me.pnlControls.Controls.Add(Me.pbCurrentFile)
        Me.pnlControls.Controls.Add(Me.pbAllFiles)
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
        'lstImports
        '
        resources.ApplyResources(Me.lstImports, "lstImports")
        Me.lstImports.Name = "lstImports"
        '
        'lblCurrentImport
        '
        Me.lblCurrentImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblCurrentImport, "lblCurrentImport")
        Me.lblCurrentImport.Name = "lblCurrentImport"
        '
        'lblImport
        '
        Me.lblImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblImport, "lblImport")
        Me.lblImport.Name = "lblImport"
        '
        'lstFiles
        '
        resources.ApplyResources(Me.lstFiles, "lstFiles")
        Me.lstFiles.Name = "lstFiles"
        '
        'btStop
        '
        Me.btStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btStop, "btStop")
        Me.btStop.Name = "btStop"
        '
        'tbWarning
        '
        Me.tbWarning.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.tbWarning, "tbWarning")
        Me.tbWarning.Name = "tbWarning"
        Me.tbWarning.ReadOnly = True
        '
        'pbCurrentFile
        '
        resources.ApplyResources(Me.pbCurrentFile, "pbCurrentFile")
        Me.pbCurrentFile.Maximum = 100
        Me.pbCurrentFile.Minimum = 0
        Me.pbCurrentFile.Name = "pbCurrentFile"
        Me.pbCurrentFile.ProgressBarColor = System.Drawing.Color.DodgerBlue
        Me.pbCurrentFile.ProgressBarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbCurrentFile.Value = 0
        '
        'pbAllFiles
        '
        resources.ApplyResources(Me.pbAllFiles, "pbAllFiles")
        Me.pbAllFiles.Maximum = 100
        Me.pbAllFiles.Minimum = 0
        Me.pbAllFiles.Name = "pbAllFiles"
        Me.pbAllFiles.ProgressBarColor = System.Drawing.Color.RoyalBlue
        Me.pbAllFiles.ProgressBarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbAllFiles.Value = 0
        '
        'lblFileRecNbr
        '
        Me.lblFileRecNbr.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblFileRecNbr, "lblFileRecNbr")
        Me.lblFileRecNbr.Name = "lblFileRecNbr"
        '
        'lblFileRecNbrText
        '
        Me.lblFileRecNbrText.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblFileRecNbrText, "lblFileRecNbrText")
        Me.lblFileRecNbrText.Name = "lblFileRecNbrText"
        '
        'lblTotalRecNbrText
        '
        Me.lblTotalRecNbrText.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblTotalRecNbrText, "lblTotalRecNbrText")
        Me.lblTotalRecNbrText.Name = "lblTotalRecNbrText"
        '
        'lblTotalRecNbr
        '
        Me.lblTotalRecNbr.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblTotalRecNbr, "lblTotalRecNbr")
        Me.lblTotalRecNbr.Name = "lblTotalRecNbr"
        '
        'lblRemainingTime
        '
        Me.lblRemainingTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblRemainingTime, "lblRemainingTime")
        Me.lblRemainingTime.Name = "lblRemainingTime"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'frmImporting
        '
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Nothing
        Me.Name = "frmImporting"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
