<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosteFilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosteFilter))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.fgResult = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.DSPoste = New C1.Data.C1DataSet()
        Me.dvPoste = New C1.Data.C1DataView()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'fgResult
        '
        Me.fgResult.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.Name = "fgResult"
        Me.fgResult.Rows.Count = 2
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Rows.Fixed = 2
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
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
        'DSPoste
        '
        Me.DSPoste.DataLibrary = "slDataLibrary"
        Me.DSPoste.DataLibraryUrl = ""
        Me.DSPoste.DataSetDef = "DSPoste"
        Me.DSPoste.FillOnRequest = False
        Me.DSPoste.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSPoste.Name = "DSPoste"
        Me.DSPoste.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSPoste.SchemaDef = Nothing
        '
        'dvPoste
        '
        Me.dvPoste.DataSet = Me.DSPoste
        Me.dvPoste.TableName = "Poste"
        Me.dvPoste.TableViewName = ""
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.lblTitle)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.fgResult)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 1
        Me.C1Sizer1.TabStop = False
        '
        'frmPosteFilter
        '
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmPosteFilter"
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents lblTitle As System.Windows.Forms.Label
    Protected Friend WithEvents fgResult As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Protected Friend WithEvents DSPoste As C1.Data.C1DataSet
    Protected Friend WithEvents dvPoste As C1.Data.C1DataView
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
End Class
