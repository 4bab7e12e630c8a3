Partial Class frmSeuilConsult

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

    Friend WithEvents UcDetSeuilArt1 As ucDetSeuilArt
    Friend WithEvents UcCTLSeuil1 As ucCTLSeuil
    Protected Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected Friend WithEvents cbDisplayType As System.Windows.Forms.ComboBox
    Friend WithEvents DSZoomSeuil As C1.Data.C1DataSet
    Friend WithEvents dvZoomSeuil As C1.Data.C1DataView
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Protected Friend WithEvents btOK As System.Windows.Forms.Button
    Protected Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents lblMag As System.Windows.Forms.Label
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents gbNiveau As System.Windows.Forms.GroupBox
    Friend WithEvents rbLevel3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbLevel2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbLevel1 As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeuilConsult))
        Me.UcDetSeuilArt1 = New ucDetSeuilArt
        Me.UcCTLSeuil1 = New ucCTLSeuil
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbDisplayType = New System.Windows.Forms.ComboBox
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.dvZoomSeuil = New C1.Data.C1DataView
        Me.DSZoomSeuil = New C1.Data.C1DataSet
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        Me.gbNiveau = New System.Windows.Forms.GroupBox
        Me.rbLevel3 = New System.Windows.Forms.RadioButton
        Me.rbLevel2 = New System.Windows.Forms.RadioButton
        Me.rbLevel1 = New System.Windows.Forms.RadioButton
        Me.btPrint = New System.Windows.Forms.Button
        Me.lblMag = New System.Windows.Forms.Label
        CType(Me.dvZoomSeuil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSZoomSeuil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.gbNiveau.SuspendLayout()
        Me.SuspendLayout()
        '
        'UcDetSeuilArt1
        '
        resources.ApplyResources(Me.UcDetSeuilArt1, "UcDetSeuilArt1")
        Me.UcDetSeuilArt1.Name = "UcDetSeuilArt1"
        Me.UcDetSeuilArt1.UseQteCom = True
        '
        'UcCTLSeuil1
        '
        Me.UcCTLSeuil1.Level = 1
        resources.ApplyResources(Me.UcCTLSeuil1, "UcCTLSeuil1")
        Me.UcCTLSeuil1.Name = "UcCTLSeuil1"
        Me.UcCTLSeuil1.UseQteCom = False
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbDisplayType
        '
        Me.cbDisplayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbDisplayType, "cbDisplayType")
        Me.cbDisplayType.Name = "cbDisplayType"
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
        'dvZoomSeuil
        '
        Me.dvZoomSeuil.AllowAddNew = False
        Me.dvZoomSeuil.AllowDelete = False
        CType(Me.dvZoomSeuil, C1.Data.BaseFormAwareComponent).BindingContextCtrl = Me
        Me.dvZoomSeuil.DataSet = Me.DSZoomSeuil
        Me.dvZoomSeuil.Sort = "idMod, idArt, idMag"
        Me.dvZoomSeuil.TableName = ""
        Me.dvZoomSeuil.TableViewName = "ZoomSeuil"
        '
        'DSZoomSeuil
        '
        CType(Me.DSZoomSeuil, C1.Data.BaseFormAwareMarshalByValueComponent).BindingContextCtrl = Me
        Me.DSZoomSeuil.DataLibrary = "slDataLibrary"
        Me.DSZoomSeuil.DataLibraryUrl = ""
        Me.DSZoomSeuil.DataSetDef = "DSZoomSeuil"
        Me.DSZoomSeuil.FillOnRequest = False
        Me.DSZoomSeuil.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSZoomSeuil.Name = "DSZoomSeuil"
        Me.DSZoomSeuil.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSZoomSeuil.SchemaDef = Nothing
        '
        'C1Sizer1
        '
        Me.C1Sizer1.AllowDrop = True
        Me.C1Sizer1.Controls.Add(Me.gbNiveau)
        Me.C1Sizer1.Controls.Add(Me.btPrint)
        Me.C1Sizer1.Controls.Add(Me.lblMag)
        Me.C1Sizer1.Controls.Add(Me.UcCTLSeuil1)
        Me.C1Sizer1.Controls.Add(Me.Label1)
        Me.C1Sizer1.Controls.Add(Me.UcDetSeuilArt1)
        Me.C1Sizer1.Controls.Add(Me.cbDisplayType)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 1
        Me.C1Sizer1.TabStop = False
        '
        'gbNiveau
        '
        Me.gbNiveau.Controls.Add(Me.rbLevel3)
        Me.gbNiveau.Controls.Add(Me.rbLevel2)
        Me.gbNiveau.Controls.Add(Me.rbLevel1)
        Me.gbNiveau.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbNiveau, "gbNiveau")
        Me.gbNiveau.Name = "gbNiveau"
        Me.gbNiveau.TabStop = False
        '
        'rbLevel3
        '
        resources.ApplyResources(Me.rbLevel3, "rbLevel3")
        Me.rbLevel3.Name = "rbLevel3"
        '
        'rbLevel2
        '
        resources.ApplyResources(Me.rbLevel2, "rbLevel2")
        Me.rbLevel2.Name = "rbLevel2"
        '
        'rbLevel1
        '
        Me.rbLevel1.Checked = True
        resources.ApplyResources(Me.rbLevel1, "rbLevel1")
        Me.rbLevel1.Name = "rbLevel1"
        Me.rbLevel1.TabStop = True
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        '
        'lblMag
        '
        Me.lblMag.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMag.ForeColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblMag, "lblMag")
        Me.lblMag.Name = "lblMag"
        '
        'frmSeuilConsult
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmSeuilConsult"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dvZoomSeuil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSZoomSeuil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.gbNiveau.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
