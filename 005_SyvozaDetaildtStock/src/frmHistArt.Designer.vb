<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistArt
    Inherits slBaseGrid.frmBaseRech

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistArt))
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbCodeBarre = New System.Windows.Forms.TextBox
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.DSHistArt = New C1.Data.C1DataSet
        Me.dvHistInventArt = New C1.Data.C1DataView
        Me.dvHistTicketArt = New C1.Data.C1DataView
        Me.dvHistAchatArt = New C1.Data.C1DataView
        Me.dvHistVenteArt = New C1.Data.C1DataView
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblStock = New System.Windows.Forms.Label
        Me.btGraph = New System.Windows.Forms.Button
        Me.btPurge = New System.Windows.Forms.Button
        Me.chkToutesPeriodes = New System.Windows.Forms.CheckBox
        Me.dvHistVentesDiffArt = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSHistArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistInventArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistTicketArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistAchatArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistVenteArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvHistVentesDiffArt, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.szDialog.Controls.Add(Me.chkToutesPeriodes)
        Me.szDialog.Controls.Add(Me.btPurge)
        Me.szDialog.Controls.Add(Me.btGraph)
        Me.szDialog.Controls.Add(Me.lblStock)
        Me.szDialog.Controls.Add(Me.Label2)
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.Controls.Add(Me.tbCodeBarre)
        Me.szDialog.Controls.Add(Me.Label1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.Label1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.tbCodeBarre, 0)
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbCodeBarre
        '
        resources.ApplyResources(Me.tbCodeBarre, "tbCodeBarre")
        Me.tbCodeBarre.Name = "tbCodeBarre"
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période"
        '
        'DSHistArt
        '
        Me.DSHistArt.CaseSensitive = False
        Me.DSHistArt.DataLibrary = "slDataLibrary"
        Me.DSHistArt.DataLibraryUrl = ""
        Me.DSHistArt.DataSetDef = "DSHistArt"
        Me.DSHistArt.FillOnRequest = False
        Me.DSHistArt.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSHistArt.Name = "DSHistArt"
        Me.DSHistArt.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSHistArt.SchemaDef = Nothing
        '
        'dvHistInventArt
        '
        Me.dvHistInventArt.AllowAddNew = False
        Me.dvHistInventArt.AllowDelete = False
        Me.dvHistInventArt.DataSet = Me.DSHistArt
        Me.dvHistInventArt.ReadOnly = True
        Me.dvHistInventArt.TableName = ""
        Me.dvHistInventArt.TableViewName = "HistInventArt"
        '
        'dvHistTicketArt
        '
        Me.dvHistTicketArt.AllowAddNew = False
        Me.dvHistTicketArt.AllowDelete = False
        Me.dvHistTicketArt.DataSet = Me.DSHistArt
        Me.dvHistTicketArt.ReadOnly = True
        Me.dvHistTicketArt.TableName = ""
        Me.dvHistTicketArt.TableViewName = "HistTicketArt"
        '
        'dvHistAchatArt
        '
        Me.dvHistAchatArt.AllowAddNew = False
        Me.dvHistAchatArt.AllowDelete = False
        Me.dvHistAchatArt.DataSet = Me.DSHistArt
        Me.dvHistAchatArt.ReadOnly = True
        Me.dvHistAchatArt.TableName = ""
        Me.dvHistAchatArt.TableViewName = "HistAchatArt"
        '
        'dvHistVenteArt
        '
        Me.dvHistVenteArt.AllowAddNew = False
        Me.dvHistVenteArt.AllowDelete = False
        Me.dvHistVenteArt.DataSet = Me.DSHistArt
        Me.dvHistVenteArt.ReadOnly = True
        Me.dvHistVenteArt.TableName = ""
        Me.dvHistVenteArt.TableViewName = "HistVenteArt"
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
        Me.tTip.SetToolTip(Me.btGraph, resources.GetString("btGraph.ToolTip"))
        '
        'btPurge
        '
        resources.ApplyResources(Me.btPurge, "btPurge")
        Me.btPurge.Name = "btPurge"
        Me.tTip.SetToolTip(Me.btPurge, resources.GetString("btPurge.ToolTip"))
        '
        'chkToutesPeriodes
        '
        resources.ApplyResources(Me.chkToutesPeriodes, "chkToutesPeriodes")
        Me.chkToutesPeriodes.Name = "chkToutesPeriodes"
        Me.chkToutesPeriodes.UseVisualStyleBackColor = True
        '
        'dvHistVentesDiffArt
        '
        Me.dvHistVentesDiffArt.AllowAddNew = False
        Me.dvHistVentesDiffArt.AllowDelete = False
        Me.dvHistVentesDiffArt.DataSet = Me.DSHistArt
        Me.dvHistVentesDiffArt.ReadOnly = True
        Me.dvHistVentesDiffArt.TableName = ""
        Me.dvHistVentesDiffArt.TableViewName = "HistVentesDiffArt"
        '
        'frmHistArt
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmHistArt"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSHistArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistInventArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistTicketArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistAchatArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistVenteArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvHistVentesDiffArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbCodeBarre As System.Windows.Forms.TextBox
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents DSHistArt As C1.Data.C1DataSet
    Friend WithEvents dvHistInventArt As C1.Data.C1DataView
    Friend WithEvents dvHistTicketArt As C1.Data.C1DataView
    Friend WithEvents dvHistAchatArt As C1.Data.C1DataView
    Friend WithEvents dvHistVenteArt As C1.Data.C1DataView
    Friend WithEvents lblStock As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btGraph As System.Windows.Forms.Button
    Friend WithEvents btPurge As System.Windows.Forms.Button
    Friend WithEvents chkToutesPeriodes As System.Windows.Forms.CheckBox
    Friend WithEvents dvHistVentesDiffArt As C1.Data.C1DataView
End Class
