<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRepartStockComMag
    Inherits Syvoza.slBaseGrid.frmBaseRech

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

    Friend WithEvents UcProdFilter1 As Syvoza.slStVt.ucBaseProdFilter
    Friend WithEvents chkLivr As System.Windows.Forms.CheckBox
    Friend WithEvents gbDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents DSRepartStockComFournMag As C1.Data.C1DataSet
    Friend WithEvents dvRechStockComFournMag As C1.Data.C1DataView
    Friend WithEvents rbQRest As System.Windows.Forms.RadioButton
    Friend WithEvents rbPA As System.Windows.Forms.RadioButton
    Friend WithEvents rbQCom As System.Windows.Forms.RadioButton

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRepartStockComMag))
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.chkLivr = New System.Windows.Forms.CheckBox
        Me.gbDisplay = New System.Windows.Forms.GroupBox
        Me.rbPA = New System.Windows.Forms.RadioButton
        Me.rbQCom = New System.Windows.Forms.RadioButton
        Me.rbQRest = New System.Windows.Forms.RadioButton
        Me.DSRepartStockComFournMag = New C1.Data.C1DataSet
        Me.dvRechStockComFournMag = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDisplay.SuspendLayout()
        CType(Me.DSRepartStockComFournMag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechStockComFournMag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
        '
        'lblNoResult
        '
        resources.ApplyResources(Me.lblNoResult, "lblNoResult")
        '
        'btSearch
        '
        resources.ApplyResources(Me.btSearch, "btSearch")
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
        Me.szDialog.Controls.Add(Me.gbDisplay)
        Me.szDialog.Controls.Add(Me.chkLivr)
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.Controls.Add(Me.UcProdFilter1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcProdFilter1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkLivr, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbDisplay, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'UcProdFilter1
        '
        Me.UcProdFilter1.AllowBarCode = False
        Me.UcProdFilter1.AllowZeroBarCode = False
        Me.UcProdFilter1.idFourn = -1
        resources.ApplyResources(Me.UcProdFilter1, "UcProdFilter1")
        Me.UcProdFilter1.Name = "UcProdFilter1"
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période de commande"
        '
        'chkLivr
        '
        resources.ApplyResources(Me.chkLivr, "chkLivr")
        Me.chkLivr.Name = "chkLivr"
        Me.tTip.SetToolTip(Me.chkLivr, resources.GetString("chkLivr.ToolTip"))
        '
        'gbDisplay
        '
        Me.gbDisplay.Controls.Add(Me.rbPA)
        Me.gbDisplay.Controls.Add(Me.rbQCom)
        Me.gbDisplay.Controls.Add(Me.rbQRest)
        Me.gbDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbDisplay.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.gbDisplay, "gbDisplay")
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.TabStop = False
        '
        'rbPA
        '
        resources.ApplyResources(Me.rbPA, "rbPA")
        Me.rbPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbPA.Name = "rbPA"
        '
        'rbQCom
        '
        resources.ApplyResources(Me.rbQCom, "rbQCom")
        Me.rbQCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbQCom.Name = "rbQCom"
        '
        'rbQRest
        '
        resources.ApplyResources(Me.rbQRest, "rbQRest")
        Me.rbQRest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbQRest.Name = "rbQRest"
        '
        'DSRepartStockComFournMag
        '
        Me.DSRepartStockComFournMag.BindingContextCtrl = Me
        Me.DSRepartStockComFournMag.DataLibrary = "slDataLibrary"
        Me.DSRepartStockComFournMag.DataLibraryUrl = ""
        Me.DSRepartStockComFournMag.DataSetDef = "DSRepartStockComFournMag"
        Me.DSRepartStockComFournMag.FillOnRequest = False
        Me.DSRepartStockComFournMag.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRepartStockComFournMag.Name = "DSRepartStockComFournMag"
        Me.DSRepartStockComFournMag.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRepartStockComFournMag.SchemaDef = Nothing
        '
        'dvRechStockComFournMag
        '
        Me.dvRechStockComFournMag.BindingContextCtrl = Me
        Me.dvRechStockComFournMag.DataSet = Me.DSRepartStockComFournMag
        Me.dvRechStockComFournMag.TableName = ""
        Me.dvRechStockComFournMag.TableViewName = "RepartStockComFournMag"
        '
        'frmRepartStockComMag
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRepartStockComMag"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDisplay.ResumeLayout(False)
        CType(Me.DSRepartStockComFournMag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechStockComFournMag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
