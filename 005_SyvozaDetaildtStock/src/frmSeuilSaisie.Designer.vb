<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeuilSaisie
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
    Friend WithEvents UcProdFilter1 As slStVt.ucBaseProdFilter

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeuilSaisie))
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.DSRechSeuilSaisie = New C1.Data.C1DataSet
        Me.dvRechSeuilSaisie = New C1.Data.C1DataView
        Me.btSaisieGroupee = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechSeuilSaisie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvRechSeuilSaisie, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.SimpleLeaf
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btSaisieGroupee)
        Me.szDialog.Controls.Add(Me.UcProdFilter1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcProdFilter1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSaisieGroupee, 0)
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
        'UcProdFilter1
        '
        Me.UcProdFilter1.AllowBarCode = False
        Me.UcProdFilter1.AllowZeroBarCode = False
        Me.UcProdFilter1.idFourn = -1
        resources.ApplyResources(Me.UcProdFilter1, "UcProdFilter1")
        Me.UcProdFilter1.Name = "UcProdFilter1"
        '
        'DSRechSeuilSaisie
        '
        Me.DSRechSeuilSaisie.DataLibrary = "slDataLibrary"
        Me.DSRechSeuilSaisie.DataLibraryUrl = ""
        Me.DSRechSeuilSaisie.DataSetDef = "DSRechSeuilSaisie"
        Me.DSRechSeuilSaisie.FillOnRequest = False
        Me.DSRechSeuilSaisie.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechSeuilSaisie.Name = "DSRechSeuilSaisie"
        Me.DSRechSeuilSaisie.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechSeuilSaisie.SchemaDef = Nothing
        '
        'dvRechSeuilSaisie
        '
        Me.dvRechSeuilSaisie.AllowAddNew = False
        Me.dvRechSeuilSaisie.AllowDelete = False
        Me.dvRechSeuilSaisie.DataSet = Me.DSRechSeuilSaisie
        Me.dvRechSeuilSaisie.TableName = ""
        Me.dvRechSeuilSaisie.TableViewName = "RechSeuilSaisie"
        '
        'btSaisieGroupee
        '
        resources.ApplyResources(Me.btSaisieGroupee, "btSaisieGroupee")
        Me.btSaisieGroupee.Name = "btSaisieGroupee"
        Me.btSaisieGroupee.UseVisualStyleBackColor = True
        '
        'frmSeuilSaisie
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmSeuilSaisie"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechSeuilSaisie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvRechSeuilSaisie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DSRechSeuilSaisie As C1.Data.C1DataSet
    Friend WithEvents dvRechSeuilSaisie As C1.Data.C1DataView
    Friend WithEvents btSaisieGroupee As System.Windows.Forms.Button

End Class
