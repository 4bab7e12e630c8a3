<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPointeuse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPointeuse))
        Me.cbVendeurs = New System.Windows.Forms.ComboBox
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.rbMagasin = New System.Windows.Forms.RadioButton
        Me.rbVendeur = New System.Windows.Forms.RadioButton
        Me.DSPointageVendeurs = New C1.Data.C1DataSet
        Me.dvPointageVendeurs = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSPointageVendeurs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPointageVendeurs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        Me.elemSel.LabelVisibility = False
        resources.ApplyResources(Me.elemSel, "elemSel")
        Me.elemSel.SingleSelection = True
        Me.elemSel.Title = "test"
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
        Me.fgResult.AllowEditing = False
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
        Me.szDialog.Controls.Add(Me.rbVendeur)
        Me.szDialog.Controls.Add(Me.rbMagasin)
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.Controls.Add(Me.cbVendeurs)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.cbVendeurs, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.rbMagasin, 0)
        Me.szDialog.Controls.SetChildIndex(Me.rbVendeur, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'cbVendeurs
        '
        Me.cbVendeurs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVendeurs.FormattingEnabled = True
        resources.ApplyResources(Me.cbVendeurs, "cbVendeurs")
        Me.cbVendeurs.Name = "cbVendeurs"
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période:"
        '
        'rbMagasin
        '
        resources.ApplyResources(Me.rbMagasin, "rbMagasin")
        Me.rbMagasin.Checked = True
        Me.rbMagasin.Name = "rbMagasin"
        Me.rbMagasin.TabStop = True
        Me.rbMagasin.UseVisualStyleBackColor = True
        '
        'rbVendeur
        '
        resources.ApplyResources(Me.rbVendeur, "rbVendeur")
        Me.rbVendeur.Name = "rbVendeur"
        Me.rbVendeur.TabStop = True
        Me.rbVendeur.UseVisualStyleBackColor = True
        '
        'DSPointageVendeurs
        '
        Me.DSPointageVendeurs.DataLibrary = "slDataLibrary"
        Me.DSPointageVendeurs.DataLibraryUrl = ""
        Me.DSPointageVendeurs.DataSetDef = "DSPointageVendeurs"
        Me.DSPointageVendeurs.EnforceConstraints = False
        Me.DSPointageVendeurs.FillOnRequest = False
        Me.DSPointageVendeurs.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSPointageVendeurs.Name = "DSPointageVendeurs"
        Me.DSPointageVendeurs.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSPointageVendeurs.SchemaDef = Nothing
        '
        'dvPointageVendeurs
        '
        Me.dvPointageVendeurs.AllowAddNew = False
        Me.dvPointageVendeurs.AllowDelete = False
        Me.dvPointageVendeurs.DataSet = Me.DSPointageVendeurs
        Me.dvPointageVendeurs.ReadOnly = True
        Me.dvPointageVendeurs.TableName = ""
        Me.dvPointageVendeurs.TableViewName = "PointageVendeurs"
        '
        'frmPointeuse
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmPointeuse"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSPointageVendeurs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPointageVendeurs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbVendeurs As System.Windows.Forms.ComboBox
    Friend WithEvents rbVendeur As System.Windows.Forms.RadioButton
    Friend WithEvents rbMagasin As System.Windows.Forms.RadioButton
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents DSPointageVendeurs As C1.Data.C1DataSet
    Friend WithEvents dvPointageVendeurs As C1.Data.C1DataView
End Class
