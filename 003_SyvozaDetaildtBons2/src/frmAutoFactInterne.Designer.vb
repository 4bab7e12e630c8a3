<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoFactInterne
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <Diagnostics.DebuggerNonUserCode()> _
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
    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoFactInterne))
        Me.dtpDate = New C1.Win.C1Input.C1DateEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbNbrPrint = New System.Windows.Forms.NumericUpDown
        Me.btStart = New System.Windows.Forms.Button
        Me.DSRechBLInterne = New C1.Data.C1DataSet
        Me.dvLivrInterne = New C1.Data.C1DataView
        Me.btClose = New System.Windows.Forms.Button
        Me.tbLog = New System.Windows.Forms.RichTextBox
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDestT = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblExpT = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbPTP = New C1.Win.C1Input.C1TextBox
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNbrPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechBLInterne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvLivrInterne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ShowClearButton = CType(resources.GetObject("dtpDate.Calendar.ShowClearButton"), Boolean)
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDate.Calendar.UIStrings.Content"), String())
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Tag = Nothing
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        '
        'tbNbrPrint
        '
        resources.ApplyResources(Me.tbNbrPrint, "tbNbrPrint")
        Me.tbNbrPrint.Name = "tbNbrPrint"
        Me.tbNbrPrint.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btStart
        '
        resources.ApplyResources(Me.btStart, "btStart")
        Me.btStart.Name = "btStart"
        Me.btStart.UseVisualStyleBackColor = True
        '
        'DSRechBLInterne
        '
        Me.DSRechBLInterne.DataLibrary = "slDataLibrary"
        Me.DSRechBLInterne.DataLibraryUrl = ""
        Me.DSRechBLInterne.DataSetDef = "DSRechBLI"
        Me.DSRechBLInterne.FillOnRequest = False
        Me.DSRechBLInterne.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechBLInterne.Name = "DSRechBLInterne"
        Me.DSRechBLInterne.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechBLInterne.SchemaDef = Nothing
        '
        'dvLivrInterne
        '
        Me.dvLivrInterne.AllowAddNew = False
        Me.dvLivrInterne.AllowDelete = False
        Me.dvLivrInterne.DataSet = Me.DSRechBLInterne
        Me.dvLivrInterne.ReadOnly = True
        Me.dvLivrInterne.TableName = ""
        Me.dvLivrInterne.TableViewName = "RechLivInterne"
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btClose, "btClose")
        Me.btClose.Name = "btClose"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'tbLog
        '
        resources.ApplyResources(Me.tbLog, "tbLog")
        Me.tbLog.Name = "tbLog"
        Me.tbLog.ReadOnly = True
        '
        'ucDateSel
        '
        Me.ucDateSel.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "&Période des B.L.I."
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Name = "Label1"
        '
        'lblDestT
        '
        Me.lblDestT.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblDestT, "lblDestT")
        Me.lblDestT.Name = "lblDestT"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Name = "Label4"
        '
        'lblExpT
        '
        resources.ApplyResources(Me.lblExpT, "lblExpT")
        Me.lblExpT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpT.Name = "lblExpT"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Name = "Label5"
        '
        'tbPTP
        '
        Me.tbPTP.DataType = GetType(Double)
        resources.ApplyResources(Me.tbPTP, "tbPTP")
        Me.tbPTP.Name = "tbPTP"
        Me.tbPTP.Tag = Nothing
        '
        'frmAutoFactInterne
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btClose
        Me.Controls.Add(Me.tbPTP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblExpT)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblDestT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbLog)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btStart)
        Me.Controls.Add(Me.tbNbrPrint)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.ucDateSel)
        Me.Name = "frmAutoFactInterne"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNbrPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechBLInterne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvLivrInterne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents dtpDate As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbNbrPrint As System.Windows.Forms.NumericUpDown
    Friend WithEvents btStart As System.Windows.Forms.Button
    Friend WithEvents DSRechBLInterne As C1.Data.C1DataSet
    Friend WithEvents dvLivrInterne As C1.Data.C1DataView
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents tbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDestT As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblExpT As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Protected Friend WithEvents tbPTP As C1.Win.C1Input.C1TextBox
End Class
