Partial Class frmPostes
    Inherits Syvoza.slBaseGrid.frmBaseRech

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents dvPoste As C1.Data.C1DataView
    Friend WithEvents DSPoste As C1.Data.C1DataSet
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents gbPoste As System.Windows.Forms.GroupBox
    Friend WithEvents btDelDetail As System.Windows.Forms.Button
    Friend WithEvents btAddDetail As System.Windows.Forms.Button
    Friend WithEvents gbMag As System.Windows.Forms.GroupBox
    Friend WithEvents btDeleteMag As System.Windows.Forms.Button
    Friend WithEvents btAddMag As System.Windows.Forms.Button
    Friend WithEvents btDelCaisse As System.Windows.Forms.Button
    Friend WithEvents btAddCaisse As System.Windows.Forms.Button
    Friend WithEvents dvMag As C1.Data.C1DataView
    Friend WithEvents DSMag As C1.Data.C1DataSet
    Friend WithEvents btEditMag As System.Windows.Forms.Button
    Friend WithEvents btRename As System.Windows.Forms.Button

#Region " Code généré par le Concepteur Windows Form "

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPostes))
        Me.dvPoste = New C1.Data.C1DataView
        Me.DSPoste = New C1.Data.C1DataSet
        Me.btOK = New System.Windows.Forms.Button
        Me.gbPoste = New System.Windows.Forms.GroupBox
        Me.btDelDetail = New System.Windows.Forms.Button
        Me.btAddDetail = New System.Windows.Forms.Button
        Me.gbMag = New System.Windows.Forms.GroupBox
        Me.btEditMag = New System.Windows.Forms.Button
        Me.btDelCaisse = New System.Windows.Forms.Button
        Me.btAddCaisse = New System.Windows.Forms.Button
        Me.btDeleteMag = New System.Windows.Forms.Button
        Me.btAddMag = New System.Windows.Forms.Button
        Me.dvMag = New C1.Data.C1DataView
        Me.DSMag = New C1.Data.C1DataSet
        Me.btRename = New System.Windows.Forms.Button
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPoste.SuspendLayout()
        Me.gbMag.SuspendLayout()
        CType(Me.dvMag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSMag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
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
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btRename)
        Me.szDialog.Controls.Add(Me.gbPoste)
        Me.szDialog.Controls.Add(Me.gbMag)
        Me.szDialog.Controls.Add(Me.btOK)
        Me.szDialog.GridDefinition = "4.28571428571429:False:True;" & vbTab & "1.53061224489796:False:True;"
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btOK, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbMag, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbPoste, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btRename, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'C1StatusBar1
        '
        resources.ApplyResources(Me.C1StatusBar1, "C1StatusBar1")
        '
        'dvPoste
        '
        Me.dvPoste.BindingContextCtrl = Me
        Me.dvPoste.DataSet = Me.DSPoste
        Me.dvPoste.TableName = "Poste"
        Me.dvPoste.TableViewName = ""
        '
        'DSPoste
        '
        Me.DSPoste.BindingContextCtrl = Me
        Me.DSPoste.DataLibrary = "slDataLibrary"
        Me.DSPoste.DataLibraryUrl = ""
        Me.DSPoste.DataSetDef = "DSPoste"
        Me.DSPoste.FillOnRequest = False
        Me.DSPoste.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSPoste.Name = "DSPoste"
        Me.DSPoste.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSPoste.SchemaDef = Nothing
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'gbPoste
        '
        Me.gbPoste.Controls.Add(Me.btDelDetail)
        Me.gbPoste.Controls.Add(Me.btAddDetail)
        Me.gbPoste.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbPoste, "gbPoste")
        Me.gbPoste.Name = "gbPoste"
        Me.gbPoste.TabStop = False
        '
        'btDelDetail
        '
        resources.ApplyResources(Me.btDelDetail, "btDelDetail")
        Me.btDelDetail.Name = "btDelDetail"
        '
        'btAddDetail
        '
        resources.ApplyResources(Me.btAddDetail, "btAddDetail")
        Me.btAddDetail.Name = "btAddDetail"
        '
        'gbMag
        '
        Me.gbMag.Controls.Add(Me.btEditMag)
        Me.gbMag.Controls.Add(Me.btDelCaisse)
        Me.gbMag.Controls.Add(Me.btAddCaisse)
        Me.gbMag.Controls.Add(Me.btDeleteMag)
        Me.gbMag.Controls.Add(Me.btAddMag)
        Me.gbMag.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbMag, "gbMag")
        Me.gbMag.Name = "gbMag"
        Me.gbMag.TabStop = False
        '
        'btEditMag
        '
        resources.ApplyResources(Me.btEditMag, "btEditMag")
        Me.btEditMag.Name = "btEditMag"
        '
        'btDelCaisse
        '
        resources.ApplyResources(Me.btDelCaisse, "btDelCaisse")
        Me.btDelCaisse.Name = "btDelCaisse"
        '
        'btAddCaisse
        '
        resources.ApplyResources(Me.btAddCaisse, "btAddCaisse")
        Me.btAddCaisse.Name = "btAddCaisse"
        '
        'btDeleteMag
        '
        resources.ApplyResources(Me.btDeleteMag, "btDeleteMag")
        Me.btDeleteMag.Name = "btDeleteMag"
        '
        'btAddMag
        '
        resources.ApplyResources(Me.btAddMag, "btAddMag")
        Me.btAddMag.Name = "btAddMag"
        '
        'dvMag
        '
        Me.dvMag.BindingContextCtrl = Me
        Me.dvMag.DataSet = Me.DSMag
        Me.dvMag.Sort = "id"
        Me.dvMag.TableName = "FournMagSimple"
        Me.dvMag.TableViewName = ""
        '
        'DSMag
        '
        Me.DSMag.BindingContextCtrl = Me
        Me.DSMag.DataLibrary = "slDataLibrary"
        Me.DSMag.DataLibraryUrl = ""
        Me.DSMag.DataSetDef = "DSMag"
        Me.DSMag.FillOnRequest = False
        Me.DSMag.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSMag.Name = "DSMag"
        Me.DSMag.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSMag.SchemaDef = Nothing
        '
        'btRename
        '
        resources.ApplyResources(Me.btRename, "btRename")
        Me.btRename.Name = "btRename"
        '
        'frmPostes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoSearch = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmPostes"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPoste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSPoste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPoste.ResumeLayout(False)
        Me.gbMag.ResumeLayout(False)
        CType(Me.dvMag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSMag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
