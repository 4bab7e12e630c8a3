<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFidelRecherche
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'La méthode substituée Dispose de l'objet form pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFidelRecherche))
        Me.gbFilterClient = New System.Windows.Forms.GroupBox()
        Me.cbIntitule = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbMobile = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbEmail = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDernVisite = New System.Windows.Forms.CheckBox()
        Me.chkDepartement = New System.Windows.Forms.CheckBox()
        Me.chkAnniv = New System.Windows.Forms.CheckBox()
        Me.chkDateCrea = New System.Windows.Forms.CheckBox()
        Me.chkPassages = New System.Windows.Forms.CheckBox()
        Me.chkCA = New System.Windows.Forms.CheckBox()
        Me.DSFidelRech = New C1.Data.C1DataSet()
        Me.dvFidelRech = New C1.Data.C1DataView()
        Me.gbFilterAchats = New System.Windows.Forms.GroupBox()
        Me.chkFilterPeriode = New System.Windows.Forms.CheckBox()
        Me.ucDateAchats = New Syvoza.slCommun.ucDateRange()
        Me.dvFidelRechPeriode = New C1.Data.C1DataView()
        Me.btPrintEtiq = New System.Windows.Forms.Button()
        Me.lblPrintCountT = New System.Windows.Forms.Label()
        Me.lblPrintCount = New C1.Win.C1Input.C1Label()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFilterClient.SuspendLayout()
        CType(Me.DSFidelRech, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvFidelRech, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFilterAchats.SuspendLayout()
        CType(Me.dvFidelRechPeriode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        resources.ApplyResources(Me.elemSel, "elemSel")
        Me.elemSel.Title = "Magasins:"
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
        Me.szDialog.Controls.Add(Me.lblPrintCount)
        Me.szDialog.Controls.Add(Me.lblPrintCountT)
        Me.szDialog.Controls.Add(Me.btPrintEtiq)
        Me.szDialog.Controls.Add(Me.gbFilterAchats)
        Me.szDialog.Controls.Add(Me.gbFilterClient)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        resources.ApplyResources(Me.szDialog, "szDialog")
        Me.szDialog.Controls.SetChildIndex(Me.gbFilterClient, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbFilterAchats, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrintEtiq, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblPrintCountT, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblPrintCount, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        '
        'btClose
        '
        resources.ApplyResources(Me.btClose, "btClose")
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        '
        'gbFilterClient
        '
        Me.gbFilterClient.Controls.Add(Me.cbIntitule)
        Me.gbFilterClient.Controls.Add(Me.Label3)
        Me.gbFilterClient.Controls.Add(Me.cbMobile)
        Me.gbFilterClient.Controls.Add(Me.Label2)
        Me.gbFilterClient.Controls.Add(Me.cbEmail)
        Me.gbFilterClient.Controls.Add(Me.Label1)
        Me.gbFilterClient.Controls.Add(Me.chkDernVisite)
        Me.gbFilterClient.Controls.Add(Me.chkDepartement)
        Me.gbFilterClient.Controls.Add(Me.chkAnniv)
        Me.gbFilterClient.Controls.Add(Me.chkDateCrea)
        Me.gbFilterClient.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbFilterClient, "gbFilterClient")
        Me.gbFilterClient.Name = "gbFilterClient"
        Me.gbFilterClient.TabStop = False
        '
        'cbIntitule
        '
        Me.cbIntitule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbIntitule, "cbIntitule")
        Me.cbIntitule.Name = "cbIntitule"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cbMobile
        '
        Me.cbMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMobile.Items.AddRange(New Object() {resources.GetString("cbMobile.Items"), resources.GetString("cbMobile.Items1"), resources.GetString("cbMobile.Items2")})
        resources.ApplyResources(Me.cbMobile, "cbMobile")
        Me.cbMobile.Name = "cbMobile"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cbEmail
        '
        Me.cbEmail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmail.Items.AddRange(New Object() {resources.GetString("cbEmail.Items"), resources.GetString("cbEmail.Items1"), resources.GetString("cbEmail.Items2")})
        resources.ApplyResources(Me.cbEmail, "cbEmail")
        Me.cbEmail.Name = "cbEmail"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkDernVisite
        '
        resources.ApplyResources(Me.chkDernVisite, "chkDernVisite")
        Me.chkDernVisite.Name = "chkDernVisite"
        '
        'chkDepartement
        '
        resources.ApplyResources(Me.chkDepartement, "chkDepartement")
        Me.chkDepartement.Name = "chkDepartement"
        Me.tTip.SetToolTip(Me.chkDepartement, resources.GetString("chkDepartement.ToolTip"))
        '
        'chkAnniv
        '
        resources.ApplyResources(Me.chkAnniv, "chkAnniv")
        Me.chkAnniv.Name = "chkAnniv"
        '
        'chkDateCrea
        '
        resources.ApplyResources(Me.chkDateCrea, "chkDateCrea")
        Me.chkDateCrea.Name = "chkDateCrea"
        '
        'chkPassages
        '
        resources.ApplyResources(Me.chkPassages, "chkPassages")
        Me.chkPassages.Name = "chkPassages"
        '
        'chkCA
        '
        resources.ApplyResources(Me.chkCA, "chkCA")
        Me.chkCA.Name = "chkCA"
        '
        'DSFidelRech
        '
        Me.DSFidelRech.BindingContextCtrl = Me
        Me.DSFidelRech.CaseSensitive = False
        Me.DSFidelRech.DataLibrary = "slDataLibrary"
        Me.DSFidelRech.DataLibraryUrl = ""
        Me.DSFidelRech.DataSetDef = "DSFidelRech"
        Me.DSFidelRech.FillOnRequest = False
        Me.DSFidelRech.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSFidelRech.Name = "DSFidelRech"
        Me.DSFidelRech.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSFidelRech.SchemaDef = Nothing
        '
        'dvFidelRech
        '
        Me.dvFidelRech.AllowAddNew = False
        Me.dvFidelRech.AllowDelete = False
        Me.dvFidelRech.AutoRefresh = False
        Me.dvFidelRech.BindingContextCtrl = Me
        Me.dvFidelRech.DataSet = Me.DSFidelRech
        Me.dvFidelRech.TableName = ""
        Me.dvFidelRech.TableViewName = "fidelRech"
        '
        'gbFilterAchats
        '
        Me.gbFilterAchats.Controls.Add(Me.chkFilterPeriode)
        Me.gbFilterAchats.Controls.Add(Me.ucDateAchats)
        Me.gbFilterAchats.Controls.Add(Me.chkCA)
        Me.gbFilterAchats.Controls.Add(Me.chkPassages)
        Me.gbFilterAchats.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gbFilterAchats, "gbFilterAchats")
        Me.gbFilterAchats.Name = "gbFilterAchats"
        Me.gbFilterAchats.TabStop = False
        '
        'chkFilterPeriode
        '
        resources.ApplyResources(Me.chkFilterPeriode, "chkFilterPeriode")
        Me.chkFilterPeriode.Name = "chkFilterPeriode"
        '
        'ucDateAchats
        '
        resources.ApplyResources(Me.ucDateAchats, "ucDateAchats")
        Me.ucDateAchats.Name = "ucDateAchats"
        Me.ucDateAchats.TitleBold = False
        Me.ucDateAchats.TitleText = ""
        '
        'dvFidelRechPeriode
        '
        Me.dvFidelRechPeriode.AllowAddNew = False
        Me.dvFidelRechPeriode.AllowDelete = False
        Me.dvFidelRechPeriode.AutoRefresh = False
        Me.dvFidelRechPeriode.BindingContextCtrl = Me
        Me.dvFidelRechPeriode.DataSet = Me.DSFidelRech
        Me.dvFidelRechPeriode.TableName = ""
        Me.dvFidelRechPeriode.TableViewName = "fidelRechPeriode"
        '
        'btPrintEtiq
        '
        resources.ApplyResources(Me.btPrintEtiq, "btPrintEtiq")
        Me.btPrintEtiq.Name = "btPrintEtiq"
        '
        'lblPrintCountT
        '
        resources.ApplyResources(Me.lblPrintCountT, "lblPrintCountT")
        Me.lblPrintCountT.Name = "lblPrintCountT"
        '
        'lblPrintCount
        '
        Me.lblPrintCount.DataType = GetType(Integer)
        resources.ApplyResources(Me.lblPrintCount, "lblPrintCount")
        Me.lblPrintCount.Name = "lblPrintCount"
        '
        'frmFidelRecherche
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "frmFidelRecherche"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFilterClient.ResumeLayout(False)
        CType(Me.DSFidelRech, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvFidelRech, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFilterAchats.ResumeLayout(False)
        CType(Me.dvFidelRechPeriode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkDateCrea As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnniv As System.Windows.Forms.CheckBox
    Friend WithEvents chkDepartement As System.Windows.Forms.CheckBox
    Friend WithEvents chkCA As System.Windows.Forms.CheckBox
    Friend WithEvents chkDernVisite As System.Windows.Forms.CheckBox
    Friend WithEvents chkPassages As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbEmail As System.Windows.Forms.ComboBox
    Friend WithEvents cbMobile As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbIntitule As System.Windows.Forms.ComboBox
    Friend WithEvents DSFidelRech As C1.Data.C1DataSet
    Friend WithEvents dvFidelRech As C1.Data.C1DataView
    Friend WithEvents gbFilterClient As System.Windows.Forms.GroupBox
    Friend WithEvents gbFilterAchats As System.Windows.Forms.GroupBox
    Friend WithEvents chkFilterPeriode As System.Windows.Forms.CheckBox
    Friend WithEvents ucDateAchats As Syvoza.slCommun.ucDateRange
    Friend WithEvents dvFidelRechPeriode As C1.Data.C1DataView
    Friend WithEvents btPrintEtiq As System.Windows.Forms.Button
    Friend WithEvents lblPrintCountT As System.Windows.Forms.Label
    Friend WithEvents lblPrintCount As C1.Win.C1Input.C1Label
End Class
