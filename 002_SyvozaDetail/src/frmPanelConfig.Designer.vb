<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanelConfig
	Inherits slBase.frmBaseDlg

	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer

	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPanelConfig))
		Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
		Me.dtpHautGauche = New C1.Win.C1Command.C1DockingTabPage()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.chkLeftNone = New System.Windows.Forms.CheckBox()
		Me.lstPanelLeft = New System.Windows.Forms.ListBox()
		Me.dtpHautDroit = New C1.Win.C1Command.C1DockingTabPage()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.chkRightNone = New System.Windows.Forms.CheckBox()
		Me.lstPanelRight = New System.Windows.Forms.ListBox()
		Me.dtpInfos = New C1.Win.C1Command.C1DockingTabPage()
		Me.chkHideLowerPanels = New System.Windows.Forms.CheckBox()
		Me.chkHideTrace = New System.Windows.Forms.CheckBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.btCancel = New System.Windows.Forms.Button()
		Me.btOK = New System.Windows.Forms.Button()
		Me.chkLstInfos = New Syvoza.slCommun.cCheckedList(Me.components)
		CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.C1DockingTab1.SuspendLayout()
		Me.dtpHautGauche.SuspendLayout()
		Me.dtpHautDroit.SuspendLayout()
		Me.dtpInfos.SuspendLayout()
		Me.SuspendLayout()
		'
		'C1DockingTab1
		'
		Me.C1DockingTab1.BackColor = System.Drawing.Color.DarkGray
		Me.C1DockingTab1.Controls.Add(Me.dtpHautGauche)
		Me.C1DockingTab1.Controls.Add(Me.dtpHautDroit)
		Me.C1DockingTab1.Controls.Add(Me.dtpInfos)
		resources.ApplyResources(Me.C1DockingTab1, "C1DockingTab1")
		Me.C1DockingTab1.Name = "C1DockingTab1"
		Me.C1DockingTab1.TabsSpacing = 5
		Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
		Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
		Me.C1DockingTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Black
		'
		'dtpHautGauche
		'
		Me.dtpHautGauche.Controls.Add(Me.Label1)
		Me.dtpHautGauche.Controls.Add(Me.chkLeftNone)
		Me.dtpHautGauche.Controls.Add(Me.lstPanelLeft)
		resources.ApplyResources(Me.dtpHautGauche, "dtpHautGauche")
		Me.dtpHautGauche.Name = "dtpHautGauche"
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.Name = "Label1"
		'
		'chkLeftNone
		'
		resources.ApplyResources(Me.chkLeftNone, "chkLeftNone")
		Me.chkLeftNone.Name = "chkLeftNone"
		Me.chkLeftNone.UseVisualStyleBackColor = True
		'
		'lstPanelLeft
		'
		Me.lstPanelLeft.FormattingEnabled = True
		resources.ApplyResources(Me.lstPanelLeft, "lstPanelLeft")
		Me.lstPanelLeft.Name = "lstPanelLeft"
		'
		'dtpHautDroit
		'
		Me.dtpHautDroit.Controls.Add(Me.Label2)
		Me.dtpHautDroit.Controls.Add(Me.chkRightNone)
		Me.dtpHautDroit.Controls.Add(Me.lstPanelRight)
		resources.ApplyResources(Me.dtpHautDroit, "dtpHautDroit")
		Me.dtpHautDroit.Name = "dtpHautDroit"
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.Name = "Label2"
		'
		'chkRightNone
		'
		resources.ApplyResources(Me.chkRightNone, "chkRightNone")
		Me.chkRightNone.Name = "chkRightNone"
		Me.chkRightNone.UseVisualStyleBackColor = True
		'
		'lstPanelRight
		'
		Me.lstPanelRight.FormattingEnabled = True
		resources.ApplyResources(Me.lstPanelRight, "lstPanelRight")
		Me.lstPanelRight.Name = "lstPanelRight"
		'
		'dtpInfos
		'
		Me.dtpInfos.Controls.Add(Me.chkHideLowerPanels)
		Me.dtpInfos.Controls.Add(Me.chkHideTrace)
		Me.dtpInfos.Controls.Add(Me.Label3)
		Me.dtpInfos.Controls.Add(Me.chkLstInfos)
		resources.ApplyResources(Me.dtpInfos, "dtpInfos")
		Me.dtpInfos.Name = "dtpInfos"
		'
		'chkHideLowerPanels
		'
		resources.ApplyResources(Me.chkHideLowerPanels, "chkHideLowerPanels")
		Me.chkHideLowerPanels.Name = "chkHideLowerPanels"
		Me.chkHideLowerPanels.UseVisualStyleBackColor = True
		'
		'chkHideTrace
		'
		resources.ApplyResources(Me.chkHideTrace, "chkHideTrace")
		Me.chkHideTrace.Name = "chkHideTrace"
		Me.chkHideTrace.UseVisualStyleBackColor = True
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		'
		'btCancel
		'
		Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btCancel, "btCancel")
		Me.btCancel.Name = "btCancel"
		Me.btCancel.UseVisualStyleBackColor = True
		'
		'btOK
		'
		Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
		resources.ApplyResources(Me.btOK, "btOK")
		Me.btOK.Name = "btOK"
		Me.btOK.UseVisualStyleBackColor = True
		'
		'chkLstInfos
		'
		Me.chkLstInfos.FormattingEnabled = True
		resources.ApplyResources(Me.chkLstInfos, "chkLstInfos")
		Me.chkLstInfos.Name = "chkLstInfos"
		'
		'frmPanelConfig
		'
		Me.AcceptButton = Me.btOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btCancel
		Me.Controls.Add(Me.btOK)
		Me.Controls.Add(Me.btCancel)
		Me.Controls.Add(Me.C1DockingTab1)
		Me.Name = "frmPanelConfig"
		Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
		CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.C1DockingTab1.ResumeLayout(False)
		Me.dtpHautGauche.ResumeLayout(False)
		Me.dtpHautGauche.PerformLayout()
		Me.dtpHautDroit.ResumeLayout(False)
		Me.dtpHautDroit.PerformLayout()
		Me.dtpInfos.ResumeLayout(False)
		Me.dtpInfos.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
	Friend WithEvents dtpHautGauche As C1.Win.C1Command.C1DockingTabPage
	Friend WithEvents dtpHautDroit As C1.Win.C1Command.C1DockingTabPage
	Friend WithEvents dtpInfos As C1.Win.C1Command.C1DockingTabPage
	Friend WithEvents btCancel As System.Windows.Forms.Button
	Friend WithEvents btOK As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents chkLeftNone As System.Windows.Forms.CheckBox
	Friend WithEvents lstPanelLeft As System.Windows.Forms.ListBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents chkRightNone As System.Windows.Forms.CheckBox
	Friend WithEvents lstPanelRight As System.Windows.Forms.ListBox
	Friend WithEvents chkLstInfos As slCommun.cCheckedList
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents chkHideTrace As System.Windows.Forms.CheckBox
	Friend WithEvents chkHideLowerPanels As System.Windows.Forms.CheckBox
End Class
