<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFactDispatch
    Inherits Syvoza.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFactDispatch))
        Me.lblTFactNum = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.gbEcheances = New System.Windows.Forms.GroupBox
        Me.dtp5 = New C1.Win.C1Input.C1DateEdit
        Me.dtp4 = New C1.Win.C1Input.C1DateEdit
        Me.dtp3 = New C1.Win.C1Input.C1DateEdit
        Me.dtp2 = New C1.Win.C1Input.C1DateEdit
        Me.dtp1 = New C1.Win.C1Input.C1DateEdit
        Me.tbEch5 = New C1.Win.C1Input.C1NumericEdit
        Me.tbEch4 = New C1.Win.C1Input.C1NumericEdit
        Me.tbEch3 = New C1.Win.C1Input.C1NumericEdit
        Me.tbEch2 = New C1.Win.C1Input.C1NumericEdit
        Me.tbEch1 = New C1.Win.C1Input.C1NumericEdit
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.lblFactNum = New System.Windows.Forms.Label
        Me.btRepart = New System.Windows.Forms.Button
        Me.tbTotal = New C1.Win.C1Input.C1NumericEdit
        Me.btDeleteAll = New System.Windows.Forms.Button
        Me.gbEcheances.SuspendLayout()
        CType(Me.dtp5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEch5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEch4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEch3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEch2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTFactNum
        '
        resources.ApplyResources(Me.lblTFactNum, "lblTFactNum")
        Me.lblTFactNum.Name = "lblTFactNum"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'gbEcheances
        '
        Me.gbEcheances.Controls.Add(Me.dtp5)
        Me.gbEcheances.Controls.Add(Me.dtp4)
        Me.gbEcheances.Controls.Add(Me.dtp3)
        Me.gbEcheances.Controls.Add(Me.dtp2)
        Me.gbEcheances.Controls.Add(Me.dtp1)
        Me.gbEcheances.Controls.Add(Me.tbEch5)
        Me.gbEcheances.Controls.Add(Me.tbEch4)
        Me.gbEcheances.Controls.Add(Me.tbEch3)
        Me.gbEcheances.Controls.Add(Me.tbEch2)
        Me.gbEcheances.Controls.Add(Me.Label7)
        Me.gbEcheances.Controls.Add(Me.Label6)
        Me.gbEcheances.Controls.Add(Me.Label4)
        Me.gbEcheances.Controls.Add(Me.Label5)
        Me.gbEcheances.Controls.Add(Me.Label3)
        Me.gbEcheances.Controls.Add(Me.tbEch1)
        Me.gbEcheances.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbEcheances, "gbEcheances")
        Me.gbEcheances.Name = "gbEcheances"
        Me.gbEcheances.TabStop = False
        '
        'dtp5
        '
        resources.ApplyResources(Me.dtp5, "dtp5")
        Me.dtp5.Calendar.ShowClearButton = CType(resources.GetObject("dtp5.Calendar.ShowClearButton"), Boolean)
        Me.dtp5.Calendar.ShowToday = True
        Me.dtp5.Calendar.UIStrings.Content = CType(resources.GetObject("dtp5.Calendar.UIStrings.Content"), String())
        Me.dtp5.Name = "dtp5"
        Me.dtp5.Tag = Nothing
        '
        'dtp4
        '
        resources.ApplyResources(Me.dtp4, "dtp4")
        Me.dtp4.Calendar.ShowClearButton = CType(resources.GetObject("dtp4.Calendar.ShowClearButton"), Boolean)
        Me.dtp4.Calendar.ShowToday = True
        Me.dtp4.Calendar.UIStrings.Content = CType(resources.GetObject("dtp4.Calendar.UIStrings.Content"), String())
        Me.dtp4.Name = "dtp4"
        Me.dtp4.Tag = Nothing
        '
        'dtp3
        '
        resources.ApplyResources(Me.dtp3, "dtp3")
        Me.dtp3.Calendar.ShowClearButton = CType(resources.GetObject("dtp3.Calendar.ShowClearButton"), Boolean)
        Me.dtp3.Calendar.ShowToday = True
        Me.dtp3.Calendar.UIStrings.Content = CType(resources.GetObject("dtp3.Calendar.UIStrings.Content"), String())
        Me.dtp3.Name = "dtp3"
        Me.dtp3.Tag = Nothing
        '
        'dtp2
        '
        resources.ApplyResources(Me.dtp2, "dtp2")
        Me.dtp2.Calendar.ShowClearButton = CType(resources.GetObject("dtp2.Calendar.ShowClearButton"), Boolean)
        Me.dtp2.Calendar.ShowToday = True
        Me.dtp2.Calendar.UIStrings.Content = CType(resources.GetObject("dtp2.Calendar.UIStrings.Content"), String())
        Me.dtp2.Name = "dtp2"
        Me.dtp2.Tag = Nothing
        '
        'dtp1
        '
        resources.ApplyResources(Me.dtp1, "dtp1")
        Me.dtp1.Calendar.ShowClearButton = CType(resources.GetObject("dtp1.Calendar.ShowClearButton"), Boolean)
        Me.dtp1.Calendar.ShowToday = True
        Me.dtp1.Calendar.UIStrings.Content = CType(resources.GetObject("dtp1.Calendar.UIStrings.Content"), String())
        Me.dtp1.Name = "dtp1"
        Me.dtp1.Tag = Nothing
        '
        'tbEch5
        '
        resources.ApplyResources(Me.tbEch5, "tbEch5")
        Me.tbEch5.Name = "tbEch5"
        Me.tbEch5.Tag = Nothing
        '
        'tbEch4
        '
        resources.ApplyResources(Me.tbEch4, "tbEch4")
        Me.tbEch4.Name = "tbEch4"
        Me.tbEch4.Tag = Nothing
        '
        'tbEch3
        '
        resources.ApplyResources(Me.tbEch3, "tbEch3")
        Me.tbEch3.Name = "tbEch3"
        Me.tbEch3.Tag = Nothing
        '
        'tbEch2
        '
        resources.ApplyResources(Me.tbEch2, "tbEch2")
        Me.tbEch2.Name = "tbEch2"
        Me.tbEch2.Tag = Nothing
        '
        'tbEch1
        '
        resources.ApplyResources(Me.tbEch1, "tbEch1")
        Me.tbEch1.Name = "tbEch1"
        Me.tbEch1.Tag = Nothing
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'lblFactNum
        '
        resources.ApplyResources(Me.lblFactNum, "lblFactNum")
        Me.lblFactNum.ForeColor = System.Drawing.Color.Blue
        Me.lblFactNum.Name = "lblFactNum"
        '
        'btRepart
        '
        resources.ApplyResources(Me.btRepart, "btRepart")
        Me.btRepart.Name = "btRepart"
        '
        'tbTotal
        '
        resources.ApplyResources(Me.tbTotal, "tbTotal")
        Me.tbTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbTotal.Name = "tbTotal"
        Me.tbTotal.Tag = Nothing
        '
        'btDeleteAll
        '
        Me.btDeleteAll.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btDeleteAll, "btDeleteAll")
        Me.btDeleteAll.Name = "btDeleteAll"
        '
        'frmFactDispatch
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(164, 195, 235)
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.lblTFactNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lblFactNum)
        Me.Controls.Add(Me.btRepart)
        Me.Controls.Add(Me.tbTotal)
        Me.Controls.Add(Me.btDeleteAll)
        Me.Controls.Add(Me.gbEcheances)
        Me.Name = "frmFactDispatch"
        Me.gbEcheances.ResumeLayout(False)
        CType(Me.dtp5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEch5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEch4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEch3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEch2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTFactNum As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents gbEcheances As System.Windows.Forms.GroupBox
    Friend WithEvents lblFactNum As System.Windows.Forms.Label
    Friend WithEvents btRepart As System.Windows.Forms.Button
    Public WithEvents tbEch1 As C1.Win.C1Input.C1NumericEdit
    Public WithEvents tbEch2 As C1.Win.C1Input.C1NumericEdit
    Public WithEvents tbEch3 As C1.Win.C1Input.C1NumericEdit
    Public WithEvents tbEch4 As C1.Win.C1Input.C1NumericEdit
    Public WithEvents tbEch5 As C1.Win.C1Input.C1NumericEdit
    Public WithEvents tbTotal As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents btDeleteAll As System.Windows.Forms.Button
    Protected Friend WithEvents dtp1 As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents dtp2 As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents dtp3 As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents dtp4 As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents dtp5 As C1.Win.C1Input.C1DateEdit
End Class
