<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplaying
    Inherits frmBaseWzd

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents btStop As System.Windows.Forms.Button
    Friend WithEvents pbCurrentFile As Syvoza.slTools.ucProgressBar
    Friend WithEvents pbAllFiles As Syvoza.slTools.ucProgressBar
    Friend WithEvents lvResult As System.Windows.Forms.ListView
    Friend WithEvents tbWarning As System.Windows.Forms.RichTextBox
    Friend WithEvents lblCurrentDisplay As System.Windows.Forms.Label
    Friend WithEvents C1Sizer2 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents btRefresh As System.Windows.Forms.Button
    Friend WithEvents fgDisplay As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecNbr As System.Windows.Forms.Label
    Friend WithEvents lblFileRecNbr As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplaying))
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.btStop = New System.Windows.Forms.Button()
        Me.pbCurrentFile = New Syvoza.slTools.ucProgressBar()
        Me.pbAllFiles = New Syvoza.slTools.ucProgressBar()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.tbWarning = New System.Windows.Forms.RichTextBox()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.lblCurrentDisplay = New System.Windows.Forms.Label()
        Me.lblDisplay = New System.Windows.Forms.Label()
        Me.C1Sizer2 = New C1.Win.C1Sizer.C1Sizer()
        Me.lblTotalRecNbr = New System.Windows.Forms.Label()
        Me.lblFileRecNbr = New System.Windows.Forms.Label()
        Me.fgDisplay = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btRefresh = New System.Windows.Forms.Button()
        Me.pnlTitle.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer2.SuspendLayout()
        CType(Me.fgDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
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
        Me.pnlControls.Controls.Add(Me.C1Sizer2)
        resources.ApplyResources(Me.pnlControls, "pnlControls")
        '
        'pbSide
        '
        resources.ApplyResources(Me.pbSide, "pbSide")
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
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
        'pbCurrentFile
        '
        resources.ApplyResources(Me.pbCurrentFile, "pbCurrentFile")
        Me.pbCurrentFile.Maximum = 100
        Me.pbCurrentFile.Minimum = 0
        Me.pbCurrentFile.Name = "pbCurrentFile"
        Me.pbCurrentFile.ProgressBarColor = System.Drawing.Color.DodgerBlue
        Me.pbCurrentFile.ProgressBarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbCurrentFile.Value = 30
        '
        'pbAllFiles
        '
        resources.ApplyResources(Me.pbAllFiles, "pbAllFiles")
        Me.pbAllFiles.Maximum = 100
        Me.pbAllFiles.Minimum = 0
        Me.pbAllFiles.Name = "pbAllFiles"
        Me.pbAllFiles.ProgressBarColor = System.Drawing.Color.RoyalBlue
        Me.pbAllFiles.ProgressBarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbAllFiles.Value = 50
        '
        'lvResult
        '
        Me.lvResult.AllowColumnReorder = True
        Me.lvResult.FullRowSelect = True
        resources.ApplyResources(Me.lvResult, "lvResult")
        Me.lvResult.Name = "lvResult"
        Me.lvResult.UseCompatibleStateImageBehavior = False
        '
        'tbWarning
        '
        Me.tbWarning.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.tbWarning, "tbWarning")
        Me.tbWarning.Name = "tbWarning"
        Me.tbWarning.ReadOnly = True
        '
        'btPrint
        '
        Me.btPrint.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        '
        'lblCurrentDisplay
        '
        Me.lblCurrentDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblCurrentDisplay, "lblCurrentDisplay")
        Me.lblCurrentDisplay.Name = "lblCurrentDisplay"
        '
        'lblDisplay
        '
        Me.lblDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblDisplay, "lblDisplay")
        Me.lblDisplay.Name = "lblDisplay"
        '
        'C1Sizer2
        '
        Me.C1Sizer2.AllowDrop = True
        Me.C1Sizer2.Controls.Add(Me.lblTotalRecNbr)
        Me.C1Sizer2.Controls.Add(Me.lblFileRecNbr)
        Me.C1Sizer2.Controls.Add(Me.lvResult)
        Me.C1Sizer2.Controls.Add(Me.fgDisplay)
        Me.C1Sizer2.Controls.Add(Me.btRefresh)
        Me.C1Sizer2.Controls.Add(Me.pbCurrentFile)
        Me.C1Sizer2.Controls.Add(Me.tbWarning)
        Me.C1Sizer2.Controls.Add(Me.btPrint)
        Me.C1Sizer2.Controls.Add(Me.lblCurrentDisplay)
        Me.C1Sizer2.Controls.Add(Me.lblDisplay)
        Me.C1Sizer2.Controls.Add(Me.lstFiles)
        Me.C1Sizer2.Controls.Add(Me.pbAllFiles)
        resources.ApplyResources(Me.C1Sizer2, "C1Sizer2")
        Me.C1Sizer2.GridDefinition = resources.GetString("C1Sizer2.GridDefinition")
        Me.C1Sizer2.Name = "C1Sizer2"
        Me.C1Sizer2.SplitterWidth = 1
        Me.C1Sizer2.TabStop = False
        '
        'lblTotalRecNbr
        '
        Me.lblTotalRecNbr.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblTotalRecNbr, "lblTotalRecNbr")
        Me.lblTotalRecNbr.Name = "lblTotalRecNbr"
        '
        'lblFileRecNbr
        '
        Me.lblFileRecNbr.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblFileRecNbr, "lblFileRecNbr")
        Me.lblFileRecNbr.Name = "lblFileRecNbr"
        '
        'fgDisplay
        '
        Me.fgDisplay.AllowEditing = False
        Me.fgDisplay.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgDisplay, "fgDisplay")
        Me.fgDisplay.Name = "fgDisplay"
        Me.fgDisplay.Rows.Count = 1
        Me.fgDisplay.Rows.DefaultSize = 17
        Me.fgDisplay.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgDisplay.StyleInfo = resources.GetString("fgDisplay.StyleInfo")
        '
        'btRefresh
        '
        Me.btRefresh.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btRefresh, "btRefresh")
        Me.btRefresh.Name = "btRefresh"
        '
        'frmDisplaying
        '
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.Name = "frmDisplaying"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer2.ResumeLayout(False)
        CType(Me.fgDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
