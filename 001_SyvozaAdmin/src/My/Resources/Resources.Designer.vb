Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Syvoza.Admin.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property about_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Access_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Access_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property Admin() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Admin", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonDistant() As String
            Get
                Return ResourceManager.GetString("ButtonDistant", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonMagasin() As String
            Get
                Return ResourceManager.GetString("ButtonMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonNom() As String
            Get
                Return ResourceManager.GetString("ButtonNom", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonSel() As String
            Get
                Return ResourceManager.GetString("ButtonSel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonUtilise() As String
            Get
                Return ResourceManager.GetString("ButtonUtilise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonVersionActuelle() As String
            Get
                Return ResourceManager.GetString("ButtonVersionActuelle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ButtonVersionRequise() As String
            Get
                Return ResourceManager.GetString("ButtonVersionRequise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Caisse_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("CliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnees", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbConfig_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbConfig_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbConnect_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbConnect_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbDisconnect_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbDisconnect_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbNew_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbNew_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbSave_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbSave_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dbUpdate_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbUpdate_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Detail_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Detail_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorAttentionProblemeDeVersionDeLaBase() As String
            Get
                Return ResourceManager.GetString("ErrorAttentionProblemeDeVersionDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeMagasinADejaEteValideVousNePouvezProcederASonEffacement() As String
            Get
                Return ResourceManager.GetString("ErrorCeMagasinADejaEteValideVousNePouvezProcederASonEffacement", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeMessageExisteDeja() As String
            Get
                Return ResourceManager.GetString("ErrorCeMessageExisteDeja", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeNomDeMagasinNePeutEtreAjouteVerifiezQueVousNAvezPas() As String
            Get
                Return ResourceManager.GetString("ErrorCeNomDeMagasinNePeutEtreAjouteVerifiezQueVousNAvezPas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeNomDePosteNePeutEtreAjouteVerifiezQueVousNAvezPas() As String
            Get
                Return ResourceManager.GetString("ErrorCeNomDePosteNePeutEtreAjouteVerifiezQueVousNAvezPas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeNomEstReserveChoisissezUnAutreNom() As String
            Get
                Return ResourceManager.GetString("ErrorCeNomEstReserveChoisissezUnAutreNom", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeNomExisteDeja() As String
            Get
                Return ResourceManager.GetString("ErrorCeNomExisteDeja", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCeProgrammeEstDejaLance() As String
            Get
                Return ResourceManager.GetString("ErrorCeProgrammeEstDejaLance", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDArretDuServeur() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDArretDuServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeCreationDeLaBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeCreationDeLaBaseDeDonnees", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeCreationDUtilisateur() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeCreationDUtilisateur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeDemarrageDuServeur() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeDemarrageDuServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDEffacementDeLaBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDEffacementDeLaBaseDeDonnees", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeRestauration() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeRestauration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurLorsDeLaCreationDeLUtilisateur() As String
            Get
                Return ResourceManager.GetString("ErrorErreurLorsDeLaCreationDeLUtilisateur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurLorsDeLaCreationDeLUtilisateur0LUtilisateurExiste() As String
            Get
                Return ResourceManager.GetString("ErrorErreurLorsDeLaCreationDeLUtilisateur0LUtilisateurExiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurLorsDeLaCreationDuRepertoireDesImages() As String
            Get
                Return ResourceManager.GetString("ErrorErreurLorsDeLaCreationDuRepertoireDesImages", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurLorsDeLAjoutDeLUtilisateur() As String
            Get
                Return ResourceManager.GetString("ErrorErreurLorsDeLAjoutDeLUtilisateur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorErreurLorsDeLEffacementDeLUtilisateur0LaProcedureVa() As String
            Get
                Return ResourceManager.GetString("ErrorErreurLorsDeLEffacementDeLUtilisateur0LaProcedureVa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorExceptionGeneraleAdmin() As String
            Get
                Return ResourceManager.GetString("ErrorExceptionGeneraleAdmin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorImpossibleDeSeConnecterAuServeur() As String
            Get
                Return ResourceManager.GetString("ErrorImpossibleDeSeConnecterAuServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLaLicenceEntreeEstIncorrecteVeuillezLaSaisirANouveau() As String
            Get
                Return ResourceManager.GetString("ErrorLaLicenceEntreeEstIncorrecteVeuillezLaSaisirANouveau", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLeMotDePasseDeNiveau1NeCorrespondPasACeluiEntrePour() As String
            Get
                Return ResourceManager.GetString("ErrorLeMotDePasseDeNiveau1NeCorrespondPasACeluiEntrePour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLePassageDeLaVersion0ALaVersion1AEchoueContactezSyvoza() As String
            Get
                Return ResourceManager.GetString("ErrorLePassageDeLaVersion0ALaVersion1AEchoueContactezSyvoza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLeRepertoireDesImagesEstInvalideVousNePourrezPasAcceder() As String
            Get
                Return ResourceManager.GetString("ErrorLeRepertoireDesImagesEstInvalideVousNePourrezPasAcceder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100() As String
            Get
                Return ResourceManager.GetString("ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100Meme() As String
            Get
                Return ResourceManager.GetString("ErrorLes5TauxDeTVADoiventEtreEntresEtComprisEntre0Et100Meme", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLeServeurDeBaseDeDonneesNEstPasInstalle() As String
            Get
                Return ResourceManager.GetString("ErrorLeServeurDeBaseDeDonneesNEstPasInstalle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLeServeurNEstPasAccessibleVerifiezQueVosOptionsDeConnexion() As String
            Get
                Return ResourceManager.GetString("ErrorLeServeurNEstPasAccessibleVerifiezQueVosOptionsDeConnexion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorMessageReserve() As String
            Get
                Return ResourceManager.GetString("ErrorMessageReserve", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorUnDesNomsDePostesEstIdentiqueAUnFournisseurRenommez() As String
            Get
                Return ResourceManager.GetString("ErrorUnDesNomsDePostesEstIdentiqueAUnFournisseurRenommez", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorVotreBaseDeDonneesEstHorsLigneOuMalConfigureeVoulez() As String
            Get
                Return ResourceManager.GetString("ErrorVotreBaseDeDonneesEstHorsLigneOuMalConfigureeVoulez", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorVotreNiveauDAccesNeVousPermetPasDeLancerCetteApplication() As String
            Get
                Return ResourceManager.GetString("ErrorVotreNiveauDAccesNeVousPermetPasDeLancerCetteApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorVousDevezEntrerDesMotsDePasseDifferentsPourChaqueNiveau() As String
            Get
                Return ResourceManager.GetString("ErrorVousDevezEntrerDesMotsDePasseDifferentsPourChaqueNiveau", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorVousDevezEntrerUnMotDePassePourTousLesNiveauxDUtilisation() As String
            Get
                Return ResourceManager.GetString("ErrorVousDevezEntrerUnMotDePassePourTousLesNiveauxDUtilisation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property help_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Iexplore_Syvoza_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Iexplore_Syvoza_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Import_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Import_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mail_syvoza_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_syvoza_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mail_write_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_write_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Options_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Options_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pict_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pict_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Postes_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Postes_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PourMettreAJourLesImagesSurLeSNouveauXMagasinS() As String
            Get
                Return ResourceManager.GetString("PourMettreAJourLesImagesSurLeSNouveauXMagasinS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Refresh_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SelectionnerLeRepertoireContenantLesImagesDesModeles() As String
            Get
                Return ResourceManager.GetString("SelectionnerLeRepertoireContenantLesImagesDesModeles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ServerGo_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ServerGo_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ServerStop_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ServerStop_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TeamViewer_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TeamViewer_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleAjoutDUtilisateur() As String
            Get
                Return ResourceManager.GetString("TitleAjoutDUtilisateur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleChangementDeMotDePasse() As String
            Get
                Return ResourceManager.GetString("TitleChangementDeMotDePasse", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleErreurDeMiseAJour() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeMiseAJour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleErreurDeSaisieDeTVA() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeSaisieDeTVA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesAcces() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesAcces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesPostes() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesPostes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleMessageDeRemise() As String
            Get
                Return ResourceManager.GetString("TitleMessageDeRemise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleNomDeLaDevise() As String
            Get
                Return ResourceManager.GetString("TitleNomDeLaDevise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleNouveauMagasin() As String
            Get
                Return ResourceManager.GetString("TitleNouveauMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleNouveauNom() As String
            Get
                Return ResourceManager.GetString("TitleNouveauNom", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleNouveauPosteDetail() As String
            Get
                Return ResourceManager.GetString("TitleNouveauPosteDetail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleNouvelleCarteDeCredit() As String
            Get
                Return ResourceManager.GetString("TitleNouvelleCarteDeCredit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleSelectionDuFichierDeRestauration() As String
            Get
                Return ResourceManager.GetString("TitleSelectionDuFichierDeRestauration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleSelectionDuScriptSQL() As String
            Get
                Return ResourceManager.GetString("TitleSelectionDuScriptSQL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TitleSyvozaAdministration() As String
            Get
                Return ResourceManager.GetString("TitleSyvozaAdministration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TousLesFichiers() As String
            Get
                Return ResourceManager.GetString("TousLesFichiers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtAllezDansLesFenetresDeFiltragePourDeterminerQuelsPostes() As String
            Get
                Return ResourceManager.GetString("TxtAllezDansLesFenetresDeFiltragePourDeterminerQuelsPostes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtArretDuServeur() As String
            Get
                Return ResourceManager.GetString("TxtArretDuServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtArretezEtRedemarrezLeServeurPourDeconnecterTousLesUtilisateurs() As String
            Get
                Return ResourceManager.GetString("TxtArretezEtRedemarrezLeServeurPourDeconnecterTousLesUtilisateurs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtATTENTION() As String
            Get
                Return ResourceManager.GetString("TxtATTENTION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtAttention2() As String
            Get
                Return ResourceManager.GetString("TxtAttention2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtAttentionCetteOperationVaInitialiserLaBasePourUneUtilisation() As String
            Get
                Return ResourceManager.GetString("TxtAttentionCetteOperationVaInitialiserLaBasePourUneUtilisation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtAttentionLibererUnPosteNePeutServirQueLorsDeLaReinstallation() As String
            Get
                Return ResourceManager.GetString("TxtAttentionLibererUnPosteNePeutServirQueLorsDeLaReinstallation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtAucuneMiseAJourNEstNecessaire() As String
            Get
                Return ResourceManager.GetString("TxtAucuneMiseAJourNEstNecessaire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtBase() As String
            Get
                Return ResourceManager.GetString("TxtBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCetteOperationPermetDOptimiserLaBaseDeDonneesEtPeut() As String
            Get
                Return ResourceManager.GetString("TxtCetteOperationPermetDOptimiserLaBaseDeDonneesEtPeut", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnee() As String
            Get
                Return ResourceManager.GetString("TxtCliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnee", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("TxtCliquezSurLeBoutonDeMiseAJourPourMettreVotreBaseDeDonnees", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtConfirmezVousCetOrdre() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezVousCetOrdre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtConfirmezVousLOperation() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezVousLOperation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtContactezSyvozaPourObtenirUneExtensionDeLicence() As String
            Get
                Return ResourceManager.GetString("TxtContactezSyvozaPourObtenirUneExtensionDeLicence", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCreationDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtCreationDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCreationDesObjets() As String
            Get
                Return ResourceManager.GetString("TxtCreationDesObjets", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCreationDesProcedures() As String
            Get
                Return ResourceManager.GetString("TxtCreationDesProcedures", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCreationDesVues() As String
            Get
                Return ResourceManager.GetString("TxtCreationDesVues", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtCreationDuMagasin() As String
            Get
                Return ResourceManager.GetString("TxtCreationDuMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtDemarrageDuServeur() As String
            Get
                Return ResourceManager.GetString("TxtDemarrageDuServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtDesactiveTantQueLaBaseEstVideInitialisezOuImportezDes() As String
            Get
                Return ResourceManager.GetString("TxtDesactiveTantQueLaBaseEstVideInitialisezOuImportezDes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtDesactiveTantQueVousNEtesPasConnecteALaBase() As String
            Get
                Return ResourceManager.GetString("TxtDesactiveTantQueVousNEtesPasConnecteALaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtDoubleClickPourChangerTouteLaLigne() As String
            Get
                Return ResourceManager.GetString("TxtDoubleClickPourChangerTouteLaLigne", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEffacementDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtEffacementDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEffacementDePostes() As String
            Get
                Return ResourceManager.GetString("TxtEffacementDePostes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtElleDoitEtreUtiliseeUniquementSiVousNeFaitesPasDImport() As String
            Get
                Return ResourceManager.GetString("TxtElleDoitEtreUtiliseeUniquementSiVousNeFaitesPasDImport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEntrezLaDevise() As String
            Get
                Return ResourceManager.GetString("TxtEntrezLaDevise", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEntrezLeMessage() As String
            Get
                Return ResourceManager.GetString("TxtEntrezLeMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEntrezLeNomDeLUtilisateur() As String
            Get
                Return ResourceManager.GetString("TxtEntrezLeNomDeLUtilisateur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtEntrezLeTauxDeConversionPour1Uro() As String
            Get
                Return ResourceManager.GetString("TxtEntrezLeTauxDeConversionPour1Uro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtErreur() As String
            Get
                Return ResourceManager.GetString("TxtErreur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtExecutionDeScript() As String
            Get
                Return ResourceManager.GetString("TxtExecutionDeScript", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFichierDeSauvegarde() As String
            Get
                Return ResourceManager.GetString("TxtFichierDeSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatAProposDe0() As String
            Get
                Return ResourceManager.GetString("TxtFormatAProposDe0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatCetteProcedureVaDETRUIRELaBaseDeDonneesExistante0Avant() As String
            Get
                Return ResourceManager.GetString("TxtFormatCetteProcedureVaDETRUIRELaBaseDeDonneesExistante0Avant", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatCochezLaCasePourQueLePosteDeCaisse0PuisseVoirLeMagasin() As String
            Get
                Return ResourceManager.GetString("TxtFormatCochezLaCasePourQueLePosteDeCaisse0PuisseVoirLeMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatCochezLaCasePourQueLePosteDetail0PuisseVoirLeMagasin() As String
            Get
                Return ResourceManager.GetString("TxtFormatCochezLaCasePourQueLePosteDetail0PuisseVoirLeMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatEntrezLeNumeroDeCompte0PourLeMagasin1() As String
            Get
                Return ResourceManager.GetString("TxtFormatEntrezLeNumeroDeCompte0PourLeMagasin1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatErreurLorsDeLaCreationDeLUtilisateur0() As String
            Get
                Return ResourceManager.GetString("TxtFormatErreurLorsDeLaCreationDeLUtilisateur0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Poste() As String
            Get
                Return ResourceManager.GetString("TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Poste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0PosteDetail() As String
            Get
                Return ResourceManager.GetString("TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0PosteDetail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Postes() As String
            Get
                Return ResourceManager.GetString("TxtFormatLaLicenceQueVousAvezVousPermetDAvoirAuMaximum0Postes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLaVersionCouranteEstLa01SelectionnezLesPostesQuiDoivent() As String
            Get
                Return ResourceManager.GetString("TxtFormatLaVersionCouranteEstLa01SelectionnezLesPostesQuiDoivent", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible() As String
            Get
                Return ResourceManager.GetString("TxtFormatLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLeProgramme0NAPuEtreTrouve() As String
            Get
                Return ResourceManager.GetString("TxtFormatLeProgramme0NAPuEtreTrouve", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLeServeur0EstArrete() As String
            Get
                Return ResourceManager.GetString("TxtFormatLeServeur0EstArrete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatLeServeur0EstDemarre() As String
            Get
                Return ResourceManager.GetString("TxtFormatLeServeur0EstDemarre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatProblemeLorsDeLaCreationDeLUtilisateur0() As String
            Get
                Return ResourceManager.GetString("TxtFormatProblemeLorsDeLaCreationDeLUtilisateur0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatServeur0Base1() As String
            Get
                Return ResourceManager.GetString("TxtFormatServeur0Base1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatSyvozaAdministrationVersion0() As String
            Get
                Return ResourceManager.GetString("TxtFormatSyvozaAdministrationVersion0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtFormatVousAvezUneLicenceValidePour0PosteSDetailEt1PosteSCaisse() As String
            Get
                Return ResourceManager.GetString("TxtFormatVousAvezUneLicenceValidePour0PosteSDetailEt1PosteSCaisse", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtIlYAUnSeulPosteDansCeMagasinEffacezLeMagasin() As String
            Get
                Return ResourceManager.GetString("TxtIlYAUnSeulPosteDansCeMagasinEffacezLeMagasin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtInitialisationDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtInitialisationDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLaMiseANiveauSeFeraVersionParVersionUneFenetreVaSOuvrir() As String
            Get
                Return ResourceManager.GetString("TxtLaMiseANiveauSeFeraVersionParVersionUneFenetreVaSOuvrir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLancezCetteProcedureUniquementLorsqueLesMagasinsSont() As String
            Get
                Return ResourceManager.GetString("TxtLancezCetteProcedureUniquementLorsqueLesMagasinsSont", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLApplicationDoitEtreRelanceePourPouvoirContinuer() As String
            Get
                Return ResourceManager.GetString("TxtLApplicationDoitEtreRelanceePourPouvoirContinuer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLApplicationDoitEtreRelanceePourPrendreEnCompteVosModifications() As String
            Get
                Return ResourceManager.GetString("TxtLApplicationDoitEtreRelanceePourPrendreEnCompteVosModifications", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLeChangementDeLicenceNecessiteUnRedemarrageDeLApplication() As String
            Get
                Return ResourceManager.GetString("TxtLeChangementDeLicenceNecessiteUnRedemarrageDeLApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLesPostesDeTravailVontEtreAutomatiquementNotifiesPour() As String
            Get
                Return ResourceManager.GetString("TxtLesPostesDeTravailVontEtreAutomatiquementNotifiesPour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLorsqueLeProcessusEstTermineFermezCetteFenetre() As String
            Get
                Return ResourceManager.GetString("TxtLorsqueLeProcessusEstTermineFermezCetteFenetre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtLorsquUnProcessusEstTermineFermezLaFenetreDeSuiviLa() As String
            Get
                Return ResourceManager.GetString("TxtLorsquUnProcessusEstTermineFermezLaFenetreDeSuiviLa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtMiseAJourDesMagasins() As String
            Get
                Return ResourceManager.GetString("TxtMiseAJourDesMagasins", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtMiseAJourDesPostes() As String
            Get
                Return ResourceManager.GetString("TxtMiseAJourDesPostes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtMiseEnPlaceDeLaVersion() As String
            Get
                Return ResourceManager.GetString("TxtMiseEnPlaceDeLaVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtMiseEnPlaceDesUtilisateursSQL() As String
            Get
                Return ResourceManager.GetString("TxtMiseEnPlaceDesUtilisateursSQL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtModeNonConnecte() As String
            Get
                Return ResourceManager.GetString("TxtModeNonConnecte", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtNouvelleVersionDeLaBaseDetectee() As String
            Get
                Return ResourceManager.GetString("TxtNouvelleVersionDeLaBaseDetectee", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtOperationEffectuee() As String
            Get
                Return ResourceManager.GetString("TxtOperationEffectuee", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtOptimisationEnCoursNEteignezPasVotreMachine() As String
            Get
                Return ResourceManager.GetString("TxtOptimisationEnCoursNEteignezPasVotreMachine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtRedemarrezLApplicationDalroNexPourTenirCompteDe() As String
            Get
                Return ResourceManager.GetString("TxtRedemarrezLApplicationDalroNexPourTenirCompteDe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtRestaurationEffectueeAvecSucces() As String
            Get
                Return ResourceManager.GetString("TxtRestaurationEffectueeAvecSucces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtRestaurationEnCours() As String
            Get
                Return ResourceManager.GetString("TxtRestaurationEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtScriptSQL() As String
            Get
                Return ResourceManager.GetString("TxtScriptSQL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtSelectionDesDestinataires() As String
            Get
                Return ResourceManager.GetString("TxtSelectionDesDestinataires", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtSelectionnerLeRepertoireContenantLesSauvegardes() As String
            Get
                Return ResourceManager.GetString("TxtSelectionnerLeRepertoireContenantLesSauvegardes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtServeur() As String
            Get
                Return ResourceManager.GetString("TxtServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtSiVousUtilisezDesImagesPourLesModelesNOubliezPasDAller() As String
            Get
                Return ResourceManager.GetString("TxtSiVousUtilisezDesImagesPourLesModelesNOubliezPasDAller", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtTousLesFichiers() As String
            Get
                Return ResourceManager.GetString("TxtTousLesFichiers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtUneFenetreVaSOuvrirPermettantDeSuivreLeProcessusEtDe() As String
            Get
                Return ResourceManager.GetString("TxtUneFenetreVaSOuvrirPermettantDeSuivreLeProcessusEtDe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtUtilisateurCreeAvecSucces() As String
            Get
                Return ResourceManager.GetString("TxtUtilisateurCreeAvecSucces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtUtiliserCetteFonctionPourCreerUnDeuxiemePosteSousLa() As String
            Get
                Return ResourceManager.GetString("TxtUtiliserCetteFonctionPourCreerUnDeuxiemePosteSousLa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtUtilisezLeMotDePasseAdminPourLancerLApplication() As String
            Get
                Return ResourceManager.GetString("TxtUtilisezLeMotDePasseAdminPourLancerLApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtValidezLAjoutDesMagasinsAvantDeModifierLesInformations() As String
            Get
                Return ResourceManager.GetString("TxtValidezLAjoutDesMagasinsAvantDeModifierLesInformations", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVerifiezQueLeNomDuServeurEstCorrectementEntreEtQueLe() As String
            Get
                Return ResourceManager.GetString("TxtVerifiezQueLeNomDuServeurEstCorrectementEntreEtQueLe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVerifiezQueVousAvezBienInstalleMicrosoftSQLServer2005() As String
            Get
                Return ResourceManager.GetString("TxtVerifiezQueVousAvezBienInstalleMicrosoftSQLServer2005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVersion0() As String
            Get
                Return ResourceManager.GetString("TxtVersion0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVeuillezConfirmerLeMotDePasseDeNiveau1() As String
            Get
                Return ResourceManager.GetString("TxtVeuillezConfirmerLeMotDePasseDeNiveau1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVotreBaseDeDonneesAEteMiseAJourAvecSuccesALaVersion() As String
            Get
                Return ResourceManager.GetString("TxtVotreBaseDeDonneesAEteMiseAJourAvecSuccesALaVersion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVotreLicenseVousDonneDroitALaGestionDesPrixDeRevente() As String
            Get
                Return ResourceManager.GetString("TxtVotreLicenseVousDonneDroitALaGestionDesPrixDeRevente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVoulezVousLancerLaProcedureMaintenant() As String
            Get
                Return ResourceManager.GetString("TxtVoulezVousLancerLaProcedureMaintenant", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVoulezVousMettreAJourLaBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("TxtVoulezVousMettreAJourLaBaseDeDonnees", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVousDevezSelectionnerUnMagasinDeReferencePourInitialiser() As String
            Get
                Return ResourceManager.GetString("TxtVousDevezSelectionnerUnMagasinDeReferencePourInitialiser", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TxtVousNePouvezPasProcederALInitialisation() As String
            Get
                Return ResourceManager.GetString("TxtVousNePouvezPasProcederALInitialisation", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
