<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGri
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblGri As System.Windows.Forms.Label
	Friend WithEvents btNewTail As System.Windows.Forms.Button
	Friend WithEvents lstTail As System.Windows.Forms.ListBox
	Friend WithEvents btDelTailGri As System.Windows.Forms.Button
	Friend WithEvents btAddTailGri As System.Windows.Forms.Button
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents lstTailGri As System.Windows.Forms.ListBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btCancel As System.Windows.Forms.Button
	Friend WithEvents btOK As System.Windows.Forms.Button
	Friend WithEvents btDelTail As System.Windows.Forms.Button
	Friend WithEvents btRenameTail As System.Windows.Forms.Button
	Friend WithEvents DSTail As C1.Data.C1DataSet
	Friend WithEvents dvTail As C1.Data.C1DataView
    Friend WithEvents btDown As System.Windows.Forms.Button
    Friend WithEvents btUp As System.Windows.Forms.Button
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGri))
        Me.lblGri = New System.Windows.Forms.Label
        Me.btNewTail = New System.Windows.Forms.Button
        Me.lstTail = New System.Windows.Forms.ListBox
        Me.dvTail = New C1.Data.C1DataView
        Me.DSTail = New C1.Data.C1DataSet
        Me.btDelTailGri = New System.Windows.Forms.Button
        Me.btAddTailGri = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstTailGri = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.btDelTail = New System.Windows.Forms.Button
        Me.btRenameTail = New System.Windows.Forms.Button
        Me.btDown = New System.Windows.Forms.Button
        Me.btUp = New System.Windows.Forms.Button
        CType(Me.dvTail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSTail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblGri
        '
        resources.ApplyResources(Me.lblGri, "lblGri")
        Me.lblGri.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGri.Name = "lblGri"
        '
        'btNewTail
        '
        resources.ApplyResources(Me.btNewTail, "btNewTail")
        Me.btNewTail.Name = "btNewTail"
        '
        'lstTail
        '
        Me.lstTail.DataSource = Me.dvTail
        Me.lstTail.DisplayMember = "nom"
        resources.ApplyResources(Me.lstTail, "lstTail")
        Me.lstTail.Name = "lstTail"
        Me.lstTail.ValueMember = "id"
        '
        'dvTail
        '
        Me.dvTail.BindingContextCtrl = Me
        Me.dvTail.DataSet = Me.DSTail
        Me.dvTail.Sort = "nom"
        Me.dvTail.TableName = "Taille"
        Me.dvTail.TableViewName = ""
        '
        'DSTail
        '
        Me.DSTail.BindingContextCtrl = Me
        Me.DSTail.CaseSensitive = False
        Me.DSTail.DataLibrary = "slDataLibrary"
        Me.DSTail.DataLibraryUrl = ""
        Me.DSTail.DataSetDef = "DSTail"
        Me.DSTail.FillOnRequest = False
        Me.DSTail.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSTail.Name = "DSTail"
        Me.DSTail.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSTail.SchemaDef = Nothing
        '
        'btDelTailGri
        '
        resources.ApplyResources(Me.btDelTailGri, "btDelTailGri")
        Me.btDelTailGri.Name = "btDelTailGri"
        '
        'btAddTailGri
        '
        resources.ApplyResources(Me.btAddTailGri, "btAddTailGri")
        Me.btAddTailGri.Name = "btAddTailGri"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lstTailGri
        '
        resources.ApplyResources(Me.lstTailGri, "lstTailGri")
        Me.lstTailGri.Name = "lstTailGri"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        'btDelTail
        '
        resources.ApplyResources(Me.btDelTail, "btDelTail")
        Me.btDelTail.Name = "btDelTail"
        '
        'btRenameTail
        '
        resources.ApplyResources(Me.btRenameTail, "btRenameTail")
        Me.btRenameTail.Name = "btRenameTail"
        '
        'btDown
        '
        resources.ApplyResources(Me.btDown, "btDown")
        Me.btDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btDown.Name = "btDown"
        '
        'btUp
        '
        resources.ApplyResources(Me.btUp, "btUp")
        Me.btUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btUp.Name = "btUp"
        '
        'frmGri
        '
        Me.AcceptButton = Me.btOK
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btDown)
        Me.Controls.Add(Me.btUp)
        Me.Controls.Add(Me.btRenameTail)
        Me.Controls.Add(Me.btDelTail)
        Me.Controls.Add(Me.btNewTail)
        Me.Controls.Add(Me.lblGri)
        Me.Controls.Add(Me.lstTail)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btDelTailGri)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btAddTailGri)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstTailGri)
        Me.Name = "frmGri"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dvTail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSTail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
