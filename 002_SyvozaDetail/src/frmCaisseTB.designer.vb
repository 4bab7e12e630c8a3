Imports Syvoza.slBase
Partial Class frmCaisseTB
    Inherits slBase.frmBaseDlg

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btRefresh As System.Windows.Forms.Button
    Friend WithEvents btSwitchToGraph As System.Windows.Forms.Button
    Friend WithEvents btSwitchToGrid As System.Windows.Forms.Button
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UcCaisseTBGrid1 As Syvoza.Detail.ucCaisseTBGrid
    Friend WithEvents ucCaisseTBGraph1 As Syvoza.Detail.ucCaisseTBGraph

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCaisseTB))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btRefresh = New System.Windows.Forms.Button
        Me.btSwitchToGraph = New System.Windows.Forms.Button
        Me.btSwitchToGrid = New System.Windows.Forms.Button
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.UcCaisseTBGrid1 = New Syvoza.Detail.ucCaisseTBGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ucCaisseTBGraph1 = New Syvoza.Detail.ucCaisseTBGraph
        Me.pnlGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'btRefresh
        '
        resources.ApplyResources(Me.btRefresh, "btRefresh")
        Me.btRefresh.Name = "btRefresh"
        Me.tTip.SetToolTip(Me.btRefresh, resources.GetString("btRefresh.ToolTip"))
        '
        'btSwitchToGraph
        '
        resources.ApplyResources(Me.btSwitchToGraph, "btSwitchToGraph")
        Me.btSwitchToGraph.Name = "btSwitchToGraph"
        Me.tTip.SetToolTip(Me.btSwitchToGraph, resources.GetString("btSwitchToGraph.ToolTip"))
        '
        'btSwitchToGrid
        '
        resources.ApplyResources(Me.btSwitchToGrid, "btSwitchToGrid")
        Me.btSwitchToGrid.Name = "btSwitchToGrid"
        Me.tTip.SetToolTip(Me.btSwitchToGrid, resources.GetString("btSwitchToGrid.ToolTip"))
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.UcCaisseTBGrid1)
        Me.pnlGrid.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.pnlGrid, "pnlGrid")
        Me.pnlGrid.Name = "pnlGrid"
        '
        'UcCaisseTBGrid1
        '
        resources.ApplyResources(Me.UcCaisseTBGrid1, "UcCaisseTBGrid1")
        Me.UcCaisseTBGrid1.Name = "UcCaisseTBGrid1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ucCaisseTBGraph1
        '
        resources.ApplyResources(Me.ucCaisseTBGraph1, "ucCaisseTBGraph1")
        Me.ucCaisseTBGraph1.Name = "ucCaisseTBGraph1"
        '
        'frmCaisseTB
        '
        resources.ApplyResources(Me, "$this")
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.btRefresh)
        Me.Controls.Add(Me.btSwitchToGrid)
        Me.Controls.Add(Me.btSwitchToGraph)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.ucCaisseTBGraph1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmCaisseTB"
        Me.pnlGrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
