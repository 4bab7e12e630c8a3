<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechFAClient
    Inherits frmRechBonClient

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechFAClient))
        Me.dvFactureClient = New C1.Data.C1DataView
        Me.DSRechFactureClient = New C1.Data.C1DataSet
        Me.pnlCA = New System.Windows.Forms.Panel
        Me.lblMarge = New System.Windows.Forms.Label
        Me.lblGain = New System.Windows.Forms.Label
        Me.lblSoldeHT = New System.Windows.Forms.Label
        Me.chkDisplayCA = New System.Windows.Forms.CheckBox
        Me.dvFactureClientLibre = New C1.Data.C1DataView
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvFactureClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechFactureClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCA.SuspendLayout()
        CType(Me.dvFactureClientLibre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.tTip.SetToolTip(Me.btDelete, resources.GetString("btDelete.ToolTip"))
        '
        'lblSolde
        '
        resources.ApplyResources(Me.lblSolde, "lblSolde")
        '
        'pnlSolde
        '
        Me.pnlSolde.BackColor = System.Drawing.Color.Blue
        Me.pnlSolde.Controls.Add(Me.pnlCA)
        Me.pnlSolde.Controls.SetChildIndex(Me.pnlCA, 0)
        Me.pnlSolde.Controls.SetChildIndex(Me.Label1, 0)
        Me.pnlSolde.Controls.SetChildIndex(Me.lblSolde, 0)
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        '
        'lblNoResult
        '
        resources.ApplyResources(Me.lblNoResult, "lblNoResult")
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.chkDisplayCA)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkDisplayCA, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'dvFactureClient
        '
        Me.dvFactureClient.AllowAddNew = False
        Me.dvFactureClient.AllowDelete = False
        Me.dvFactureClient.DataSet = Me.DSRechFactureClient
        Me.dvFactureClient.ReadOnly = True
        Me.dvFactureClient.TableName = ""
        Me.dvFactureClient.TableViewName = "RechFactureClient"
        '
        'DSRechFactureClient
        '
        Me.DSRechFactureClient.DataLibrary = "slDataLibrary"
        Me.DSRechFactureClient.DataLibraryUrl = ""
        Me.DSRechFactureClient.DataSetDef = "DSRechFactureClient"
        Me.DSRechFactureClient.FillOnRequest = False
        Me.DSRechFactureClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechFactureClient.Name = "DSRechFactureClient"
        Me.DSRechFactureClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechFactureClient.SchemaDef = Nothing
        '
        'pnlCA
        '
        Me.pnlCA.BackColor = System.Drawing.Color.Blue
        Me.pnlCA.Controls.Add(Me.lblMarge)
        Me.pnlCA.Controls.Add(Me.lblGain)
        Me.pnlCA.Controls.Add(Me.lblSoldeHT)
        resources.ApplyResources(Me.pnlCA, "pnlCA")
        Me.pnlCA.Name = "pnlCA"
        '
        'lblMarge
        '
        resources.ApplyResources(Me.lblMarge, "lblMarge")
        Me.lblMarge.BackColor = System.Drawing.Color.Blue
        Me.lblMarge.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblMarge.Name = "lblMarge"
        '
        'lblGain
        '
        resources.ApplyResources(Me.lblGain, "lblGain")
        Me.lblGain.BackColor = System.Drawing.Color.Blue
        Me.lblGain.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblGain.Name = "lblGain"
        '
        'lblSoldeHT
        '
        resources.ApplyResources(Me.lblSoldeHT, "lblSoldeHT")
        Me.lblSoldeHT.BackColor = System.Drawing.Color.Blue
        Me.lblSoldeHT.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblSoldeHT.Name = "lblSoldeHT"
        '
        'chkDisplayCA
        '
        resources.ApplyResources(Me.chkDisplayCA, "chkDisplayCA")
        Me.chkDisplayCA.Name = "chkDisplayCA"
        '
        'dvFactureClientLibre
        '
        Me.dvFactureClientLibre.AllowAddNew = False
        Me.dvFactureClientLibre.AllowDelete = False
        Me.dvFactureClientLibre.DataSet = Me.DSRechFactureClient
        Me.dvFactureClientLibre.ReadOnly = True
        Me.dvFactureClientLibre.TableName = ""
        Me.dvFactureClientLibre.TableViewName = "RechFactureClientLibre"
        '
        'frmRechFAClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechFAClient"
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvFactureClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechFactureClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCA.ResumeLayout(False)
        Me.pnlCA.PerformLayout()
        CType(Me.dvFactureClientLibre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dvFactureClient As C1.Data.C1DataView
    Friend WithEvents DSRechFactureClient As C1.Data.C1DataSet
    Protected Friend WithEvents pnlCA As System.Windows.Forms.Panel
    Friend WithEvents lblMarge As System.Windows.Forms.Label
    Friend WithEvents lblGain As System.Windows.Forms.Label
    Friend WithEvents lblSoldeHT As System.Windows.Forms.Label
    Friend WithEvents chkDisplayCA As System.Windows.Forms.CheckBox
    Friend WithEvents dvFactureClientLibre As C1.Data.C1DataView

End Class
