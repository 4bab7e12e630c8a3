<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCatList
    Inherits Syvoza.slBase.frmBaseDlg

    'Form  remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCatList))
        Me.lstCat = New System.Windows.Forms.ListBox()
        Me.dvCat = New C1.Data.C1DataView()
        Me.DSCatList = New C1.Data.C1DataSet()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.C1Sizer2 = New C1.Win.C1Sizer.C1Sizer()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lstCatSCat = New System.Windows.Forms.ListBox()
        Me.dvSCat = New C1.Data.C1DataView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstCatGam = New System.Windows.Forms.ListBox()
        Me.dvGamCat = New C1.Data.C1DataView()
        Me.lstCatGri = New System.Windows.Forms.ListBox()
        Me.dvGriCat = New C1.Data.C1DataView()
        Me.lblTVAT = New System.Windows.Forms.Label()
        Me.btNew = New System.Windows.Forms.Button()
        Me.btRename = New System.Windows.Forms.Button()
        Me.btChange = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.lblTVA = New C1.Win.C1Input.C1Label()
        Me.dvTVA = New C1.Data.C1DataView()
        CType(Me.dvCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSCatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer2.SuspendLayout()
        CType(Me.dvSCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvGamCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvGriCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        CType(Me.lblTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstCat
        '
        Me.lstCat.DataSource = Me.dvCat
        Me.lstCat.DisplayMember = "nom"
        Me.lstCat.FormattingEnabled = True
        resources.ApplyResources(Me.lstCat, "lstCat")
        Me.lstCat.Name = "lstCat"
        Me.lstCat.ValueMember = "id"
        '
        'dvCat
        '
        Me.dvCat.AllowAddNew = False
        Me.dvCat.AllowDelete = False
        Me.dvCat.BindingContextCtrl = Me
        Me.dvCat.DataSet = Me.DSCatList
        Me.dvCat.Sort = "nom"
        Me.dvCat.TableName = ""
        Me.dvCat.TableViewName = "Categorie"
        '
        'DSCatList
        '
        Me.DSCatList.BindingContextCtrl = Me
        Me.DSCatList.CaseSensitive = False
        Me.DSCatList.DataLibrary = "slDataLibrary"
        Me.DSCatList.DataLibraryUrl = ""
        Me.DSCatList.DataSetDef = "DSCatList"
        Me.DSCatList.EnforceConstraints = False
        Me.DSCatList.FillOnRequest = False
        Me.DSCatList.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSCatList.Name = "DSCatList"
        Me.DSCatList.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSCatList.SchemaDef = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.C1Sizer2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'C1Sizer2
        '
        Me.C1Sizer2.Controls.Add(Me.Label2)
        Me.C1Sizer2.Controls.Add(Me.Label4)
        Me.C1Sizer2.Controls.Add(Me.lstCatSCat)
        Me.C1Sizer2.Controls.Add(Me.Label3)
        Me.C1Sizer2.Controls.Add(Me.lstCatGam)
        Me.C1Sizer2.Controls.Add(Me.lstCatGri)
        resources.ApplyResources(Me.C1Sizer2, "C1Sizer2")
        Me.C1Sizer2.GridDefinition = resources.GetString("C1Sizer2.GridDefinition")
        Me.C1Sizer2.Name = "C1Sizer2"
        Me.C1Sizer2.SplitterWidth = 1
        Me.C1Sizer2.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lstCatSCat
        '
        Me.lstCatSCat.DataSource = Me.dvSCat
        Me.lstCatSCat.DisplayMember = "nom"
        Me.lstCatSCat.FormattingEnabled = True
        resources.ApplyResources(Me.lstCatSCat, "lstCatSCat")
        Me.lstCatSCat.Name = "lstCatSCat"
        Me.lstCatSCat.ValueMember = "id"
        '
        'dvSCat
        '
        Me.dvSCat.AllowAddNew = False
        Me.dvSCat.AllowDelete = False
        Me.dvSCat.BindingContextCtrl = Me
        Me.dvSCat.DataSet = Me.DSCatList
        Me.dvSCat.ReadOnly = True
        Me.dvSCat.TableName = ""
        Me.dvSCat.TableViewName = "SousCategorie"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'lstCatGam
        '
        Me.lstCatGam.DataSource = Me.dvGamCat
        Me.lstCatGam.DisplayMember = "nom"
        Me.lstCatGam.FormattingEnabled = True
        resources.ApplyResources(Me.lstCatGam, "lstCatGam")
        Me.lstCatGam.Name = "lstCatGam"
        Me.lstCatGam.ValueMember = "idGam"
        '
        'dvGamCat
        '
        Me.dvGamCat.AllowAddNew = False
        Me.dvGamCat.AllowDelete = False
        Me.dvGamCat.BindingContextCtrl = Me
        Me.dvGamCat.DataSet = Me.DSCatList
        Me.dvGamCat.ReadOnly = True
        Me.dvGamCat.TableName = ""
        Me.dvGamCat.TableViewName = "CTGammeCateg"
        '
        'lstCatGri
        '
        Me.lstCatGri.DataSource = Me.dvGriCat
        Me.lstCatGri.DisplayMember = "nom"
        Me.lstCatGri.FormattingEnabled = True
        resources.ApplyResources(Me.lstCatGri, "lstCatGri")
        Me.lstCatGri.Name = "lstCatGri"
        Me.lstCatGri.ValueMember = "idGri"
        '
        'dvGriCat
        '
        Me.dvGriCat.AllowAddNew = False
        Me.dvGriCat.AllowDelete = False
        Me.dvGriCat.BindingContextCtrl = Me
        Me.dvGriCat.DataSet = Me.DSCatList
        Me.dvGriCat.ReadOnly = True
        Me.dvGriCat.TableName = ""
        Me.dvGriCat.TableViewName = "CTGrilleCateg"
        '
        'lblTVAT
        '
        resources.ApplyResources(Me.lblTVAT, "lblTVAT")
        Me.lblTVAT.Name = "lblTVAT"
        '
        'btNew
        '
        resources.ApplyResources(Me.btNew, "btNew")
        Me.btNew.Name = "btNew"
        Me.btNew.UseVisualStyleBackColor = True
        '
        'btRename
        '
        resources.ApplyResources(Me.btRename, "btRename")
        Me.btRename.Name = "btRename"
        Me.btRename.UseVisualStyleBackColor = True
        '
        'btChange
        '
        resources.ApplyResources(Me.btChange, "btChange")
        Me.btChange.Name = "btChange"
        Me.btChange.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'C1Sizer1
        '
        Me.C1Sizer1.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.C1Sizer1.Controls.Add(Me.btPrint)
        Me.C1Sizer1.Controls.Add(Me.btDelete)
        Me.C1Sizer1.Controls.Add(Me.lblTVA)
        Me.C1Sizer1.Controls.Add(Me.lstCat)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Controls.Add(Me.GroupBox1)
        Me.C1Sizer1.Controls.Add(Me.btChange)
        Me.C1Sizer1.Controls.Add(Me.lblTVAT)
        Me.C1Sizer1.Controls.Add(Me.btNew)
        Me.C1Sizer1.Controls.Add(Me.btRename)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 1
        Me.C1Sizer1.TabStop = False
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.btDelete.Name = "btDelete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'lblTVA
        '
        resources.ApplyResources(Me.lblTVA, "lblTVA")
        Me.lblTVA.DataType = GetType(Double)
        Me.lblTVA.Name = "lblTVA"
        Me.lblTVA.Tag = Nothing
        '
        'dvTVA
        '
        Me.dvTVA.AllowAddNew = False
        Me.dvTVA.AllowDelete = False
        Me.dvTVA.BindingContextCtrl = Me
        Me.dvTVA.DataSet = Me.DSCatList
        Me.dvTVA.ReadOnly = True
        Me.dvTVA.Sort = "id"
        Me.dvTVA.TableName = ""
        Me.dvTVA.TableViewName = "TVA"
        '
        'frmCatList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btOK
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmCatList"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dvCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSCatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.C1Sizer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer2.ResumeLayout(False)
        CType(Me.dvSCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvGamCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvGriCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        CType(Me.lblTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvTVA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstCat As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstCatGam As System.Windows.Forms.ListBox
    Friend WithEvents lstCatGri As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTVAT As System.Windows.Forms.Label
    Friend WithEvents lstCatSCat As System.Windows.Forms.ListBox
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btRename As System.Windows.Forms.Button
    Friend WithEvents btChange As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents C1Sizer2 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents lblTVA As C1.Win.C1Input.C1Label
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents DSCatList As C1.Data.C1DataSet
    Friend WithEvents dvSCat As C1.Data.C1DataView
    Friend WithEvents dvCat As C1.Data.C1DataView
    Friend WithEvents dvGriCat As C1.Data.C1DataView
    Friend WithEvents dvGamCat As C1.Data.C1DataView
    Friend WithEvents dvTVA As C1.Data.C1DataView
    Friend WithEvents btPrint As System.Windows.Forms.Button
End Class
