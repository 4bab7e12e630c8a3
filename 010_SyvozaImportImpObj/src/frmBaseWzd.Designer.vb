Partial Class frmBaseWzd
    Inherits Syvoza.slBase.frmBaseDlg

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Protected Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Protected Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Protected Friend WithEvents dlgNextButton As System.Windows.Forms.Button
    Protected Friend WithEvents dlgFinishButton As System.Windows.Forms.Button
    Protected Friend WithEvents dlgPreviousButton As System.Windows.Forms.Button
    Protected Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Protected Friend WithEvents pbSide As System.Windows.Forms.PictureBox
    Friend WithEvents gbSeparator As System.Windows.Forms.GroupBox
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Protected Friend WithEvents lblTitle As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblDescription As C1.Win.C1Input.C1Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBaseWzd))
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New C1.Win.C1Input.C1Label()
        Me.lblDescription = New C1.Win.C1Input.C1Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.dlgNextButton = New System.Windows.Forms.Button()
        Me.dlgFinishButton = New System.Windows.Forms.Button()
        Me.dlgPreviousButton = New System.Windows.Forms.Button()
        Me.gbSeparator = New System.Windows.Forms.GroupBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pbSide = New System.Windows.Forms.PictureBox()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        Me.pnlTitle.SuspendLayout()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.lblDescription)
        Me.pnlTitle.Controls.Add(Me.GroupBox1)
        Me.pnlTitle.Name = "pnlTitle"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Tag = Nothing
        Me.lblTitle.TextDetached = True
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Tag = Nothing
        Me.lblDescription.TextDetached = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.dlgNextButton)
        Me.pnlButtons.Controls.Add(Me.dlgFinishButton)
        Me.pnlButtons.Controls.Add(Me.dlgPreviousButton)
        Me.pnlButtons.Controls.Add(Me.gbSeparator)
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        Me.pnlButtons.Name = "pnlButtons"
        '
        'dlgNextButton
        '
        resources.ApplyResources(Me.dlgNextButton, "dlgNextButton")
        Me.dlgNextButton.Name = "dlgNextButton"
        '
        'dlgFinishButton
        '
        resources.ApplyResources(Me.dlgFinishButton, "dlgFinishButton")
        Me.dlgFinishButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.dlgFinishButton.Name = "dlgFinishButton"
        '
        'dlgPreviousButton
        '
        resources.ApplyResources(Me.dlgPreviousButton, "dlgPreviousButton")
        Me.dlgPreviousButton.Name = "dlgPreviousButton"
        '
        'gbSeparator
        '
        resources.ApplyResources(Me.gbSeparator, "gbSeparator")
        Me.gbSeparator.Name = "gbSeparator"
        Me.gbSeparator.TabStop = False
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.pnlControls, "pnlControls")
        Me.pnlControls.Name = "pnlControls"
        '
        'pbSide
        '
        resources.ApplyResources(Me.pbSide, "pbSide")
        Me.pbSide.Name = "pbSide"
        Me.pbSide.TabStop = False
        '
        'C1Sizer1
        '
        Me.C1Sizer1.AllowDrop = True
        Me.C1Sizer1.Controls.Add(Me.pnlButtons)
        Me.C1Sizer1.Controls.Add(Me.pnlControls)
        Me.C1Sizer1.Controls.Add(Me.pbSide)
        Me.C1Sizer1.Controls.Add(Me.pnlTitle)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = "16.1157024793388:False:True;75.4132231404959:False:False;8.47107438016529:False:T" & _
            "rue;" & vbTab & "21.0958904109589:False:True;78.9041095890411:False:False;"
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 0
        Me.C1Sizer1.TabStop = False
        '
        'frmBaseWzd
        '
        Me.AcceptButton = Me.dlgNextButton
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.dlgFinishButton
        Me.Controls.Add(Me.C1Sizer1)
        Me.MinimizeBox = True
        Me.Name = "frmBaseWzd"
        Me.ShowInTaskbar = True
        Me.pnlTitle.ResumeLayout(False)
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
