<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeuilRech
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeuilRech))
        Me.dvRechSeuil2 = New C1.Data.C1DataView
        Me.DSRechSeuil2 = New C1.Data.C1DataSet
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.chkStockCom = New System.Windows.Forms.CheckBox
        Me.chkSeuilNul = New System.Windows.Forms.CheckBox
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.dvRechSeuilCom2 = New C1.Data.C1DataView
        Me.btRetrocession = New System.Windows.Forms.Button
        Me.btCommandeFournisseur = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechSeuil2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechSeuil2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechSeuilCom2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fgResult.Tree.Style = CType(11, C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btCommandeFournisseur)
        Me.szDialog.Controls.Add(Me.btRetrocession)
        Me.szDialog.Controls.Add(Me.UcProdFilter1)
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.Controls.Add(Me.chkStockCom)
        Me.szDialog.Controls.Add(Me.chkSeuilNul)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkSeuilNul, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkStockCom, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcProdFilter1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btRetrocession, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btCommandeFournisseur, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'C1StatusBar1
        '
        resources.ApplyResources(Me.C1StatusBar1, "C1StatusBar1")
        '
        'dvRechSeuil2
        '
        Me.dvRechSeuil2.AllowAddNew = False
        Me.dvRechSeuil2.AllowDelete = False
        Me.dvRechSeuil2.DataSet = Me.DSRechSeuil2
        Me.dvRechSeuil2.Sort = "idArt, nomMag"
        Me.dvRechSeuil2.TableName = ""
        Me.dvRechSeuil2.TableViewName = "RechSeuil2"
        '
        'DSRechSeuil2
        '
        Me.DSRechSeuil2.DataLibrary = "slDataLibrary"
        Me.DSRechSeuil2.DataLibraryUrl = ""
        Me.DSRechSeuil2.DataSetDef = "DSRechSeuil2"
        Me.DSRechSeuil2.FillOnRequest = False
        Me.DSRechSeuil2.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechSeuil2.Name = "DSRechSeuil2"
        Me.DSRechSeuil2.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechSeuil2.SchemaDef = Nothing
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période de livraison"
        '
        'chkStockCom
        '
        resources.ApplyResources(Me.chkStockCom, "chkStockCom")
        Me.chkStockCom.Name = "chkStockCom"
        Me.tTip.SetToolTip(Me.chkStockCom, resources.GetString("chkStockCom.ToolTip"))
        '
        'chkSeuilNul
        '
        resources.ApplyResources(Me.chkSeuilNul, "chkSeuilNul")
        Me.chkSeuilNul.Name = "chkSeuilNul"
        Me.tTip.SetToolTip(Me.chkSeuilNul, resources.GetString("chkSeuilNul.ToolTip"))
        '
        'UcProdFilter1
        '
        Me.UcProdFilter1.AllowBarCode = True
        Me.UcProdFilter1.AllowZeroBarCode = False
        Me.UcProdFilter1.idFourn = -1
        resources.ApplyResources(Me.UcProdFilter1, "UcProdFilter1")
        Me.UcProdFilter1.Name = "UcProdFilter1"
        '
        'dvRechSeuilCom2
        '
        Me.dvRechSeuilCom2.AllowAddNew = False
        Me.dvRechSeuilCom2.AllowDelete = False
        Me.dvRechSeuilCom2.DataSet = Me.DSRechSeuil2
        Me.dvRechSeuilCom2.Sort = "idArt"
        Me.dvRechSeuilCom2.TableName = ""
        Me.dvRechSeuilCom2.TableViewName = "RechSeuilCom2"
        '
        'btRetrocession
        '
        resources.ApplyResources(Me.btRetrocession, "btRetrocession")
        Me.btRetrocession.Name = "btRetrocession"
        Me.btRetrocession.UseVisualStyleBackColor = True
        '
        'btCommandeFournisseur
        '
        resources.ApplyResources(Me.btCommandeFournisseur, "btCommandeFournisseur")
        Me.btCommandeFournisseur.Name = "btCommandeFournisseur"
        Me.btCommandeFournisseur.UseVisualStyleBackColor = True
        '
        'frmSeuilRech
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmSeuilRech"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechSeuil2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechSeuil2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechSeuilCom2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dvRechSeuil2 As C1.Data.C1DataView
    Friend WithEvents DSRechSeuil2 As C1.Data.C1DataSet
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents chkStockCom As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeuilNul As System.Windows.Forms.CheckBox
    Friend WithEvents UcProdFilter1 As Syvoza.slStVt.ucBaseProdFilter
    Friend WithEvents dvRechSeuilCom2 As C1.Data.C1DataView
    Friend WithEvents btCommandeFournisseur As System.Windows.Forms.Button
    Friend WithEvents btRetrocession As System.Windows.Forms.Button
End Class
