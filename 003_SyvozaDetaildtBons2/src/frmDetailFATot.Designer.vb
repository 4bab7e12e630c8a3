Partial Class frmDetailFATot
    Inherits frmTotFact

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailFATot))
        CType(Me.lblTTC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTTC
        '
        resources.ApplyResources(Me.lblTTC, "lblTTC")
        '
        'lblMRemise
        '
        resources.ApplyResources(Me.lblMRemise, "lblMRemise")
        '
        'lblMEscompte
        '
        resources.ApplyResources(Me.lblMEscompte, "lblMEscompte")
        '
        'lblMTP
        '
        resources.ApplyResources(Me.lblMTP, "lblMTP")
        '
        'lblMTVA
        '
        resources.ApplyResources(Me.lblMTVA, "lblMTVA")
        '
        'lblTTVA
        '
        resources.ApplyResources(Me.lblTTVA, "lblTTVA")
        '
        'lblTTP
        '
        resources.ApplyResources(Me.lblTTP, "lblTTP")
        '
        'lblTEscompte
        '
        resources.ApplyResources(Me.lblTEscompte, "lblTEscompte")
        '
        'lblTRemise
        '
        resources.ApplyResources(Me.lblTRemise, "lblTRemise")
        '
        'lblHT
        '
        resources.ApplyResources(Me.lblHT, "lblHT")
        '
        'frmDetailFATot
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmDetailFATot"
        CType(Me.lblTTC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
