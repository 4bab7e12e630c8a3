<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRechBLClient
    Inherits Syvoza.Detail.dtBons2.frmRechBonClient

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechBLClient))
        Me.chkAvecFact = New System.Windows.Forms.CheckBox
        Me.DSRechBLClient = New C1.Data.C1DataSet
        Me.dvLivrClient = New C1.Data.C1DataView
        Me.lblGain = New System.Windows.Forms.Label
        Me.pnlCA = New System.Windows.Forms.Panel
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechBLClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLivrClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCA.SuspendLayout()
        Me.SuspendLayout()
        '
        'tTip
        '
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
        resources.ApplyResources(Me.pnlSolde, "pnlSolde")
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
        'btSearch
        '
        resources.ApplyResources(Me.btSearch, "btSearch")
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
        Me.szDialog.Controls.Add(Me.chkAvecFact)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkAvecFact, 0)
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'chkAvecFact
        '
        resources.ApplyResources(Me.chkAvecFact, "chkAvecFact")
        Me.chkAvecFact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvecFact.Name = "chkAvecFact"
        '
        'DSRechBLClient
        '
        Me.DSRechBLClient.DataLibrary = "slDataLibrary"
        Me.DSRechBLClient.DataLibraryUrl = ""
        Me.DSRechBLClient.DataSetDef = "DSRechBLClient"
        Me.DSRechBLClient.FillOnRequest = False
        Me.DSRechBLClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechBLClient.Name = "DSRechBLClient"
        Me.DSRechBLClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechBLClient.SchemaDef = Nothing
        '
        'dvLivrClient
        '
        Me.dvLivrClient.AllowAddNew = False
        Me.dvLivrClient.AllowDelete = False
        Me.dvLivrClient.DataSet = Me.DSRechBLClient
        Me.dvLivrClient.ReadOnly = True
        Me.dvLivrClient.TableName = ""
        Me.dvLivrClient.TableViewName = "RechLivClient"
        '
        'lblGain
        '
        Me.lblGain.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblGain, "lblGain")
        Me.lblGain.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblGain.Name = "lblGain"
        '
        'pnlCA
        '
        Me.pnlCA.BackColor = System.Drawing.Color.Blue
        Me.pnlCA.Controls.Add(Me.lblGain)
        resources.ApplyResources(Me.pnlCA, "pnlCA")
        Me.pnlCA.Name = "pnlCA"
        '
        'frmRechBLClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechBLClient"
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechBLClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLivrClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCA.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents chkAvecFact As System.Windows.Forms.CheckBox
    Friend WithEvents DSRechBLClient As C1.Data.C1DataSet
    Friend WithEvents dvLivrClient As C1.Data.C1DataView
    Protected Friend WithEvents pnlCA As System.Windows.Forms.Panel
    Friend WithEvents lblGain As System.Windows.Forms.Label

End Class
