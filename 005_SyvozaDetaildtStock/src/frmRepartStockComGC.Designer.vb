<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRepartStockComGC
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRepartStockComGC))
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.chkLivr = New System.Windows.Forms.CheckBox
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.DSRepartStockComGC = New C1.Data.C1DataSet
        Me.dvRepartStockComGC = New C1.Data.C1DataView
        Me.btGraph = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRepartStockComGC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRepartStockComGC, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.szDialog.Controls.Add(Me.btGraph)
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
        Me.szDialog.Controls.SetChildIndex(Me.btGraph, 0)
        '
        'C1StatusBar1
        '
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
        'chkLivr
        '
        resources.ApplyResources(Me.chkLivr, "chkLivr")
        Me.chkLivr.Name = "chkLivr"
        Me.tTip.SetToolTip(Me.chkLivr, resources.GetString("chkLivr.ToolTip"))
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période de commande"
        '
        'DSRepartStockComGC
        '
        Me.DSRepartStockComGC.DataLibrary = "slDataLibrary"
        Me.DSRepartStockComGC.DataLibraryUrl = ""
        Me.DSRepartStockComGC.DataSetDef = "DSRepartStockComGC"
        Me.DSRepartStockComGC.FillOnRequest = False
        Me.DSRepartStockComGC.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRepartStockComGC.Name = "DSRepartStockComGC"
        Me.DSRepartStockComGC.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRepartStockComGC.SchemaDef = Nothing
        '
        'dvRepartStockComGC
        '
        Me.dvRepartStockComGC.DataSet = Me.DSRepartStockComGC
        Me.dvRepartStockComGC.TableName = ""
        Me.dvRepartStockComGC.TableViewName = "RepartStockComGC"
        '
        'btGraph
        '
        resources.ApplyResources(Me.btGraph, "btGraph")
        Me.btGraph.Name = "btGraph"
        '
        'frmRepartStockComGC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmRepartStockComGC"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRepartStockComGC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRepartStockComGC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcProdFilter1 As Syvoza.slStVt.ucBaseProdFilter
    Friend WithEvents chkLivr As System.Windows.Forms.CheckBox
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents DSRepartStockComGC As C1.Data.C1DataSet
    Friend WithEvents dvRepartStockComGC As C1.Data.C1DataView
    Protected Friend WithEvents btGraph As System.Windows.Forms.Button
End Class
