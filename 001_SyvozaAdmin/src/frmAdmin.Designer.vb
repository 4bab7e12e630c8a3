<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdmin
    Inherits Syvoza.slCommun.frmMain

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

    Friend WithEvents C1CommandLink30 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpTrace As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink31 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpSQLTrace As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink32 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbOptimize As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink33 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuOptExportComptable As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink35 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpTeamViewerHost As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink34 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpTeamViewer As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuOrderMag As C1.Win.C1Command.C1Command
    Friend WithEvents C1MainMenu1 As C1.Win.C1Command.C1MainMenu
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbConfig As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbCreate As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbConnect As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbDisconnect As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuSQLStart As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuSQLStop As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbExecScript As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbUpdate As C1.Win.C1Command.C1Command
    Friend WithEvents mnuDbCreateViews As C1.Win.C1Command.C1Command
    Friend WithEvents mnuDbImport As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents mnuPrefs As C1.Win.C1Command.C1Command
    Friend WithEvents mniOption As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink15 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink16 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuTransfer As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink17 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuAccess As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink18 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuMessage As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink19 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuSQLAddUser As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink20 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuOptPostes As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink21 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuPrepareUpdate As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpAide As C1.Win.C1Command.C1Command
    Friend WithEvents mniHelp As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink14 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink22 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink23 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuDbBackupOptions As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink24 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuHelpAbout As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink25 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuHelpSyvozaWeb As C1.Win.C1Command.C1Command
    Friend WithEvents mnuHelpMailSupport As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink26 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink27 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuMagFilter As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink29 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents mnuPosteFilter As C1.Win.C1Command.C1Command
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuDbInit As C1.Win.C1Command.C1Command
    Friend WithEvents mniDb As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents mnuSQL As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink28 As C1.Win.C1Command.C1CommandLink

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin))
        Me.C1MainMenu1 = New C1.Win.C1Command.C1MainMenu()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.mnuSQL = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuSQLStart = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuSQLStop = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink20 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuSQLAddUser = New C1.Win.C1Command.C1Command()
        Me.mniDb = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbConfig = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink24 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbBackupOptions = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbCreate = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbUpdate = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbConnect = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbDisconnect = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbExecScript = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink16 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbImport = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink23 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbInit = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink32 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuDbOptimize = New C1.Win.C1Command.C1Command()
        Me.mnuDbCreateViews = New C1.Win.C1Command.C1Command()
        Me.mniOption = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink21 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuOptPostes = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuOrderMag = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink28 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuMagFilter = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink29 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuPosteFilter = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink33 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuOptExportComptable = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink17 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuTransfer = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink18 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuAccess = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink15 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuPrefs = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuPrepareUpdate = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink19 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuMessage = New C1.Win.C1Command.C1Command()
        Me.mniHelp = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink14 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpAide = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink26 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpSyvozaWeb = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink27 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpMailSupport = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink30 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpTrace = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink31 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpSQLTrace = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink34 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpTeamViewer = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink35 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpTeamViewerHost = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink25 = New C1.Win.C1Command.C1CommandLink()
        Me.mnuHelpAbout = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink22 = New C1.Win.C1Command.C1CommandLink()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1MainMenu1
        '
        resources.ApplyResources(Me.C1MainMenu1, "C1MainMenu1")
        Me.C1MainMenu1.BackColor = System.Drawing.SystemColors.Control
        Me.C1MainMenu1.BackHiColor = System.Drawing.SystemColors.Highlight
        Me.C1MainMenu1.CommandHolder = Me.C1CommandHolder1
        Me.C1MainMenu1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink8, Me.C1CommandLink1, Me.C1CommandLink4, Me.C1CommandLink22})
        Me.C1MainMenu1.Name = "C1MainMenu1"
        Me.C1MainMenu1.ShowToolTips = True
        Me.C1MainMenu1.VisualStyle = CType(0, C1.Win.C1Command.VisualStyle)
        Me.C1MainMenu1.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.mnuSQL)
        Me.C1CommandHolder1.Commands.Add(Me.mnuSQLStart)
        Me.C1CommandHolder1.Commands.Add(Me.mnuSQLStop)
        Me.C1CommandHolder1.Commands.Add(Me.mnuSQLAddUser)
        Me.C1CommandHolder1.Commands.Add(Me.mniDb)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbConfig)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbBackupOptions)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbCreate)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbUpdate)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbCreateViews)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbConnect)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbDisconnect)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbExecScript)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbImport)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbInit)
        Me.C1CommandHolder1.Commands.Add(Me.mnuDbOptimize)
        Me.C1CommandHolder1.Commands.Add(Me.mniOption)
        Me.C1CommandHolder1.Commands.Add(Me.mnuPrefs)
        Me.C1CommandHolder1.Commands.Add(Me.mnuTransfer)
        Me.C1CommandHolder1.Commands.Add(Me.mnuAccess)
        Me.C1CommandHolder1.Commands.Add(Me.mnuMagFilter)
        Me.C1CommandHolder1.Commands.Add(Me.mnuPosteFilter)
        Me.C1CommandHolder1.Commands.Add(Me.mnuMessage)
        Me.C1CommandHolder1.Commands.Add(Me.mnuOptPostes)
        Me.C1CommandHolder1.Commands.Add(Me.mnuPrepareUpdate)
        Me.C1CommandHolder1.Commands.Add(Me.mnuOptExportComptable)
        Me.C1CommandHolder1.Commands.Add(Me.mniHelp)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpAide)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpAbout)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpSyvozaWeb)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpMailSupport)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpTrace)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpSQLTrace)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpTeamViewer)
        Me.C1CommandHolder1.Commands.Add(Me.mnuHelpTeamViewerHost)
        Me.C1CommandHolder1.Commands.Add(Me.mnuOrderMag)
        Me.C1CommandHolder1.Owner = Me
        '
        'mnuSQL
        '
        Me.mnuSQL.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink9, Me.C1CommandLink10, Me.C1CommandLink20})
        Me.mnuSQL.HideNonRecentLinks = False
        Me.mnuSQL.Name = "mnuSQL"
        Me.mnuSQL.ShowToolTips = True
        resources.ApplyResources(Me.mnuSQL, "mnuSQL")
        Me.mnuSQL.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.mnuSQLStart
        '
        'mnuSQLStart
        '
        Me.mnuSQLStart.Image = My.Resources.ServerGo_16
        Me.mnuSQLStart.Name = "mnuSQLStart"
        resources.ApplyResources(Me.mnuSQLStart, "mnuSQLStart")
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.mnuSQLStop
        Me.C1CommandLink10.SortOrder = 1
        '
        'mnuSQLStop
        '
        Me.mnuSQLStop.Image = My.Resources.ServerStop_16
        Me.mnuSQLStop.Name = "mnuSQLStop"
        resources.ApplyResources(Me.mnuSQLStop, "mnuSQLStop")
        '
        'C1CommandLink20
        '
        Me.C1CommandLink20.Command = Me.mnuSQLAddUser
        Me.C1CommandLink20.Delimiter = True
        Me.C1CommandLink20.SortOrder = 2
        '
        'mnuSQLAddUser
        '
        Me.mnuSQLAddUser.Name = "mnuSQLAddUser"
        resources.ApplyResources(Me.mnuSQLAddUser, "mnuSQLAddUser")
        '
        'mniDb
        '
        Me.mniDb.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink2, Me.C1CommandLink24, Me.C1CommandLink3, Me.C1CommandLink12, Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink11, Me.C1CommandLink16, Me.C1CommandLink23, Me.C1CommandLink32})
        Me.mniDb.HideNonRecentLinks = False
        Me.mniDb.Name = "mniDb"
        Me.mniDb.ShowToolTips = True
        resources.ApplyResources(Me.mniDb, "mniDb")
        Me.mniDb.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.mnuDbConfig
        '
        'mnuDbConfig
        '
        Me.mnuDbConfig.Image = My.Resources.dbConfig_16
        Me.mnuDbConfig.Name = "mnuDbConfig"
        resources.ApplyResources(Me.mnuDbConfig, "mnuDbConfig")
        '
        'C1CommandLink24
        '
        Me.C1CommandLink24.Command = Me.mnuDbBackupOptions
        Me.C1CommandLink24.SortOrder = 1
        '
        'mnuDbBackupOptions
        '
        Me.mnuDbBackupOptions.Image = My.Resources.dbSave_16
        Me.mnuDbBackupOptions.Name = "mnuDbBackupOptions"
        resources.ApplyResources(Me.mnuDbBackupOptions, "mnuDbBackupOptions")
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.mnuDbCreate
        Me.C1CommandLink3.Delimiter = True
        Me.C1CommandLink3.SortOrder = 2
        '
        'mnuDbCreate
        '
        Me.mnuDbCreate.Image = My.Resources.dbNew_16
        Me.mnuDbCreate.Name = "mnuDbCreate"
        resources.ApplyResources(Me.mnuDbCreate, "mnuDbCreate")
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.mnuDbUpdate
        Me.C1CommandLink12.SortOrder = 3
        '
        'mnuDbUpdate
        '
        Me.mnuDbUpdate.Image = My.Resources.dbUpdate_16
        Me.mnuDbUpdate.Name = "mnuDbUpdate"
        resources.ApplyResources(Me.mnuDbUpdate, "mnuDbUpdate")
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.mnuDbConnect
        Me.C1CommandLink5.Delimiter = True
        Me.C1CommandLink5.SortOrder = 4
        '
        'mnuDbConnect
        '
        Me.mnuDbConnect.Image = My.Resources.dbConnect_16
        Me.mnuDbConnect.Name = "mnuDbConnect"
        resources.ApplyResources(Me.mnuDbConnect, "mnuDbConnect")
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.mnuDbDisconnect
        Me.C1CommandLink6.SortOrder = 5
        '
        'mnuDbDisconnect
        '
        Me.mnuDbDisconnect.Image = My.Resources.dbDisconnect_16
        Me.mnuDbDisconnect.Name = "mnuDbDisconnect"
        resources.ApplyResources(Me.mnuDbDisconnect, "mnuDbDisconnect")
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.mnuDbExecScript
        Me.C1CommandLink11.Delimiter = True
        Me.C1CommandLink11.SortOrder = 6
        '
        'mnuDbExecScript
        '
        Me.mnuDbExecScript.Name = "mnuDbExecScript"
        resources.ApplyResources(Me.mnuDbExecScript, "mnuDbExecScript")
        '
        'C1CommandLink16
        '
        Me.C1CommandLink16.Command = Me.mnuDbImport
        Me.C1CommandLink16.Delimiter = True
        Me.C1CommandLink16.SortOrder = 7
        '
        'mnuDbImport
        '
        Me.mnuDbImport.Image = My.Resources.Import_16
        Me.mnuDbImport.Name = "mnuDbImport"
        resources.ApplyResources(Me.mnuDbImport, "mnuDbImport")
        Me.mnuDbImport.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink23
        '
        Me.C1CommandLink23.Command = Me.mnuDbInit
        Me.C1CommandLink23.Delimiter = True
        Me.C1CommandLink23.SortOrder = 8
        '
        'mnuDbInit
        '
        Me.mnuDbInit.Name = "mnuDbInit"
        resources.ApplyResources(Me.mnuDbInit, "mnuDbInit")
        '
        'C1CommandLink32
        '
        Me.C1CommandLink32.Command = Me.mnuDbOptimize
        Me.C1CommandLink32.SortOrder = 9
        '
        'mnuDbOptimize
        '
        Me.mnuDbOptimize.Name = "mnuDbOptimize"
        resources.ApplyResources(Me.mnuDbOptimize, "mnuDbOptimize")
        '
        'mnuDbCreateViews
        '
        Me.mnuDbCreateViews.Name = "mnuDbCreateViews"
        resources.ApplyResources(Me.mnuDbCreateViews, "mnuDbCreateViews")
        '
        'mniOption
        '
        Me.mniOption.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink21, Me.C1CommandLink13, Me.C1CommandLink28, Me.C1CommandLink29, Me.C1CommandLink33, Me.C1CommandLink17, Me.C1CommandLink18, Me.C1CommandLink15, Me.C1CommandLink7, Me.C1CommandLink19})
        Me.mniOption.HideNonRecentLinks = False
        Me.mniOption.Name = "mniOption"
        Me.mniOption.ShowToolTips = True
        resources.ApplyResources(Me.mniOption, "mniOption")
        Me.mniOption.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink21
        '
        Me.C1CommandLink21.Command = Me.mnuOptPostes
        resources.ApplyResources(Me.C1CommandLink21, "C1CommandLink21")
        '
        'mnuOptPostes
        '
        Me.mnuOptPostes.Image = My.Resources.Postes_16
        Me.mnuOptPostes.Name = "mnuOptPostes"
        resources.ApplyResources(Me.mnuOptPostes, "mnuOptPostes")
        '
        'C1CommandLink13
        '
        Me.C1CommandLink13.Command = Me.mnuOrderMag
        Me.C1CommandLink13.SortOrder = 1
        resources.ApplyResources(Me.C1CommandLink13, "C1CommandLink13")
        '
        'mnuOrderMag
        '
        Me.mnuOrderMag.Name = "mnuOrderMag"
        resources.ApplyResources(Me.mnuOrderMag, "mnuOrderMag")
        '
        'C1CommandLink28
        '
        Me.C1CommandLink28.Command = Me.mnuMagFilter
        Me.C1CommandLink28.SortOrder = 2
        resources.ApplyResources(Me.C1CommandLink28, "C1CommandLink28")
        '
        'mnuMagFilter
        '
        Me.mnuMagFilter.Image = My.Resources.Caisse_16
        Me.mnuMagFilter.Name = "mnuMagFilter"
        resources.ApplyResources(Me.mnuMagFilter, "mnuMagFilter")
        '
        'C1CommandLink29
        '
        Me.C1CommandLink29.Command = Me.mnuPosteFilter
        Me.C1CommandLink29.SortOrder = 3
        resources.ApplyResources(Me.C1CommandLink29, "C1CommandLink29")
        '
        'mnuPosteFilter
        '
        Me.mnuPosteFilter.Image = My.Resources.Detail_16
        Me.mnuPosteFilter.Name = "mnuPosteFilter"
        resources.ApplyResources(Me.mnuPosteFilter, "mnuPosteFilter")
        '
        'C1CommandLink33
        '
        Me.C1CommandLink33.Command = Me.mnuOptExportComptable
        Me.C1CommandLink33.SortOrder = 4
        resources.ApplyResources(Me.C1CommandLink33, "C1CommandLink33")
        '
        'mnuOptExportComptable
        '
        Me.mnuOptExportComptable.Name = "mnuOptExportComptable"
        resources.ApplyResources(Me.mnuOptExportComptable, "mnuOptExportComptable")
        '
        'C1CommandLink17
        '
        Me.C1CommandLink17.Command = Me.mnuTransfer
        Me.C1CommandLink17.Delimiter = True
        Me.C1CommandLink17.SortOrder = 5
        '
        'mnuTransfer
        '
        Me.mnuTransfer.Image = My.Resources.pict_16
        Me.mnuTransfer.Name = "mnuTransfer"
        resources.ApplyResources(Me.mnuTransfer, "mnuTransfer")
        '
        'C1CommandLink18
        '
        Me.C1CommandLink18.Command = Me.mnuAccess
        Me.C1CommandLink18.SortOrder = 6
        resources.ApplyResources(Me.C1CommandLink18, "C1CommandLink18")
        '
        'mnuAccess
        '
        Me.mnuAccess.Image = CType(resources.GetObject("mnuAccess.Image"), System.Drawing.Image)
        Me.mnuAccess.Name = "mnuAccess"
        resources.ApplyResources(Me.mnuAccess, "mnuAccess")
        '
        'C1CommandLink15
        '
        Me.C1CommandLink15.Command = Me.mnuPrefs
        Me.C1CommandLink15.Delimiter = True
        Me.C1CommandLink15.SortOrder = 7
        resources.ApplyResources(Me.C1CommandLink15, "C1CommandLink15")
        '
        'mnuPrefs
        '
        Me.mnuPrefs.Image = My.Resources.Options_16
        Me.mnuPrefs.Name = "mnuPrefs"
        resources.ApplyResources(Me.mnuPrefs, "mnuPrefs")
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.mnuPrepareUpdate
        Me.C1CommandLink7.Delimiter = True
        Me.C1CommandLink7.SortOrder = 8
        '
        'mnuPrepareUpdate
        '
        Me.mnuPrepareUpdate.Image = My.Resources.Refresh_16
        Me.mnuPrepareUpdate.Name = "mnuPrepareUpdate"
        resources.ApplyResources(Me.mnuPrepareUpdate, "mnuPrepareUpdate")
        '
        'C1CommandLink19
        '
        Me.C1CommandLink19.Command = Me.mnuMessage
        Me.C1CommandLink19.SortOrder = 9
        resources.ApplyResources(Me.C1CommandLink19, "C1CommandLink19")
        '
        'mnuMessage
        '
        Me.mnuMessage.Image = My.Resources.mail_write_16
        Me.mnuMessage.Name = "mnuMessage"
        resources.ApplyResources(Me.mnuMessage, "mnuMessage")
        '
        'mniHelp
        '
        Me.mniHelp.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink14, Me.C1CommandLink26, Me.C1CommandLink27, Me.C1CommandLink30, Me.C1CommandLink31, Me.C1CommandLink34, Me.C1CommandLink35, Me.C1CommandLink25})
        Me.mniHelp.HideNonRecentLinks = False
        Me.mniHelp.Name = "mniHelp"
        Me.mniHelp.ShowToolTips = True
        resources.ApplyResources(Me.mniHelp, "mniHelp")
        Me.mniHelp.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'C1CommandLink14
        '
        Me.C1CommandLink14.Command = Me.mnuHelpAide
        '
        'mnuHelpAide
        '
        Me.mnuHelpAide.Image = My.Resources.help_16
        Me.mnuHelpAide.Name = "mnuHelpAide"
        resources.ApplyResources(Me.mnuHelpAide, "mnuHelpAide")
        '
        'C1CommandLink26
        '
        Me.C1CommandLink26.Command = Me.mnuHelpSyvozaWeb
        Me.C1CommandLink26.Delimiter = True
        Me.C1CommandLink26.SortOrder = 1
        '
        'mnuHelpSyvozaWeb
        '
        Me.mnuHelpSyvozaWeb.Image = My.Resources.Iexplore_Syvoza_16
        Me.mnuHelpSyvozaWeb.Name = "mnuHelpSyvozaWeb"
        resources.ApplyResources(Me.mnuHelpSyvozaWeb, "mnuHelpSyvozaWeb")
        '
        'C1CommandLink27
        '
        Me.C1CommandLink27.Command = Me.mnuHelpMailSupport
        Me.C1CommandLink27.SortOrder = 2
        '
        'mnuHelpMailSupport
        '
        Me.mnuHelpMailSupport.Image = My.Resources.mail_syvoza_16
        Me.mnuHelpMailSupport.Name = "mnuHelpMailSupport"
        resources.ApplyResources(Me.mnuHelpMailSupport, "mnuHelpMailSupport")
        '
        'C1CommandLink30
        '
        Me.C1CommandLink30.Command = Me.mnuHelpTrace
        Me.C1CommandLink30.Delimiter = True
        Me.C1CommandLink30.SortOrder = 3
        '
        'mnuHelpTrace
        '
        Me.mnuHelpTrace.Name = "mnuHelpTrace"
        resources.ApplyResources(Me.mnuHelpTrace, "mnuHelpTrace")
        '
        'C1CommandLink31
        '
        Me.C1CommandLink31.Command = Me.mnuHelpSQLTrace
        Me.C1CommandLink31.SortOrder = 4
        '
        'mnuHelpSQLTrace
        '
        Me.mnuHelpSQLTrace.Name = "mnuHelpSQLTrace"
        resources.ApplyResources(Me.mnuHelpSQLTrace, "mnuHelpSQLTrace")
        '
        'C1CommandLink34
        '
        Me.C1CommandLink34.Command = Me.mnuHelpTeamViewer
        Me.C1CommandLink34.Delimiter = True
        Me.C1CommandLink34.SortOrder = 5
        resources.ApplyResources(Me.C1CommandLink34, "C1CommandLink34")
        '
        'mnuHelpTeamViewer
        '
        Me.mnuHelpTeamViewer.Image = My.Resources.TeamViewer_16
        Me.mnuHelpTeamViewer.Name = "mnuHelpTeamViewer"
        resources.ApplyResources(Me.mnuHelpTeamViewer, "mnuHelpTeamViewer")
        '
        'C1CommandLink35
        '
        Me.C1CommandLink35.Command = Me.mnuHelpTeamViewerHost
        Me.C1CommandLink35.SortOrder = 6
        resources.ApplyResources(Me.C1CommandLink35, "C1CommandLink35")
        '
        'mnuHelpTeamViewerHost
        '
        Me.mnuHelpTeamViewerHost.Image = My.Resources.TeamViewer_16
        Me.mnuHelpTeamViewerHost.Name = "mnuHelpTeamViewerHost"
        resources.ApplyResources(Me.mnuHelpTeamViewerHost, "mnuHelpTeamViewerHost")
        '
        'C1CommandLink25
        '
        Me.C1CommandLink25.Command = Me.mnuHelpAbout
        Me.C1CommandLink25.Delimiter = True
        Me.C1CommandLink25.SortOrder = 7
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = My.Resources.about_16
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        resources.ApplyResources(Me.mnuHelpAbout, "mnuHelpAbout")
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink8.Command = Me.mnuSQL
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink1.Command = Me.mniDb
        Me.C1CommandLink1.SortOrder = 1
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink4.Command = Me.mniOption
        Me.C1CommandLink4.SortOrder = 2
        '
        'C1CommandLink22
        '
        Me.C1CommandLink22.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink22.Command = Me.mniHelp
        Me.C1CommandLink22.SortOrder = 3
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "sql"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'frmAdmin
        '
        resources.ApplyResources(Me, "$this")
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.C1MainMenu1)
        Me.Name = "frmAdmin"
        Me.VisualStyleHolder = CType(0, C1.Win.C1Ribbon.VisualStyle)
        Me.Controls.SetChildIndex(Me.C1MainMenu1, 0)
        Me.Controls.SetChildIndex(Me.PictureBox2, 0)
        Me.Controls.SetChildIndex(Me.stBar, 0)
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
