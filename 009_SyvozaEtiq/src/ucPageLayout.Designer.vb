<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPageLayout
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPageLayout))
        Me.tbNbEtiqRows = New C1.Win.C1Input.C1TextBox()
        Me.tbNbEtiqCols = New C1.Win.C1Input.C1TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbTopSpace = New C1.Win.C1Input.C1TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblLayoutName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbLeftSpace = New C1.Win.C1Input.C1TextBox()
        Me.tbSpaceHeight = New C1.Win.C1Input.C1TextBox()
        Me.tbSpaceWidth = New C1.Win.C1Input.C1TextBox()
        Me.tbEtiqHeight = New C1.Win.C1Input.C1TextBox()
        Me.tbEtiqWidth = New C1.Win.C1Input.C1TextBox()
        Me.tbLayoutName = New System.Windows.Forms.TextBox()
        Me.chkUsePrinter = New System.Windows.Forms.CheckBox()
        Me.cbPrinterList = New System.Windows.Forms.ComboBox()
        Me.pnlLayout = New System.Windows.Forms.Panel()
        Me.chkPrintSeparatePages = New System.Windows.Forms.CheckBox()
        CType(Me.tbNbEtiqRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNbEtiqCols, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTopSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbLeftSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSpaceHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSpaceWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEtiqHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEtiqWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbNbEtiqRows
        '
        Me.tbNbEtiqRows.DataType = GetType(Short)
        Me.tbNbEtiqRows.ErrorInfo.ErrorMessage = resources.GetString("tbNbEtiqRows.ErrorInfo.ErrorMessage")
        Me.tbNbEtiqRows.ErrorInfo.ErrorMessageCaption = resources.GetString("tbNbEtiqRows.ErrorInfo.ErrorMessageCaption")
        resources.ApplyResources(Me.tbNbEtiqRows, "tbNbEtiqRows")
        Me.tbNbEtiqRows.Name = "tbNbEtiqRows"
        Me.tbNbEtiqRows.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbNbEtiqRows.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbNbEtiqRows.Tag = Nothing
        '
        'tbNbEtiqCols
        '
        Me.tbNbEtiqCols.DataType = GetType(Short)
        Me.tbNbEtiqCols.ErrorInfo.ErrorMessage = resources.GetString("tbNbEtiqCols.ErrorInfo.ErrorMessage")
        Me.tbNbEtiqCols.ErrorInfo.ErrorMessageCaption = resources.GetString("tbNbEtiqCols.ErrorInfo.ErrorMessageCaption")
        resources.ApplyResources(Me.tbNbEtiqCols, "tbNbEtiqCols")
        Me.tbNbEtiqCols.Name = "tbNbEtiqCols"
        Me.tbNbEtiqCols.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbNbEtiqCols.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbNbEtiqCols.Tag = Nothing
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tbTopSpace
        '
        resources.ApplyResources(Me.tbTopSpace, "tbTopSpace")
        Me.tbTopSpace.DataType = GetType(Decimal)
        Me.tbTopSpace.ErrorInfo.ErrorMessage = resources.GetString("tbTopSpace.ErrorInfo.ErrorMessage")
        Me.tbTopSpace.ErrorInfo.ErrorMessageCaption = resources.GetString("tbTopSpace.ErrorInfo.ErrorMessageCaption")
        Me.tbTopSpace.Name = "tbTopSpace"
        Me.tbTopSpace.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbTopSpace.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbTopSpace.Tag = Nothing
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblLayoutName
        '
        resources.ApplyResources(Me.lblLayoutName, "lblLayoutName")
        Me.lblLayoutName.Name = "lblLayoutName"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbLeftSpace
        '
        resources.ApplyResources(Me.tbLeftSpace, "tbLeftSpace")
        Me.tbLeftSpace.DataType = GetType(Decimal)
        Me.tbLeftSpace.ErrorInfo.ErrorMessage = resources.GetString("tbLeftSpace.ErrorInfo.ErrorMessage")
        Me.tbLeftSpace.ErrorInfo.ErrorMessageCaption = resources.GetString("tbLeftSpace.ErrorInfo.ErrorMessageCaption")
        Me.tbLeftSpace.Name = "tbLeftSpace"
        Me.tbLeftSpace.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbLeftSpace.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbLeftSpace.Tag = Nothing
        '
        'tbSpaceHeight
        '
        resources.ApplyResources(Me.tbSpaceHeight, "tbSpaceHeight")
        Me.tbSpaceHeight.DataType = GetType(Decimal)
        Me.tbSpaceHeight.ErrorInfo.ErrorMessage = resources.GetString("tbSpaceHeight.ErrorInfo.ErrorMessage")
        Me.tbSpaceHeight.ErrorInfo.ErrorMessageCaption = resources.GetString("tbSpaceHeight.ErrorInfo.ErrorMessageCaption")
        Me.tbSpaceHeight.Name = "tbSpaceHeight"
        Me.tbSpaceHeight.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbSpaceHeight.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbSpaceHeight.Tag = Nothing
        '
        'tbSpaceWidth
        '
        resources.ApplyResources(Me.tbSpaceWidth, "tbSpaceWidth")
        Me.tbSpaceWidth.DataType = GetType(Decimal)
        Me.tbSpaceWidth.ErrorInfo.ErrorMessage = resources.GetString("tbSpaceWidth.ErrorInfo.ErrorMessage")
        Me.tbSpaceWidth.ErrorInfo.ErrorMessageCaption = resources.GetString("tbSpaceWidth.ErrorInfo.ErrorMessageCaption")
        Me.tbSpaceWidth.Name = "tbSpaceWidth"
        Me.tbSpaceWidth.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbSpaceWidth.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbSpaceWidth.Tag = Nothing
        '
        'tbEtiqHeight
        '
        resources.ApplyResources(Me.tbEtiqHeight, "tbEtiqHeight")
        Me.tbEtiqHeight.DataType = GetType(Decimal)
        Me.tbEtiqHeight.ErrorInfo.ErrorMessage = resources.GetString("tbEtiqHeight.ErrorInfo.ErrorMessage")
        Me.tbEtiqHeight.ErrorInfo.ErrorMessageCaption = resources.GetString("tbEtiqHeight.ErrorInfo.ErrorMessageCaption")
        Me.tbEtiqHeight.Name = "tbEtiqHeight"
        Me.tbEtiqHeight.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbEtiqHeight.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbEtiqHeight.Tag = Nothing
        '
        'tbEtiqWidth
        '
        resources.ApplyResources(Me.tbEtiqWidth, "tbEtiqWidth")
        Me.tbEtiqWidth.DataType = GetType(Decimal)
        Me.tbEtiqWidth.ErrorInfo.ErrorMessage = resources.GetString("tbEtiqWidth.ErrorInfo.ErrorMessage")
        Me.tbEtiqWidth.ErrorInfo.ErrorMessageCaption = resources.GetString("tbEtiqWidth.ErrorInfo.ErrorMessageCaption")
        Me.tbEtiqWidth.Name = "tbEtiqWidth"
        Me.tbEtiqWidth.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbEtiqWidth.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbEtiqWidth.Tag = Nothing
        '
        'tbLayoutName
        '
        resources.ApplyResources(Me.tbLayoutName, "tbLayoutName")
        Me.tbLayoutName.Name = "tbLayoutName"
        '
        'chkUsePrinter
        '
        resources.ApplyResources(Me.chkUsePrinter, "chkUsePrinter")
        Me.chkUsePrinter.Name = "chkUsePrinter"
        Me.chkUsePrinter.UseVisualStyleBackColor = True
        '
        'cbPrinterList
        '
        Me.cbPrinterList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbPrinterList, "cbPrinterList")
        Me.cbPrinterList.FormattingEnabled = True
        Me.cbPrinterList.Name = "cbPrinterList"
        '
        'pnlLayout
        '
        Me.pnlLayout.Controls.Add(Me.chkPrintSeparatePages)
        Me.pnlLayout.Controls.Add(Me.lblLayoutName)
        Me.pnlLayout.Controls.Add(Me.cbPrinterList)
        Me.pnlLayout.Controls.Add(Me.Label2)
        Me.pnlLayout.Controls.Add(Me.chkUsePrinter)
        Me.pnlLayout.Controls.Add(Me.Label3)
        Me.pnlLayout.Controls.Add(Me.tbLayoutName)
        Me.pnlLayout.Controls.Add(Me.Label4)
        Me.pnlLayout.Controls.Add(Me.tbEtiqWidth)
        Me.pnlLayout.Controls.Add(Me.Label5)
        Me.pnlLayout.Controls.Add(Me.tbEtiqHeight)
        Me.pnlLayout.Controls.Add(Me.tbTopSpace)
        Me.pnlLayout.Controls.Add(Me.tbSpaceWidth)
        Me.pnlLayout.Controls.Add(Me.Label7)
        Me.pnlLayout.Controls.Add(Me.tbSpaceHeight)
        Me.pnlLayout.Controls.Add(Me.Label6)
        Me.pnlLayout.Controls.Add(Me.tbLeftSpace)
        Me.pnlLayout.Controls.Add(Me.Label9)
        Me.pnlLayout.Controls.Add(Me.tbNbEtiqRows)
        Me.pnlLayout.Controls.Add(Me.Label8)
        Me.pnlLayout.Controls.Add(Me.tbNbEtiqCols)
        resources.ApplyResources(Me.pnlLayout, "pnlLayout")
        Me.pnlLayout.Name = "pnlLayout"
        '
        'chkPrintSeparatePages
        '
        resources.ApplyResources(Me.chkPrintSeparatePages, "chkPrintSeparatePages")
        Me.chkPrintSeparatePages.Name = "chkPrintSeparatePages"
        Me.chkPrintSeparatePages.UseVisualStyleBackColor = True
        '
        'ucPageLayout
        '
        Me.Controls.Add(Me.pnlLayout)
        Me.Name = "ucPageLayout"
        resources.ApplyResources(Me, "$this")
        CType(Me.tbNbEtiqRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNbEtiqCols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTopSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbLeftSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSpaceHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSpaceWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEtiqHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEtiqWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLayout.ResumeLayout(False)
        Me.pnlLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLayoutName As System.Windows.Forms.Label
    Friend WithEvents tbEtiqHeight As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbEtiqWidth As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbSpaceHeight As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbSpaceWidth As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbTopSpace As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbLeftSpace As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbNbEtiqRows As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbNbEtiqCols As C1.Win.C1Input.C1TextBox
    Friend WithEvents chkUsePrinter As System.Windows.Forms.CheckBox
    Friend WithEvents cbPrinterList As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLayout As System.Windows.Forms.Panel
    Friend WithEvents chkPrintSeparatePages As System.Windows.Forms.CheckBox
    Friend WithEvents tbLayoutName As System.Windows.Forms.TextBox

End Class
