<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransfer
    Inherits Syvoza.slBase.frmBaseDlg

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransfer))
        Me.DSPoste = New C1.Data.C1DataSet()
        Me.dvCaisse = New C1.Data.C1DataView()
        Me.dvPoste = New C1.Data.C1DataView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btSelectAll = New System.Windows.Forms.Button()
        Me.pbImage = New Syvoza.slCommun.ucImage()
        Me.btClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btDeleteMagasin = New System.Windows.Forms.Button()
        Me.btTransferMag = New System.Windows.Forms.Button()
        Me.lstMags = New System.Windows.Forms.ListBox()
        Me.chkAllMag = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAllPoste = New System.Windows.Forms.CheckBox()
        Me.btTransferPoste = New System.Windows.Forms.Button()
        Me.btDeletePoste = New System.Windows.Forms.Button()
        Me.lstPostes = New System.Windows.Forms.ListBox()
        Me.lstImages = New Syvoza.slCommun.cCheckedList(Me.components)
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvCaisse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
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
        'dvCaisse
        '
        Me.dvCaisse.AllowAddNew = False
        Me.dvCaisse.AllowDelete = False
        Me.dvCaisse.DataSet = Me.DSPoste
        Me.dvCaisse.ReadOnly = True
        Me.dvCaisse.Sort = "description"
        Me.dvCaisse.TableName = ""
        Me.dvCaisse.TableViewName = "Poste"
        '
        'dvPoste
        '
        Me.dvPoste.AllowAddNew = False
        Me.dvPoste.AllowDelete = False
        Me.dvPoste.DataSet = Me.DSPoste
        Me.dvPoste.ReadOnly = True
        Me.dvPoste.Sort = "description"
        Me.dvPoste.TableName = ""
        Me.dvPoste.TableViewName = "Poste"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btSelectAll
        '
        resources.ApplyResources(Me.btSelectAll, "btSelectAll")
        Me.btSelectAll.Name = "btSelectAll"
        Me.btSelectAll.UseVisualStyleBackColor = True
        '
        'pbImage
        '
        Me.pbImage.BackColor = System.Drawing.Color.Gainsboro
        Me.pbImage.Image = Nothing
        resources.ApplyResources(Me.pbImage, "pbImage")
        Me.pbImage.Name = "pbImage"
        Me.pbImage.TabStop = False
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btClose, "btClose")
        Me.btClose.Name = "btClose"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btDeleteMagasin)
        Me.GroupBox2.Controls.Add(Me.btTransferMag)
        Me.GroupBox2.Controls.Add(Me.lstMags)
        Me.GroupBox2.Controls.Add(Me.chkAllMag)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btDeleteMagasin
        '
        resources.ApplyResources(Me.btDeleteMagasin, "btDeleteMagasin")
        Me.btDeleteMagasin.Name = "btDeleteMagasin"
        '
        'btTransferMag
        '
        resources.ApplyResources(Me.btTransferMag, "btTransferMag")
        Me.btTransferMag.Name = "btTransferMag"
        '
        'lstMags
        '
        resources.ApplyResources(Me.lstMags, "lstMags")
        Me.lstMags.Name = "lstMags"
        Me.lstMags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'chkAllMag
        '
        resources.ApplyResources(Me.chkAllMag, "chkAllMag")
        Me.chkAllMag.Name = "chkAllMag"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAllPoste)
        Me.GroupBox1.Controls.Add(Me.btTransferPoste)
        Me.GroupBox1.Controls.Add(Me.btDeletePoste)
        Me.GroupBox1.Controls.Add(Me.lstPostes)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkAllPoste
        '
        resources.ApplyResources(Me.chkAllPoste, "chkAllPoste")
        Me.chkAllPoste.Name = "chkAllPoste"
        '
        'btTransferPoste
        '
        resources.ApplyResources(Me.btTransferPoste, "btTransferPoste")
        Me.btTransferPoste.Name = "btTransferPoste"
        '
        'btDeletePoste
        '
        resources.ApplyResources(Me.btDeletePoste, "btDeletePoste")
        Me.btDeletePoste.Name = "btDeletePoste"
        '
        'lstPostes
        '
        resources.ApplyResources(Me.lstPostes, "lstPostes")
        Me.lstPostes.Name = "lstPostes"
        Me.lstPostes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'lstImages
        '
        resources.ApplyResources(Me.lstImages, "lstImages")
        Me.lstImages.MultiColumn = True
        Me.lstImages.Name = "lstImages"
        Me.lstImages.ThreeDCheckBoxes = True
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.Label1)
        Me.C1Sizer1.Controls.Add(Me.Label2)
        Me.C1Sizer1.Controls.Add(Me.lstImages)
        Me.C1Sizer1.Controls.Add(Me.btSelectAll)
        Me.C1Sizer1.Controls.Add(Me.GroupBox1)
        Me.C1Sizer1.Controls.Add(Me.pbImage)
        Me.C1Sizer1.Controls.Add(Me.GroupBox2)
        Me.C1Sizer1.Controls.Add(Me.btClose)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 1
        Me.C1Sizer1.TabStop = False
        '
        'frmTransfer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btClose
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmTransfer"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvCaisse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DSPoste As C1.Data.C1DataSet
    Friend WithEvents dvCaisse As C1.Data.C1DataView
    Friend WithEvents dvPoste As C1.Data.C1DataView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btSelectAll As System.Windows.Forms.Button
    Friend WithEvents pbImage As Syvoza.slCommun.ucImage
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btDeleteMagasin As System.Windows.Forms.Button
    Friend WithEvents btTransferMag As System.Windows.Forms.Button
    Friend WithEvents lstMags As System.Windows.Forms.ListBox
    Friend WithEvents chkAllMag As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllPoste As System.Windows.Forms.CheckBox
    Friend WithEvents btTransferPoste As System.Windows.Forms.Button
    Friend WithEvents btDeletePoste As System.Windows.Forms.Button
    Friend WithEvents lstPostes As System.Windows.Forms.ListBox
    Friend WithEvents lstImages As Syvoza.slCommun.cCheckedList
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
End Class
