<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccess
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents fgAccess As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbPass1 As System.Windows.Forms.TextBox
    Friend WithEvents gbPassword As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbPass2 As System.Windows.Forms.TextBox
    Friend WithEvents tbPass3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbPass4 As System.Windows.Forms.TextBox

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccess))
        Me.fgAccess = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbPass1 = New System.Windows.Forms.TextBox
        Me.gbPassword = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbPass4 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbPass3 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbPass2 = New System.Windows.Forms.TextBox
        CType(Me.fgAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgAccess
        '
        Me.fgAccess.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgAccess, "fgAccess")
        Me.fgAccess.Name = "fgAccess"
        Me.fgAccess.Rows.Count = 1
        Me.fgAccess.Rows.DefaultSize = 17
        Me.fgAccess.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fgAccess.ShowSort = False
        Me.fgAccess.StyleInfo = resources.GetString("fgAccess.StyleInfo")
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Name = "btCancel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbPass1
        '
        resources.ApplyResources(Me.tbPass1, "tbPass1")
        Me.tbPass1.Name = "tbPass1"
        '
        'gbPassword
        '
        resources.ApplyResources(Me.gbPassword, "gbPassword")
        Me.gbPassword.Controls.Add(Me.Label5)
        Me.gbPassword.Controls.Add(Me.Label4)
        Me.gbPassword.Controls.Add(Me.tbPass4)
        Me.gbPassword.Controls.Add(Me.Label3)
        Me.gbPassword.Controls.Add(Me.tbPass3)
        Me.gbPassword.Controls.Add(Me.Label2)
        Me.gbPassword.Controls.Add(Me.tbPass2)
        Me.gbPassword.Controls.Add(Me.Label1)
        Me.gbPassword.Controls.Add(Me.tbPass1)
        Me.gbPassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbPassword.Name = "gbPassword"
        Me.gbPassword.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'tbPass4
        '
        resources.ApplyResources(Me.tbPass4, "tbPass4")
        Me.tbPass4.Name = "tbPass4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'tbPass3
        '
        resources.ApplyResources(Me.tbPass3, "tbPass3")
        Me.tbPass3.Name = "tbPass3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbPass2
        '
        resources.ApplyResources(Me.tbPass2, "tbPass2")
        Me.tbPass2.Name = "tbPass2"
        '
        'frmAccess
        '
        Me.AcceptButton = Me.btOK
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.gbPassword)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.fgAccess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmAccess"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.fgAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPassword.ResumeLayout(False)
        Me.gbPassword.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
