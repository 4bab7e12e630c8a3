<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCaisseTBGraph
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCaisseTBGraph))
        Me.myChart = New C1.Win.C1Chart.C1Chart
        CType(Me.myChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'myChart
        '
        Me.myChart.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.myChart, "myChart")
        Me.myChart.Name = "myChart"
        Me.myChart.PropBag = resources.GetString("myChart.PropBag")
        '
        'ucCaisseTBGraph
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.myChart)
        Me.Name = "ucCaisseTBGraph"
        CType(Me.myChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents myChart As C1.Win.C1Chart.C1Chart

End Class
