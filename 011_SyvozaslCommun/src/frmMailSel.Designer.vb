<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMailSel
    Inherits frmCombo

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMailSel))
        Me.btAdd = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.btChange = New System.Windows.Forms.Button
        CType(Me.cbList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblText
        '
        resources.ApplyResources(Me.lblText, "lblText")
        '
        'btCancel
        '
        resources.ApplyResources(Me.btCancel, "btCancel")
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        '
        'cbList
        '
        resources.ApplyResources(Me.cbList, "cbList")
        Me.cbList.RowDivider.Color = System.Drawing.Color.Empty
        Me.cbList.PropBag = resources.GetString("cbList.PropBag")
        '
        'btAdd
        '
        resources.ApplyResources(Me.btAdd, "btAdd")
        Me.btAdd.Name = "btAdd"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.btDelete.Name = "btDelete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'btChange
        '
        resources.ApplyResources(Me.btChange, "btChange")
        Me.btChange.Name = "btChange"
        Me.btChange.UseVisualStyleBackColor = True
        '
        'frmMailSel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btChange)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btAdd)
        Me.Name = "frmMailSel"
        Me.Controls.SetChildIndex(Me.btAdd, 0)
        Me.Controls.SetChildIndex(Me.btOK, 0)
        Me.Controls.SetChildIndex(Me.btCancel, 0)
        Me.Controls.SetChildIndex(Me.cbList, 0)
        Me.Controls.SetChildIndex(Me.lblText, 0)
        Me.Controls.SetChildIndex(Me.btDelete, 0)
        Me.Controls.SetChildIndex(Me.btChange, 0)
        CType(Me.cbList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btChange As System.Windows.Forms.Button
End Class
