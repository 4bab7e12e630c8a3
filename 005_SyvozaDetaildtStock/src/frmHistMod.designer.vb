<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistMod
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistMod))
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.DSHistMod = New C1.Data.C1DataSet
        Me.dvHistInventMod = New C1.Data.C1DataView
        Me.dvHistTicketMod = New C1.Data.C1DataView
        Me.dvHistAchatMod = New C1.Data.C1DataView
        Me.dvHistVenteMod = New C1.Data.C1DataView
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblStock = New System.Windows.Forms.Label
        Me.btGraph = New System.Windows.Forms.Button
        Me.modelFilter = New Syvoza.slBons.ucModelFilter2
        Me.chkToutesPeriodes = New System.Windows.Forms.CheckBox
        Me.btPurge = New System.Windows.Forms.Button
        Me.dvHistVentesDiffMod = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSHistMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistInventMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistTicketMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistAchatMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistVenteMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistVentesDiffMod, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fgResult.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.chkToutesPeriodes)
        Me.szDialog.Controls.Add(Me.btPurge)
        Me.szDialog.Controls.Add(Me.modelFilter)
        Me.szDialog.Controls.Add(Me.btGraph)
        Me.szDialog.Controls.Add(Me.lblStock)
        Me.szDialog.Controls.Add(Me.Label2)
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.Label2, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblStock, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btGraph, 0)
        Me.szDialog.Controls.SetChildIndex(Me.modelFilter, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPurge, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkToutesPeriodes, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période"
        '
        'DSHistMod
        '
        Me.DSHistMod.CaseSensitive = False
        Me.DSHistMod.DataLibrary = "slDataLibrary"
        Me.DSHistMod.DataLibraryUrl = ""
        Me.DSHistMod.DataSetDef = "DSHistMod"
        Me.DSHistMod.FillOnRequest = False
        Me.DSHistMod.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSHistMod.Name = "DSHistMod"
        Me.DSHistMod.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSHistMod.SchemaDef = Nothing
        '
        'dvHistInventMod
        '
        Me.dvHistInventMod.AllowAddNew = False
        Me.dvHistInventMod.AllowDelete = False
        Me.dvHistInventMod.DataSet = Me.DSHistMod
        Me.dvHistInventMod.ReadOnly = True
        Me.dvHistInventMod.TableName = ""
        Me.dvHistInventMod.TableViewName = "HistInventMod"
        '
        'dvHistTicketMod
        '
        Me.dvHistTicketMod.AllowAddNew = False
        Me.dvHistTicketMod.AllowDelete = False
        Me.dvHistTicketMod.DataSet = Me.DSHistMod
        Me.dvHistTicketMod.ReadOnly = True
        Me.dvHistTicketMod.TableName = ""
        Me.dvHistTicketMod.TableViewName = "HistTicketMod"
        '
        'dvHistAchatMod
        '
        Me.dvHistAchatMod.AllowAddNew = False
        Me.dvHistAchatMod.AllowDelete = False
        Me.dvHistAchatMod.DataSet = Me.DSHistMod
        Me.dvHistAchatMod.ReadOnly = True
        Me.dvHistAchatMod.TableName = ""
        Me.dvHistAchatMod.TableViewName = "HistAchatMod"
        '
        'dvHistVenteMod
        '
        Me.dvHistVenteMod.AllowAddNew = False
        Me.dvHistVenteMod.AllowDelete = False
        Me.dvHistVenteMod.DataSet = Me.DSHistMod
        Me.dvHistVenteMod.ReadOnly = True
        Me.dvHistVenteMod.TableName = ""
        Me.dvHistVenteMod.TableViewName = "HistVenteMod"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Name = "Label2"
        '
        'lblStock
        '
        resources.ApplyResources(Me.lblStock, "lblStock")
        Me.lblStock.Name = "lblStock"
        '
        'btGraph
        '
        resources.ApplyResources(Me.btGraph, "btGraph")
        Me.btGraph.Name = "btGraph"
        '
        'modelFilter
        '
        Me.modelFilter.AllowNewModel = False
        resources.ApplyResources(Me.modelFilter, "modelFilter")
        Me.modelFilter.Name = "modelFilter"
        Me.modelFilter.SimpleModelSelection = True
        Me.modelFilter.Title = "Sélection du modèle"
        '
        'chkToutesPeriodes
        '
        resources.ApplyResources(Me.chkToutesPeriodes, "chkToutesPeriodes")
        Me.chkToutesPeriodes.Name = "chkToutesPeriodes"
        Me.chkToutesPeriodes.UseVisualStyleBackColor = True
        '
        'btPurge
        '
        resources.ApplyResources(Me.btPurge, "btPurge")
        Me.btPurge.Name = "btPurge"
        Me.tTip.SetToolTip(Me.btPurge, resources.GetString("btPurge.ToolTip"))
        '
        'dvHistVentesDiffMod
        '
        Me.dvHistVentesDiffMod.AllowAddNew = False
        Me.dvHistVentesDiffMod.AllowDelete = False
        Me.dvHistVentesDiffMod.DataSet = Me.DSHistMod
        Me.dvHistVentesDiffMod.ReadOnly = True
        Me.dvHistVentesDiffMod.TableName = ""
        Me.dvHistVentesDiffMod.TableViewName = "HistVentesDiffMod"
        '
        'frmHistMod
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmHistMod"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSHistMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistInventMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistTicketMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistAchatMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistVenteMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistVentesDiffMod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "Variables Composants Form."
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents DSHistMod As C1.Data.C1DataSet
    Friend WithEvents dvHistInventMod As C1.Data.C1DataView
    Friend WithEvents dvHistTicketMod As C1.Data.C1DataView
    Friend WithEvents dvHistAchatMod As C1.Data.C1DataView
    Friend WithEvents dvHistVenteMod As C1.Data.C1DataView
    Friend WithEvents lblStock As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btGraph As System.Windows.Forms.Button
    Friend WithEvents modelFilter As Syvoza.slBons.ucModelFilter2
    Friend WithEvents chkToutesPeriodes As System.Windows.Forms.CheckBox
    Friend WithEvents btPurge As System.Windows.Forms.Button
    Friend WithEvents dvHistVentesDiffMod As C1.Data.C1DataView
#End Region

End Class
