<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDateRange
	Inherits System.Windows.Forms.UserControl

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDateRange))
		Me.tt = New System.Windows.Forms.ToolTip(Me.components)
		Me.dtpAu = New C1.Win.C1Input.C1DateEdit()
		Me.dtpDu = New C1.Win.C1Input.C1DateEdit()
		Me.lblPeriode = New System.Windows.Forms.Label()
		Me.lblAu = New System.Windows.Forms.Label()
		Me.lblDu = New System.Windows.Forms.Label()
		Me.err = New System.Windows.Forms.ErrorProvider(Me.components)
		CType(Me.dtpAu, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtpDu, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.err, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tt
		'
		Me.tt.IsBalloon = True
		Me.tt.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
		'
		'dtpAu
		'
		resources.ApplyResources(Me.dtpAu, "dtpAu")
		Me.dtpAu.Calendar.ImeMode = CType(resources.GetObject("dtpAu.Calendar.ImeMode"), System.Windows.Forms.ImeMode)
		Me.dtpAu.Calendar.ShowClearButton = CType(resources.GetObject("dtpAu.Calendar.ShowClearButton"), Boolean)
		Me.dtpAu.Calendar.ShowToday = True
		Me.dtpAu.Calendar.UIStrings.Content = CType(resources.GetObject("dtpAu.Calendar.UIStrings.Content"), String())
		Me.dtpAu.Name = "dtpAu"
		CType(Me.dtpAu, C1.Win.C1Input.C1TextBox).Tag = Nothing
		'
		'dtpDu
		'
		resources.ApplyResources(Me.dtpDu, "dtpDu")
		Me.dtpDu.Calendar.ImeMode = CType(resources.GetObject("dtpDu.Calendar.ImeMode"), System.Windows.Forms.ImeMode)
		Me.dtpDu.Calendar.ShowClearButton = CType(resources.GetObject("dtpDu.Calendar.ShowClearButton"), Boolean)
		Me.dtpDu.Calendar.ShowToday = True
		Me.dtpDu.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDu.Calendar.UIStrings.Content"), String())
		Me.dtpDu.Name = "dtpDu"
		CType(Me.dtpDu, C1.Win.C1Input.C1TextBox).Tag = Nothing
		'
		'lblPeriode
		'
		resources.ApplyResources(Me.lblPeriode, "lblPeriode")
		Me.lblPeriode.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblPeriode.ForeColor = System.Drawing.Color.Blue
		Me.lblPeriode.Name = "lblPeriode"
		'
		'lblAu
		'
		resources.ApplyResources(Me.lblAu, "lblAu")
		Me.lblAu.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblAu.Name = "lblAu"
		'
		'lblDu
		'
		resources.ApplyResources(Me.lblDu, "lblDu")
		Me.lblDu.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblDu.Name = "lblDu"
		'
		'err
		'
		Me.err.ContainerControl = Me
		'
		'ucDateRange
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.dtpAu)
		Me.Controls.Add(Me.dtpDu)
		Me.Controls.Add(Me.lblPeriode)
		Me.Controls.Add(Me.lblAu)
		Me.Controls.Add(Me.lblDu)
		Me.Name = "ucDateRange"
		CType(Me.dtpAu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtpDu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.err, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents tt As System.Windows.Forms.ToolTip
	Friend WithEvents dtpAu As C1.Win.C1Input.C1DateEdit
	Friend WithEvents err As System.Windows.Forms.ErrorProvider
	Friend WithEvents dtpDu As C1.Win.C1Input.C1DateEdit
	Public WithEvents lblPeriode As System.Windows.Forms.Label
    Friend WithEvents lblAu As System.Windows.Forms.Label
    Friend WithEvents lblDu As System.Windows.Forms.Label

End Class
