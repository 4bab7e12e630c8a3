Imports C1.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClient
    Inherits Syvoza.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmClient))
        Me.dvClient = New C1.Data.C1DataView
        Me.DSClient = New C1.Data.C1DataSet
        Me.dvAgent = New C1.Data.C1DataView
        Me.dvPays = New C1.Data.C1DataView
        Me.lstClient = New System.Windows.Forms.ListBox
        Me.btRename = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.btAddClient = New System.Windows.Forms.Button
        Me.tbClientFilter = New System.Windows.Forms.TextBox
        Me.dTabClient = New C1.Win.C1Command.C1DockingTab
        Me.tpClient = New C1.Win.C1Command.C1DockingTabPage
        Me.btAddAgent = New System.Windows.Forms.Button
        Me.btAddCountry = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.tbObs = New System.Windows.Forms.TextBox
        Me.tbTelTwo = New C1.Win.C1Input.C1TextBox
        Me.cbAgent = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbFax = New System.Windows.Forms.TextBox
        Me.cbPays = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.tbInitiales = New System.Windows.Forms.TextBox
        Me.tbNumCli = New System.Windows.Forms.TextBox
        Me.tbTelOne = New C1.Win.C1Input.C1TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.tbSociete = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbResponsable = New System.Windows.Forms.TextBox
        Me.tbRaison = New C1.Win.C1Input.C1TextBox
        Me.tpAdresse = New C1.Win.C1Command.C1DockingTabPage
        Me.gbLivraison = New System.Windows.Forms.GroupBox
        Me.btCopyFact = New System.Windows.Forms.Button
        Me.tbLivrCodePostal = New System.Windows.Forms.TextBox
        Me.tbLivrAdresse = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.tbLivrVille = New System.Windows.Forms.TextBox
        Me.tbLivrPays = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.tbLivrAdresse2 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.gbAddrFacturation = New System.Windows.Forms.GroupBox
        Me.tbCodePostal = New C1.Win.C1Input.C1TextBox
        Me.tbAdresse = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbVille = New System.Windows.Forms.TextBox
        Me.tbPays = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbAdresse2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tpParam = New C1.Win.C1Command.C1DockingTabPage
        Me.gbFacturation = New System.Windows.Forms.GroupBox
        Me.tbTransportTVA = New C1.Win.C1Input.C1TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.gbTransport = New System.Windows.Forms.GroupBox
        Me.tbTransportMontant = New C1.Win.C1Input.C1TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.tbTransportPTotal = New C1.Win.C1Input.C1TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.tbTransportMontantPiece = New C1.Win.C1Input.C1TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbRemise = New C1.Win.C1Input.C1TextBox
        Me.tbEscompte = New C1.Win.C1Input.C1TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbEncours = New C1.Win.C1Input.C1TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.UcModeRetrocession1 = New Syvoza.slCommun.ucModeRetrocession
        Me.tbCodeTVA = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.UcClientModeRegl1 = New ucClientModeRegl
        Me.tbSiren = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.gbTypeTVA = New System.Windows.Forms.GroupBox
        Me.rbInternational = New System.Windows.Forms.RadioButton
        Me.rbNational = New System.Windows.Forms.RadioButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.tbDevise = New System.Windows.Forms.TextBox
        Me.tpBanque = New C1.Win.C1Command.C1DockingTabPage
        Me.tbRIB = New C1.Win.C1Input.C1NumericEdit
        Me.Label20 = New System.Windows.Forms.Label
        Me.tbCompte = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.tbGuichet = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.tbBanque = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblTypeRetro = New C1.Win.C1Input.C1Label
        Me.lblModeRegl = New C1.Win.C1Input.C1Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.lblIdClient = New C1.Win.C1Input.C1Label
        Me.lblTypeTVA = New C1.Win.C1Input.C1Label
        Me.btPrint = New System.Windows.Forms.Button
        CType(Me.dvClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvAgent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvPays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dTabClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dTabClient.SuspendLayout()
        Me.tpClient.SuspendLayout()
        CType(Me.tbTelTwo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTelOne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRaison, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAdresse.SuspendLayout()
        Me.gbLivraison.SuspendLayout()
        Me.gbAddrFacturation.SuspendLayout()
        CType(Me.tbCodePostal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpParam.SuspendLayout()
        Me.gbFacturation.SuspendLayout()
        CType(Me.tbTransportTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTransport.SuspendLayout()
        CType(Me.tbTransportMontant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTransportPTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTransportMontantPiece, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEscompte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEncours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTypeTVA.SuspendLayout()
        Me.tpBanque.SuspendLayout()
        CType(Me.tbRIB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTypeRetro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblModeRegl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblIdClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTypeTVA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dvClient
        '
        Me.dvClient.DataSet = Me.DSClient
        Me.dvClient.Sort = "raison_sociale"
        Me.dvClient.TableName = ""
        Me.dvClient.TableViewName = "CTClient"
        '
        'DSClient
        '
        Me.DSClient.CaseSensitive = False
        Me.DSClient.DataLibrary = "slDataLibrary"
        Me.DSClient.DataLibraryUrl = ""
        Me.DSClient.DataSetDef = "DSClient_Editor"
        Me.DSClient.EnforceConstraints = False
        Me.DSClient.FillOnRequest = False
        Me.DSClient.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSClient.Name = "DSClient"
        Me.DSClient.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSClient.SchemaDef = Nothing
        '
        'dvAgent
        '
        Me.dvAgent.AllowDelete = False
        Me.dvAgent.DataSet = Me.DSClient
        Me.dvAgent.Sort = "nom"
        Me.dvAgent.TableName = ""
        Me.dvAgent.TableViewName = "Agent"
        '
        'dvPays
        '
        Me.dvPays.AllowDelete = False
        Me.dvPays.DataSet = Me.DSClient
        Me.dvPays.Sort = "nom"
        Me.dvPays.TableName = ""
        Me.dvPays.TableViewName = "Pays"
        '
        'lstClient
        '
        resources.ApplyResources(Me.lstClient, "lstClient")
        Me.lstClient.Name = "lstClient"
        '
        'btRename
        '
        resources.ApplyResources(Me.btRename, "btRename")
        Me.btRename.Name = "btRename"
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'btAddClient
        '
        resources.ApplyResources(Me.btAddClient, "btAddClient")
        Me.btAddClient.Name = "btAddClient"
        '
        'tbClientFilter
        '
        resources.ApplyResources(Me.tbClientFilter, "tbClientFilter")
        Me.tbClientFilter.Name = "tbClientFilter"
        '
        'dTabClient
        '
        Me.dTabClient.Controls.Add(Me.tpClient)
        Me.dTabClient.Controls.Add(Me.tpAdresse)
        Me.dTabClient.Controls.Add(Me.tpParam)
        Me.dTabClient.Controls.Add(Me.tpBanque)
        resources.ApplyResources(Me.dTabClient, "dTabClient")
        Me.dTabClient.Name = "dTabClient"
        Me.dTabClient.SelectedTabBold = True
        Me.dTabClient.TabsSpacing = 5
        Me.dTabClient.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.dTabClient.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Black
        '
        'tpClient
        '
        Me.tpClient.Controls.Add(Me.btAddAgent)
        Me.tpClient.Controls.Add(Me.btAddCountry)
        Me.tpClient.Controls.Add(Me.Label5)
        Me.tpClient.Controls.Add(Me.Label8)
        Me.tpClient.Controls.Add(Me.Label24)
        Me.tpClient.Controls.Add(Me.tbEmail)
        Me.tpClient.Controls.Add(Me.tbObs)
        Me.tpClient.Controls.Add(Me.tbTelTwo)
        Me.tpClient.Controls.Add(Me.cbAgent)
        Me.tpClient.Controls.Add(Me.Label7)
        Me.tpClient.Controls.Add(Me.tbFax)
        Me.tpClient.Controls.Add(Me.cbPays)
        Me.tpClient.Controls.Add(Me.Label26)
        Me.tpClient.Controls.Add(Me.Label25)
        Me.tpClient.Controls.Add(Me.Label6)
        Me.tpClient.Controls.Add(Me.Label23)
        Me.tpClient.Controls.Add(Me.Label16)
        Me.tpClient.Controls.Add(Me.tbInitiales)
        Me.tpClient.Controls.Add(Me.tbNumCli)
        Me.tpClient.Controls.Add(Me.tbTelOne)
        Me.tpClient.Controls.Add(Me.Label14)
        Me.tpClient.Controls.Add(Me.tbSociete)
        Me.tpClient.Controls.Add(Me.Label21)
        Me.tpClient.Controls.Add(Me.Label2)
        Me.tpClient.Controls.Add(Me.tbResponsable)
        Me.tpClient.Controls.Add(Me.tbRaison)
        resources.ApplyResources(Me.tpClient, "tpClient")
        Me.tpClient.Name = "tpClient"
        '
        'btAddAgent
        '
        resources.ApplyResources(Me.btAddAgent, "btAddAgent")
        Me.btAddAgent.Name = "btAddAgent"
        Me.tTip.SetToolTip(Me.btAddAgent, resources.GetString("btAddAgent.ToolTip"))
        Me.btAddAgent.UseVisualStyleBackColor = True
        '
        'btAddCountry
        '
        resources.ApplyResources(Me.btAddCountry, "btAddCountry")
        Me.btAddCountry.Name = "btAddCountry"
        Me.tTip.SetToolTip(Me.btAddCountry, resources.GetString("btAddCountry.ToolTip"))
        Me.btAddCountry.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'tbEmail
        '
        Me.tbEmail.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "email", True))
        resources.ApplyResources(Me.tbEmail, "tbEmail")
        Me.tbEmail.Name = "tbEmail"
        '
        'tbObs
        '
        Me.tbObs.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "observations", True))
        resources.ApplyResources(Me.tbObs, "tbObs")
        Me.tbObs.Name = "tbObs"
        '
        'tbTelTwo
        '
        Me.tbTelTwo.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "telephone2", True))
        resources.ApplyResources(Me.tbTelTwo, "tbTelTwo")
        Me.tbTelTwo.Name = "tbTelTwo"
        Me.tbTelTwo.Tag = Nothing
        '
        'cbAgent
        '
        Me.cbAgent.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dvClient, "idAgent", True))
        Me.cbAgent.DataSource = Me.dvAgent
        Me.cbAgent.DisplayMember = "nom"
        Me.cbAgent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAgent.FormattingEnabled = True
        resources.ApplyResources(Me.cbAgent, "cbAgent")
        Me.cbAgent.Name = "cbAgent"
        Me.cbAgent.ValueMember = "id"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tbFax
        '
        Me.tbFax.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "telecopie", True))
        resources.ApplyResources(Me.tbFax, "tbFax")
        Me.tbFax.Name = "tbFax"
        '
        'cbPays
        '
        Me.cbPays.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.dvClient, "idPays", True))
        Me.cbPays.DataSource = Me.dvPays
        Me.cbPays.DisplayMember = "nom"
        Me.cbPays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPays.FormattingEnabled = True
        resources.ApplyResources(Me.cbPays, "cbPays")
        Me.cbPays.Name = "cbPays"
        Me.cbPays.ValueMember = "id"
        '
        'Label26
        '
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label16
        '
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'tbInitiales
        '
        Me.tbInitiales.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "initiales", True))
        resources.ApplyResources(Me.tbInitiales, "tbInitiales")
        Me.tbInitiales.Name = "tbInitiales"
        '
        'tbNumCli
        '
        Me.tbNumCli.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "numClient", True))
        resources.ApplyResources(Me.tbNumCli, "tbNumCli")
        Me.tbNumCli.Name = "tbNumCli"
        '
        'tbTelOne
        '
        Me.tbTelOne.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "telephone1", True))
        resources.ApplyResources(Me.tbTelOne, "tbTelOne")
        Me.tbTelOne.Name = "tbTelOne"
        Me.tbTelOne.Tag = Nothing
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'tbSociete
        '
        Me.tbSociete.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "societe", True))
        resources.ApplyResources(Me.tbSociete, "tbSociete")
        Me.tbSociete.Name = "tbSociete"
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbResponsable
        '
        Me.tbResponsable.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "responsable", True))
        resources.ApplyResources(Me.tbResponsable, "tbResponsable")
        Me.tbResponsable.Name = "tbResponsable"
        '
        'tbRaison
        '
        Me.tbRaison.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "raison_sociale", True))
        Me.tbRaison.ErrorInfo.ErrorMessage = resources.GetString("tbRaison.ErrorInfo.ErrorMessage")
        Me.tbRaison.ErrorInfo.ErrorMessageCaption = resources.GetString("tbRaison.ErrorInfo.ErrorMessageCaption")
        Me.tbRaison.Label = Me.Label2
        resources.ApplyResources(Me.tbRaison, "tbRaison")
        Me.tbRaison.Name = "tbRaison"
        Me.tbRaison.Tag = Nothing
        '
        'tpAdresse
        '
        Me.tpAdresse.Controls.Add(Me.gbLivraison)
        Me.tpAdresse.Controls.Add(Me.gbAddrFacturation)
        resources.ApplyResources(Me.tpAdresse, "tpAdresse")
        Me.tpAdresse.Name = "tpAdresse"
        '
        'gbLivraison
        '
        Me.gbLivraison.Controls.Add(Me.btCopyFact)
        Me.gbLivraison.Controls.Add(Me.tbLivrCodePostal)
        Me.gbLivraison.Controls.Add(Me.tbLivrAdresse)
        Me.gbLivraison.Controls.Add(Me.Label28)
        Me.gbLivraison.Controls.Add(Me.Label29)
        Me.gbLivraison.Controls.Add(Me.tbLivrVille)
        Me.gbLivraison.Controls.Add(Me.tbLivrPays)
        Me.gbLivraison.Controls.Add(Me.Label30)
        Me.gbLivraison.Controls.Add(Me.Label31)
        Me.gbLivraison.Controls.Add(Me.tbLivrAdresse2)
        Me.gbLivraison.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.gbLivraison, "gbLivraison")
        Me.gbLivraison.Name = "gbLivraison"
        Me.gbLivraison.TabStop = False
        '
        'btCopyFact
        '
        resources.ApplyResources(Me.btCopyFact, "btCopyFact")
        Me.btCopyFact.Name = "btCopyFact"
        '
        'tbLivrCodePostal
        '
        Me.tbLivrCodePostal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "livrCodePostal", True))
        resources.ApplyResources(Me.tbLivrCodePostal, "tbLivrCodePostal")
        Me.tbLivrCodePostal.Name = "tbLivrCodePostal"
        '
        'tbLivrAdresse
        '
        Me.tbLivrAdresse.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "livrAdresse", True))
        resources.ApplyResources(Me.tbLivrAdresse, "tbLivrAdresse")
        Me.tbLivrAdresse.Name = "tbLivrAdresse"
        '
        'Label28
        '
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'tbLivrVille
        '
        Me.tbLivrVille.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "livrVille", True))
        resources.ApplyResources(Me.tbLivrVille, "tbLivrVille")
        Me.tbLivrVille.Name = "tbLivrVille"
        '
        'tbLivrPays
        '
        Me.tbLivrPays.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "livrPays", True))
        resources.ApplyResources(Me.tbLivrPays, "tbLivrPays")
        Me.tbLivrPays.Name = "tbLivrPays"
        '
        'Label30
        '
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label31
        '
        Me.Label31.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'tbLivrAdresse2
        '
        Me.tbLivrAdresse2.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "livrAdresse2", True))
        resources.ApplyResources(Me.tbLivrAdresse2, "tbLivrAdresse2")
        Me.tbLivrAdresse2.Name = "tbLivrAdresse2"
        '
        'Label32
        '
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'gbAddrFacturation
        '
        Me.gbAddrFacturation.Controls.Add(Me.tbCodePostal)
        Me.gbAddrFacturation.Controls.Add(Me.tbAdresse)
        Me.gbAddrFacturation.Controls.Add(Me.Label3)
        Me.gbAddrFacturation.Controls.Add(Me.Label4)
        Me.gbAddrFacturation.Controls.Add(Me.tbVille)
        Me.gbAddrFacturation.Controls.Add(Me.tbPays)
        Me.gbAddrFacturation.Controls.Add(Me.Label10)
        Me.gbAddrFacturation.Controls.Add(Me.Label11)
        Me.gbAddrFacturation.Controls.Add(Me.tbAdresse2)
        Me.gbAddrFacturation.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.gbAddrFacturation, "gbAddrFacturation")
        Me.gbAddrFacturation.Name = "gbAddrFacturation"
        Me.gbAddrFacturation.TabStop = False
        '
        'tbCodePostal
        '
        Me.tbCodePostal.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "code_postal", True))
        resources.ApplyResources(Me.tbCodePostal, "tbCodePostal")
        Me.tbCodePostal.Name = "tbCodePostal"
        Me.tbCodePostal.Tag = Nothing
        '
        'tbAdresse
        '
        Me.tbAdresse.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "adresse", True))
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
        'tbVille
        '
        Me.tbVille.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "ville", True))
        resources.ApplyResources(Me.tbVille, "tbVille")
        Me.tbVille.Name = "tbVille"
        '
        'tbPays
        '
        Me.tbPays.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "pays", True))
        resources.ApplyResources(Me.tbPays, "tbPays")
        Me.tbPays.Name = "tbPays"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'tbAdresse2
        '
        Me.tbAdresse2.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "adresse2", True))
        resources.ApplyResources(Me.tbAdresse2, "tbAdresse2")
        Me.tbAdresse2.Name = "tbAdresse2"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tpParam
        '
        Me.tpParam.Controls.Add(Me.gbFacturation)
        Me.tpParam.Controls.Add(Me.UcModeRetrocession1)
        Me.tpParam.Controls.Add(Me.tbCodeTVA)
        Me.tpParam.Controls.Add(Me.Label35)
        Me.tpParam.Controls.Add(Me.UcClientModeRegl1)
        Me.tpParam.Controls.Add(Me.tbSiren)
        Me.tpParam.Controls.Add(Me.Label9)
        Me.tpParam.Controls.Add(Me.gbTypeTVA)
        Me.tpParam.Controls.Add(Me.Label33)
        Me.tpParam.Controls.Add(Me.tbDevise)
        resources.ApplyResources(Me.tpParam, "tpParam")
        Me.tpParam.Name = "tpParam"
        '
        'gbFacturation
        '
        Me.gbFacturation.Controls.Add(Me.tbTransportTVA)
        Me.gbFacturation.Controls.Add(Me.Label37)
        Me.gbFacturation.Controls.Add(Me.gbTransport)
        Me.gbFacturation.Controls.Add(Me.Label13)
        Me.gbFacturation.Controls.Add(Me.tbRemise)
        Me.gbFacturation.Controls.Add(Me.tbEscompte)
        Me.gbFacturation.Controls.Add(Me.Label12)
        Me.gbFacturation.Controls.Add(Me.tbEncours)
        Me.gbFacturation.Controls.Add(Me.Label34)
        resources.ApplyResources(Me.gbFacturation, "gbFacturation")
        Me.gbFacturation.Name = "gbFacturation"
        Me.gbFacturation.TabStop = False
        '
        'tbTransportTVA
        '
        resources.ApplyResources(Me.tbTransportTVA, "tbTransportTVA")
        Me.tbTransportTVA.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "transportTVA", True))
        Me.tbTransportTVA.DataType = GetType(Decimal)
        Me.tbTransportTVA.Name = "tbTransportTVA"
        Me.tbTransportTVA.Tag = Nothing
        '
        'Label37
        '
        Me.Label37.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'gbTransport
        '
        Me.gbTransport.Controls.Add(Me.tbTransportMontant)
        Me.gbTransport.Controls.Add(Me.Label36)
        Me.gbTransport.Controls.Add(Me.Label15)
        Me.gbTransport.Controls.Add(Me.tbTransportPTotal)
        Me.gbTransport.Controls.Add(Me.Label27)
        Me.gbTransport.Controls.Add(Me.tbTransportMontantPiece)
        resources.ApplyResources(Me.gbTransport, "gbTransport")
        Me.gbTransport.Name = "gbTransport"
        Me.gbTransport.TabStop = False
        '
        'tbTransportMontant
        '
        Me.tbTransportMontant.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "transportMontant", True))
        Me.tbTransportMontant.DataType = GetType(Decimal)
        resources.ApplyResources(Me.tbTransportMontant, "tbTransportMontant")
        Me.tbTransportMontant.Name = "tbTransportMontant"
        Me.tbTransportMontant.Tag = Nothing
        '
        'Label36
        '
        Me.Label36.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'tbTransportPTotal
        '
        resources.ApplyResources(Me.tbTransportPTotal, "tbTransportPTotal")
        Me.tbTransportPTotal.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "transportPTotal", True))
        Me.tbTransportPTotal.DataType = GetType(Decimal)
        Me.tbTransportPTotal.Name = "tbTransportPTotal"
        Me.tbTransportPTotal.Tag = Nothing
        '
        'Label27
        '
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'tbTransportMontantPiece
        '
        Me.tbTransportMontantPiece.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "transportMontantPiece", True))
        Me.tbTransportMontantPiece.DataType = GetType(Decimal)
        resources.ApplyResources(Me.tbTransportMontantPiece, "tbTransportMontantPiece")
        Me.tbTransportMontantPiece.Name = "tbTransportMontantPiece"
        Me.tbTransportMontantPiece.Tag = Nothing
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'tbRemise
        '
        resources.ApplyResources(Me.tbRemise, "tbRemise")
        Me.tbRemise.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "remise", True))
        Me.tbRemise.DataType = GetType(Decimal)
        Me.tbRemise.Name = "tbRemise"
        Me.tbRemise.Tag = Nothing
        '
        'tbEscompte
        '
        resources.ApplyResources(Me.tbEscompte, "tbEscompte")
        Me.tbEscompte.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "pEscompte", True))
        Me.tbEscompte.DataType = GetType(Decimal)
        Me.tbEscompte.Name = "tbEscompte"
        Me.tbEscompte.Tag = Nothing
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'tbEncours
        '
        Me.tbEncours.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "encours", True))
        Me.tbEncours.DataType = GetType(Decimal)
        resources.ApplyResources(Me.tbEncours, "tbEncours")
        Me.tbEncours.Name = "tbEncours"
        Me.tbEncours.Tag = Nothing
        '
        'Label34
        '
        Me.Label34.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'UcModeRetrocession1
        '
        resources.ApplyResources(Me.UcModeRetrocession1, "UcModeRetrocession1")
        Me.UcModeRetrocession1.ModeUtilisation = Syvoza.slCommun.ucModeRetrocession.ModeUtilisationRetro.Client
        Me.UcModeRetrocession1.Name = "UcModeRetrocession1"
        Me.UcModeRetrocession1.SelectedTypeRetro = Syvoza.slBase.TypeRetro.NonSpecifie
        '
        'tbCodeTVA
        '
        Me.tbCodeTVA.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "codeTVA", True))
        resources.ApplyResources(Me.tbCodeTVA, "tbCodeTVA")
        Me.tbCodeTVA.Name = "tbCodeTVA"
        '
        'Label35
        '
        Me.Label35.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'UcClientModeRegl1
        '
        resources.ApplyResources(Me.UcClientModeRegl1, "UcClientModeRegl1")
        Me.UcClientModeRegl1.ModeRegl = "0|0|1"
        Me.UcClientModeRegl1.Name = "UcClientModeRegl1"
        '
        'tbSiren
        '
        Me.tbSiren.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "siret", True))
        resources.ApplyResources(Me.tbSiren, "tbSiren")
        Me.tbSiren.Name = "tbSiren"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'gbTypeTVA
        '
        Me.gbTypeTVA.Controls.Add(Me.rbInternational)
        Me.gbTypeTVA.Controls.Add(Me.rbNational)
        resources.ApplyResources(Me.gbTypeTVA, "gbTypeTVA")
        Me.gbTypeTVA.Name = "gbTypeTVA"
        Me.gbTypeTVA.TabStop = False
        '
        'rbInternational
        '
        resources.ApplyResources(Me.rbInternational, "rbInternational")
        Me.rbInternational.Name = "rbInternational"
        Me.rbInternational.UseVisualStyleBackColor = True
        '
        'rbNational
        '
        resources.ApplyResources(Me.rbNational, "rbNational")
        Me.rbNational.Checked = True
        Me.rbNational.Name = "rbNational"
        Me.rbNational.TabStop = True
        Me.rbNational.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'tbDevise
        '
        Me.tbDevise.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "devise", True))
        resources.ApplyResources(Me.tbDevise, "tbDevise")
        Me.tbDevise.Name = "tbDevise"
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
        Me.tbRIB.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "rib", True))
        resources.ApplyResources(Me.tbRIB, "tbRIB")
        Me.tbRIB.Name = "tbRIB"
        Me.tbRIB.Tag = Nothing
        '
        'Label20
        '
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'tbCompte
        '
        Me.tbCompte.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "compte", True))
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
        Me.tbGuichet.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "guichet", True))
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
        Me.tbBanque.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.dvClient, "banque", True))
        resources.ApplyResources(Me.tbBanque, "tbBanque")
        Me.tbBanque.Name = "tbBanque"
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'lblTypeRetro
        '
        resources.ApplyResources(Me.lblTypeRetro, "lblTypeRetro")
        Me.lblTypeRetro.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "codeRevente", True))
        Me.lblTypeRetro.DataType = GetType(Short)
        Me.lblTypeRetro.Name = "lblTypeRetro"
        Me.lblTypeRetro.Tag = Nothing
        '
        'lblModeRegl
        '
        resources.ApplyResources(Me.lblModeRegl, "lblModeRegl")
        Me.lblModeRegl.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "modeRegl", True))
        Me.lblModeRegl.Name = "lblModeRegl"
        Me.lblModeRegl.Tag = Nothing
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'lblIdClient
        '
        resources.ApplyResources(Me.lblIdClient, "lblIdClient")
        Me.lblIdClient.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "id", True))
        Me.lblIdClient.DataType = GetType(Integer)
        Me.lblIdClient.Name = "lblIdClient"
        Me.lblIdClient.Tag = Nothing
        '
        'lblTypeTVA
        '
        resources.ApplyResources(Me.lblTypeTVA, "lblTypeTVA")
        Me.lblTypeTVA.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.dvClient, "typeTVA", True))
        Me.lblTypeTVA.DataType = GetType(Integer)
        Me.lblTypeTVA.Name = "lblTypeTVA"
        Me.lblTypeTVA.Tag = Nothing
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'frmClient
        '
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btPrint)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.dTabClient)
        Me.Controls.Add(Me.lstClient)
        Me.Controls.Add(Me.btRename)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btAddClient)
        Me.Controls.Add(Me.tbClientFilter)
        Me.Controls.Add(Me.lblModeRegl)
        Me.Controls.Add(Me.lblTypeRetro)
        Me.Controls.Add(Me.lblIdClient)
        Me.Controls.Add(Me.lblTypeTVA)
        Me.Name = "frmClient"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Default
        CType(Me.dvClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvAgent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvPays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dTabClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dTabClient.ResumeLayout(False)
        Me.tpClient.ResumeLayout(False)
        Me.tpClient.PerformLayout()
        CType(Me.tbTelTwo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTelOne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRaison, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAdresse.ResumeLayout(False)
        Me.gbLivraison.ResumeLayout(False)
        Me.gbLivraison.PerformLayout()
        Me.gbAddrFacturation.ResumeLayout(False)
        Me.gbAddrFacturation.PerformLayout()
        CType(Me.tbCodePostal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpParam.ResumeLayout(False)
        Me.tpParam.PerformLayout()
        Me.gbFacturation.ResumeLayout(False)
        CType(Me.tbTransportTVA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTransport.ResumeLayout(False)
        CType(Me.tbTransportMontant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTransportPTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTransportMontantPiece, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRemise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEscompte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEncours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTypeTVA.ResumeLayout(False)
        Me.gbTypeTVA.PerformLayout()
        Me.tpBanque.ResumeLayout(False)
        Me.tpBanque.PerformLayout()
        CType(Me.tbRIB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTypeRetro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblModeRegl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblIdClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTypeTVA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dvClient As C1.Data.C1DataView
    Friend WithEvents DSClient As C1.Data.C1DataSet
    Friend WithEvents dvAgent As C1.Data.C1DataView
    Friend WithEvents dvPays As C1.Data.C1DataView
    Friend WithEvents lstClient As System.Windows.Forms.ListBox
    Friend WithEvents btRename As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btAddClient As System.Windows.Forms.Button
    Friend WithEvents tbClientFilter As System.Windows.Forms.TextBox
    Friend WithEvents dTabClient As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tpClient As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cbAgent As System.Windows.Forms.ComboBox
    Friend WithEvents cbPays As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents gbTypeTVA As System.Windows.Forms.GroupBox
    Friend WithEvents rbInternational As System.Windows.Forms.RadioButton
    Friend WithEvents rbNational As System.Windows.Forms.RadioButton
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tbObs As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbInitiales As System.Windows.Forms.TextBox
    Friend WithEvents tbNumCli As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbSociete As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbResponsable As System.Windows.Forms.TextBox
    Friend WithEvents tbRaison As C1.Win.C1Input.C1TextBox
    Friend WithEvents tpAdresse As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents gbLivraison As System.Windows.Forms.GroupBox
    Friend WithEvents tbLivrCodePostal As System.Windows.Forms.TextBox
    Friend WithEvents tbLivrAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents tbLivrVille As System.Windows.Forms.TextBox
    Friend WithEvents tbLivrPays As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents tbLivrAdresse2 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents gbAddrFacturation As System.Windows.Forms.GroupBox
    Friend WithEvents tbAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbVille As System.Windows.Forms.TextBox
    Friend WithEvents tbPays As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbAdresse2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tpParam As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tbCodeTVA As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents tbEncours As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbEscompte As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents UcClientModeRegl1 As ucClientModeRegl
    Friend WithEvents tbRemise As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbSiren As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents tbDevise As System.Windows.Forms.TextBox
    Friend WithEvents tpBanque As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbCompte As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbGuichet As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tbBanque As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbTelTwo As C1.Win.C1Input.C1TextBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbFax As System.Windows.Forms.TextBox
    Friend WithEvents tbTelOne As C1.Win.C1Input.C1TextBox
    Friend WithEvents UcModeRetrocession1 As Syvoza.slCommun.ucModeRetrocession
    Friend WithEvents lblTypeRetro As C1.Win.C1Input.C1Label
    Friend WithEvents lblModeRegl As C1.Win.C1Input.C1Label
    Friend WithEvents lblIdClient As C1.Win.C1Input.C1Label
    Friend WithEvents tbCodePostal As C1.Win.C1Input.C1TextBox
    Friend WithEvents btAddCountry As System.Windows.Forms.Button
    Friend WithEvents btAddAgent As System.Windows.Forms.Button
    Friend WithEvents lblTypeTVA As C1.Win.C1Input.C1Label
    Friend WithEvents tbRIB As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents btCopyFact As System.Windows.Forms.Button
    Friend WithEvents gbFacturation As System.Windows.Forms.GroupBox
    Friend WithEvents gbTransport As System.Windows.Forms.GroupBox
    Friend WithEvents tbTransportMontant As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbTransportPTotal As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents tbTransportMontantPiece As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents tbTransportTVA As C1.Win.C1Input.C1TextBox
    Friend WithEvents btPrint As System.Windows.Forms.Button
End Class
