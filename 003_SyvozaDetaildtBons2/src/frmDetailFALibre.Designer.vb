<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetailFALibre
    Inherits Syvoza.slBons.frmDetailBon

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailFALibre))
        Me.btChange = New System.Windows.Forms.Button
        Me.cbEtat = New System.Windows.Forms.ComboBox
        Me.lblTEtat = New System.Windows.Forms.Label
        Me.dvEchFact = New C1.Data.C1DataView
        Me.DSDetailFALibre = New C1.Data.C1DataSet
        Me.btDispatch = New System.Windows.Forms.Button
        Me.UcBF = New Syvoza.Detail.dtBons2.ucBasFacture
        Me.dtpDate = New C1.Win.C1Input.C1DateEdit
        Me.lblEtat = New C1.Win.C1Input.C1Label
        Me.btChangeNum = New System.Windows.Forms.Button
        Me.chkPrint = New System.Windows.Forms.CheckBox
        Me.dvDetFactLibre = New C1.Data.C1DataView
        Me.lstEch = New C1.Win.C1List.C1List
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
        CType(Me.dvEchFact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSDetailFALibre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEtat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvDetFactLibre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstEch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.gbInfo.Controls.Add(Me.cbEtat)
        Me.gbInfo.Controls.Add(Me.btChangeNum)
        Me.gbInfo.Controls.Add(Me.lblEtat)
        Me.gbInfo.Controls.Add(Me.lblTEtat)
        resources.ApplyResources(Me.gbInfo, "gbInfo")
        Me.gbInfo.Controls.SetChildIndex(Me.tbNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblTEtat, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.lblEtat, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.btChangeNum, 0)
        Me.gbInfo.Controls.SetChildIndex(Me.cbEtat, 0)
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
        'dvBon
        '
        Me.dvBon.TableViewName = "DetailFacture"
        '
        'lblNum
        '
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
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.lstEch)
        Me.szDialog.Controls.Add(Me.dtpDate)
        Me.szDialog.Controls.Add(Me.btChange)
        Me.szDialog.Controls.Add(Me.btDispatch)
        Me.szDialog.Controls.Add(Me.UcBF)
        Me.szDialog.Controls.Add(Me.chkPrint)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.chkPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblTDate, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblTDest, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblDest, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblDate, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btOK, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbInfo, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblTSource, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblSource, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrintEtiq, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkShowCoul, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcBF, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDispatch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btChange, 0)
        Me.szDialog.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lstEch, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'btChange
        '
        resources.ApplyResources(Me.btChange, "btChange")
        Me.btChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btChange.Name = "btChange"
        '
        'cbEtat
        '
        Me.cbEtat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbEtat, "cbEtat")
        Me.cbEtat.Name = "cbEtat"
        '
        'lblTEtat
        '
        Me.lblTEtat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTEtat.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblTEtat, "lblTEtat")
        Me.lblTEtat.Name = "lblTEtat"
        '
        'dvEchFact
        '
        Me.dvEchFact.DataSet = Me.DSDetailFALibre
        Me.dvEchFact.TableName = ""
        Me.dvEchFact.TableViewName = "EchFact"
        '
        'DSDetailFALibre
        '
        Me.DSDetailFALibre.DataLibrary = "slDataLibrary"
        Me.DSDetailFALibre.DataLibraryUrl = ""
        Me.DSDetailFALibre.DataSetDef = "DSDetailFALibre"
        Me.DSDetailFALibre.FillOnRequest = False
        Me.DSDetailFALibre.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSDetailFALibre.Name = "DSDetailFALibre"
        Me.DSDetailFALibre.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSDetailFALibre.SchemaDef = Nothing
        '
        'btDispatch
        '
        resources.ApplyResources(Me.btDispatch, "btDispatch")
        Me.btDispatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btDispatch.Name = "btDispatch"
        '
        'UcBF
        '
        Me.UcBF.Escompte = 0
        resources.ApplyResources(Me.UcBF, "UcBF")
        Me.UcBF.Name = "UcBF"
        Me.UcBF.Remise = 0
        Me.UcBF.TotalHT = 0
        Me.UcBF.TP = 0
        Me.UcBF.TransportHT = 0
        Me.UcBF.TransportTVA = 0
        Me.UcBF.TVA = 0
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ImeMode = CType(resources.GetObject("dtpDate.Calendar.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'lblEtat
        '
        Me.lblEtat.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvBon, "etat", True))
        Me.lblEtat.DataType = GetType(System.Byte)
        resources.ApplyResources(Me.lblEtat, "lblEtat")
        Me.lblEtat.Name = "lblEtat"
        '
        'btChangeNum
        '
        Me.btChangeNum.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btChangeNum, "btChangeNum")
        Me.btChangeNum.Name = "btChangeNum"
        Me.tTip.SetToolTip(Me.btChangeNum, resources.GetString("btChangeNum.ToolTip"))
        Me.btChangeNum.UseVisualStyleBackColor = True
        '
        'chkPrint
        '
        resources.ApplyResources(Me.chkPrint, "chkPrint")
        Me.chkPrint.Name = "chkPrint"
        '
        'dvDetFactLibre
        '
        Me.dvDetFactLibre.AllowAddNew = False
        Me.dvDetFactLibre.AllowDelete = False
        Me.dvDetFactLibre.DataSet = Me.DSDetailFALibre
        Me.dvDetFactLibre.ReadOnly = True
        Me.dvDetFactLibre.TableName = ""
        Me.dvDetFactLibre.TableViewName = "DetailFactureLibre"
        '
        'lstEch
        '
        Me.lstEch.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.lstEch.AllowColMove = False
        Me.lstEch.AllowColSelect = False
        Me.lstEch.AllowDrop = True
        Me.lstEch.AllowRowSizing = C1.Win.C1List.RowSizingEnum.None
        Me.lstEch.AllowSort = False
        Me.lstEch.AlternatingRows = True
        Me.lstEch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lstEch, "lstEch")
        Me.lstEch.CaptionHeight = 17
        Me.lstEch.ColumnCaptionHeight = 17
        Me.lstEch.ColumnFooterHeight = 17
        Me.lstEch.ColumnWidth = 70
        Me.lstEch.DataSource = Me.dvEchFact
        Me.lstEch.DeadAreaBackColor = System.Drawing.Color.Gray
        Me.lstEch.ExtendRightColumn = True
        Me.lstEch.Images.Add(CType(resources.GetObject("lstEch.Images"), System.Drawing.Image))
        Me.lstEch.ItemHeight = 15
        Me.lstEch.MatchEntryTimeout = CType(2000, Long)
        Me.lstEch.Name = "lstEch"
        Me.lstEch.RowDivider.Color = System.Drawing.Color.Gainsboro
        Me.lstEch.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
        Me.lstEch.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.lstEch.PropBag = resources.GetString("lstEch.PropBag")
        '
        'frmDetailFALibre
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Name = "frmDetailFALibre"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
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
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvEchFact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSDetailFALibre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEtat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvDetFactLibre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstEch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents lblTEtat As System.Windows.Forms.Label
    Protected Friend WithEvents cbEtat As System.Windows.Forms.ComboBox
    Protected Friend WithEvents btChange As System.Windows.Forms.Button
    Protected Friend WithEvents btDispatch As System.Windows.Forms.Button
    Friend WithEvents UcBF As Syvoza.Detail.dtBons2.ucBasFacture
    Friend WithEvents dtpDate As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents lblEtat As C1.Win.C1Input.C1Label
    Friend WithEvents btChangeNum As System.Windows.Forms.Button
    Protected Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents DSDetailFALibre As C1.Data.C1DataSet
    Friend WithEvents dvEchFact As C1.Data.C1DataView
    Friend WithEvents dvDetFactLibre As C1.Data.C1DataView
    Friend WithEvents lstEch As C1.Win.C1List.C1List
End Class
