Partial Class ucDetSeuilArt
    Inherits Syvoza.slStVt.ucDetArt

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur de composants
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbCQStock As C1.Win.C1Input.C1Label
    Friend WithEvents lblTStock As System.Windows.Forms.Label

    Friend WithEvents lblTSeuil1 As System.Windows.Forms.Label
    Friend WithEvents lblTSeuil2 As System.Windows.Forms.Label
    Friend WithEvents lblTSeuil3 As System.Windows.Forms.Label

    Friend WithEvents tbNiveau1 As C1.Win.C1Input.C1Label
    Friend WithEvents tbNiveau2 As C1.Win.C1Input.C1Label
    Friend WithEvents tbNiveau3 As C1.Win.C1Input.C1Label
    Friend WithEvents lblTCom As System.Windows.Forms.Label
    Friend WithEvents tbCom As C1.Win.C1Input.C1Label
    Friend WithEvents tbEcart3 As C1.Win.C1Input.C1Label
    Friend WithEvents tbEcart2 As C1.Win.C1Input.C1Label
    Friend WithEvents tbEcart1 As C1.Win.C1Input.C1Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDetSeuilArt))
        Me.tbCQStock = New C1.Win.C1Input.C1Label
        Me.lblTStock = New System.Windows.Forms.Label
        Me.tbNiveau1 = New C1.Win.C1Input.C1Label
        Me.lblTSeuil1 = New System.Windows.Forms.Label
        Me.tbNiveau2 = New C1.Win.C1Input.C1Label
        Me.lblTSeuil2 = New System.Windows.Forms.Label
        Me.tbNiveau3 = New C1.Win.C1Input.C1Label
        Me.lblTSeuil3 = New System.Windows.Forms.Label
        Me.lblTCom = New System.Windows.Forms.Label
        Me.tbCom = New C1.Win.C1Input.C1Label
        Me.tbEcart3 = New C1.Win.C1Input.C1Label
        Me.tbEcart2 = New C1.Win.C1Input.C1Label
        Me.tbEcart1 = New C1.Win.C1Input.C1Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.gbDet.SuspendLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        CType(Me.tbCQStock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNiveau1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNiveau2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNiveau3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEcart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEcart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEcart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.tbEcart3)
        Me.C1Sizer1.Controls.Add(Me.tbEcart2)
        Me.C1Sizer1.Controls.Add(Me.tbEcart1)
        Me.C1Sizer1.Controls.Add(Me.Label1)
        Me.C1Sizer1.Controls.Add(Me.Label2)
        Me.C1Sizer1.Controls.Add(Me.Label3)
        Me.C1Sizer1.Controls.Add(Me.tbCom)
        Me.C1Sizer1.Controls.Add(Me.lblTCom)
        Me.C1Sizer1.Controls.Add(Me.tbNiveau3)
        Me.C1Sizer1.Controls.Add(Me.lblTSeuil3)
        Me.C1Sizer1.Controls.Add(Me.tbNiveau2)
        Me.C1Sizer1.Controls.Add(Me.lblTSeuil2)
        Me.C1Sizer1.Controls.Add(Me.tbNiveau1)
        Me.C1Sizer1.Controls.Add(Me.lblTSeuil1)
        Me.C1Sizer1.Controls.Add(Me.tbCQStock)
        Me.C1Sizer1.Controls.Add(Me.lblTStock)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCrit, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCritText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblModText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCateg, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblLongText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTaille, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblSCat, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCoulText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTailleText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblFourn, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblScatText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCatText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblLong, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCoul, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblFournText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblMod, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCBText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblCodeB, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblEANText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblEAN, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblObsText, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblObs, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTStock, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbCQStock, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTSeuil1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbNiveau1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTSeuil2, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbNiveau2, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTSeuil3, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbNiveau3, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.lblTCom, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbCom, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.Label3, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.Label2, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.Label1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbEcart1, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbEcart2, 0)
        Me.C1Sizer1.Controls.SetChildIndex(Me.tbEcart3, 0)
        '
        'tbCQStock
        '
        Me.tbCQStock.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbCQStock, "tbCQStock")
        Me.tbCQStock.Name = "tbCQStock"
        Me.tbCQStock.Tag = Nothing
        '
        'lblTStock
        '
        Me.lblTStock.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTStock.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.lblTStock, "lblTStock")
        Me.lblTStock.Name = "lblTStock"
        '
        'tbNiveau1
        '
        Me.tbNiveau1.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbNiveau1, "tbNiveau1")
        Me.tbNiveau1.Name = "tbNiveau1"
        Me.tbNiveau1.Tag = Nothing
        '
        'lblTSeuil1
        '
        Me.lblTSeuil1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTSeuil1.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.lblTSeuil1, "lblTSeuil1")
        Me.lblTSeuil1.Name = "lblTSeuil1"
        '
        'tbNiveau2
        '
        Me.tbNiveau2.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbNiveau2, "tbNiveau2")
        Me.tbNiveau2.Name = "tbNiveau2"
        Me.tbNiveau2.Tag = Nothing
        '
        'lblTSeuil2
        '
        Me.lblTSeuil2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTSeuil2.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.lblTSeuil2, "lblTSeuil2")
        Me.lblTSeuil2.Name = "lblTSeuil2"
        '
        'tbNiveau3
        '
        Me.tbNiveau3.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbNiveau3, "tbNiveau3")
        Me.tbNiveau3.Name = "tbNiveau3"
        Me.tbNiveau3.Tag = Nothing
        '
        'lblTSeuil3
        '
        Me.lblTSeuil3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTSeuil3.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.lblTSeuil3, "lblTSeuil3")
        Me.lblTSeuil3.Name = "lblTSeuil3"
        '
        'lblTCom
        '
        Me.lblTCom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTCom.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.lblTCom, "lblTCom")
        Me.lblTCom.Name = "lblTCom"
        '
        'tbCom
        '
        Me.tbCom.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbCom, "tbCom")
        Me.tbCom.Name = "tbCom"
        Me.tbCom.Tag = Nothing
        '
        'tbEcart3
        '
        Me.tbEcart3.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbEcart3, "tbEcart3")
        Me.tbEcart3.Name = "tbEcart3"
        Me.tbEcart3.Tag = Nothing
        '
        'tbEcart2
        '
        Me.tbEcart2.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbEcart2, "tbEcart2")
        Me.tbEcart2.Name = "tbEcart2"
        Me.tbEcart2.Tag = Nothing
        '
        'tbEcart1
        '
        Me.tbEcart1.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.tbEcart1, "tbEcart1")
        Me.tbEcart1.Name = "tbEcart1"
        Me.tbEcart1.Tag = Nothing
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ucDetSeuilArt
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "ucDetSeuilArt"
        Me.gbDet.ResumeLayout(False)
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        CType(Me.tbCQStock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNiveau1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNiveau2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNiveau3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEcart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEcart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEcart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
