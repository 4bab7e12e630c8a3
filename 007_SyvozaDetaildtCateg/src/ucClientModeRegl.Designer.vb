<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucClientModeRegl
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucClientModeRegl))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btAddRegl = New System.Windows.Forms.Button
        Me.cbModeRegl = New System.Windows.Forms.ComboBox
        Me.dvModeReglClient = New C1.Data.C1DataView
        Me.DSModeReglClient = New C1.Data.C1DataSet
        Me.tbNumJour = New C1.Win.C1Input.C1TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbNbrJours = New C1.Win.C1Input.C1TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.dvModeReglClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSModeReglClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNumJour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNbrJours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btAddRegl)
        Me.GroupBox1.Controls.Add(Me.cbModeRegl)
        Me.GroupBox1.Controls.Add(Me.tbNumJour)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.tbNbrJours)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btAddRegl
        '
        resources.ApplyResources(Me.btAddRegl, "btAddRegl")
        Me.btAddRegl.Name = "btAddRegl"
        Me.btAddRegl.UseVisualStyleBackColor = True
        '
        'cbModeRegl
        '
        Me.cbModeRegl.DataSource = Me.dvModeReglClient
        Me.cbModeRegl.DisplayMember = "nom"
        Me.cbModeRegl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbModeRegl.FormattingEnabled = True
        resources.ApplyResources(Me.cbModeRegl, "cbModeRegl")
        Me.cbModeRegl.Name = "cbModeRegl"
        Me.cbModeRegl.ValueMember = "id"
        '
        'dvModeReglClient
        '
        Me.dvModeReglClient.DataSet = Me.DSModeReglClient
        Me.dvModeReglClient.Sort = "nom"
        Me.dvModeReglClient.TableName = "ModeReglClient"
        Me.dvModeReglClient.TableViewName = ""
        '
        'DSModeReglClient
        '
        Me.DSModeReglClient.CaseSensitive = False
        Me.DSModeReglClient.DataLibrary = "slDataLibrary"
        Me.DSModeReglClient.DataLibraryUrl = ""
        Me.DSModeReglClient.DataSetDef = "DSModeReglClient"
        Me.DSModeReglClient.EnforceConstraints = False
        Me.DSModeReglClient.FillOnRequest = False
        Me.DSModeReglClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSModeReglClient.Name = "DSModeReglClient"
        Me.DSModeReglClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSModeReglClient.SchemaDef = Nothing
        '
        'tbNumJour
        '
        Me.tbNumJour.DataType = GetType(Short)
        Me.tbNumJour.ErrorInfo.ErrorMessage = resources.GetString("tbNumJour.ErrorInfo.ErrorMessage")
        resources.ApplyResources(Me.tbNumJour, "tbNumJour")
        Me.tbNumJour.Name = "tbNumJour"
        '
        '
        '
        Me.tbNumJour.PostValidation.ErrorMessage = resources.GetString("tbNumJour.PostValidation.ErrorMessage")
        Me.tbNumJour.PostValidation.Inherit = CType(resources.GetObject("tbNumJour.PostValidation.Inherit"), C1.Win.C1Input.PostValidationInheritFlags)
        Me.tbNumJour.PostValidation.Intervals.AddRange(New C1.Win.C1Input.ValueInterval() {CType(resources.GetObject("tbNumJour.PostValidation.Intervals"), C1.Win.C1Input.ValueInterval)})
        Me.tbNumJour.Tag = Nothing
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbNbrJours
        '
        Me.tbNbrJours.DataType = GetType(Short)
        Me.tbNbrJours.ErrorInfo.ErrorMessage = resources.GetString("tbNbrJours.ErrorInfo.ErrorMessage")
        resources.ApplyResources(Me.tbNbrJours, "tbNbrJours")
        Me.tbNbrJours.Name = "tbNbrJours"
        '
        '
        '
        Me.tbNbrJours.PostValidation.ErrorMessage = resources.GetString("tbNbrJours.PostValidation.ErrorMessage")
        Me.tbNbrJours.PostValidation.Inherit = CType(resources.GetObject("tbNbrJours.PostValidation.Inherit"), C1.Win.C1Input.PostValidationInheritFlags)
        Me.tbNbrJours.Tag = Nothing
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ucClientModeRegl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ucClientModeRegl"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dvModeReglClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSModeReglClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNumJour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNbrJours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbNbrJours As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbNumJour As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DSModeReglClient As C1.Data.C1DataSet
    Friend WithEvents dvModeReglClient As C1.Data.C1DataView
    Friend WithEvents cbModeRegl As System.Windows.Forms.ComboBox
    Friend WithEvents btAddRegl As System.Windows.Forms.Button

End Class
