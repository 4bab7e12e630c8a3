<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockComRecherche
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
    Friend WithEvents chkDispQteCom As System.Windows.Forms.CheckBox
    Friend WithEvents chkDispCoul As System.Windows.Forms.CheckBox
    Friend WithEvents chkDispBC As System.Windows.Forms.CheckBox
    Friend WithEvents DSRechStockCom As C1.Data.C1DataSet
    Friend WithEvents dvRechStockCom As C1.Data.C1DataView
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents chkDispPA As System.Windows.Forms.CheckBox
    Friend WithEvents btPrintDetail As System.Windows.Forms.Button
    Friend WithEvents DSDetailLigneBon As C1.Data.C1DataSet
    Friend WithEvents chkWithRestIsZero As System.Windows.Forms.CheckBox
    Friend WithEvents btEditBC As System.Windows.Forms.Button
    Friend WithEvents dvRechStockComGC As C1.Data.C1DataView
    Friend WithEvents dvLigneStockCom As C1.Data.C1DataView
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockComRecherche))
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.chkLivr = New System.Windows.Forms.CheckBox
        Me.gbDisplay = New System.Windows.Forms.GroupBox
        Me.chkDispPA = New System.Windows.Forms.CheckBox
        Me.chkDispBC = New System.Windows.Forms.CheckBox
        Me.chkDispCoul = New System.Windows.Forms.CheckBox
        Me.chkDispQteCom = New System.Windows.Forms.CheckBox
        Me.DSRechStockCom = New C1.Data.C1DataSet
        Me.dvRechStockCom = New C1.Data.C1DataView
        Me.btPrintDetail = New System.Windows.Forms.Button
        Me.DSDetailLigneBon = New C1.Data.C1DataSet
        Me.dvLigneStockCom = New C1.Data.C1DataView
        Me.chkWithRestIsZero = New System.Windows.Forms.CheckBox
        Me.btEditBC = New System.Windows.Forms.Button
        Me.dvRechStockComGC = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDisplay.SuspendLayout()
        CType(Me.DSRechStockCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechStockCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSDetailLigneBon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLigneStockCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechStockComGC, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btEditBC)
        Me.szDialog.Controls.Add(Me.chkWithRestIsZero)
        Me.szDialog.Controls.Add(Me.btPrintDetail)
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
        Me.szDialog.Controls.SetChildIndex(Me.btPrintDetail, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkWithRestIsZero, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btEditBC, 0)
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
        Me.gbDisplay.Controls.Add(Me.chkDispPA)
        Me.gbDisplay.Controls.Add(Me.chkDispBC)
        Me.gbDisplay.Controls.Add(Me.chkDispCoul)
        Me.gbDisplay.Controls.Add(Me.chkDispQteCom)
        Me.gbDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbDisplay.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.gbDisplay, "gbDisplay")
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.TabStop = False
        '
        'chkDispPA
        '
        resources.ApplyResources(Me.chkDispPA, "chkDispPA")
        Me.chkDispPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDispPA.Name = "chkDispPA"
        '
        'chkDispBC
        '
        resources.ApplyResources(Me.chkDispBC, "chkDispBC")
        Me.chkDispBC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDispBC.Name = "chkDispBC"
        '
        'chkDispCoul
        '
        resources.ApplyResources(Me.chkDispCoul, "chkDispCoul")
        Me.chkDispCoul.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDispCoul.Name = "chkDispCoul"
        '
        'chkDispQteCom
        '
        resources.ApplyResources(Me.chkDispQteCom, "chkDispQteCom")
        Me.chkDispQteCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDispQteCom.Name = "chkDispQteCom"
        '
        'DSRechStockCom
        '
        Me.DSRechStockCom.BindingContextCtrl = Me
        Me.DSRechStockCom.DataLibrary = "slDataLibrary"
        Me.DSRechStockCom.DataLibraryUrl = ""
        Me.DSRechStockCom.DataSetDef = "DSRechStockCom"
        Me.DSRechStockCom.FillOnRequest = False
        Me.DSRechStockCom.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechStockCom.Name = "DSRechStockCom"
        Me.DSRechStockCom.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechStockCom.SchemaDef = Nothing
        '
        'dvRechStockCom
        '
        Me.dvRechStockCom.BindingContextCtrl = Me
        Me.dvRechStockCom.DataSet = Me.DSRechStockCom
        Me.dvRechStockCom.TableName = ""
        Me.dvRechStockCom.TableViewName = "RechStockCom"
        '
        'btPrintDetail
        '
        resources.ApplyResources(Me.btPrintDetail, "btPrintDetail")
        Me.btPrintDetail.Name = "btPrintDetail"
        '
        'DSDetailLigneBon
        '
        Me.DSDetailLigneBon.BindingContextCtrl = Me
        Me.DSDetailLigneBon.DataLibrary = "slDataLibrary"
        Me.DSDetailLigneBon.DataLibraryUrl = ""
        Me.DSDetailLigneBon.DataSetDef = "DSDetailLigneBon"
        Me.DSDetailLigneBon.FillOnRequest = False
        Me.DSDetailLigneBon.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSDetailLigneBon.Name = "DSDetailLigneBon"
        Me.DSDetailLigneBon.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSDetailLigneBon.SchemaDef = Nothing
        '
        'dvLigneStockCom
        '
        Me.dvLigneStockCom.BindingContextCtrl = Me
        Me.dvLigneStockCom.DataSet = Me.DSDetailLigneBon
        Me.dvLigneStockCom.TableName = ""
        Me.dvLigneStockCom.TableViewName = "ZoomLigneStockCom"
        '
        'chkWithRestIsZero
        '
        resources.ApplyResources(Me.chkWithRestIsZero, "chkWithRestIsZero")
        Me.chkWithRestIsZero.Name = "chkWithRestIsZero"
        Me.tTip.SetToolTip(Me.chkWithRestIsZero, resources.GetString("chkWithRestIsZero.ToolTip"))
        '
        'btEditBC
        '
        resources.ApplyResources(Me.btEditBC, "btEditBC")
        Me.btEditBC.Name = "btEditBC"
        '
        'dvRechStockComGC
        '
        Me.dvRechStockComGC.BindingContextCtrl = Me
        Me.dvRechStockComGC.DataSet = Me.DSRechStockCom
        Me.dvRechStockComGC.TableName = ""
        Me.dvRechStockComGC.TableViewName = "RechStockComGC"
        '
        'frmStockComRecherche
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmStockComRecherche"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDisplay.ResumeLayout(False)
        CType(Me.DSRechStockCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechStockCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSDetailLigneBon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLigneStockCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechStockComGC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
