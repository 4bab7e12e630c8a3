Imports System.Diagnostics

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetailBLClient
    Inherits slBons.frmDetailBaseBL

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailBLClient))
        Me.tbRemise = New C1.Win.C1Input.C1NumericEdit
        Me.lblRemise = New System.Windows.Forms.Label
        Me.lblMarge = New System.Windows.Forms.Label
        Me.tbMarge = New C1.Win.C1Input.C1NumericEdit
        Me.btChangeRemise = New System.Windows.Forms.Button
        Me.btChangeMarge = New System.Windows.Forms.Button
        CType(Me.lblMargeGlobale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGainGlobal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbObs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSDetailBL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvDetailBL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'tbObs
        '
        resources.ApplyResources(Me.tbObs, "tbObs")
        '
        'lblTObs
        '
        Me.lblTObs.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblTObs, "lblTObs")
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        '
        'chkPrint
        '
        resources.ApplyResources(Me.chkPrint, "chkPrint")
        '
        'chkEtiq
        '
        resources.ApplyResources(Me.chkEtiq, "chkEtiq")
        '
        'chkAffichageDesPrixDachatExpediteur
        '
        resources.ApplyResources(Me.chkAffichageDesPrixDachatExpediteur, "chkAffichageDesPrixDachatExpediteur")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        '
        'lblTDate
        '
        resources.ApplyResources(Me.lblTDate, "lblTDate")
        '
        'gbInfo
        '
        Me.gbInfo.Controls.Add(Me.btChangeMarge)
        Me.gbInfo.Controls.Add(Me.btChangeRemise)
        Me.gbInfo.Controls.Add(Me.lblMarge)
        Me.gbInfo.Controls.Add(Me.tbMarge)
        Me.gbInfo.Controls.Add(Me.tbRemise)
        Me.gbInfo.Controls.Add(Me.lblRemise)
        resources.ApplyResources(Me.gbInfo, "gbInfo")
        Me.gbInfo.Controls.SetChildIndex(Me.lblTMargeGlobale, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTGainGlobal, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblGainGlobal, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblMargeGlobale, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTObs, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbObs, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblRemise, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbRemise, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.tbMarge, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblMarge, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.btChangeRemise, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.btChangeMarge, 0)
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        '
        'lblDest
        '
        resources.ApplyResources(Me.lblDest, "lblDest")
        '
        'lblTDest
        '
        resources.ApplyResources(Me.lblTDest, "lblTDest")
        '
        'lblSource
        '
        resources.ApplyResources(Me.lblSource, "lblSource")
        '
        'lblTSource
        '
        resources.ApplyResources(Me.lblTSource, "lblTSource")
        '
        'lblNum
        '
        Me.lblNum.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblNum, "lblNum")
        '
        'tbNum
        '
        resources.ApplyResources(Me.tbNum, "tbNum")
        '
        'btPrintEtiq
        '
        resources.ApplyResources(Me.btPrintEtiq, "btPrintEtiq")
        '
        'chkShowCoul
        '
        resources.ApplyResources(Me.chkShowCoul, "chkShowCoul")
        '
        'gbResult
        '
        resources.ApplyResources(Me.gbResult, "gbResult")
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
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
        'tbRemise
        '
        resources.ApplyResources(Me.tbRemise, "tbRemise")
        Me.tbRemise.ErrorInfo.ErrorMessage = resources.GetString("tbRemise.ErrorInfo.ErrorMessage")
        Me.tbRemise.ErrorInfo.ErrorMessageCaption = resources.GetString("tbRemise.ErrorInfo.ErrorMessageCaption")
        Me.tbRemise.Name = "tbRemise"
        Me.tbRemise.NumericInputKeys = CType(64, C1.Win.C1Input.NumericInputKeyFlags)
        Me.tbRemise.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbRemise.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbRemise.ReadOnly = True
        Me.tTip.SetToolTip(Me.tbRemise, resources.GetString("tbRemise.ToolTip"))
        '
        'lblRemise
        '
        Me.lblRemise.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRemise.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblRemise, "lblRemise")
        Me.lblRemise.Name = "lblRemise"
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
        'btChangeRemise
        '
        resources.ApplyResources(Me.btChangeRemise, "btChangeRemise")
        Me.btChangeRemise.Name = "btChangeRemise"
        Me.btChangeRemise.UseVisualStyleBackColor = True
        '
        'btChangeMarge
        '
        resources.ApplyResources(Me.btChangeMarge, "btChangeMarge")
        Me.btChangeMarge.Name = "btChangeMarge"
        Me.btChangeMarge.UseVisualStyleBackColor = True
        '
        'frmDetailBLClient
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmDetailBLClient"
        CType(Me.lblMargeGlobale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGainGlobal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbObs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSDetailBL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvDetailBL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbInfo.ResumeLayout(False)
        Me.gbInfo.PerformLayout()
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
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbRemise As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents lblRemise As System.Windows.Forms.Label
    Friend WithEvents lblMarge As System.Windows.Forms.Label
    Friend WithEvents tbMarge As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents btChangeRemise As System.Windows.Forms.Button
    Friend WithEvents btChangeMarge As System.Windows.Forms.Button
End Class
