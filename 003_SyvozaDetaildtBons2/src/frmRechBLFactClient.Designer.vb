<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechBLFactClient
    Inherits Syvoza.Detail.dtBons2.frmRechBLClient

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechBLFactClient))
        Me.btFactAv = New System.Windows.Forms.Button
        Me.DSFactBLClient = New C1.Data.C1DataSet
        Me.dvListBLClient = New C1.Data.C1DataView
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSFactBLClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvListBLClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAvecFact
        '
        resources.ApplyResources(Me.chkAvecFact, "chkAvecFact")
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.tTip.SetToolTip(Me.btDelete, resources.GetString("btDelete.ToolTip"))
        '
        'pnlSolde
        '
        resources.ApplyResources(Me.pnlSolde, "pnlSolde")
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
        Me.elemSel.SingleSelection = True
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
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = CType(0, C1.Win.C1Sizer.AutoSizeEnum)
        Me.szDialog.Controls.Add(Me.btFactAv)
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
        Me.szDialog.Controls.SetChildIndex(Me.btFactAv, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'btFactAv
        '
        resources.ApplyResources(Me.btFactAv, "btFactAv")
        Me.btFactAv.Name = "btFactAv"
        '
        'DSFactBLClient
        '
        Me.DSFactBLClient.DataLibrary = "slDataLibrary"
        Me.DSFactBLClient.DataLibraryUrl = ""
        Me.DSFactBLClient.DataSetDef = "DSFactBLClient"
        Me.DSFactBLClient.FillOnRequest = False
        Me.DSFactBLClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSFactBLClient.Name = "DSFactBLClient"
        Me.DSFactBLClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSFactBLClient.SchemaDef = Nothing
        '
        'dvListBLClient
        '
        Me.dvListBLClient.AllowAddNew = False
        Me.dvListBLClient.AllowDelete = False
        Me.dvListBLClient.DataSet = Me.DSFactBLClient
        Me.dvListBLClient.ReadOnly = True
        Me.dvListBLClient.TableName = ""
        Me.dvListBLClient.TableViewName = "ListBLClient"
        '
        'frmRechBLFactClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechBLFactClient"
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSFactBLClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvListBLClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btFactAv As System.Windows.Forms.Button
    Friend WithEvents DSFactBLClient As C1.Data.C1DataSet
    Friend WithEvents dvListBLClient As C1.Data.C1DataView
End Class
