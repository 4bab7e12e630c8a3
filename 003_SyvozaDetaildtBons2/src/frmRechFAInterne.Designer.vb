Partial Class frmRechFAInterne
    Inherits Syvoza.slBons.frmRechBon

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DSRechFactureInterne As C1.Data.C1DataSet
    Friend WithEvents dvFactureInterne As C1.Data.C1DataView
    Friend WithEvents chkDisplayCA As System.Windows.Forms.CheckBox
    Protected Friend WithEvents pnlCA As System.Windows.Forms.Panel
    Friend WithEvents lblMarge As System.Windows.Forms.Label
    Friend WithEvents lblGain As System.Windows.Forms.Label
    Friend WithEvents lblSoldeHT As System.Windows.Forms.Label
    Friend WithEvents chkAllMag As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Syvoza.Detail.dtBons2.frmRechFAInterne))
        Me.DSRechFactureInterne = New C1.Data.C1DataSet
        Me.dvFactureInterne = New C1.Data.C1DataView
        Me.chkDisplayCA = New System.Windows.Forms.CheckBox
        Me.chkAllMag = New System.Windows.Forms.CheckBox
        Me.pnlCA = New System.Windows.Forms.Panel
        Me.lblMarge = New System.Windows.Forms.Label
        Me.lblGain = New System.Windows.Forms.Label
        Me.lblSoldeHT = New System.Windows.Forms.Label
        Me.gbFilter.SuspendLayout()
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSolde.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSRechFactureInterne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvFactureInterne, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCA.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDateSel
        '
        resources.ApplyResources(Me.ucDateSel, "ucDateSel")
        '
        'gbFilter
        '
        resources.ApplyResources(Me.gbFilter, "gbFilter")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        '
        'lblSolde
        '
        resources.ApplyResources(Me.lblSolde, "lblSolde")
        '
        'rbFournMag
        '
        resources.ApplyResources(Me.rbFournMag, "rbFournMag")
        '
        'rbAllFournMag
        '
        resources.ApplyResources(Me.rbAllFournMag, "rbAllFournMag")
        '
        'cbFournMag
        '
        resources.ApplyResources(Me.cbFournMag, "cbFournMag")
        '
        'pnlSolde
        '
        Me.pnlSolde.BackColor = System.Drawing.Color.Blue
        Me.pnlSolde.Controls.Add(Me.pnlCA)
        resources.ApplyResources(Me.pnlSolde, "pnlSolde")
        Me.pnlSolde.Controls.SetChildIndex(Me.pnlCA, 0)
        Me.pnlSolde.Controls.SetChildIndex(Me.Label1, 0)
        Me.pnlSolde.Controls.SetChildIndex(Me.lblSolde, 0)
        '
        'btDelete
        '
        resources.ApplyResources(Me.btDelete, "btDelete")
        Me.tTip.SetToolTip(Me.btDelete, resources.GetString("btDelete.ToolTip"))
        '
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
        Me.elemSel.Title = "Emetteur:"
        '
        'lblNoResult
        '
        resources.ApplyResources(Me.lblNoResult, "lblNoResult")
        '
        'btSearch
        '
        resources.ApplyResources(Me.btSearch, "btSearch")
        '
        'gbResult
        '
        resources.ApplyResources(Me.gbResult, "gbResult")
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        resources.ApplyResources(Me.fgResult, "fgResult")
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.chkDisplayCA)
        Me.szDialog.Controls.Add(Me.chkAllMag)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbFilter, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkAllMag, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkDisplayCA, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'DSRechFactureInterne
        '
        Me.DSRechFactureInterne.BindingContextCtrl = Me
        Me.DSRechFactureInterne.DataLibrary = "slDataLibrary"
        Me.DSRechFactureInterne.DataLibraryUrl = ""
        Me.DSRechFactureInterne.DataSetDef = "DSRechFactureI"
        Me.DSRechFactureInterne.FillOnRequest = False
        Me.DSRechFactureInterne.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSRechFactureInterne.Name = "DSRechFactureInterne"
        Me.DSRechFactureInterne.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSRechFactureInterne.SchemaDef = Nothing
        '
        'dvFactureInterne
        '
        Me.dvFactureInterne.AllowAddNew = False
        Me.dvFactureInterne.AllowDelete = False
        Me.dvFactureInterne.BindingContextCtrl = Me
        Me.dvFactureInterne.DataSet = Me.DSRechFactureInterne
        Me.dvFactureInterne.ReadOnly = True
        Me.dvFactureInterne.TableName = ""
        Me.dvFactureInterne.TableViewName = "RechFactureInterne"
        '
        'chkDisplayCA
        '
        resources.ApplyResources(Me.chkDisplayCA, "chkDisplayCA")
        Me.chkDisplayCA.Name = "chkDisplayCA"
        '
        'chkAllMag
        '
        resources.ApplyResources(Me.chkAllMag, "chkAllMag")
        Me.chkAllMag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllMag.Name = "chkAllMag"
        '
        'pnlCA
        '
        Me.pnlCA.BackColor = System.Drawing.Color.Blue
        Me.pnlCA.Controls.Add(Me.lblMarge)
        Me.pnlCA.Controls.Add(Me.lblGain)
        Me.pnlCA.Controls.Add(Me.lblSoldeHT)
        resources.ApplyResources(Me.pnlCA, "pnlCA")
        Me.pnlCA.Name = "pnlCA"
        '
        'lblMarge
        '
        Me.lblMarge.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblMarge, "lblMarge")
        Me.lblMarge.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblMarge.Name = "lblMarge"
        '
        'lblGain
        '
        Me.lblGain.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblGain, "lblGain")
        Me.lblGain.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblGain.Name = "lblGain"
        '
        'lblSoldeHT
        '
        Me.lblSoldeHT.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.lblSoldeHT, "lblSoldeHT")
        Me.lblSoldeHT.ForeColor = System.Drawing.Color.GhostWhite
        Me.lblSoldeHT.Name = "lblSoldeHT"
        '
        'frmRechFAInterne
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmRechFAInterne"
        Me.gbFilter.ResumeLayout(False)
        CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSolde.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSRechFactureInterne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvFactureInterne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCA.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
