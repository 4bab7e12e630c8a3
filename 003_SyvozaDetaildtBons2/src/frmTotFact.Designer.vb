<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTotFact
    Inherits Syvoza.slBase.frmBaseDlg

    Protected Friend WithEvents gbTransport As System.Windows.Forms.GroupBox
    Protected Friend WithEvents Label4 As System.Windows.Forms.Label
    Protected Friend WithEvents Label3 As System.Windows.Forms.Label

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTotFact))
        Me.btOK = New System.Windows.Forms.Button()
        Me.lblRemise = New System.Windows.Forms.Label()
        Me.tbPRemise = New C1.Win.C1Input.C1TextBox()
        Me.lblMRemise = New C1.Win.C1Input.C1Label()
        Me.lblMEscompte = New C1.Win.C1Input.C1Label()
        Me.tbPEscompte = New C1.Win.C1Input.C1TextBox()
        Me.lblEscompte = New System.Windows.Forms.Label()
        Me.lblMTP = New C1.Win.C1Input.C1Label()
        Me.tbPTP = New C1.Win.C1Input.C1TextBox()
        Me.lblTP = New System.Windows.Forms.Label()
        Me.lblMTVA = New C1.Win.C1Input.C1Label()
        Me.lblTVA = New System.Windows.Forms.Label()
        Me.btEditTVA = New System.Windows.Forms.Button()
        Me.tbPTransport = New C1.Win.C1Input.C1TextBox()
        Me.lblTransport = New System.Windows.Forms.Label()
        Me.lblTTransport = New C1.Win.C1Input.C1Label()
        Me.lblTTVA = New C1.Win.C1Input.C1Label()
        Me.lblTTP = New C1.Win.C1Input.C1Label()
        Me.lblTEscompte = New C1.Win.C1Input.C1Label()
        Me.lblTRemise = New C1.Win.C1Input.C1Label()
        Me.tbMTransport = New C1.Win.C1Input.C1TextBox()
        Me.lblHT = New C1.Win.C1Input.C1Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblTTC = New C1.Win.C1Input.C1Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.gbTransport = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.tbPRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTTC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.gbTransport.SuspendLayout()
        Me.SuspendLayout()
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'lblRemise
        '
        resources.ApplyResources(Me.lblRemise, "lblRemise")
        Me.lblRemise.Name = "lblRemise"
        '
        'tbPRemise
        '
        Me.tbPRemise.DataType = GetType(Double)
        resources.ApplyResources(Me.tbPRemise, "tbPRemise")
        Me.tbPRemise.Name = "tbPRemise"
        Me.tbPRemise.Tag = Nothing
        '
        'lblMRemise
        '
        resources.ApplyResources(Me.lblMRemise, "lblMRemise")
        Me.lblMRemise.DataType = GetType(Double)
        Me.lblMRemise.Name = "lblMRemise"
        Me.lblMRemise.Tag = Nothing
        '
        'lblMEscompte
        '
        resources.ApplyResources(Me.lblMEscompte, "lblMEscompte")
        Me.lblMEscompte.DataType = GetType(Double)
        Me.lblMEscompte.Name = "lblMEscompte"
        Me.lblMEscompte.Tag = Nothing
        '
        'tbPEscompte
        '
        Me.tbPEscompte.DataType = GetType(Double)
        resources.ApplyResources(Me.tbPEscompte, "tbPEscompte")
        Me.tbPEscompte.Name = "tbPEscompte"
        Me.tbPEscompte.Tag = Nothing
        '
        'lblEscompte
        '
        resources.ApplyResources(Me.lblEscompte, "lblEscompte")
        Me.lblEscompte.Name = "lblEscompte"
        '
        'lblMTP
        '
        resources.ApplyResources(Me.lblMTP, "lblMTP")
        Me.lblMTP.DataType = GetType(Double)
        Me.lblMTP.Name = "lblMTP"
        Me.lblMTP.Tag = Nothing
        '
        'tbPTP
        '
        Me.tbPTP.DataType = GetType(Double)
        resources.ApplyResources(Me.tbPTP, "tbPTP")
        Me.tbPTP.Name = "tbPTP"
        Me.tbPTP.Tag = Nothing
        '
        'lblTP
        '
        resources.ApplyResources(Me.lblTP, "lblTP")
        Me.lblTP.Name = "lblTP"
        '
        'lblMTVA
        '
        resources.ApplyResources(Me.lblMTVA, "lblMTVA")
        Me.lblMTVA.DataType = GetType(Double)
        Me.lblMTVA.Name = "lblMTVA"
        Me.lblMTVA.Tag = Nothing
        '
        'lblTVA
        '
        resources.ApplyResources(Me.lblTVA, "lblTVA")
        Me.lblTVA.Name = "lblTVA"
        '
        'btEditTVA
        '
        resources.ApplyResources(Me.btEditTVA, "btEditTVA")
        Me.btEditTVA.Name = "btEditTVA"
        '
        'tbPTransport
        '
        Me.tbPTransport.DataType = GetType(Double)
        resources.ApplyResources(Me.tbPTransport, "tbPTransport")
        Me.tbPTransport.Name = "tbPTransport"
        Me.tbPTransport.Tag = Nothing
        '
        'lblTransport
        '
        resources.ApplyResources(Me.lblTransport, "lblTransport")
        Me.lblTransport.Name = "lblTransport"
        '
        'lblTTransport
        '
        Me.lblTTransport.DataType = GetType(Double)
        resources.ApplyResources(Me.lblTTransport, "lblTTransport")
        Me.lblTTransport.Name = "lblTTransport"
        Me.lblTTransport.Tag = Nothing
        '
        'lblTTVA
        '
        resources.ApplyResources(Me.lblTTVA, "lblTTVA")
        Me.lblTTVA.DataType = GetType(Double)
        Me.lblTTVA.Name = "lblTTVA"
        Me.lblTTVA.Tag = Nothing
        '
        'lblTTP
        '
        resources.ApplyResources(Me.lblTTP, "lblTTP")
        Me.lblTTP.DataType = GetType(Double)
        Me.lblTTP.Name = "lblTTP"
        Me.lblTTP.Tag = Nothing
        '
        'lblTEscompte
        '
        resources.ApplyResources(Me.lblTEscompte, "lblTEscompte")
        Me.lblTEscompte.DataType = GetType(Double)
        Me.lblTEscompte.Name = "lblTEscompte"
        Me.lblTEscompte.Tag = Nothing
        '
        'lblTRemise
        '
        resources.ApplyResources(Me.lblTRemise, "lblTRemise")
        Me.lblTRemise.DataType = GetType(Double)
        Me.lblTRemise.Name = "lblTRemise"
        Me.lblTRemise.Tag = Nothing
        '
        'tbMTransport
        '
        Me.tbMTransport.DataType = GetType(Double)
        resources.ApplyResources(Me.tbMTransport, "tbMTransport")
        Me.tbMTransport.Name = "tbMTransport"
        Me.tbMTransport.Tag = Nothing
        '
        'lblHT
        '
        resources.ApplyResources(Me.lblHT, "lblHT")
        Me.lblHT.DataType = GetType(Double)
        Me.lblHT.ForeColor = System.Drawing.Color.Red
        Me.lblHT.Name = "lblHT"
        Me.lblHT.Tag = Nothing
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblTTC
        '
        resources.ApplyResources(Me.lblTTC, "lblTTC")
        Me.lblTTC.DataType = GetType(Double)
        Me.lblTTC.ForeColor = System.Drawing.Color.Red
        Me.lblTTC.Name = "lblTTC"
        Me.lblTTC.Tag = Nothing
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTP)
        Me.GroupBox1.Controls.Add(Me.lblMTVA)
        Me.GroupBox1.Controls.Add(Me.lblTVA)
        Me.GroupBox1.Controls.Add(Me.btEditTVA)
        Me.GroupBox1.Controls.Add(Me.lblTEscompte)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblTRemise)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblRemise)
        Me.GroupBox1.Controls.Add(Me.tbPRemise)
        Me.GroupBox1.Controls.Add(Me.lblMRemise)
        Me.GroupBox1.Controls.Add(Me.lblMEscompte)
        Me.GroupBox1.Controls.Add(Me.lblTTVA)
        Me.GroupBox1.Controls.Add(Me.tbPEscompte)
        Me.GroupBox1.Controls.Add(Me.lblEscompte)
        Me.GroupBox1.Controls.Add(Me.lblMTP)
        Me.GroupBox1.Controls.Add(Me.lblTTP)
        Me.GroupBox1.Controls.Add(Me.tbPTP)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'gbTransport
        '
        Me.gbTransport.Controls.Add(Me.Label4)
        Me.gbTransport.Controls.Add(Me.Label3)
        Me.gbTransport.Controls.Add(Me.lblTTransport)
        Me.gbTransport.Controls.Add(Me.lblTransport)
        Me.gbTransport.Controls.Add(Me.tbPTransport)
        Me.gbTransport.Controls.Add(Me.tbMTransport)
        resources.ApplyResources(Me.gbTransport, "gbTransport")
        Me.gbTransport.Name = "gbTransport"
        Me.gbTransport.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'frmTotFact
        '
        resources.ApplyResources(Me, "$this")
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.gbTransport)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblTTC)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblHT)
        Me.Controls.Add(Me.btOK)
        Me.Name = "frmTotFact"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Custom
        CType(Me.tbPRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTTC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbTransport.ResumeLayout(False)
        Me.gbTransport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Protected Friend WithEvents btOK As System.Windows.Forms.Button
    Protected Friend WithEvents btEditTVA As System.Windows.Forms.Button
    Protected Friend WithEvents Label6 As System.Windows.Forms.Label
    Protected Friend WithEvents Label7 As System.Windows.Forms.Label
    Protected Friend WithEvents lblRemise As System.Windows.Forms.Label
    Protected Friend WithEvents lblEscompte As System.Windows.Forms.Label
    Protected Friend WithEvents lblTP As System.Windows.Forms.Label
    Protected Friend WithEvents lblTVA As System.Windows.Forms.Label
    Protected Friend WithEvents lblTransport As System.Windows.Forms.Label
    Protected Friend WithEvents lblTTC As C1.Win.C1Input.C1Label
    Protected Friend WithEvents tbPRemise As C1.Win.C1Input.C1TextBox
    Protected Friend WithEvents lblMRemise As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblMEscompte As C1.Win.C1Input.C1Label
    Protected Friend WithEvents tbPEscompte As C1.Win.C1Input.C1TextBox
    Protected Friend WithEvents lblMTP As C1.Win.C1Input.C1Label
    Protected Friend WithEvents tbPTP As C1.Win.C1Input.C1TextBox
    Protected Friend WithEvents lblMTVA As C1.Win.C1Input.C1Label
    Protected Friend WithEvents tbPTransport As C1.Win.C1Input.C1TextBox
    Protected Friend WithEvents tbMTransport As C1.Win.C1Input.C1TextBox
    Protected Friend WithEvents lblTTransport As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblTTVA As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblTTP As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblTEscompte As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblTRemise As C1.Win.C1Input.C1Label
    Protected Friend WithEvents lblHT As C1.Win.C1Input.C1Label
    Protected Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected Friend WithEvents Label2 As System.Windows.Forms.Label
    Protected Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
