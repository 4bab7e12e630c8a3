<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaisieFactLibre
    Inherits slBase.frmBaseDlg

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaisieFactLibre))
        Me.fgSaisie = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label = New System.Windows.Forms.Label
        Me.btOk = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.elemSel = New Syvoza.slCommun.ucBaseElemSel
        Me.lblDate = New System.Windows.Forms.Label
        Me.dtpDate = New C1.Win.C1Input.C1DateEdit
        CType(Me.fgSaisie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgSaisie
        '
        Me.fgSaisie.AllowAddNew = True
        Me.fgSaisie.AllowDelete = True
        Me.fgSaisie.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgSaisie.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgSaisie, "fgSaisie")
        Me.fgSaisie.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgSaisie.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgSaisie.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgSaisie.Name = "fgSaisie"
        Me.fgSaisie.Rows.Count = 2
        Me.fgSaisie.Rows.DefaultSize = 17
        Me.fgSaisie.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        '
        'Label
        '
        resources.ApplyResources(Me.Label, "Label")
        Me.Label.Name = "Label"
        '
        'btOk
        '
        resources.ApplyResources(Me.btOk, "btOk")
        Me.btOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOk.Name = "btOk"
        Me.btOk.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Name = "btCancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'elemSel
        '
        Me.elemSel.LabelVisibility = True
        resources.ApplyResources(Me.elemSel, "elemSel")
        Me.elemSel.MonoSelectionId = 0
        Me.elemSel.Name = "elemSel"
        Me.elemSel.SingleSelection = True
        Me.elemSel.Title = "Element:"
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'dtpDate
        '
        CType(Me.dtpDate.Calendar, System.Windows.Forms.MonthCalendar).ImeMode = CType(resources.GetObject("dtpDate.Calendar.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'frmSaisieFactLibre
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.elemSel)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.fgSaisie)
        Me.Name = "frmSaisieFactLibre"
        CType(Me.fgSaisie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgSaisie As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Protected Friend WithEvents elemSel As Syvoza.slCommun.ucBaseElemSel
    Protected Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtpDate As C1.Win.C1Input.C1DateEdit

End Class
