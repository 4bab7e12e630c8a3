<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechBCClient
    Inherits frmRechBonClient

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechBCClient))
        Me.DSRechBCClient = New C1.Data.C1DataSet
        Me.dvComClient = New C1.Data.C1DataView
        Me.chkLivr = New System.Windows.Forms.CheckBox
        Me.dvComLClient = New C1.Data.C1DataView
        Me.dvComLivrableClient = New C1.Data.C1DataView
        Me.dvComLLivrableClient = New C1.Data.C1DataView
        Me.btUpdate = New System.Windows.Forms.Button
        Me.chkIncludeDelivered = New System.Windows.Forms.CheckBox
        Me.pnlCA = New System.Windows.Forms.Panel
        Me.lblGain = New System.Windows.Forms.Label
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechBCClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvComClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvComLClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvComLivrableClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvComLLivrableClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCA.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        '
        'btDelete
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
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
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
        Me.szDialog.Controls.Add(Me.chkIncludeDelivered)
        Me.szDialog.Controls.Add(Me.btUpdate)
        Me.szDialog.Controls.Add(Me.chkLivr)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.MinimumSize = New System.Drawing.Size(636, 350)
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkLivr, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btUpdate, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkIncludeDelivered, 0)
        '
        'DSRechBCClient
        '
        Me.DSRechBCClient.DataLibrary = "slDataLibrary"
        Me.DSRechBCClient.DataLibraryUrl = ""
        Me.DSRechBCClient.DataSetDef = "DSRechBCClient"
        Me.DSRechBCClient.FillOnRequest = False
        Me.DSRechBCClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechBCClient.Name = "DSRechBCClient"
        Me.DSRechBCClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechBCClient.SchemaDef = Nothing
        '
        'dvComClient
        '
        Me.dvComClient.AllowAddNew = False
        Me.dvComClient.AllowDelete = False
        Me.dvComClient.DataSet = Me.DSRechBCClient
        Me.dvComClient.ReadOnly = True
        Me.dvComClient.TableName = ""
        Me.dvComClient.TableViewName = "RechComClient"
        '
        'chkLivr
        '
        resources.ApplyResources(Me.chkLivr, "chkLivr")
        Me.chkLivr.Name = "chkLivr"
        Me.tTip.SetToolTip(Me.chkLivr, resources.GetString("chkLivr.ToolTip"))
        '
        'dvComLClient
        '
        Me.dvComLClient.AllowAddNew = False
        Me.dvComLClient.AllowDelete = False
        Me.dvComLClient.DataSet = Me.DSRechBCClient
        Me.dvComLClient.ReadOnly = True
        Me.dvComLClient.TableName = ""
        Me.dvComLClient.TableViewName = "RechComLClient"
        '
        'dvComLivrableClient
        '
        Me.dvComLivrableClient.AllowAddNew = False
        Me.dvComLivrableClient.AllowDelete = False
        Me.dvComLivrableClient.DataSet = Me.DSRechBCClient
        Me.dvComLivrableClient.ReadOnly = True
        Me.dvComLivrableClient.TableName = ""
        Me.dvComLivrableClient.TableViewName = "RechComLivrableClient"
        '
        'dvComLLivrableClient
        '
        Me.dvComLLivrableClient.AllowAddNew = False
        Me.dvComLLivrableClient.AllowDelete = False
        Me.dvComLLivrableClient.DataSet = Me.DSRechBCClient
        Me.dvComLLivrableClient.ReadOnly = True
        Me.dvComLLivrableClient.TableName = ""
        Me.dvComLLivrableClient.TableViewName = "RechComLLivrableClient"
        '
        'btUpdate
        '
        resources.ApplyResources(Me.btUpdate, "btUpdate")
        Me.btUpdate.Name = "btUpdate"
        Me.tTip.SetToolTip(Me.btUpdate, resources.GetString("btUpdate.ToolTip"))
        '
        'chkIncludeDelivered
        '
        resources.ApplyResources(Me.chkIncludeDelivered, "chkIncludeDelivered")
        Me.chkIncludeDelivered.Name = "chkIncludeDelivered"
        Me.tTip.SetToolTip(Me.chkIncludeDelivered, resources.GetString("chkIncludeDelivered.ToolTip"))
        '
        'pnlCA
        '
        Me.pnlCA.BackColor = System.Drawing.Color.Blue
        Me.pnlCA.Controls.Add(Me.lblGain)
        resources.ApplyResources(Me.pnlCA, "pnlCA")
        Me.pnlCA.Name = "pnlCA"
        '
        'lblGain
        '
        Me.lblGain.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblGain, "lblGain")
        Me.lblGain.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblGain.Name = "lblGain"
        '
        'frmRechBCClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechBCClient"
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechBCClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvComClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvComLClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvComLivrableClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvComLLivrableClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCA.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DSRechBCClient As C1.Data.C1DataSet
    Friend WithEvents dvComClient As C1.Data.C1DataView
    Friend WithEvents chkLivr As System.Windows.Forms.CheckBox
    Friend WithEvents dvComLClient As C1.Data.C1DataView
    Friend WithEvents dvComLivrableClient As C1.Data.C1DataView
    Friend WithEvents dvComLLivrableClient As C1.Data.C1DataView
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents chkIncludeDelivered As System.Windows.Forms.CheckBox
    Protected Friend WithEvents pnlCA As System.Windows.Forms.Panel
    Friend WithEvents lblGain As System.Windows.Forms.Label
End Class
