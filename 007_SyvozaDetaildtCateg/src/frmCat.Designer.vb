<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCat
    Inherits Syvoza.slBase.frmBaseDlg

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCat))
        Me.lblName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstScat = New System.Windows.Forms.ListBox
        Me.cbTVA = New System.Windows.Forms.ComboBox
        Me.btNewSCat = New System.Windows.Forms.Button
        Me.btAddGri = New System.Windows.Forms.Button
        Me.btAddGam = New System.Windows.Forms.Button
        Me.btRenameSCat = New System.Windows.Forms.Button
        Me.btDeleteSCat = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cLstGri = New Syvoza.slCommun.cCheckedList(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cLstGam = New Syvoza.slCommun.cCheckedList(Me.components)
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lstScat
        '
        Me.lstScat.FormattingEnabled = True
        resources.ApplyResources(Me.lstScat, "lstScat")
        Me.lstScat.Name = "lstScat"
        Me.lstScat.Sorted = True
        '
        'cbTVA
        '
        Me.cbTVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTVA.FormattingEnabled = True
        resources.ApplyResources(Me.cbTVA, "cbTVA")
        Me.cbTVA.Name = "cbTVA"
        '
        'btNewSCat
        '
        resources.ApplyResources(Me.btNewSCat, "btNewSCat")
        Me.btNewSCat.Name = "btNewSCat"
        Me.btNewSCat.UseVisualStyleBackColor = True
        '
        'btAddGri
        '
        resources.ApplyResources(Me.btAddGri, "btAddGri")
        Me.btAddGri.Name = "btAddGri"
        Me.btAddGri.UseVisualStyleBackColor = True
        '
        'btAddGam
        '
        resources.ApplyResources(Me.btAddGam, "btAddGam")
        Me.btAddGam.Name = "btAddGam"
        Me.btAddGam.UseVisualStyleBackColor = True
        '
        'btRenameSCat
        '
        resources.ApplyResources(Me.btRenameSCat, "btRenameSCat")
        Me.btRenameSCat.Name = "btRenameSCat"
        Me.btRenameSCat.UseVisualStyleBackColor = True
        '
        'btDeleteSCat
        '
        resources.ApplyResources(Me.btDeleteSCat, "btDeleteSCat")
        Me.btDeleteSCat.Name = "btDeleteSCat"
        Me.btDeleteSCat.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstScat)
        Me.GroupBox1.Controls.Add(Me.btDeleteSCat)
        Me.GroupBox1.Controls.Add(Me.btNewSCat)
        Me.GroupBox1.Controls.Add(Me.btRenameSCat)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cLstGri)
        Me.GroupBox2.Controls.Add(Me.btAddGri)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cLstGri
        '
        Me.cLstGri.FormattingEnabled = True
        resources.ApplyResources(Me.cLstGri, "cLstGri")
        Me.cLstGri.Name = "cLstGri"
        Me.cLstGri.Sorted = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cLstGam)
        Me.GroupBox3.Controls.Add(Me.btAddGam)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'cLstGam
        '
        Me.cLstGam.FormattingEnabled = True
        resources.ApplyResources(Me.cLstGam, "cLstGam")
        Me.cLstGam.Name = "cLstGam"
        Me.cLstGam.Sorted = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'frmCat
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cbTVA)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblName)
        Me.Name = "frmCat"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cLstGam As slCommun.cCheckedList
    Friend WithEvents lstScat As System.Windows.Forms.ListBox
    Friend WithEvents cbTVA As System.Windows.Forms.ComboBox
    Friend WithEvents btNewSCat As System.Windows.Forms.Button
    Friend WithEvents btAddGri As System.Windows.Forms.Button
    Friend WithEvents btAddGam As System.Windows.Forms.Button
    Friend WithEvents btRenameSCat As System.Windows.Forms.Button
    Friend WithEvents btDeleteSCat As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents cLstGri As slCommun.cCheckedList

End Class
