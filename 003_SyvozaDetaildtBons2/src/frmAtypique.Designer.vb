Partial Class frmAtypique

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbNumero As System.Windows.Forms.TextBox
    Friend WithEvents cbFourn As System.Windows.Forms.ComboBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Protected Friend WithEvents tbMontant As C1.Win.C1Input.C1TextBox
    Friend WithEvents dvFourn As C1.Data.C1DataView
    Friend WithEvents DSFourn As C1.Data.C1DataSet
    Protected Friend WithEvents elemSel As Syvoza.slCommun.ucBaseElemSel
    Protected Friend WithEvents lblMotif As System.Windows.Forms.Label
    Protected Friend WithEvents tbMotif As System.Windows.Forms.TextBox
    Friend WithEvents dtpDateBon As C1.Win.C1Input.C1DateEdit

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtypique))
    Me.Label1 = New System.Windows.Forms.Label
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.tbNumero = New System.Windows.Forms.TextBox
    Me.cbFourn = New System.Windows.Forms.ComboBox
    Me.btCancel = New System.Windows.Forms.Button
    Me.btOK = New System.Windows.Forms.Button
    Me.tbMontant = New C1.Win.C1Input.C1TextBox
    Me.dvFourn = New C1.Data.C1DataView
    Me.DSFourn = New C1.Data.C1DataSet
    Me.elemSel = New Syvoza.slCommun.ucBaseElemSel
    Me.dtpDateBon = New C1.Win.C1Input.C1DateEdit
    Me.lblMotif = New System.Windows.Forms.Label
    Me.tbMotif = New System.Windows.Forms.TextBox
    CType(Me.tbMontant, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dvFourn, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DSFourn, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dtpDateBon, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.Name = "Label1"
    '
    'Label2
    '
    Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.Name = "Label2"
    '
    'Label3
    '
    Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
    resources.ApplyResources(Me.Label3, "Label3")
    Me.Label3.Name = "Label3"
    '
    'Label4
    '
    Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
    resources.ApplyResources(Me.Label4, "Label4")
    Me.Label4.Name = "Label4"
    '
    'tbNumero
    '
    resources.ApplyResources(Me.tbNumero, "tbNumero")
    Me.tbNumero.Name = "tbNumero"
    '
    'cbFourn
    '
    Me.cbFourn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.cbFourn, "cbFourn")
    Me.cbFourn.Name = "cbFourn"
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
    'tbMontant
    '
    Me.tbMontant.DataType = GetType(Double)
    resources.ApplyResources(Me.tbMontant, "tbMontant")
    Me.tbMontant.Name = "tbMontant"
    Me.tbMontant.Tag = Nothing
    '
    'dvFourn
    '
    Me.dvFourn.AllowAddNew = False
    Me.dvFourn.AllowDelete = False
    Me.dvFourn.BindingContextCtrl = Me
    Me.dvFourn.DataSet = Me.DSFourn
    Me.dvFourn.ReadOnly = True
    Me.dvFourn.Sort = "raison_sociale"
    Me.dvFourn.TableName = ""
    Me.dvFourn.TableViewName = "FournMagSimple"
    '
    'DSFourn
    '
    Me.DSFourn.BindingContextCtrl = Me
    Me.DSFourn.CaseSensitive = False
    Me.DSFourn.DataLibrary = "slDataLibrary"
    Me.DSFourn.DataLibraryUrl = ""
    Me.DSFourn.DataSetDef = "DSFournSimple"
    Me.DSFourn.EnforceConstraints = False
    Me.DSFourn.FillOnRequest = False
    Me.DSFourn.Locale = New System.Globalization.CultureInfo("fr-FR")
    Me.DSFourn.Name = "DSFourn"
    Me.DSFourn.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
    Me.DSFourn.SchemaDef = Nothing
    '
    'elemSel
    '
    resources.ApplyResources(Me.elemSel, "elemSel")
    Me.elemSel.MonoSelectionId = 0
    Me.elemSel.Name = "elemSel"
    Me.elemSel.SingleSelection = True
    Me.elemSel.Title = "Magasin:"
    '
    'dtpDateBon
    '
    Me.dtpDateBon.Calendar.ShowClearButton = CType(resources.GetObject("dtpDateBon.Calendar.ShowClearButton"), Boolean)
    Me.dtpDateBon.Calendar.ShowToday = True
    Me.dtpDateBon.Calendar.UIStrings.Content = CType(resources.GetObject("dtpDateBon.Calendar.UIStrings.Content"), String())
    resources.ApplyResources(Me.dtpDateBon, "dtpDateBon")
    Me.dtpDateBon.Name = "dtpDateBon"
    Me.dtpDateBon.Tag = Nothing
    '
    'lblMotif
    '
    Me.lblMotif.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.lblMotif.ForeColor = System.Drawing.SystemColors.ControlText
    resources.ApplyResources(Me.lblMotif, "lblMotif")
    Me.lblMotif.Name = "lblMotif"
    '
    'tbMotif
    '
    resources.ApplyResources(Me.tbMotif, "tbMotif")
    Me.tbMotif.Name = "tbMotif"
    '
    'frmAtypique
    '
    resources.ApplyResources(Me, "$this")
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.CancelButton = Me.btCancel
    Me.Controls.Add(Me.lblMotif)
    Me.Controls.Add(Me.tbMotif)
    Me.Controls.Add(Me.dtpDateBon)
    Me.Controls.Add(Me.elemSel)
    Me.Controls.Add(Me.tbMontant)
    Me.Controls.Add(Me.btCancel)
    Me.Controls.Add(Me.btOK)
    Me.Controls.Add(Me.tbNumero)
    Me.Controls.Add(Me.cbFourn)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Name = "frmAtypique"
    CType(Me.tbMontant, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dvFourn, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DSFourn, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dtpDateBon, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
