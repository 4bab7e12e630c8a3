<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportPartial
    Inherits frmBaseWzd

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

    Friend WithEvents gbStats As System.Windows.Forms.GroupBox
    Friend WithEvents gbBons As System.Windows.Forms.GroupBox
    Friend WithEvents chkFactures As System.Windows.Forms.CheckBox
    Friend WithEvents chkBL As System.Windows.Forms.CheckBox
    Friend WithEvents chkBC As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents chkStats As System.Windows.Forms.CheckBox
    Friend WithEvents chkBons As System.Windows.Forms.CheckBox
    Friend WithEvents chkStocks As System.Windows.Forms.CheckBox
    Friend WithEvents ucDateRange As slCommun.ucDateRange
    Friend WithEvents lblDates As System.Windows.Forms.Label
    Friend WithEvents chkBLInternes As System.Windows.Forms.CheckBox
    Friend WithEvents chkFacturesInternes As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatMag As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatVendeur As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatVente As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatAchats As System.Windows.Forms.CheckBox
    Friend WithEvents chkTraces As System.Windows.Forms.CheckBox
    Friend WithEvents gbWithMonth As System.Windows.Forms.GroupBox
    Friend WithEvents chkCaisses As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemise As System.Windows.Forms.CheckBox
    Friend WithEvents chkObjectifs As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlarms As System.Windows.Forms.CheckBox
    Friend WithEvents chkFactClient As CheckBox
    Friend WithEvents chkBLClient As CheckBox
    Friend WithEvents chkBCClient As CheckBox
    Friend WithEvents chkDepenses As CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportPartial))
        Me.gbStats = New System.Windows.Forms.GroupBox()
        Me.chkStatMag = New System.Windows.Forms.CheckBox()
        Me.chkStatVendeur = New System.Windows.Forms.CheckBox()
        Me.chkStatVente = New System.Windows.Forms.CheckBox()
        Me.chkStatAchats = New System.Windows.Forms.CheckBox()
        Me.gbBons = New System.Windows.Forms.GroupBox()
        Me.chkFactClient = New System.Windows.Forms.CheckBox()
        Me.chkBLClient = New System.Windows.Forms.CheckBox()
        Me.chkBCClient = New System.Windows.Forms.CheckBox()
        Me.chkFacturesInternes = New System.Windows.Forms.CheckBox()
        Me.chkBLInternes = New System.Windows.Forms.CheckBox()
        Me.chkFactures = New System.Windows.Forms.CheckBox()
        Me.chkBL = New System.Windows.Forms.CheckBox()
        Me.chkBC = New System.Windows.Forms.CheckBox()
        Me.ucDateRange = New Syvoza.slCommun.ucDateRange()
        Me.chkStats = New System.Windows.Forms.CheckBox()
        Me.chkBons = New System.Windows.Forms.CheckBox()
        Me.chkStocks = New System.Windows.Forms.CheckBox()
        Me.lblDates = New System.Windows.Forms.Label()
        Me.chkTraces = New System.Windows.Forms.CheckBox()
        Me.gbWithMonth = New System.Windows.Forms.GroupBox()
        Me.chkDepenses = New System.Windows.Forms.CheckBox()
        Me.chkObjectifs = New System.Windows.Forms.CheckBox()
        Me.chkCaisses = New System.Windows.Forms.CheckBox()
        Me.chkRemise = New System.Windows.Forms.CheckBox()
        Me.chkAlarms = New System.Windows.Forms.CheckBox()
        Me.pnlTitle.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbStats.SuspendLayout()
        Me.gbBons.SuspendLayout()
        Me.gbWithMonth.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        '
        'pnlButtons
        '
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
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
        Me.pnlControls.Controls.Add(Me.chkAlarms)
        Me.pnlControls.Controls.Add(Me.gbWithMonth)
        Me.pnlControls.Controls.Add(Me.chkStocks)
        Me.pnlControls.Controls.Add(Me.chkRemise)
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        '
        'gbStats
        '
        Me.gbStats.Controls.Add(Me.chkStatMag)
        Me.gbStats.Controls.Add(Me.chkStatVendeur)
        Me.gbStats.Controls.Add(Me.chkStatVente)
        Me.gbStats.Controls.Add(Me.chkStatAchats)
        Me.gbStats.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.gbStats, "gbStats")
        Me.gbStats.Name = "gbStats"
        Me.gbStats.TabStop = False
        '
        'chkStatMag
        '
        Me.chkStatMag.Checked = True
        Me.chkStatMag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatMag.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkStatMag, "chkStatMag")
        Me.chkStatMag.Name = "chkStatMag"
        '
        'chkStatVendeur
        '
        Me.chkStatVendeur.Checked = True
        Me.chkStatVendeur.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatVendeur.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkStatVendeur, "chkStatVendeur")
        Me.chkStatVendeur.Name = "chkStatVendeur"
        '
        'chkStatVente
        '
        Me.chkStatVente.Checked = True
        Me.chkStatVente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatVente.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkStatVente, "chkStatVente")
        Me.chkStatVente.Name = "chkStatVente"
        '
        'chkStatAchats
        '
        Me.chkStatAchats.Checked = True
        Me.chkStatAchats.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatAchats.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkStatAchats, "chkStatAchats")
        Me.chkStatAchats.Name = "chkStatAchats"
        '
        'gbBons
        '
        Me.gbBons.Controls.Add(Me.chkFactClient)
        Me.gbBons.Controls.Add(Me.chkBLClient)
        Me.gbBons.Controls.Add(Me.chkBCClient)
        Me.gbBons.Controls.Add(Me.chkFacturesInternes)
        Me.gbBons.Controls.Add(Me.chkBLInternes)
        Me.gbBons.Controls.Add(Me.chkFactures)
        Me.gbBons.Controls.Add(Me.chkBL)
        Me.gbBons.Controls.Add(Me.chkBC)
        resources.ApplyResources(Me.gbBons, "gbBons")
        Me.gbBons.ForeColor = System.Drawing.Color.Blue
        Me.gbBons.Name = "gbBons"
        Me.gbBons.TabStop = False
        '
        'chkFactClient
        '
        Me.chkFactClient.Checked = True
        Me.chkFactClient.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFactClient.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkFactClient, "chkFactClient")
        Me.chkFactClient.Name = "chkFactClient"
        '
        'chkBLClient
        '
        Me.chkBLClient.Checked = True
        Me.chkBLClient.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBLClient.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBLClient, "chkBLClient")
        Me.chkBLClient.Name = "chkBLClient"
        '
        'chkBCClient
        '
        Me.chkBCClient.Checked = True
        Me.chkBCClient.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBCClient.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBCClient, "chkBCClient")
        Me.chkBCClient.Name = "chkBCClient"
        '
        'chkFacturesInternes
        '
        Me.chkFacturesInternes.Checked = True
        Me.chkFacturesInternes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFacturesInternes.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkFacturesInternes, "chkFacturesInternes")
        Me.chkFacturesInternes.Name = "chkFacturesInternes"
        '
        'chkBLInternes
        '
        Me.chkBLInternes.Checked = True
        Me.chkBLInternes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBLInternes.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBLInternes, "chkBLInternes")
        Me.chkBLInternes.Name = "chkBLInternes"
        '
        'chkFactures
        '
        Me.chkFactures.Checked = True
        Me.chkFactures.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFactures.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkFactures, "chkFactures")
        Me.chkFactures.Name = "chkFactures"
        '
        'chkBL
        '
        Me.chkBL.Checked = True
        Me.chkBL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBL.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBL, "chkBL")
        Me.chkBL.Name = "chkBL"
        '
        'chkBC
        '
        Me.chkBC.Checked = True
        Me.chkBC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBC.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBC, "chkBC")
        Me.chkBC.Name = "chkBC"
        '
        'ucDateRange
        '
        Me.ucDateRange.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ucDateRange, "ucDateRange")
        Me.ucDateRange.Name = "ucDateRange"
        Me.ucDateRange.TitleBold = False
        Me.ucDateRange.TitleText = "&Période:"
        '
        'chkStats
        '
        Me.chkStats.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkStats, "chkStats")
        Me.chkStats.Name = "chkStats"
        '
        'chkBons
        '
        Me.chkBons.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkBons, "chkBons")
        Me.chkBons.Name = "chkBons"
        '
        'chkStocks
        '
        resources.ApplyResources(Me.chkStocks, "chkStocks")
        Me.chkStocks.Name = "chkStocks"
        '
        'lblDates
        '
        Me.lblDates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDates.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblDates, "lblDates")
        Me.lblDates.Name = "lblDates"
        '
        'chkTraces
        '
        Me.chkTraces.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkTraces, "chkTraces")
        Me.chkTraces.Name = "chkTraces"
        '
        'gbWithMonth
        '
        Me.gbWithMonth.Controls.Add(Me.chkDepenses)
        Me.gbWithMonth.Controls.Add(Me.chkObjectifs)
        Me.gbWithMonth.Controls.Add(Me.chkCaisses)
        Me.gbWithMonth.Controls.Add(Me.chkTraces)
        Me.gbWithMonth.Controls.Add(Me.gbBons)
        Me.gbWithMonth.Controls.Add(Me.gbStats)
        Me.gbWithMonth.Controls.Add(Me.chkBons)
        Me.gbWithMonth.Controls.Add(Me.lblDates)
        Me.gbWithMonth.Controls.Add(Me.chkStats)
        Me.gbWithMonth.Controls.Add(Me.ucDateRange)
        Me.gbWithMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbWithMonth, "gbWithMonth")
        Me.gbWithMonth.ForeColor = System.Drawing.Color.Blue
        Me.gbWithMonth.Name = "gbWithMonth"
        Me.gbWithMonth.TabStop = False
        '
        'chkDepenses
        '
        Me.chkDepenses.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkDepenses, "chkDepenses")
        Me.chkDepenses.Name = "chkDepenses"
        '
        'chkObjectifs
        '
        Me.chkObjectifs.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkObjectifs, "chkObjectifs")
        Me.chkObjectifs.Name = "chkObjectifs"
        '
        'chkCaisses
        '
        Me.chkCaisses.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkCaisses, "chkCaisses")
        Me.chkCaisses.Name = "chkCaisses"
        '
        'chkRemise
        '
        Me.chkRemise.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkRemise, "chkRemise")
        Me.chkRemise.Name = "chkRemise"
        '
        'chkAlarms
        '
        resources.ApplyResources(Me.chkAlarms, "chkAlarms")
        Me.chkAlarms.Name = "chkAlarms"
        '
        'frmImportPartial
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmImportPartial"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        CType(Me.pbSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbStats.ResumeLayout(False)
        Me.gbBons.ResumeLayout(False)
        Me.gbWithMonth.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
