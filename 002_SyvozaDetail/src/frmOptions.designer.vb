<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits Syvoza.slBase.frmBaseDlg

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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.dtOptions = New C1.Win.C1Command.C1DockingTab
        Me.tpApps = New C1.Win.C1Command.C1DockingTabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.btBackColor = New System.Windows.Forms.Button
        Me.lblBackColor = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.btDelShortcut = New System.Windows.Forms.Button
        Me.btAddShortcut = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbShortcuts = New System.Windows.Forms.ComboBox
        Me.gbPrintOpt = New System.Windows.Forms.GroupBox
        Me.chkHidePrintFourn = New System.Windows.Forms.CheckBox
        Me.chkUsePreformatedPaper = New System.Windows.Forms.CheckBox
        Me.chkPrintPreview = New System.Windows.Forms.CheckBox
        Me.btPrintColor = New System.Windows.Forms.Button
        Me.btGridColor = New System.Windows.Forms.Button
        Me.gbImages = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btBrowse = New System.Windows.Forms.Button
        Me.tbImageDir = New System.Windows.Forms.TextBox
        Me.tpExtended = New C1.Win.C1Command.C1DockingTabPage
        Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbFilterDoNotLoad = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.rbFilterLoadAll = New System.Windows.Forms.RadioButton
        Me.gbEmail = New System.Windows.Forms.GroupBox
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.tbSMTP = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cbCrit = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.UcFormatInventaire1 = New Syvoza.slCommun.ucFormatInventaire
        Me.tpSync = New C1.Win.C1Command.C1DockingTabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.ChkUpdateImages = New System.Windows.Forms.CheckBox
        Me.chkUpdateData = New System.Windows.Forms.CheckBox
        Me.tpPoste = New C1.Win.C1Command.C1DockingTabPage
        Me.cbPoste = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.fbImage = New System.Windows.Forms.FolderBrowserDialog
        Me.dvPoste = New C1.Data.C1DataView
        Me.DSPoste = New C1.Data.C1DataSet
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.chkShowEAN = New System.Windows.Forms.CheckBox
        CType(Me.dtOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dtOptions.SuspendLayout()
        Me.tpApps.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.gbPrintOpt.SuspendLayout()
        Me.gbImages.SuspendLayout()
        Me.tpExtended.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbEmail.SuspendLayout()
        Me.tpSync.SuspendLayout()
        Me.tpPoste.SuspendLayout()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtOptions
        '
        Me.dtOptions.Controls.Add(Me.tpApps)
        Me.dtOptions.Controls.Add(Me.tpExtended)
        Me.dtOptions.Controls.Add(Me.tpSync)
        Me.dtOptions.Controls.Add(Me.tpPoste)
        resources.ApplyResources(Me.dtOptions, "dtOptions")
        Me.dtOptions.Name = "dtOptions"
        Me.dtOptions.SelectedIndex = 3
        Me.dtOptions.SelectedTabBold = True
        Me.dtOptions.TabsSpacing = 5
        Me.dtOptions.TabStyle = C1.Win.C1Command.TabStyleEnum.Solid
        Me.dtOptions.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2003
        '
        'tpApps
        '
        Me.tpApps.Controls.Add(Me.GroupBox7)
        Me.tpApps.Controls.Add(Me.GroupBox3)
        Me.tpApps.Controls.Add(Me.gbPrintOpt)
        Me.tpApps.Controls.Add(Me.gbImages)
        resources.ApplyResources(Me.tpApps, "tpApps")
        Me.tpApps.Name = "tpApps"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btBackColor)
        Me.GroupBox7.Controls.Add(Me.lblBackColor)
        Me.GroupBox7.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'btBackColor
        '
        resources.ApplyResources(Me.btBackColor, "btBackColor")
        Me.btBackColor.Name = "btBackColor"
        Me.btBackColor.UseVisualStyleBackColor = True
        '
        'lblBackColor
        '
        resources.ApplyResources(Me.lblBackColor, "lblBackColor")
        Me.lblBackColor.Name = "lblBackColor"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDesc)
        Me.GroupBox3.Controls.Add(Me.btDelShortcut)
        Me.GroupBox3.Controls.Add(Me.btAddShortcut)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.cbShortcuts)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Brown
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'btDelShortcut
        '
        resources.ApplyResources(Me.btDelShortcut, "btDelShortcut")
        Me.btDelShortcut.Name = "btDelShortcut"
        '
        'btAddShortcut
        '
        resources.ApplyResources(Me.btAddShortcut, "btAddShortcut")
        Me.btAddShortcut.Name = "btAddShortcut"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cbShortcuts
        '
        Me.cbShortcuts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbShortcuts, "cbShortcuts")
        Me.cbShortcuts.Name = "cbShortcuts"
        '
        'gbPrintOpt
        '
        Me.gbPrintOpt.Controls.Add(Me.chkHidePrintFourn)
        Me.gbPrintOpt.Controls.Add(Me.chkUsePreformatedPaper)
        Me.gbPrintOpt.Controls.Add(Me.chkPrintPreview)
        Me.gbPrintOpt.Controls.Add(Me.btPrintColor)
        Me.gbPrintOpt.Controls.Add(Me.btGridColor)
        Me.gbPrintOpt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbPrintOpt.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.gbPrintOpt, "gbPrintOpt")
        Me.gbPrintOpt.Name = "gbPrintOpt"
        Me.gbPrintOpt.TabStop = False
        '
        'chkHidePrintFourn
        '
        Me.chkHidePrintFourn.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkHidePrintFourn, "chkHidePrintFourn")
        Me.chkHidePrintFourn.Name = "chkHidePrintFourn"
        Me.tTip.SetToolTip(Me.chkHidePrintFourn, resources.GetString("chkHidePrintFourn.ToolTip"))
        '
        'chkUsePreformatedPaper
        '
        Me.chkUsePreformatedPaper.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkUsePreformatedPaper, "chkUsePreformatedPaper")
        Me.chkUsePreformatedPaper.Name = "chkUsePreformatedPaper"
        Me.tTip.SetToolTip(Me.chkUsePreformatedPaper, resources.GetString("chkUsePreformatedPaper.ToolTip"))
        '
        'chkPrintPreview
        '
        Me.chkPrintPreview.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.chkPrintPreview, "chkPrintPreview")
        Me.chkPrintPreview.Name = "chkPrintPreview"
        Me.tTip.SetToolTip(Me.chkPrintPreview, resources.GetString("chkPrintPreview.ToolTip"))
        '
        'btPrintColor
        '
        resources.ApplyResources(Me.btPrintColor, "btPrintColor")
        Me.btPrintColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btPrintColor.Name = "btPrintColor"
        '
        'btGridColor
        '
        resources.ApplyResources(Me.btGridColor, "btGridColor")
        Me.btGridColor.Name = "btGridColor"
        '
        'gbImages
        '
        Me.gbImages.Controls.Add(Me.Label7)
        Me.gbImages.Controls.Add(Me.btBrowse)
        Me.gbImages.Controls.Add(Me.tbImageDir)
        Me.gbImages.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbImages, "gbImages")
        Me.gbImages.Name = "gbImages"
        Me.gbImages.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btBrowse
        '
        resources.ApplyResources(Me.btBrowse, "btBrowse")
        Me.btBrowse.Name = "btBrowse"
        '
        'tbImageDir
        '
        resources.ApplyResources(Me.tbImageDir, "tbImageDir")
        Me.tbImageDir.Name = "tbImageDir"
        Me.tTip.SetToolTip(Me.tbImageDir, resources.GetString("tbImageDir.ToolTip"))
        '
        'tpExtended
        '
        Me.tpExtended.Controls.Add(Me.chkShowEAN)
        Me.tpExtended.Controls.Add(Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle)
        Me.tpExtended.Controls.Add(Me.GroupBox1)
        Me.tpExtended.Controls.Add(Me.gbEmail)
        Me.tpExtended.Controls.Add(Me.cbCrit)
        Me.tpExtended.Controls.Add(Me.Label2)
        Me.tpExtended.Controls.Add(Me.UcFormatInventaire1)
        resources.ApplyResources(Me.tpExtended, "tpExtended")
        Me.tpExtended.Name = "tpExtended"
        '
        'chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle
        '
        resources.ApplyResources(Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle, "chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle")
        Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.Name = "chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle"
        Me.tTip.SetToolTip(Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle, resources.GetString("chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.ToolTip"))
        Me.chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbFilterDoNotLoad)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.rbFilterLoadAll)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rbFilterDoNotLoad
        '
        resources.ApplyResources(Me.rbFilterDoNotLoad, "rbFilterDoNotLoad")
        Me.rbFilterDoNotLoad.Name = "rbFilterDoNotLoad"
        Me.rbFilterDoNotLoad.TabStop = True
        Me.rbFilterDoNotLoad.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'rbFilterLoadAll
        '
        resources.ApplyResources(Me.rbFilterLoadAll, "rbFilterLoadAll")
        Me.rbFilterLoadAll.Name = "rbFilterLoadAll"
        Me.rbFilterLoadAll.TabStop = True
        Me.rbFilterLoadAll.UseVisualStyleBackColor = True
        '
        'gbEmail
        '
        Me.gbEmail.Controls.Add(Me.tbEmail)
        Me.gbEmail.Controls.Add(Me.tbSMTP)
        Me.gbEmail.Controls.Add(Me.Label3)
        Me.gbEmail.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.gbEmail, "gbEmail")
        Me.gbEmail.Name = "gbEmail"
        Me.gbEmail.TabStop = False
        '
        'tbEmail
        '
        resources.ApplyResources(Me.tbEmail, "tbEmail")
        Me.tbEmail.Name = "tbEmail"
        '
        'tbSMTP
        '
        resources.ApplyResources(Me.tbSMTP, "tbSMTP")
        Me.tbSMTP.Name = "tbSMTP"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cbCrit
        '
        Me.cbCrit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbCrit, "cbCrit")
        Me.cbCrit.Name = "cbCrit"
        Me.tTip.SetToolTip(Me.cbCrit, resources.GetString("cbCrit.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'UcFormatInventaire1
        '
        resources.ApplyResources(Me.UcFormatInventaire1, "UcFormatInventaire1")
        Me.UcFormatInventaire1.Name = "UcFormatInventaire1"
        '
        'tpSync
        '
        Me.tpSync.Controls.Add(Me.Label4)
        Me.tpSync.Controls.Add(Me.ChkUpdateImages)
        Me.tpSync.Controls.Add(Me.chkUpdateData)
        resources.ApplyResources(Me.tpSync, "tpSync")
        Me.tpSync.Name = "tpSync"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'ChkUpdateImages
        '
        resources.ApplyResources(Me.ChkUpdateImages, "ChkUpdateImages")
        Me.ChkUpdateImages.Name = "ChkUpdateImages"
        '
        'chkUpdateData
        '
        resources.ApplyResources(Me.chkUpdateData, "chkUpdateData")
        Me.chkUpdateData.Name = "chkUpdateData"
        '
        'tpPoste
        '
        Me.tpPoste.Controls.Add(Me.cbPoste)
        Me.tpPoste.Controls.Add(Me.Label6)
        Me.tpPoste.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tpPoste, "tpPoste")
        Me.tpPoste.Name = "tpPoste"
        '
        'cbPoste
        '
        Me.cbPoste.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbPoste, "cbPoste")
        Me.cbPoste.Name = "cbPoste"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'dvPoste
        '
        Me.dvPoste.DataSet = Me.DSPoste
        Me.dvPoste.TableName = ""
        Me.dvPoste.TableViewName = "Poste"
        '
        'DSPoste
        '
        Me.DSPoste.CaseSensitive = False
        Me.DSPoste.DataLibrary = "slDataLibrary"
        Me.DSPoste.DataLibraryUrl = ""
        Me.DSPoste.DataSetDef = "DSPoste"
        Me.DSPoste.FillOnRequest = False
        Me.DSPoste.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSPoste.Name = "DSPoste"
        Me.DSPoste.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSPoste.SchemaDef = Nothing
        '
        'chkShowEAN
        '
        resources.ApplyResources(Me.chkShowEAN, "chkShowEAN")
        Me.chkShowEAN.Name = "chkShowEAN"
        Me.tTip.SetToolTip(Me.chkShowEAN, resources.GetString("chkShowEAN.ToolTip"))
        Me.chkShowEAN.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dtOptions)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmOptions"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dtOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dtOptions.ResumeLayout(False)
        Me.tpApps.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.gbPrintOpt.ResumeLayout(False)
        Me.gbImages.ResumeLayout(False)
        Me.gbImages.PerformLayout()
        Me.tpExtended.ResumeLayout(False)
        Me.tpExtended.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.gbEmail.ResumeLayout(False)
        Me.gbEmail.PerformLayout()
        Me.tpSync.ResumeLayout(False)
        Me.tpPoste.ResumeLayout(False)
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtOptions As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tpApps As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents btDelShortcut As System.Windows.Forms.Button
    Friend WithEvents btAddShortcut As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbShortcuts As System.Windows.Forms.ComboBox
    Friend WithEvents gbPrintOpt As System.Windows.Forms.GroupBox
    Friend WithEvents chkUsePreformatedPaper As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintPreview As System.Windows.Forms.CheckBox
    Friend WithEvents btPrintColor As System.Windows.Forms.Button
    Friend WithEvents btGridColor As System.Windows.Forms.Button
    Friend WithEvents gbImages As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btBrowse As System.Windows.Forms.Button
    Friend WithEvents tbImageDir As System.Windows.Forms.TextBox
    Friend WithEvents tpExtended As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents gbEmail As System.Windows.Forms.GroupBox
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents tbSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbCrit As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UcFormatInventaire1 As Syvoza.slCommun.ucFormatInventaire
    Friend WithEvents tpSync As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChkUpdateImages As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateData As System.Windows.Forms.CheckBox
    Friend WithEvents tpPoste As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cbPoste As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents fbImage As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dvPoste As C1.Data.C1DataView
    Friend WithEvents DSPoste As C1.Data.C1DataSet
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFilterDoNotLoad As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rbFilterLoadAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btBackColor As System.Windows.Forms.Button
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents chkSaisieDesPrixDeReventeLorsDeLaCreationDunArticle As System.Windows.Forms.CheckBox
    Friend WithEvents chkHidePrintFourn As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowEAN As System.Windows.Forms.CheckBox

End Class
