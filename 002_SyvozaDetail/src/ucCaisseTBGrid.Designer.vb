<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCaisseTBGrid
    Inherits Syvoza.slCommun.ucBasePanelControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCaisseTBGrid))
        Me.fgResult = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgResult
        '
        Me.fgResult.AllowEditing = False
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgResult.Name = "fgResult"
        Me.fgResult.Rows.Count = 1
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
        Me.fgResult.SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.BelowData
        '
        'ucCaisseTBGrid
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fgResult)
        Me.Name = "ucCaisseTBGrid"
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fgResult As C1.Win.C1FlexGrid.C1FlexGrid

End Class
