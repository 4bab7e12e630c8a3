Imports C1.Win.C1FlexGrid
Imports C1.C1Report
Imports C1.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechFA
    Inherits Syvoza.slBons.frmRechBon

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DSRechFA As C1.Data.C1DataSet
    Friend WithEvents dvFact As C1.Data.C1DataView
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechFA))
        Me.DSRechFA = New C1.Data.C1DataSet
        Me.dvFact = New C1.Data.C1DataView
        Me.gbFilter.SuspendLayout()
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechFA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvFact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        '
        'gbFilter
        '
        resources.ApplyResources(Me.gbFilter, "gbFilter")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        '
        'lblSolde
        '
        resources.ApplyResources(Me.lblSolde, "lblSolde")
        '
        'rbFournMag
        '
        resources.ApplyResources(Me.rbFournMag, "rbFournMag")
        '
        'rbAllFournMag
        '
        resources.ApplyResources(Me.rbAllFournMag, "rbAllFournMag")
        '
        'cbFournMag
        '
        resources.ApplyResources(Me.cbFournMag, "cbFournMag")
        '
        'pnlSolde
        '
        resources.ApplyResources(Me.pnlSolde, "pnlSolde")
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.tTip.SetToolTip(Me.btDelete, resources.GetString("btDelete.ToolTip"))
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
        Me.fgResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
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
        'DSRechFA
        '
        Me.DSRechFA.BindingContextCtrl = Me
        Me.DSRechFA.DataLibrary = "slDataLibrary"
        Me.DSRechFA.DataLibraryUrl = ""
        Me.DSRechFA.DataSetDef = "DSRechFacture"
        Me.DSRechFA.FillOnRequest = False
        Me.DSRechFA.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechFA.Name = "DSRechFA"
        Me.DSRechFA.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechFA.SchemaDef = Nothing
        '
        'dvFact
        '
        Me.dvFact.AllowAddNew = False
        Me.dvFact.AllowDelete = False
        Me.dvFact.BindingContextCtrl = Me
        Me.dvFact.DataSet = Me.DSRechFA
        Me.dvFact.ReadOnly = True
        Me.dvFact.TableName = ""
        Me.dvFact.TableViewName = ""
        '
        'frmRechFA
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechFA"
        Me.gbFilter.ResumeLayout(False)
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechFA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvFact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
