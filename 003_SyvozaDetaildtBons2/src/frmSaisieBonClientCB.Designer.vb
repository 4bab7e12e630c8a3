<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaisieBonClientCB
    Inherits Syvoza.slBons.frmSaisieCB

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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaisieBonClientCB))
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDateLivr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMagT
        '
        resources.ApplyResources(Me.lblMagT, "lblMagT")
        '
        'lblFournT
        '
        resources.ApplyResources(Me.lblFournT, "lblFournT")
        '
        'lblFourn
        '
        resources.ApplyResources(Me.lblFourn, "lblFourn")
        '
        'tbMotif
        '
        resources.ApplyResources(Me.tbMotif, "tbMotif")
        '
        'dtpDateLivr
        '
        Me.dtpDateLivr.Calendar.ShowClearButton = CType(resources.GetObject("dtpDateLivr.Calendar.ShowClearButton"), Boolean)
        Me.dtpDateLivr.Calendar.ShowToday = True
        Me.dtpDateLivr.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDateLivr.Calendar.UIStrings.Content"), String())
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        '
        'frmSaisieBonClientCB
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmSaisieBonClientCB"
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDateLivr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
