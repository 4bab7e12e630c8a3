Partial Class frmFourn

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btAddFourn As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbAdresse As System.Windows.Forms.TextBox
    Friend WithEvents lstFourn As System.Windows.Forms.ListBox
    Friend WithEvents tbFournFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbFax As System.Windows.Forms.TextBox
    Friend WithEvents tbSiren As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbVille As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbTaxe As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbObservations As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbNumClient As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tbBanque As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tbGuichet As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbCompte As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbResponsable As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DSFourn As C1.Data.C1DataSet
    Friend WithEvents dvFourn As C1.Data.C1DataView
    Friend WithEvents btRename As System.Windows.Forms.Button
    Friend WithEvents tbTelOne As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbTelTwo As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbCodePostal As System.Windows.Forms.TextBox
    Friend WithEvents tbRaison As C1.Win.C1Input.C1TextBox
    Friend WithEvents UcArrondi1 As Syvoza.slCommun.ucArrondi
    Friend WithEvents tbRemise As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbMarge As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbPays As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbAdresse2 As System.Windows.Forms.TextBox
    Friend WithEvents dTabFourn As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tpFourn As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tpParam As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents lblUniteArrondi As C1.Win.C1Input.C1Label
    Friend WithEvents lblDirectionArrondi As C1.Win.C1Input.C1Label
    Friend WithEvents lblTypeArrondi As C1.Win.C1Input.C1Label
    Friend WithEvents tbRIB As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents tbCode As System.Windows.Forms.TextBox
    Friend WithEvents tpBanque As C1.Win.C1Command.C1DockingTabPage
        'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFourn))
        Me.lstFourn = New System.Windows.Forms.ListBox
        Me.dvFourn = New C1.Data.C1DataView
        Me.DSFourn = New C1.Data.C1DataSet
        Me.tbFournFilter = New System.Windows.Forms.TextBox
        Me.btAddFourn = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbAdresse = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbFax = New System.Windows.Forms.TextBox
        Me.tbPays = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.tbRaison = New C1.Win.C1Input.C1TextBox
        Me.tbCodePostal = New System.Windows.Forms.TextBox
        Me.tbTelTwo = New C1.Win.C1Input.C1TextBox
        Me.tbTelOne = New C1.Win.C1Input.C1TextBox
        Me.tbResponsable = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.tbSiren = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.tbVille = New System.Windows.Forms.TextBox
        Me.tbMarge = New C1.Win.C1Input.C1TextBox
        Me.tbRemise = New C1.Win.C1Input.C1TextBox
        Me.tbObservations = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.tbTaxe = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbNumClient = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.tbCompte = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.tbGuichet = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.tbBanque = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.btRename = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbAdresse2 = New System.Windows.Forms.TextBox
        Me.dTabFourn = New C1.Win.C1Command.C1DockingTab
        Me.tpFourn = New C1.Win.C1Command.C1DockingTabPage
        Me.tbCode = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.tpParam = New C1.Win.C1Command.C1DockingTabPage
        Me.UcArrondi1 = New Syvoza.slCommun.ucArrondi
        Me.tpBanque = New C1.Win.C1Command.C1DockingTabPage
        Me.tbRIB = New C1.Win.C1Input.C1NumericEdit
        Me.lblDirectionArrondi = New C1.Win.C1Input.C1Label
        Me.lblUniteArrondi = New C1.Win.C1Input.C1Label
        Me.lblTypeArrondi = New C1.Win.C1Input.C1Label
        Me.btPrint = New System.Windows.Forms.Button
        CType(Me.dvFourn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSFourn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRaison, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTelTwo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTelOne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dTabFourn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dTabFourn.SuspendLayout()
        Me.tpFourn.SuspendLayout()
        Me.tpParam.SuspendLayout()
        Me.tpBanque.SuspendLayout()
        CType(Me.tbRIB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDirectionArrondi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUniteArrondi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTypeArrondi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstFourn
        '
        resources.ApplyResources(Me.lstFourn, "lstFourn")
        Me.lstFourn.Name = "lstFourn"
        '
        'dvFourn
        '
        Me.dvFourn.BindingContextCtrl = Me
        Me.dvFourn.DataSet = Me.DSFourn
        Me.dvFourn.Sort = "raison_sociale"
        Me.dvFourn.TableName = ""
        Me.dvFourn.TableViewName = "Fournisseur"
        '
        'DSFourn
        '
        Me.DSFourn.BindingContextCtrl = Me
        Me.DSFourn.CaseSensitive = False
        Me.DSFourn.DataLibrary = "slDataLibrary"
        Me.DSFourn.DataLibraryUrl = ""
        Me.DSFourn.DataSetDef = "DSFournisseur"
        Me.DSFourn.EnforceConstraints = False
        Me.DSFourn.FillOnRequest = False
        Me.DSFourn.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSFourn.Name = "DSFourn"
        Me.DSFourn.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSFourn.SchemaDef = Nothing
        '
        'tbFournFilter
        '
        resources.ApplyResources(Me.tbFournFilter, "tbFournFilter")
        Me.tbFournFilter.Name = "tbFournFilter"
        '
        'btAddFourn
        '
        resources.ApplyResources(Me.btAddFourn, "btAddFourn")
        Me.btAddFourn.Name = "btAddFourn"
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbAdresse
        '
        Me.tbAdresse.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "adresse", True))
        resources.ApplyResources(Me.tbAdresse, "tbAdresse")
        Me.tbAdresse.Name = "tbAdresse"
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
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tbFax
        '
        Me.tbFax.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "telecopie", True))
        resources.ApplyResources(Me.tbFax, "tbFax")
        Me.tbFax.Name = "tbFax"
        '
        'tbPays
        '
        Me.tbPays.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "pays", True))
        resources.ApplyResources(Me.tbPays, "tbPays")
        Me.tbPays.Name = "tbPays"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'tbRaison
        '
        Me.tbRaison.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "raison_sociale", True))
        Me.tbRaison.ErrorInfo.ErrorMessage = resources.GetString("tbRaison.ErrorInfo.ErrorMessage")
        Me.tbRaison.ErrorInfo.ErrorMessageCaption = resources.GetString("tbRaison.ErrorInfo.ErrorMessageCaption")
        Me.tbRaison.Label = Me.Label2
        resources.ApplyResources(Me.tbRaison, "tbRaison")
        Me.tbRaison.Name = "tbRaison"
        Me.tbRaison.ReadOnly = True
        Me.tbRaison.Tag = Nothing
        '
        'tbCodePostal
        '
        Me.tbCodePostal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "code_postal", True))
        resources.ApplyResources(Me.tbCodePostal, "tbCodePostal")
        Me.tbCodePostal.Name = "tbCodePostal"
        '
        'tbTelTwo
        '
        Me.tbTelTwo.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "telephone2", True))
        resources.ApplyResources(Me.tbTelTwo, "tbTelTwo")
        Me.tbTelTwo.Name = "tbTelTwo"
        Me.tbTelTwo.Tag = Nothing
        '
        'tbTelOne
        '
        Me.tbTelOne.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "telephone1", True))
        resources.ApplyResources(Me.tbTelOne, "tbTelOne")
        Me.tbTelOne.Name = "tbTelOne"
        Me.tbTelOne.Tag = Nothing
        '
        'tbResponsable
        '
        Me.tbResponsable.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "responsable", True))
        resources.ApplyResources(Me.tbResponsable, "tbResponsable")
        Me.tbResponsable.Name = "tbResponsable"
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'tbSiren
        '
        Me.tbSiren.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "siret", True))
        resources.ApplyResources(Me.tbSiren, "tbSiren")
        Me.tbSiren.Name = "tbSiren"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'tbEmail
        '
        Me.tbEmail.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "email", True))
        resources.ApplyResources(Me.tbEmail, "tbEmail")
        Me.tbEmail.Name = "tbEmail"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'tbVille
        '
        Me.tbVille.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "ville", True))
        resources.ApplyResources(Me.tbVille, "tbVille")
        Me.tbVille.Name = "tbVille"
        '
        'tbMarge
        '
        resources.ApplyResources(Me.tbMarge, "tbMarge")
        Me.tbMarge.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "marge", True))
        Me.tbMarge.DataType = GetType(Decimal)
        Me.tbMarge.Name = "tbMarge"
        Me.tbMarge.Tag = Nothing
        '
        'tbRemise
        '
        resources.ApplyResources(Me.tbRemise, "tbRemise")
        Me.tbRemise.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "remise", True))
        Me.tbRemise.DataType = GetType(Decimal)
        Me.tbRemise.Name = "tbRemise"
        Me.tbRemise.Tag = Nothing
        '
        'tbObservations
        '
        Me.tbObservations.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "observations", True))
        resources.ApplyResources(Me.tbObservations, "tbObservations")
        Me.tbObservations.Name = "tbObservations"
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'tbTaxe
        '
        Me.tbTaxe.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "taxe_parafiscale", True))
        resources.ApplyResources(Me.tbTaxe, "tbTaxe")
        Me.tbTaxe.Name = "tbTaxe"
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'tbNumClient
        '
        Me.tbNumClient.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "numero_client", True))
        resources.ApplyResources(Me.tbNumClient, "tbNumClient")
        Me.tbNumClient.Name = "tbNumClient"
        '
        'Label16
        '
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label20
        '
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'tbCompte
        '
        Me.tbCompte.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "compte", True))
        resources.ApplyResources(Me.tbCompte, "tbCompte")
        Me.tbCompte.Name = "tbCompte"
        '
        'Label19
        '
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'tbGuichet
        '
        Me.tbGuichet.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "guichet", True))
        resources.ApplyResources(Me.tbGuichet, "tbGuichet")
        Me.tbGuichet.Name = "tbGuichet"
        '
        'Label18
        '
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'tbBanque
        '
        Me.tbBanque.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "banque", True))
        resources.ApplyResources(Me.tbBanque, "tbBanque")
        Me.tbBanque.Name = "tbBanque"
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'btRename
        '
        resources.ApplyResources(Me.btRename, "btRename")
        Me.btRename.Name = "btRename"
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'tbAdresse2
        '
        Me.tbAdresse2.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "adresse2", True))
        resources.ApplyResources(Me.tbAdresse2, "tbAdresse2")
        Me.tbAdresse2.Name = "tbAdresse2"
        '
        'dTabFourn
        '
        Me.dTabFourn.BackColor = System.Drawing.Color.DarkGray
        Me.dTabFourn.Controls.Add(Me.tpFourn)
        Me.dTabFourn.Controls.Add(Me.tpParam)
        Me.dTabFourn.Controls.Add(Me.tpBanque)
        resources.ApplyResources(Me.dTabFourn, "dTabFourn")
        Me.dTabFourn.Name = "dTabFourn"
        Me.dTabFourn.SelectedTabBold = True
        Me.dTabFourn.TabsSpacing = 0
        Me.dTabFourn.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.dTabFourn.VisualStyleBase = CType(8, C1.Win.C1Command.VisualStyle)
        '
        'tpFourn
        '
        Me.tpFourn.Controls.Add(Me.tbCode)
        Me.tpFourn.Controls.Add(Me.Label23)
        Me.tpFourn.Controls.Add(Me.tbCodePostal)
        Me.tpFourn.Controls.Add(Me.Label4)
        Me.tpFourn.Controls.Add(Me.Label5)
        Me.tpFourn.Controls.Add(Me.tbTelTwo)
        Me.tpFourn.Controls.Add(Me.Label1)
        Me.tpFourn.Controls.Add(Me.tbAdresse2)
        Me.tpFourn.Controls.Add(Me.Label11)
        Me.tpFourn.Controls.Add(Me.Label21)
        Me.tpFourn.Controls.Add(Me.tbSiren)
        Me.tpFourn.Controls.Add(Me.Label2)
        Me.tpFourn.Controls.Add(Me.Label9)
        Me.tpFourn.Controls.Add(Me.tbEmail)
        Me.tpFourn.Controls.Add(Me.tbAdresse)
        Me.tpFourn.Controls.Add(Me.Label3)
        Me.tpFourn.Controls.Add(Me.Label8)
        Me.tpFourn.Controls.Add(Me.tbVille)
        Me.tpFourn.Controls.Add(Me.Label6)
        Me.tpFourn.Controls.Add(Me.Label7)
        Me.tpFourn.Controls.Add(Me.tbFax)
        Me.tpFourn.Controls.Add(Me.tbTelOne)
        Me.tpFourn.Controls.Add(Me.tbResponsable)
        Me.tpFourn.Controls.Add(Me.tbPays)
        Me.tpFourn.Controls.Add(Me.Label10)
        Me.tpFourn.Controls.Add(Me.tbRaison)
        resources.ApplyResources(Me.tpFourn, "tpFourn")
        Me.tpFourn.Name = "tpFourn"
        '
        'tbCode
        '
        Me.tbCode.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvFourn, "id", True))
        resources.ApplyResources(Me.tbCode, "tbCode")
        Me.tbCode.Name = "tbCode"
        Me.tbCode.ReadOnly = True
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'tpParam
        '
        Me.tpParam.Controls.Add(Me.tbObservations)
        Me.tpParam.Controls.Add(Me.Label15)
        Me.tpParam.Controls.Add(Me.tbTaxe)
        Me.tpParam.Controls.Add(Me.Label14)
        Me.tpParam.Controls.Add(Me.Label12)
        Me.tpParam.Controls.Add(Me.Label13)
        Me.tpParam.Controls.Add(Me.Label16)
        Me.tpParam.Controls.Add(Me.tbMarge)
        Me.tpParam.Controls.Add(Me.tbRemise)
        Me.tpParam.Controls.Add(Me.tbNumClient)
        Me.tpParam.Controls.Add(Me.UcArrondi1)
        resources.ApplyResources(Me.tpParam, "tpParam")
        Me.tpParam.Name = "tpParam"
        '
        'UcArrondi1
        '
        resources.ApplyResources(Me.UcArrondi1, "UcArrondi1")
        Me.UcArrondi1.Name = "UcArrondi1"
        Me.UcArrondi1.sens = Syvoza.slBase.SensArrondi.Superieur
        Me.UcArrondi1.Title = "Arrondi de marge"
        Me.UcArrondi1.type = Syvoza.slBase.TypeArrondi.AuCentime
        Me.UcArrondi1.unite = 0
        '
        'tpBanque
        '
        Me.tpBanque.Controls.Add(Me.tbRIB)
        Me.tpBanque.Controls.Add(Me.Label20)
        Me.tpBanque.Controls.Add(Me.tbCompte)
        Me.tpBanque.Controls.Add(Me.Label19)
        Me.tpBanque.Controls.Add(Me.tbGuichet)
        Me.tpBanque.Controls.Add(Me.Label18)
        Me.tpBanque.Controls.Add(Me.tbBanque)
        Me.tpBanque.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.tpBanque, "tpBanque")
        Me.tpBanque.Name = "tpBanque"
        '
        'tbRIB
        '
        Me.tbRIB.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "rib", True))
        resources.ApplyResources(Me.tbRIB, "tbRIB")
        Me.tbRIB.Name = "tbRIB"
        Me.tbRIB.Tag = Nothing
        '
        'lblDirectionArrondi
        '
        resources.ApplyResources(Me.lblDirectionArrondi, "lblDirectionArrondi")
        Me.lblDirectionArrondi.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "formule_arrondi", True))
        Me.lblDirectionArrondi.DataType = GetType(Short)
        Me.lblDirectionArrondi.Name = "lblDirectionArrondi"
        Me.lblDirectionArrondi.Tag = Nothing
        '
        'lblUniteArrondi
        '
        resources.ApplyResources(Me.lblUniteArrondi, "lblUniteArrondi")
        Me.lblUniteArrondi.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "unite_arrondi", True))
        Me.lblUniteArrondi.DataType = GetType(Short)
        Me.lblUniteArrondi.Name = "lblUniteArrondi"
        Me.lblUniteArrondi.Tag = Nothing
        '
        'lblTypeArrondi
        '
        resources.ApplyResources(Me.lblTypeArrondi, "lblTypeArrondi")
        Me.lblTypeArrondi.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvFourn, "type_arrondi", True))
        Me.lblTypeArrondi.DataType = GetType(Short)
        Me.lblTypeArrondi.Name = "lblTypeArrondi"
        Me.lblTypeArrondi.Tag = Nothing
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'frmFourn
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.lstFourn)
        Me.Controls.Add(Me.lblTypeArrondi)
        Me.Controls.Add(Me.lblUniteArrondi)
        Me.Controls.Add(Me.lblDirectionArrondi)
        Me.Controls.Add(Me.dTabFourn)
        Me.Controls.Add(Me.btRename)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btAddFourn)
        Me.Controls.Add(Me.tbFournFilter)
        Me.Name = "frmFourn"
        Me.VisualStyleHolder = CType(0, C1.Win.C1Ribbon.VisualStyle)
        CType(Me.dvFourn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSFourn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRaison, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTelTwo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTelOne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMarge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dTabFourn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dTabFourn.ResumeLayout(False)
        Me.tpFourn.ResumeLayout(False)
        Me.tpFourn.PerformLayout()
        Me.tpParam.ResumeLayout(False)
        Me.tpParam.PerformLayout()
        Me.tpBanque.ResumeLayout(False)
        Me.tpBanque.PerformLayout()
        CType(Me.tbRIB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDirectionArrondi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUniteArrondi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTypeArrondi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
