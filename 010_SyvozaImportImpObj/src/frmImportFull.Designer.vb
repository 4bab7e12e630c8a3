<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportFull
    Inherits frmBaseWzd

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents chkLstImport As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkImportAll As System.Windows.Forms.CheckBox
    Friend WithEvents ucDateRange As Syvoza.slCommun.ucDateRange
    Friend WithEvents chkFilterPeriode As System.Windows.Forms.CheckBox

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportFull))
        Me.chkLstImport = New System.Windows.Forms.CheckedListBox
        Me.chkImportAll = New System.Windows.Forms.CheckBox
        Me.ucDateRange = New Syvoza.slCommun.ucDateRange
        Me.chkFilterPeriode = New System.Windows.Forms.CheckBox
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
        Me.pnlControls.Controls.Add(Me.chkFilterPeriode)
        Me.pnlControls.Controls.Add(Me.ucDateRange)
        Me.pnlControls.Controls.Add(Me.chkImportAll)
        Me.pnlControls.Controls.Add(Me.chkLstImport)
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        '
        'chkLstImport
        '
        Me.chkLstImport.CheckOnClick = True
        resources.ApplyResources(Me.chkLstImport, "chkLstImport")
        Me.chkLstImport.Name = "chkLstImport"
        '
        'chkImportAll
        '
        resources.ApplyResources(Me.chkImportAll, "chkImportAll")
        Me.chkImportAll.Name = "chkImportAll"
        '
        'ucDateRange
        '
        Me.ucDateRange.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ucDateRange, "ucDateRange")
        Me.ucDateRange.Name = "ucDateRange"
        Me.ucDateRange.TitleBold = False
        Me.ucDateRange.TitleText = "&Période:"
        '
        'chkFilterPeriode
        '
        resources.ApplyResources(Me.chkFilterPeriode, "chkFilterPeriode")
        Me.chkFilterPeriode.Name = "chkFilterPeriode"
        '
        'frmImportFull
        '
        resources.ApplyResources(Me, "$this")
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.Name = "frmImportFull"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
