<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeuilSelectLevel
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeuilSelectLevel))
        Me.rbNiveau1 = New System.Windows.Forms.RadioButton()
        Me.rbNiveau2 = New System.Windows.Forms.RadioButton()
        Me.rbNiveau3 = New System.Windows.Forms.RadioButton()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btAnnuler = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rbNiveau1
        '
        resources.ApplyResources(Me.rbNiveau1, "rbNiveau1")
        Me.rbNiveau1.Checked = True
        Me.rbNiveau1.Name = "rbNiveau1"
        Me.rbNiveau1.TabStop = True
        Me.rbNiveau1.UseVisualStyleBackColor = True
        '
        'rbNiveau2
        '
        resources.ApplyResources(Me.rbNiveau2, "rbNiveau2")
        Me.rbNiveau2.Name = "rbNiveau2"
        Me.rbNiveau2.UseVisualStyleBackColor = True
        '
        'rbNiveau3
        '
        resources.ApplyResources(Me.rbNiveau3, "rbNiveau3")
        Me.rbNiveau3.Name = "rbNiveau3"
        Me.rbNiveau3.UseVisualStyleBackColor = True
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Name = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btAnnuler
        '
        resources.ApplyResources(Me.btAnnuler, "btAnnuler")
        Me.btAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAnnuler.Name = "btAnnuler"
        Me.btAnnuler.UseVisualStyleBackColor = True
        '
        'frmSeuilSelectLevel
        '
        Me.AcceptButton = Me.btOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btAnnuler
        Me.Controls.Add(Me.btAnnuler)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.rbNiveau3)
        Me.Controls.Add(Me.rbNiveau2)
        Me.Controls.Add(Me.rbNiveau1)
        Me.Name = "frmSeuilSelectLevel"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbNiveau1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNiveau2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNiveau3 As System.Windows.Forms.RadioButton
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btAnnuler As System.Windows.Forms.Button
End Class
