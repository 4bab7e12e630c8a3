<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReassort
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReassort))
        Me.UcDateRange1 = New Syvoza.slCommun.ucDateRange
        Me.dtFrom = New System.Windows.Forms.DateTimePicker
        Me.dtTo = New System.Windows.Forms.DateTimePicker
        Me.chkFilterTime = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btCreateRetro = New System.Windows.Forms.Button
        Me.chkGroupByMag = New System.Windows.Forms.CheckBox
        Me.DSArticlesVendus = New C1.Data.C1DataSet
        Me.dvArticlesVendus = New C1.Data.C1DataView
        Me.btCreateCommandeInterne = New System.Windows.Forms.Button
        Me.chkShowDepot = New System.Windows.Forms.CheckBox
        Me.btRepartCat = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.DSArticlesVendus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvArticlesVendus, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btRepartCat)
        Me.szDialog.Controls.Add(Me.chkShowDepot)
        Me.szDialog.Controls.Add(Me.btCreateCommandeInterne)
        Me.szDialog.Controls.Add(Me.chkGroupByMag)
        Me.szDialog.Controls.Add(Me.btCreateRetro)
        Me.szDialog.Controls.Add(Me.Panel1)
        Me.szDialog.Controls.Add(Me.chkFilterTime)
        Me.szDialog.Controls.Add(Me.UcDateRange1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.MinimumSize = New System.Drawing.Size(518, 372)
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.UcDateRange1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkFilterTime, 0)
        Me.szDialog.Controls.SetChildIndex(Me.Panel1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btCreateRetro, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkGroupByMag, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btCreateCommandeInterne, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkShowDepot, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btRepartCat, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'UcDateRange1
        '
        resources.ApplyResources(Me.UcDateRange1, "UcDateRange1")
        Me.UcDateRange1.Name = "UcDateRange1"
        Me.UcDateRange1.TitleBold = False
        Me.UcDateRange1.TitleText = "&Période:"
        '
        'dtFrom
        '
        resources.ApplyResources(Me.dtFrom, "dtFrom")
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.ShowUpDown = True
        '
        'dtTo
        '
        resources.ApplyResources(Me.dtTo, "dtTo")
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTo.Name = "dtTo"
        Me.dtTo.ShowUpDown = True
        '
        'chkFilterTime
        '
        resources.ApplyResources(Me.chkFilterTime, "chkFilterTime")
        Me.chkFilterTime.Name = "chkFilterTime"
        Me.tTip.SetToolTip(Me.chkFilterTime, resources.GetString("chkFilterTime.ToolTip"))
        Me.chkFilterTime.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.dtFrom)
        Me.Panel1.Controls.Add(Me.dtTo)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btCreateRetro
        '
        resources.ApplyResources(Me.btCreateRetro, "btCreateRetro")
        Me.btCreateRetro.Name = "btCreateRetro"
        Me.tTip.SetToolTip(Me.btCreateRetro, resources.GetString("btCreateRetro.ToolTip"))
        Me.btCreateRetro.UseVisualStyleBackColor = True
        '
        'chkGroupByMag
        '
        resources.ApplyResources(Me.chkGroupByMag, "chkGroupByMag")
        Me.chkGroupByMag.Name = "chkGroupByMag"
        Me.chkGroupByMag.UseVisualStyleBackColor = True
        '
        'DSArticlesVendus
        '
        Me.DSArticlesVendus.DataLibrary = "slDataLibrary"
        Me.DSArticlesVendus.DataLibraryUrl = ""
        Me.DSArticlesVendus.DataSetDef = "DSCaisseArticlesVendus"
        Me.DSArticlesVendus.EnforceConstraints = False
        Me.DSArticlesVendus.FillOnRequest = False
        Me.DSArticlesVendus.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSArticlesVendus.Name = "DSArticlesVendus"
        Me.DSArticlesVendus.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSArticlesVendus.SchemaDef = Nothing
        '
        'dvArticlesVendus
        '
        Me.dvArticlesVendus.AllowAddNew = False
        Me.dvArticlesVendus.AllowDelete = False
        Me.dvArticlesVendus.DataSet = Me.DSArticlesVendus
        Me.dvArticlesVendus.ReadOnly = True
        Me.dvArticlesVendus.Sort = "idArt,nomMag"
        Me.dvArticlesVendus.TableName = ""
        Me.dvArticlesVendus.TableViewName = "CaisseArticlesVendus"
        '
        'btCreateCommandeInterne
        '
        resources.ApplyResources(Me.btCreateCommandeInterne, "btCreateCommandeInterne")
        Me.btCreateCommandeInterne.Name = "btCreateCommandeInterne"
        Me.tTip.SetToolTip(Me.btCreateCommandeInterne, resources.GetString("btCreateCommandeInterne.ToolTip"))
        Me.btCreateCommandeInterne.UseVisualStyleBackColor = True
        '
        'chkShowDepot
        '
        resources.ApplyResources(Me.chkShowDepot, "chkShowDepot")
        Me.chkShowDepot.Name = "chkShowDepot"
        Me.chkShowDepot.UseVisualStyleBackColor = True
        '
        'btRepartCat
        '
        resources.ApplyResources(Me.btRepartCat, "btRepartCat")
        Me.btRepartCat.Name = "btRepartCat"
        Me.btRepartCat.UseVisualStyleBackColor = True
        '
        'frmReassort
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmReassort"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DSArticlesVendus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvArticlesVendus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcDateRange1 As Syvoza.slCommun.ucDateRange
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFilterTime As System.Windows.Forms.CheckBox
    Friend WithEvents btCreateRetro As System.Windows.Forms.Button
    Friend WithEvents chkGroupByMag As System.Windows.Forms.CheckBox
    Friend WithEvents btCreateCommandeInterne As System.Windows.Forms.Button
    Friend WithEvents chkShowDepot As System.Windows.Forms.CheckBox
    Friend WithEvents btRepartCat As System.Windows.Forms.Button

    Protected Friend WithEvents DSArticlesVendus As C1.Data.C1DataSet
    Protected Friend WithEvents dvArticlesVendus As C1.Data.C1DataView
End Class
