Partial Class frmSaisieBonClient
    Inherits Syvoza.slBons.frmCommande

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaisieBonClient))
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        CType(Me.C1Sizer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer3.SuspendLayout()
        Me.gbRecap.SuspendLayout()
        CType(Me.C1Sizer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer5.SuspendLayout()
        CType(Me.lblQtt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgRecap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbInfo.SuspendLayout()
        CType(Me.C1Sizer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer4.SuspendLayout()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer2.SuspendLayout()
        Me.pnBas.SuspendLayout()
        CType(Me.lblTotalPAExp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMarge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Sizer1
        '
        Me.C1Sizer1.GridDefinition = "93.5251798561151:False:False;0.539568345323741:False:False;4.13669064748201:False" & _
            ":True;" & vbTab & "86.6925064599483:False:False;12.1447028423773:False:False;"
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        '
        'C1Sizer3
        '
        Me.C1Sizer3.GridDefinition = resources.GetString("C1Sizer3.GridDefinition")
        resources.ApplyResources(Me.C1Sizer3, "C1Sizer3")
        '
        'chkPrintBon
        '
        resources.ApplyResources(Me.chkPrintBon, "chkPrintBon")
        '
        'chkEtiq
        '
        resources.ApplyResources(Me.chkEtiq, "chkEtiq")
        '
        'gbRecap
        '
        resources.ApplyResources(Me.gbRecap, "gbRecap")
        '
        'C1Sizer5
        '
        Me.C1Sizer5.GridDefinition = resources.GetString("C1Sizer5.GridDefinition")
        resources.ApplyResources(Me.C1Sizer5, "C1Sizer5")
        '
        'pnTotaux
        '
        resources.ApplyResources(Me.pnTotaux, "pnTotaux")
        '
        'lblQtt
        '
        resources.ApplyResources(Me.lblQtt, "lblQtt")
        '
        'lblTMontant
        '
        resources.ApplyResources(Me.lblTMontant, "lblTMontant")
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        '
        'fgRecap
        '
        Me.fgRecap.Rows.Count = 2
        Me.fgRecap.Rows.DefaultSize = 17
        resources.ApplyResources(Me.fgRecap, "fgRecap")
        '
        'btValidTout
        '
        resources.ApplyResources(Me.btValidTout, "btValidTout")
        '
        'gbInfo
        '
        resources.ApplyResources(Me.gbInfo, "gbInfo")
        '
        'C1Sizer4
        '
        Me.C1Sizer4.GridDefinition = resources.GetString("C1Sizer4.GridDefinition")
        resources.ApplyResources(Me.C1Sizer4, "C1Sizer4")
        '
        'tbObs
        '
        resources.ApplyResources(Me.tbObs, "tbObs")
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        '
        'C1Sizer2
        '
        Me.C1Sizer2.GridDefinition = resources.GetString("C1Sizer2.GridDefinition")
        resources.ApplyResources(Me.C1Sizer2, "C1Sizer2")
        '
        'pnBas
        '
        resources.ApplyResources(Me.pnBas, "pnBas")
        '
        'lblMissingArt
        '
        Me.tTip.SetToolTip(Me.lblMissingArt, resources.GetString("lblMissingArt.ToolTip"))
        '
        'ucCTLBon1
        '
        resources.ApplyResources(Me.ucCTLBon1, "ucCTLBon1")
        '
        'UcSaisieArt2
        '
        resources.ApplyResources(Me.UcSaisieArt2, "UcSaisieArt2")
        '
        'btAnnuler
        '
        resources.ApplyResources(Me.btAnnuler, "btAnnuler")
        '
        'lblTPAExp
        '
        Me.tTip.SetToolTip(Me.lblTPAExp, resources.GetString("lblTPAExp.ToolTip"))
        '
        'lblTotalPAExp
        '
        resources.ApplyResources(Me.lblTotalPAExp, "lblTotalPAExp")
        Me.tTip.SetToolTip(Me.lblTotalPAExp, resources.GetString("lblTotalPAExp.ToolTip"))
        '
        'lblTMarge
        '
        resources.ApplyResources(Me.lblTMarge, "lblTMarge")
        Me.tTip.SetToolTip(Me.lblTMarge, resources.GetString("lblTMarge.ToolTip"))
        '
        'lblMarge
        '
        resources.ApplyResources(Me.lblMarge, "lblMarge")
        Me.tTip.SetToolTip(Me.lblMarge, resources.GetString("lblMarge.ToolTip"))
        '
        'frmSaisieBonClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmSaisieBonClient"
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        CType(Me.C1Sizer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer3.ResumeLayout(False)
        Me.gbRecap.ResumeLayout(False)
        CType(Me.C1Sizer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer5.ResumeLayout(False)
        CType(Me.lblQtt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgRecap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbInfo.ResumeLayout(False)
        CType(Me.C1Sizer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer4.ResumeLayout(False)
        Me.C1Sizer4.PerformLayout()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer2.ResumeLayout(False)
        Me.pnBas.ResumeLayout(False)
        CType(Me.lblTotalPAExp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMarge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
