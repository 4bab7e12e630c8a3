<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetailBCClient
    Inherits Syvoza.slBons.frmDetailBaseBC

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailBCClient))
        Me.lblMarge = New System.Windows.Forms.Label
        Me.tbMarge = New C1.Win.C1Input.C1NumericEdit
        Me.btChangeMarge = New System.Windows.Forms.Button
        CType(Me.tbObs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpLivraison, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSDetailBC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvDetailBC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMargeGlobale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGainGlobal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbInfo.SuspendLayout()
        CType(Me.lblDest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSBon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvBon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbObs
        '
        resources.ApplyResources(Me.tbObs, "tbObs")
        '
        'lblTObs
        '
        resources.ApplyResources(Me.lblTObs, "lblTObs")
        '
        'tbRemise
        '
        Me.tbRemise.ErrorInfo.ErrorMessage = resources.GetString("tbRemise.ErrorInfo.ErrorMessage")
        Me.tbRemise.ErrorInfo.ErrorMessageCaption = resources.GetString("tbRemise.ErrorInfo.ErrorMessageCaption")
        resources.ApplyResources(Me.tbRemise, "tbRemise")
        Me.tbRemise.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbRemise.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals1"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals2"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals3"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals4"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals5"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals6"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals7"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals8"), C1.Win.C1Input.ValueInterval), CType(resources.GetObject("tbRemise.PostValidation.Intervals9"), C1.Win.C1Input.ValueInterval)})
        Me.tTip.SetToolTip(Me.tbRemise, resources.GetString("tbRemise.ToolTip"))
        '
        'lblRemise
        '
        resources.ApplyResources(Me.lblRemise, "lblRemise")
        '
        'lblTDateLiv
        '
        resources.ApplyResources(Me.lblTDateLiv, "lblTDateLiv")
        '
        'dtpLivraison
        '
        Me.dtpLivraison.Calendar.UIStrings.Content = CType(resources.GetObject("dtpLivraison.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpLivraison, "dtpLivraison")
        '
        'lblMargeGlobale
        '
        resources.ApplyResources(Me.lblMargeGlobale, "lblMargeGlobale")
        '
        'lblGainGlobal
        '
        resources.ApplyResources(Me.lblGainGlobal, "lblGainGlobal")
        '
        'lblTGainGlobal
        '
        resources.ApplyResources(Me.lblTGainGlobal, "lblTGainGlobal")
        '
        'lblTMargeGlobale
        '
        resources.ApplyResources(Me.lblTMargeGlobale, "lblTMargeGlobale")
        '
        'chkAffichageDesPrixDachatExpediteur
        '
        resources.ApplyResources(Me.chkAffichageDesPrixDachatExpediteur, "chkAffichageDesPrixDachatExpediteur")
        '
        'gbInfo
        '
        Me.gbInfo.Controls.Add(Me.btChangeMarge)
        Me.gbInfo.Controls.Add(Me.lblMarge)
        Me.gbInfo.Controls.Add(Me.tbMarge)
        resources.ApplyResources(Me.gbInfo, "gbInfo")
        Me.gbInfo.Controls.SetChildIndex(Me.lblTMargeGlobale, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTGainGlobal, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblGainGlobal, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblMargeGlobale, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblRemise, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbRemise, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.dtpLivraison, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTDateLiv, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTObs, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbObs, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbMarge, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblMarge, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.btChangeMarge, 0)
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        '
        'lblTDest
        '
        resources.ApplyResources(Me.lblTDest, "lblTDest")
        '
        'lblTSource
        '
        resources.ApplyResources(Me.lblTSource, "lblTSource")
        '
        'lblNum
        '
        resources.ApplyResources(Me.lblNum, "lblNum")
        '
        'tbNum
        '
        resources.ApplyResources(Me.tbNum, "tbNum")
        Me.tTip.SetToolTip(Me.tbNum, resources.GetString("tbNum.ToolTip"))
        '
        'btPrintEtiq
        '
        resources.ApplyResources(Me.btPrintEtiq, "btPrintEtiq")
        '
        'chkShowCoul
        '
        resources.ApplyResources(Me.chkShowCoul, "chkShowCoul")
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'lblMarge
        '
        Me.lblMarge.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMarge.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblMarge, "lblMarge")
        Me.lblMarge.Name = "lblMarge"
        '
        'tbMarge
        '
        Me.tbMarge.ErrorInfo.ErrorMessage = resources.GetString("tbMarge.ErrorInfo.ErrorMessage")
        Me.tbMarge.ErrorInfo.ErrorMessageCaption = resources.GetString("tbMarge.ErrorInfo.ErrorMessageCaption")
        resources.ApplyResources(Me.tbMarge, "tbMarge")
        Me.tbMarge.Name = "tbMarge"
        Me.tbMarge.NumericInputKeys = CType(64, C1.Win.C1Input.NumericInputKeyFlags)
        Me.tbMarge.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbMarge.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbMarge.ReadOnly = True
        Me.tTip.SetToolTip(Me.tbMarge, resources.GetString("tbMarge.ToolTip"))
        '
        'btChangeMarge
        '
        resources.ApplyResources(Me.btChangeMarge, "btChangeMarge")
        Me.btChangeMarge.Name = "btChangeMarge"
        Me.btChangeMarge.UseVisualStyleBackColor = True
        '
        'frmDetailBCClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmDetailBCClient"
        CType(Me.tbObs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpLivraison, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSDetailBC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvDetailBC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMargeGlobale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGainGlobal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbInfo.ResumeLayout(False)
        CType(Me.lblDest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSBon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvBon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMarge As System.Windows.Forms.Label
    Friend WithEvents tbMarge As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents btChangeMarge As System.Windows.Forms.Button
End Class
