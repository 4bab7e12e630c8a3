Partial Class ucCTLSeuil
    Inherits Syvoza.slStVt.ucCTL

    'UserControl1 remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        CType(Me.fgDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSModCTL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvTail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGros.SuspendLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        CType(Me.pbLigneType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgDetail
        '
        Me.fgDetail.Rows.Count = 10
        Me.fgDetail.Rows.DefaultSize = 18
        Me.fgDetail.Rows.Fixed = 2
        Me.fgDetail.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        '
        'ucCTLSeuil
        '
        Me.Name = "ucCTLSeuil"
        Me.Controls.SetChildIndex(Me.gbGros, 0)
        CType(Me.fgDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSModCTL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvTail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGros.ResumeLayout(False)
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        CType(Me.pbLigneType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
