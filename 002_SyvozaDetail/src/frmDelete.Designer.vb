<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDelete
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDelete))
        Me.UcDateSel = New Syvoza.slCommun.ucDateRange
        Me.chkCaisse = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkFactClient = New System.Windows.Forms.CheckBox
        Me.chkBLCli = New System.Windows.Forms.CheckBox
        Me.chkFidel = New System.Windows.Forms.CheckBox
        Me.chkLog = New System.Windows.Forms.CheckBox
        Me.chkStatsVend = New System.Windows.Forms.CheckBox
        Me.chkStatsMag = New System.Windows.Forms.CheckBox
        Me.chkDepenses = New System.Windows.Forms.CheckBox
        Me.chkStatsVentes = New System.Windows.Forms.CheckBox
        Me.chkStatsAchats = New System.Windows.Forms.CheckBox
        Me.chkVentesAnnulees = New System.Windows.Forms.CheckBox
        Me.chkFactInt = New System.Windows.Forms.CheckBox
        Me.chkFact = New System.Windows.Forms.CheckBox
        Me.chkBI = New System.Windows.Forms.CheckBox
        Me.chkBL = New System.Windows.Forms.CheckBox
        Me.chkBC = New System.Windows.Forms.CheckBox
        Me.btDelete = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
        '
        'lblNoResult
        '
        resources.ApplyResources(Me.lblNoResult, "lblNoResult")
        '
        'btSearch
        '
        resources.ApplyResources(Me.btSearch, "btSearch")
        '
        'gbResult
        '
        resources.ApplyResources(Me.gbResult, "gbResult")
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btDelete)
        Me.szDialog.Controls.Add(Me.UcDateSel)
        Me.szDialog.Controls.Add(Me.GroupBox1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'UcDateSel
        '
        resources.ApplyResources(Me.UcDateSel, "UcDateSel")
        Me.UcDateSel.MinimumSize = New System.Drawing.Size(124, 60)
        Me.UcDateSel.Name = "UcDateSel"
        Me.UcDateSel.TitleBold = False
        Me.UcDateSel.TitleText = "&Période:"
        '
        'chkCaisse
        '
        resources.ApplyResources(Me.chkCaisse, "chkCaisse")
        Me.chkCaisse.Name = "chkCaisse"
        Me.tTip.SetToolTip(Me.chkCaisse, resources.GetString("chkCaisse.ToolTip"))
        Me.chkCaisse.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFactClient)
        Me.GroupBox1.Controls.Add(Me.chkBLCli)
        Me.GroupBox1.Controls.Add(Me.chkFidel)
        Me.GroupBox1.Controls.Add(Me.chkLog)
        Me.GroupBox1.Controls.Add(Me.chkStatsVend)
        Me.GroupBox1.Controls.Add(Me.chkStatsMag)
        Me.GroupBox1.Controls.Add(Me.chkDepenses)
        Me.GroupBox1.Controls.Add(Me.chkStatsVentes)
        Me.GroupBox1.Controls.Add(Me.chkStatsAchats)
        Me.GroupBox1.Controls.Add(Me.chkVentesAnnulees)
        Me.GroupBox1.Controls.Add(Me.chkFactInt)
        Me.GroupBox1.Controls.Add(Me.chkFact)
        Me.GroupBox1.Controls.Add(Me.chkBI)
        Me.GroupBox1.Controls.Add(Me.chkBL)
        Me.GroupBox1.Controls.Add(Me.chkBC)
        Me.GroupBox1.Controls.Add(Me.chkCaisse)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkFactClient
        '
        resources.ApplyResources(Me.chkFactClient, "chkFactClient")
        Me.chkFactClient.Name = "chkFactClient"
        Me.chkFactClient.UseVisualStyleBackColor = True
        '
        'chkBLCli
        '
        resources.ApplyResources(Me.chkBLCli, "chkBLCli")
        Me.chkBLCli.Name = "chkBLCli"
        Me.tTip.SetToolTip(Me.chkBLCli, resources.GetString("chkBLCli.ToolTip"))
        Me.chkBLCli.UseVisualStyleBackColor = True
        '
        'chkFidel
        '
        resources.ApplyResources(Me.chkFidel, "chkFidel")
        Me.chkFidel.Name = "chkFidel"
        Me.tTip.SetToolTip(Me.chkFidel, resources.GetString("chkFidel.ToolTip"))
        Me.chkFidel.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        resources.ApplyResources(Me.chkLog, "chkLog")
        Me.chkLog.Name = "chkLog"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'chkStatsVend
        '
        resources.ApplyResources(Me.chkStatsVend, "chkStatsVend")
        Me.chkStatsVend.Name = "chkStatsVend"
        Me.chkStatsVend.UseVisualStyleBackColor = True
        '
        'chkStatsMag
        '
        resources.ApplyResources(Me.chkStatsMag, "chkStatsMag")
        Me.chkStatsMag.Name = "chkStatsMag"
        Me.chkStatsMag.UseVisualStyleBackColor = True
        '
        'chkDepenses
        '
        resources.ApplyResources(Me.chkDepenses, "chkDepenses")
        Me.chkDepenses.Name = "chkDepenses"
        Me.chkDepenses.UseVisualStyleBackColor = True
        '
        'chkStatsVentes
        '
        resources.ApplyResources(Me.chkStatsVentes, "chkStatsVentes")
        Me.chkStatsVentes.Name = "chkStatsVentes"
        Me.chkStatsVentes.UseVisualStyleBackColor = True
        '
        'chkStatsAchats
        '
        resources.ApplyResources(Me.chkStatsAchats, "chkStatsAchats")
        Me.chkStatsAchats.Name = "chkStatsAchats"
        Me.chkStatsAchats.UseVisualStyleBackColor = True
        '
        'chkVentesAnnulees
        '
        resources.ApplyResources(Me.chkVentesAnnulees, "chkVentesAnnulees")
        Me.chkVentesAnnulees.Name = "chkVentesAnnulees"
        Me.tTip.SetToolTip(Me.chkVentesAnnulees, resources.GetString("chkVentesAnnulees.ToolTip"))
        Me.chkVentesAnnulees.UseVisualStyleBackColor = True
        '
        'chkFactInt
        '
        resources.ApplyResources(Me.chkFactInt, "chkFactInt")
        Me.chkFactInt.Name = "chkFactInt"
        Me.chkFactInt.UseVisualStyleBackColor = True
        '
        'chkFact
        '
        resources.ApplyResources(Me.chkFact, "chkFact")
        Me.chkFact.Name = "chkFact"
        Me.chkFact.UseVisualStyleBackColor = True
        '
        'chkBI
        '
        resources.ApplyResources(Me.chkBI, "chkBI")
        Me.chkBI.Name = "chkBI"
        Me.tTip.SetToolTip(Me.chkBI, resources.GetString("chkBI.ToolTip"))
        Me.chkBI.UseVisualStyleBackColor = True
        '
        'chkBL
        '
        resources.ApplyResources(Me.chkBL, "chkBL")
        Me.chkBL.Name = "chkBL"
        Me.tTip.SetToolTip(Me.chkBL, resources.GetString("chkBL.ToolTip"))
        Me.chkBL.UseVisualStyleBackColor = True
        '
        'chkBC
        '
        resources.ApplyResources(Me.chkBC, "chkBC")
        Me.chkBC.Name = "chkBC"
        Me.chkBC.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.btDelete.Name = "btDelete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'frmDelete
        '
        Me.CancelButton = Me.btClose
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmDelete"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCaisse As System.Windows.Forms.CheckBox
    Friend WithEvents chkFact As System.Windows.Forms.CheckBox
    Friend WithEvents chkBL As System.Windows.Forms.CheckBox
    Friend WithEvents chkBC As System.Windows.Forms.CheckBox
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents chkBI As System.Windows.Forms.CheckBox
    Friend WithEvents chkFactInt As System.Windows.Forms.CheckBox
    Friend WithEvents chkVentesAnnulees As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatsVentes As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatsAchats As System.Windows.Forms.CheckBox
    Friend WithEvents chkDepenses As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatsMag As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatsVend As System.Windows.Forms.CheckBox
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkFidel As System.Windows.Forms.CheckBox
    Friend WithEvents chkFactClient As System.Windows.Forms.CheckBox
    Friend WithEvents chkBLCli As System.Windows.Forms.CheckBox
End Class
