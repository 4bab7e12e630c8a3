Partial Class frmDelete
    Inherits Syvoza.Import.ImpObj.frmBaseWzd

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDelete))
        Me.chkLstDelete = New System.Windows.Forms.CheckedListBox()
        Me.tbWarning = New System.Windows.Forms.RichTextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btSelectAll = New System.Windows.Forms.Button()
        Me.pnlTitle.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.btSelectAll)
        Me.pnlControls.Controls.Add(Me.lblStatus)
        Me.pnlControls.Controls.Add(Me.tbWarning)
        Me.pnlControls.Controls.Add(Me.chkLstDelete)
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        '
        'chkLstDelete
        '
        Me.chkLstDelete.CheckOnClick = True
        resources.ApplyResources(Me.chkLstDelete, "chkLstDelete")
        Me.chkLstDelete.Name = "chkLstDelete"
        '
        'tbWarning
        '
        Me.tbWarning.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.tbWarning, "tbWarning")
        Me.tbWarning.Name = "tbWarning"
        Me.tbWarning.ReadOnly = True
        '
        'lblStatus
        '
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'btSelectAll
        '
        resources.ApplyResources(Me.btSelectAll, "btSelectAll")
        Me.btSelectAll.Name = "btSelectAll"
        '
        'frmDelete
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmDelete"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkLstDelete As System.Windows.Forms.CheckedListBox
    Friend WithEvents tbWarning As System.Windows.Forms.RichTextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btSelectAll As System.Windows.Forms.Button
End Class
