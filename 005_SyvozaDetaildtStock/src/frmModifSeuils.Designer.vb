<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModifSeuils
    Inherits slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModifSeuils))
        Me.lblRemiseTout = New System.Windows.Forms.Label()
        Me.chkOnlySelected = New System.Windows.Forms.CheckBox()
        Me.gbSelectionDesSeuils = New System.Windows.Forms.GroupBox()
        Me.chkSeuil3 = New System.Windows.Forms.CheckBox()
        Me.chkSeuil2 = New System.Windows.Forms.CheckBox()
        Me.chkSeuil1 = New System.Windows.Forms.CheckBox()
        Me.lblNouvelleValeur = New System.Windows.Forms.Label()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.tbSeuil = New C1.Win.C1Input.C1NumericEdit()
        Me.gbSelectionDesSeuils.SuspendLayout()
        CType(Me.tbSeuil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRemiseTout
        '
        resources.ApplyResources(Me.lblRemiseTout, "lblRemiseTout")
        Me.lblRemiseTout.Name = "lblRemiseTout"
        '
        'chkOnlySelected
        '
        resources.ApplyResources(Me.chkOnlySelected, "chkOnlySelected")
        Me.chkOnlySelected.Name = "chkOnlySelected"
        Me.tTip.SetToolTip(Me.chkOnlySelected, resources.GetString("chkOnlySelected.ToolTip"))
        '
        'gbSelectionDesSeuils
        '
        Me.gbSelectionDesSeuils.Controls.Add(Me.chkSeuil3)
        Me.gbSelectionDesSeuils.Controls.Add(Me.chkSeuil2)
        Me.gbSelectionDesSeuils.Controls.Add(Me.chkSeuil1)
        resources.ApplyResources(Me.gbSelectionDesSeuils, "gbSelectionDesSeuils")
        Me.gbSelectionDesSeuils.Name = "gbSelectionDesSeuils"
        Me.gbSelectionDesSeuils.TabStop = False
        '
        'chkSeuil3
        '
        resources.ApplyResources(Me.chkSeuil3, "chkSeuil3")
        Me.chkSeuil3.Name = "chkSeuil3"
        Me.chkSeuil3.UseVisualStyleBackColor = True
        '
        'chkSeuil2
        '
        resources.ApplyResources(Me.chkSeuil2, "chkSeuil2")
        Me.chkSeuil2.Name = "chkSeuil2"
        Me.chkSeuil2.UseVisualStyleBackColor = True
        '
        'chkSeuil1
        '
        resources.ApplyResources(Me.chkSeuil1, "chkSeuil1")
        Me.chkSeuil1.Name = "chkSeuil1"
        Me.chkSeuil1.UseVisualStyleBackColor = True
        '
        'lblNouvelleValeur
        '
        resources.ApplyResources(Me.lblNouvelleValeur, "lblNouvelleValeur")
        Me.lblNouvelleValeur.Name = "lblNouvelleValeur"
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
        'tbSeuil
        '
        resources.ApplyResources(Me.tbSeuil, "tbSeuil")
        Me.tbSeuil.Name = "tbSeuil"
        Me.tbSeuil.Tag = Nothing
        '
        'frmModifSeuils
        '
        Me.AcceptButton = Me.btOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.tbSeuil)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lblNouvelleValeur)
        Me.Controls.Add(Me.gbSelectionDesSeuils)
        Me.Controls.Add(Me.lblRemiseTout)
        Me.Controls.Add(Me.chkOnlySelected)
        Me.Name = "frmModifSeuils"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.gbSelectionDesSeuils.ResumeLayout(False)
        Me.gbSelectionDesSeuils.PerformLayout()
        CType(Me.tbSeuil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRemiseTout As System.Windows.Forms.Label
    Friend WithEvents chkOnlySelected As System.Windows.Forms.CheckBox
    Friend WithEvents gbSelectionDesSeuils As System.Windows.Forms.GroupBox
    Friend WithEvents chkSeuil3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeuil2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeuil1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblNouvelleValeur As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents tbSeuil As C1.Win.C1Input.C1NumericEdit
End Class
