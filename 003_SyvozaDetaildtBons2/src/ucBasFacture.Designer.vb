<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBasFacture
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents fgFacture As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucBasFacture))
    Me.fgFacture = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
    CType(Me.fgFacture, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.C1Sizer1.SuspendLayout()
    Me.SuspendLayout()
    '
    'fgFacture
    '
    Me.fgFacture.AllowEditing = False
    Me.fgFacture.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
    Me.fgFacture.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.fgFacture.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.fgFacture.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.fgFacture.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
    resources.ApplyResources(Me.fgFacture, "fgFacture")
    Me.fgFacture.Cursor = System.Windows.Forms.Cursors.Default
    Me.fgFacture.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
    Me.fgFacture.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
    Me.fgFacture.Name = "fgFacture"
    Me.fgFacture.Rows.Count = 4
    Me.fgFacture.Rows.DefaultSize = 17
    Me.fgFacture.Rows.Fixed = 0
    Me.fgFacture.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.fgFacture.StyleInfo = resources.GetString("fgFacture.StyleInfo")
    '
    'C1Sizer1
    '
    Me.C1Sizer1.AllowDrop = True
    Me.C1Sizer1.Controls.Add(Me.fgFacture)
    resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
    Me.C1Sizer1.GridDefinition = "100:False:False;" & Global.Microsoft.VisualBasic.ChrW(9) & "100:False:False;"
    Me.C1Sizer1.Name = "C1Sizer1"
    Me.C1Sizer1.SplitterWidth = 0
    Me.C1Sizer1.TabStop = False
    '
    'ucBasFacture
    '
    Me.Controls.Add(Me.C1Sizer1)
    Me.Name = "ucBasFacture"
    resources.ApplyResources(Me, "$this")
    CType(Me.fgFacture, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.C1Sizer1.ResumeLayout(False)
    Me.ResumeLayout(False)

End Sub
End Class
