<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmGriList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGriList))
        Me.DSGriList = New C1.Data.C1DataSet
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstTailGri = New System.Windows.Forms.ListBox
        Me.dvGriTail = New C1.Data.C1DataView
        Me.lstGrilles = New System.Windows.Forms.ListBox
        Me.dvGri = New C1.Data.C1DataView
        Me.btCancel = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.btChange = New System.Windows.Forms.Button
        Me.btNew = New System.Windows.Forms.Button
        Me.btRename = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btPrint = New System.Windows.Forms.Button
        CType(Me.DSGriList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvGriTail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvGri, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DSGriList
        '
        Me.DSGriList.CaseSensitive = False
        Me.DSGriList.DataLibrary = "slDataLibrary"
        Me.DSGriList.DataLibraryUrl = ""
        Me.DSGriList.DataSetDef = "DSGriList"
        Me.DSGriList.EnforceConstraints = False
        Me.DSGriList.FillOnRequest = False
        Me.DSGriList.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSGriList.Name = "DSGriList"
        Me.DSGriList.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSGriList.SchemaDef = Nothing
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lstTailGri
        '
        Me.lstTailGri.DataSource = Me.dvGriTail
        Me.lstTailGri.DisplayMember = "nomTail"
        resources.ApplyResources(Me.lstTailGri, "lstTailGri")
        Me.lstTailGri.Name = "lstTailGri"
        Me.lstTailGri.ValueMember = "idTail"
        '
        'dvGriTail
        '
        Me.dvGriTail.BindingContextCtrl = Me
        Me.dvGriTail.DataSet = Me.DSGriList
        Me.dvGriTail.Sort = "rang"
        Me.dvGriTail.TableName = ""
        Me.dvGriTail.TableViewName = "CTGriTail"
        '
        'lstGrilles
        '
        Me.lstGrilles.DataSource = Me.dvGri
        Me.lstGrilles.DisplayMember = "nom"
        resources.ApplyResources(Me.lstGrilles, "lstGrilles")
        Me.lstGrilles.Name = "lstGrilles"
        Me.lstGrilles.ValueMember = "id"
        '
        'dvGri
        '
        Me.dvGri.BindingContextCtrl = Me
        Me.dvGri.DataSet = Me.DSGriList
        Me.dvGri.Sort = "nom"
        Me.dvGri.TableName = ""
        Me.dvGri.TableViewName = "Grille"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.btDelete.Name = "btDelete"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'btChange
        '
        resources.ApplyResources(Me.btChange, "btChange")
        Me.btChange.Name = "btChange"
        Me.btChange.UseVisualStyleBackColor = True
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstTailGri)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'frmGriList
        '
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btChange)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btRename)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstGrilles)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmGriList"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.DSGriList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvGriTail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvGri, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DSGriList As C1.Data.C1DataSet
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstTailGri As System.Windows.Forms.ListBox
    Friend WithEvents lstGrilles As System.Windows.Forms.ListBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents dvGri As C1.Data.C1DataView
    Friend WithEvents dvGriTail As C1.Data.C1DataView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btChange As System.Windows.Forms.Button
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btRename As System.Windows.Forms.Button
    Friend WithEvents btPrint As System.Windows.Forms.Button
End Class
