Partial Class frmLigneStockCom
    Inherits Syvoza.slBons.frmLigComDetail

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

    Friend WithEvents ucCTLStockCom1 As Syvoza.Detail.dtStock.ucCTLStockCom

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLigneStockCom))
        Me.ucCTLStockCom1 = New Syvoza.Detail.dtStock.ucCTLStockCom
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Sizer1
        '
        Me.C1Sizer1.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        Me.C1Sizer1.Controls.Add(Me.ucCTLStockCom1)
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Controls.SetChildIndex(Me.ucCTLStockCom1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.btAnnuler, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.btModifier, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.ucDetArtBon1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.cbDisplayType, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.Label1, 0)
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        '
        'cbDisplayType
        '
        resources.ApplyResources(Me.cbDisplayType, "cbDisplayType")
        '
        'ucDetArtBon1
        '
        resources.ApplyResources(Me.ucDetArtBon1, "ucDetArtBon1")
        '
        'btModifier
        '
        resources.ApplyResources(Me.btModifier, "btModifier")
        '
        'btAnnuler
        '
        resources.ApplyResources(Me.btAnnuler, "btAnnuler")
        '
        'ucCTLStockCom1
        '
        resources.ApplyResources(Me.ucCTLStockCom1, "ucCTLStockCom1")
        Me.ucCTLStockCom1.Name = "ucCTLStockCom1"
        '
        'frmLigneStockCom
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmLigneStockCom"
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
