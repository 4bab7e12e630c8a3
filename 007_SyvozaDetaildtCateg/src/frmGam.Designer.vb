<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGam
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGam))
        Me.lblGam = New System.Windows.Forms.Label
        Me.btNewCoul = New System.Windows.Forms.Button
        Me.lstCoul = New System.Windows.Forms.ListBox
        Me.dvCoul = New C1.Data.C1DataView
        Me.DSCoul = New C1.Data.C1DataSet
        Me.btDelCoulGam = New System.Windows.Forms.Button
        Me.btAddCoulGam = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstCoulGam = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.btDelCoul = New System.Windows.Forms.Button
        Me.btRenameCoul = New System.Windows.Forms.Button
        CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSCoul, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblGam
        '
        resources.ApplyResources(Me.lblGam, "lblGam")
        Me.lblGam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGam.Name = "lblGam"
        '
        'btNewCoul
        '
        resources.ApplyResources(Me.btNewCoul, "btNewCoul")
        Me.btNewCoul.Name = "btNewCoul"
        '
        'lstCoul
        '
        Me.lstCoul.DataSource = Me.dvCoul
        Me.lstCoul.DisplayMember = "nom"
        resources.ApplyResources(Me.lstCoul, "lstCoul")
        Me.lstCoul.Name = "lstCoul"
        Me.lstCoul.ValueMember = "id"
        '
        'dvCoul
        '
        Me.dvCoul.BindingContextCtrl = Me
        Me.dvCoul.DataSet = Me.DSCoul
        Me.dvCoul.Sort = "nom"
        Me.dvCoul.TableName = "Couleur"
        Me.dvCoul.TableViewName = ""
        '
        'DSCoul
        '
        Me.DSCoul.BindingContextCtrl = Me
        Me.DSCoul.CaseSensitive = False
        Me.DSCoul.DataLibrary = "slDataLibrary"
        Me.DSCoul.DataLibraryUrl = ""
        Me.DSCoul.DataSetDef = "DSCoul"
        Me.DSCoul.FillOnRequest = False
        Me.DSCoul.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSCoul.Name = "DSCoul"
        Me.DSCoul.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSCoul.SchemaDef = Nothing
        '
        'btDelCoulGam
        '
        resources.ApplyResources(Me.btDelCoulGam, "btDelCoulGam")
        Me.btDelCoulGam.Name = "btDelCoulGam"
        '
        'btAddCoulGam
        '
        resources.ApplyResources(Me.btAddCoulGam, "btAddCoulGam")
        Me.btAddCoulGam.Name = "btAddCoulGam"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lstCoulGam
        '
        resources.ApplyResources(Me.lstCoulGam, "lstCoulGam")
        Me.lstCoulGam.Name = "lstCoulGam"
        Me.lstCoulGam.Sorted = True
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btDelCoul
        '
        resources.ApplyResources(Me.btDelCoul, "btDelCoul")
        Me.btDelCoul.Name = "btDelCoul"
        '
        'btRenameCoul
        '
        resources.ApplyResources(Me.btRenameCoul, "btRenameCoul")
        Me.btRenameCoul.Name = "btRenameCoul"
        '
        'frmGam
        '
        Me.AcceptButton = Me.btOK
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btRenameCoul)
        Me.Controls.Add(Me.btDelCoul)
        Me.Controls.Add(Me.btNewCoul)
        Me.Controls.Add(Me.lblGam)
        Me.Controls.Add(Me.lstCoul)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btDelCoulGam)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btAddCoulGam)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstCoulGam)
        Me.Name = "frmGam"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dvCoul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSCoul, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblGam As System.Windows.Forms.Label
    Friend WithEvents btNewCoul As System.Windows.Forms.Button
    Friend WithEvents lstCoul As System.Windows.Forms.ListBox
    Friend WithEvents btDelCoulGam As System.Windows.Forms.Button
    Friend WithEvents btAddCoulGam As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstCoulGam As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btDelCoul As System.Windows.Forms.Button
    Friend WithEvents btRenameCoul As System.Windows.Forms.Button
    Friend WithEvents DSCoul As C1.Data.C1DataSet
    Friend WithEvents dvCoul As C1.Data.C1DataView
End Class
