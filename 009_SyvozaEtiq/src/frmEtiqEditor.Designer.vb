Partial Class frmEtiqEditor
    Inherits Syvoza.slBase.frmBaseDlg

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEtiqEditor))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RibbonGroup3 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RibbonToolBar1 = New C1.Win.C1Ribbon.RibbonToolBar()
        Me.cmd_EtiqOpen = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.cmd_EtiqSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.cmd_EtiqCopy = New C1.Win.C1Ribbon.RibbonButton()
        Me.cmd_EtiqDelete = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.cmd_EtiqPreview = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup2 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.cmd_EtiqNew = New C1.Win.C1Ribbon.RibbonButton()
        Me.cmd_EtiqSelectCode = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.cmd_FidelNew = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup6 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.cmd_DeleteControl = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonTab2 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RibbonGroup5 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.cmd_FileLayouts = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.cmd_TauxMarqueMin = New C1.Win.C1Ribbon.RibbonButton()
        Me.cmd_DefaultEtiq = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonStyleMenu = New C1.Win.C1Ribbon.RibbonMenu()
        Me.ribbonToggleGroup2 = New C1.Win.C1Ribbon.RibbonToggleGroup()
        Me.Office2007BlueStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.Office2007SilverStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.Office2007BlackStyleButton = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonGroup4 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.cmd_Export = New C1.Win.C1Ribbon.RibbonButton()
        Me.cmd_Import = New C1.Win.C1Ribbon.RibbonButton()
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        resources.ApplyResources(Me.C1Ribbon1, "C1Ribbon1")
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab1)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab2)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.ID = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.LargeImage = Global.Syvoza.Etiq.My.Resources.Resources.Syvoza_32
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.ID = "RibbonConfigToolBar1"
        Me.RibbonConfigToolBar1.Visible = False
        '
        'RibbonQat1
        '
        Me.RibbonQat1.ID = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup3)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup2)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup1)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup6)
        Me.RibbonTab1.ID = "RibbonTab1"
        resources.ApplyResources(Me.RibbonTab1, "RibbonTab1")
        '
        'RibbonGroup3
        '
        Me.RibbonGroup3.ID = "RibbonGroup3"
        Me.RibbonGroup3.Items.Add(Me.RibbonToolBar1)
        Me.RibbonGroup3.Items.Add(Me.cmd_EtiqOpen)
        Me.RibbonGroup3.Items.Add(Me.RibbonSeparator2)
        Me.RibbonGroup3.Items.Add(Me.cmd_EtiqSave)
        Me.RibbonGroup3.Items.Add(Me.cmd_EtiqCopy)
        Me.RibbonGroup3.Items.Add(Me.cmd_EtiqDelete)
        Me.RibbonGroup3.Items.Add(Me.RibbonSeparator1)
        Me.RibbonGroup3.Items.Add(Me.cmd_EtiqPreview)
        resources.ApplyResources(Me.RibbonGroup3, "RibbonGroup3")
        '
        'RibbonToolBar1
        '
        Me.RibbonToolBar1.ID = "RibbonToolBar1"
        '
        'cmd_EtiqOpen
        '
        Me.cmd_EtiqOpen.ID = "cmd_EtiqOpen"
        Me.cmd_EtiqOpen.LargeImage = CType(resources.GetObject("cmd_EtiqOpen.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqOpen, "cmd_EtiqOpen")
        Me.cmd_EtiqOpen.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.ID = "RibbonSeparator2"
        '
        'cmd_EtiqSave
        '
        Me.cmd_EtiqSave.ID = "cmd_EtiqSave"
        Me.cmd_EtiqSave.LargeImage = CType(resources.GetObject("cmd_EtiqSave.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqSave, "cmd_EtiqSave")
        Me.cmd_EtiqSave.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_EtiqCopy
        '
        Me.cmd_EtiqCopy.ID = "cmd_EtiqCopy"
        Me.cmd_EtiqCopy.LargeImage = CType(resources.GetObject("cmd_EtiqCopy.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqCopy, "cmd_EtiqCopy")
        Me.cmd_EtiqCopy.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_EtiqDelete
        '
        Me.cmd_EtiqDelete.ID = "cmd_EtiqDelete"
        Me.cmd_EtiqDelete.LargeImage = CType(resources.GetObject("cmd_EtiqDelete.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqDelete, "cmd_EtiqDelete")
        Me.cmd_EtiqDelete.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.ID = "RibbonSeparator1"
        '
        'cmd_EtiqPreview
        '
        Me.cmd_EtiqPreview.ID = "cmd_EtiqPreview"
        Me.cmd_EtiqPreview.LargeImage = CType(resources.GetObject("cmd_EtiqPreview.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqPreview, "cmd_EtiqPreview")
        Me.cmd_EtiqPreview.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonGroup2
        '
        Me.RibbonGroup2.ID = "RibbonGroup2"
        Me.RibbonGroup2.Items.Add(Me.cmd_EtiqNew)
        Me.RibbonGroup2.Items.Add(Me.cmd_EtiqSelectCode)
        resources.ApplyResources(Me.RibbonGroup2, "RibbonGroup2")
        '
        'cmd_EtiqNew
        '
        Me.cmd_EtiqNew.ID = "cmd_EtiqNew"
        Me.cmd_EtiqNew.LargeImage = Global.Syvoza.Etiq.My.Resources.Resources.NewEtiq_32
        resources.ApplyResources(Me.cmd_EtiqNew, "cmd_EtiqNew")
        Me.cmd_EtiqNew.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_EtiqSelectCode
        '
        Me.cmd_EtiqSelectCode.ID = "cmd_EtiqSelectCode"
        Me.cmd_EtiqSelectCode.LargeImage = CType(resources.GetObject("cmd_EtiqSelectCode.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_EtiqSelectCode, "cmd_EtiqSelectCode")
        Me.cmd_EtiqSelectCode.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.ID = "RibbonGroup1"
        Me.RibbonGroup1.Items.Add(Me.cmd_FidelNew)
        resources.ApplyResources(Me.RibbonGroup1, "RibbonGroup1")
        '
        'cmd_FidelNew
        '
        Me.cmd_FidelNew.ID = "cmd_FidelNew"
        Me.cmd_FidelNew.LargeImage = Global.Syvoza.Etiq.My.Resources.Resources.NewFidel_32
        resources.ApplyResources(Me.cmd_FidelNew, "cmd_FidelNew")
        Me.cmd_FidelNew.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonGroup6
        '
        Me.RibbonGroup6.ID = "RibbonGroup6"
        Me.RibbonGroup6.Items.Add(Me.cmd_DeleteControl)
        resources.ApplyResources(Me.RibbonGroup6, "RibbonGroup6")
        '
        'cmd_DeleteControl
        '
        Me.cmd_DeleteControl.ID = "cmd_DeleteControl"
        Me.cmd_DeleteControl.LargeImage = CType(resources.GetObject("cmd_DeleteControl.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_DeleteControl, "cmd_DeleteControl")
        Me.cmd_DeleteControl.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonTab2
        '
        Me.RibbonTab2.Groups.Add(Me.RibbonGroup5)
        Me.RibbonTab2.Groups.Add(Me.RibbonGroup4)
        Me.RibbonTab2.ID = "RibbonTab2"
        resources.ApplyResources(Me.RibbonTab2, "RibbonTab2")
        '
        'RibbonGroup5
        '
        Me.RibbonGroup5.ID = "RibbonGroup5"
        Me.RibbonGroup5.Items.Add(Me.cmd_FileLayouts)
        Me.RibbonGroup5.Items.Add(Me.RibbonSeparator3)
        Me.RibbonGroup5.Items.Add(Me.cmd_TauxMarqueMin)
        Me.RibbonGroup5.Items.Add(Me.cmd_DefaultEtiq)
        Me.RibbonGroup5.Items.Add(Me.RibbonStyleMenu)
        resources.ApplyResources(Me.RibbonGroup5, "RibbonGroup5")
        '
        'cmd_FileLayouts
        '
        Me.cmd_FileLayouts.ID = "cmd_FileLayouts"
        Me.cmd_FileLayouts.LargeImage = CType(resources.GetObject("cmd_FileLayouts.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_FileLayouts, "cmd_FileLayouts")
        Me.cmd_FileLayouts.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.ID = "RibbonSeparator3"
        '
        'cmd_TauxMarqueMin
        '
        Me.cmd_TauxMarqueMin.ID = "cmd_TauxMarqueMin"
        Me.cmd_TauxMarqueMin.LargeImage = CType(resources.GetObject("cmd_TauxMarqueMin.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_TauxMarqueMin, "cmd_TauxMarqueMin")
        Me.cmd_TauxMarqueMin.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_DefaultEtiq
        '
        Me.cmd_DefaultEtiq.ID = "cmd_DefaultEtiq"
        Me.cmd_DefaultEtiq.LargeImage = CType(resources.GetObject("cmd_DefaultEtiq.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_DefaultEtiq, "cmd_DefaultEtiq")
        Me.cmd_DefaultEtiq.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonStyleMenu
        '
        Me.RibbonStyleMenu.ID = "RibbonStyleMenu"
        Me.RibbonStyleMenu.Items.Add(Me.ribbonToggleGroup2)
        Me.RibbonStyleMenu.LargeImage = CType(resources.GetObject("RibbonStyleMenu.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.RibbonStyleMenu, "RibbonStyleMenu")
        Me.RibbonStyleMenu.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'ribbonToggleGroup2
        '
        Me.ribbonToggleGroup2.ID = "ribbonToggleGroup2"
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007BlueStyleButton)
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007SilverStyleButton)
        Me.ribbonToggleGroup2.Items.Add(Me.Office2007BlackStyleButton)
        '
        'Office2007BlueStyleButton
        '
        Me.Office2007BlueStyleButton.ID = "Office2007BlueStyleButton"
        Me.Office2007BlueStyleButton.Pressed = True
        resources.ApplyResources(Me.Office2007BlueStyleButton, "Office2007BlueStyleButton")
        '
        'Office2007SilverStyleButton
        '
        Me.Office2007SilverStyleButton.ID = "Office2007SilverStyleButton"
        resources.ApplyResources(Me.Office2007SilverStyleButton, "Office2007SilverStyleButton")
        '
        'Office2007BlackStyleButton
        '
        Me.Office2007BlackStyleButton.ID = "Office2007BlackStyleButton"
        resources.ApplyResources(Me.Office2007BlackStyleButton, "Office2007BlackStyleButton")
        '
        'RibbonGroup4
        '
        Me.RibbonGroup4.ID = "RibbonGroup4"
        Me.RibbonGroup4.Items.Add(Me.cmd_Export)
        Me.RibbonGroup4.Items.Add(Me.cmd_Import)
        resources.ApplyResources(Me.RibbonGroup4, "RibbonGroup4")
        '
        'cmd_Export
        '
        Me.cmd_Export.ID = "cmd_Export"
        Me.cmd_Export.LargeImage = CType(resources.GetObject("cmd_Export.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_Export, "cmd_Export")
        Me.cmd_Export.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'cmd_Import
        '
        Me.cmd_Import.ID = "cmd_Import"
        Me.cmd_Import.LargeImage = CType(resources.GetObject("cmd_Import.LargeImage"), System.Drawing.Image)
        resources.ApplyResources(Me.cmd_Import, "cmd_Import")
        Me.cmd_Import.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'frmEtiqEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.C1Ribbon1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.IsMdiContainer = True
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Name = "frmEtiqEditor"
        Me.ShowInTaskbar = True
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Black
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RibbonGroup3 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonGroup2 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_EtiqSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqCopy As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqSelectCode As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonGroup1 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RibbonTab2 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RibbonGroup5 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_FileLayouts As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_DeleteControl As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonGroup4 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_Export As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_Import As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonToolBar1 As C1.Win.C1Ribbon.RibbonToolBar
    Friend WithEvents RibbonGroup6 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents cmd_EtiqOpen As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqDelete As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqPreview As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_EtiqNew As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents cmd_TauxMarqueMin As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents cmd_DefaultEtiq As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonStyleMenu As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents ribbonToggleGroup2 As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents Office2007BlueStyleButton As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents Office2007SilverStyleButton As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents Office2007BlackStyleButton As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents cmd_FidelNew As C1.Win.C1Ribbon.RibbonButton

End Class
