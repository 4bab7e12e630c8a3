Partial Class frmDosExec
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents richEditStdOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents btAbort As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDosExec))
        Me.richEditStdOutput = New System.Windows.Forms.RichTextBox
        Me.btAbort = New System.Windows.Forms.Button
        Me.btClose = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'richEditStdOutput
        '
        Me.richEditStdOutput.BackColor = System.Drawing.Color.Black
        Me.richEditStdOutput.DetectUrls = False
        resources.ApplyResources(Me.richEditStdOutput, "richEditStdOutput")
        Me.richEditStdOutput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.richEditStdOutput.Name = "richEditStdOutput"
        Me.richEditStdOutput.ReadOnly = True
        Me.richEditStdOutput.TabStop = False
        '
        'btAbort
        '
        resources.ApplyResources(Me.btAbort, "btAbort")
        Me.btAbort.Name = "btAbort"
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        Me.btClose.Name = "btClose"
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.Name = "lblError"
        '
        'frmDosExec
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ControlBox = False
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btAbort)
        Me.Controls.Add(Me.richEditStdOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDosExec"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
End Class
