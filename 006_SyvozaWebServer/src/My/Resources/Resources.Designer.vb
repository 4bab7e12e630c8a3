Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Syvoza.WebServer.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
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
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property Admin() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Admin", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property AdminError() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("AdminError", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property BackingUp() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BackingUp", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à ATTENTION : Le répertoire des sauvegardes est inaccessible La destination de transfert ne sera pas disponible.
        '''</summary>
        Friend ReadOnly Property ErrorATTENTIONLeRepertoireDesSauvegardesEstInaccessible() As String
            Get
                Return ResourceManager.GetString("ErrorATTENTIONLeRepertoireDesSauvegardesEstInaccessible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Connexion à la base de données impossible.
        '''</summary>
        Friend ReadOnly Property ErrorConnexionALaBaseDeDonneesImpossible() As String
            Get
                Return ResourceManager.GetString("ErrorConnexionALaBaseDeDonneesImpossible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Consultez le détail en affichant la fenêtre de gestion de Syvoza Serveur...
        '''</summary>
        Friend ReadOnly Property ErrorConsultezLeDetailEnAffichantLaFenetreDeSyvozaServeur() As String
            Get
                Return ResourceManager.GetString("ErrorConsultezLeDetailEnAffichantLaFenetreDeSyvozaServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur d&apos;accès au répertoire de sauvegarde.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDAccesAuRepertoireDeSauvegarde() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDAccesAuRepertoireDeSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de mise à jour.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeMiseAJour() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeMiseAJour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de recyclage des journaux.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeRecyclageDesJournaux() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeRecyclageDesJournaux", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de sauvegarde Base Master.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeSauvegardeBaseMaster() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeSauvegardeBaseMaster", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de sauvegarde Base Model.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeSauvegardeBaseModel() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeSauvegardeBaseModel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de sauvegarde reguliere.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeSauvegardeReguliere() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeSauvegardeReguliere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de téléchargement de la mise à jour.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeTelechargementDeLaMiseAJour() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeTelechargementDeLaMiseAJour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur de vérification de mise à jour.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDeVerificationDeMiseAJour() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeVerificationDeMiseAJour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur d&apos;exécution de la procédure.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDExecutionDeLaProcedure() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDExecutionDeLaProcedure", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur d&apos;optimisation de la base.
        '''</summary>
        Friend ReadOnly Property ErrorErreurDOptimisationDeLaBase() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDOptimisationDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur fatale durant la sauvegarde.
        '''</summary>
        Friend ReadOnly Property ErrorErreurFataleDurantLaSauvegarde() As String
            Get
                Return ResourceManager.GetString("ErrorErreurFataleDurantLaSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Format de numéro de version 2 invalide.
        '''</summary>
        Friend ReadOnly Property ErrorFormatDeNumeroDeVersion2Invalide() As String
            Get
                Return ResourceManager.GetString("ErrorFormatDeNumeroDeVersion2Invalide", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Impossible de récupérer le numéro de la version à télécharger.
        '''</summary>
        Friend ReadOnly Property ErrorImpossibleDeRecupererLeNumeroDeLaVersionATelecharger() As String
            Get
                Return ResourceManager.GetString("ErrorImpossibleDeRecupererLeNumeroDeLaVersionATelecharger", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Le support de sauvegarde n&apos;est pas accessible Branchez le disque...
        '''</summary>
        Friend ReadOnly Property ErrorLeSupportDeSauvegardeNEstPasAccessibleBranchezLeDisque() As String
            Get
                Return ResourceManager.GetString("ErrorLeSupportDeSauvegardeNEstPasAccessibleBranchezLeDisque", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Ligne de commande non valide Le nom de la base doit suivre le paramètre.
        '''</summary>
        Friend ReadOnly Property ErrorLigneDeCommandeNonValideLeNomDeLaBaseDoitSuivreLeParametre() As String
            Get
                Return ResourceManager.GetString("ErrorLigneDeCommandeNonValideLeNomDeLaBaseDoitSuivreLeParametre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une erreur s&apos;est produite lors de la recherche de mise à jour....
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteLorsDeLaRechercheDeMiseAJour() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteLorsDeLaRechercheDeMiseAJour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à {0:dd/MM/yy HH:mm:ss} - La sauvegarde de la base a échoué ( {1} )
        '''</summary>
        Friend ReadOnly Property FormatingDdMMYyHHMmSLaSauvegardeDeLaBaseAEchoue12() As String
            Get
                Return ResourceManager.GetString("FormatingDdMMYyHHMmSLaSauvegardeDeLaBaseAEchoue12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à {0:dd/MM/yy HH:mm:ss} - Erreur de sauvegarde de la base ( {1} )
        '''</summary>
        Friend ReadOnly Property FormatingErreurDeSauvegardeDeLaBase01() As String
            Get
                Return ResourceManager.GetString("FormatingErreurDeSauvegardeDeLaBase01", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Le répertoire des images {n&apos;est pas accessible. La destination ne sera pas disponible.
        '''</summary>
        Friend ReadOnly Property FormatingLeRepertoireDesImagesNEstPasAccessible0() As String
            Get
                Return ResourceManager.GetString("FormatingLeRepertoireDesImagesNEstPasAccessible0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Le répertoire des mises à jour {n&apos;est pas accessible. La destination ne sera pas disponible.
        '''</summary>
        Friend ReadOnly Property FormatingLeRepertoireDesMisesAJourNEstPasAccessible0() As String
            Get
                Return ResourceManager.GetString("FormatingLeRepertoireDesMisesAJourNEstPasAccessible0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Le répertoire de transfert des sauvegardes n&apos;est pas accessible La destination ne sera pas disponible.
        '''</summary>
        Friend ReadOnly Property FormatingLeRepertoireDeTransfertDesSauvegardesNEstPasAccessible() As String
            Get
                Return ResourceManager.GetString("FormatingLeRepertoireDeTransfertDesSauvegardesNEstPasAccessible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Répertoire des images : {0}.
        '''</summary>
        Friend ReadOnly Property FormatingRepertoireDesImages0() As String
            Get
                Return ResourceManager.GetString("FormatingRepertoireDesImages0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Répertoire des mises à jour (détail caisse) : {0}.
        '''</summary>
        Friend ReadOnly Property FormatingRepertoireDesMisesAJourDetailCaisse0() As String
            Get
                Return ResourceManager.GetString("FormatingRepertoireDesMisesAJourDetailCaisse0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une mise à jour de l&apos;application Syvoza - détail est disponible.
        '''</summary>
        Friend ReadOnly Property FormatingUneMiseAJourDeLApplicationSyvozaDetailEstDisponible() As String
            Get
                Return ResourceManager.GetString("FormatingUneMiseAJourDeLApplicationSyvozaDetailEstDisponible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Variable d&apos;environnement SYVOZA_LANG incorrecte : {0}. Langage {1} par défaut..
        '''</summary>
        Friend ReadOnly Property FormatingVariableDEnvironnementSOLSYSLANGIncorrecte0Langage1() As String
            Get
                Return ResourceManager.GetString("FormatingVariableDEnvironnementSOLSYSLANGIncorrecte0Langage1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à SELECT code_caisse ,CASE WHEN ( case when nombre_de_ticket_poste = 0 then 0 else 1 end + case when nombre_de_maj_restant = 0 then 0 else 1 end +  case when nombre_de_tickets_pe_restant = 0 then 0 else 1 end + case when nombre_de_synchro++ &gt; nombre_de_synchro-- then 0 else 1 end + case when nombre_de_caisse_restant = 0 then 0 else 1 end + case when nombre_de_synchro_tablette &gt; nombre_de_synchro_tablette-- then 0 else 1 end +  case when nombre_de_mvt_n4d_passerelle_restant = 0 [le reste de la chaîne a été tronqué]&quot;;.
        '''</summary>
        Friend ReadOnly Property GetCaissesStatus() As String
            Get
                Return ResourceManager.GetString("GetCaissesStatus", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sortie de l&apos;application en fin de sauvegarde.
        '''</summary>
        Friend ReadOnly Property SortieDeLApplicationEnFinDeSauvegarde() As String
            Get
                Return ResourceManager.GetString("SortieDeLApplicationEnFinDeSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Syvoza Serveur.
        '''</summary>
        Friend ReadOnly Property TitleSyvozaServeur() As String
            Get
                Return ResourceManager.GetString("TitleSyvozaServeur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Aucune mise à jour n&apos;est disponible pour le moment.
        '''</summary>
        Friend ReadOnly Property TxtAucuneMiseAJourNEstDisponiblePourLeMoment() As String
            Get
                Return ResourceManager.GetString("TxtAucuneMiseAJourNEstDisponiblePourLeMoment", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Confirmez-vous la sortie de l&apos;application ?.
        '''</summary>
        Friend ReadOnly Property TxtConfirmezVousLaSortie() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezVousLaSortie", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Connexion à la base de données impossible pour le message de transfer.
        '''</summary>
        Friend ReadOnly Property TxtConnexionALaBaseDeDonneesImpossiblePourLeMessageDeTransfer() As String
            Get
                Return ResourceManager.GetString("TxtConnexionALaBaseDeDonneesImpossiblePourLeMessageDeTransfer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Demande de transfert de la sauvegarde sur un poste.
        '''</summary>
        Friend ReadOnly Property TxtDemandeDeTransfertDeLaSauvegardeSurUnPoste() As String
            Get
                Return ResourceManager.GetString("TxtDemandeDeTransfertDeLaSauvegardeSurUnPoste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Démarrage de la sauvegarde .
        '''</summary>
        Friend ReadOnly Property TxtDemarrageDeLaSauvegarde() As String
            Get
                Return ResourceManager.GetString("TxtDemarrageDeLaSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Démarrage de la sauvegarde reguliere.
        '''</summary>
        Friend ReadOnly Property TxtDemarrageDeLaSauvegardeReguliere() As String
            Get
                Return ResourceManager.GetString("TxtDemarrageDeLaSauvegardeReguliere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Echec.
        '''</summary>
        Friend ReadOnly Property TxtEchec() As String
            Get
                Return ResourceManager.GetString("TxtEchec", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Echec.
        '''</summary>
        Friend ReadOnly Property TxtEchec2() As String
            Get
                Return ResourceManager.GetString("TxtEchec2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à En cours.
        '''</summary>
        Friend ReadOnly Property TxtEnCours() As String
            Get
                Return ResourceManager.GetString("TxtEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à {0} - La sauvegarde reguliere de la base a echoué.
        '''</summary>
        Friend ReadOnly Property TxtFormatDdMMYyHHMmSLaSauvegardeReguliereDeLaBaseAEchoue12() As String
            Get
                Return ResourceManager.GetString("TxtFormatDdMMYyHHMmSLaSauvegardeReguliereDeLaBaseAEchoue12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à {0}] Démarré Le {1:dd/MM/yy} à {1:HH:mm}.
        '''</summary>
        Friend ReadOnly Property TxtFormatDemarreLe0DdMMYyA0HHMm() As String
            Get
                Return ResourceManager.GetString("TxtFormatDemarreLe0DdMMYyA0HHMm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Format de numéro de version 1 invalide : {0}].
        '''Contactez SYVOZA.
        '''</summary>
        Friend ReadOnly Property TxtFormatFormatDeNumeroDeVersion1Invalide0ContactezSyvoza() As String
            Get
                Return ResourceManager.GetString("TxtFormatFormatDeNumeroDeVersion1Invalide0ContactezSyvoza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Format de numéro de version 2 invalide : {0}].
        '''Contactez SYVOZA.
        '''</summary>
        Friend ReadOnly Property TxtFormatFormatDeNumeroDeVersion2Invalide0ContactezSyvoza() As String
            Get
                Return ResourceManager.GetString("TxtFormatFormatDeNumeroDeVersion2Invalide0ContactezSyvoza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Le fichier de mise à jour de la version {0} a déjà été téléchargé sur cette caisse..
        '''</summary>
        Friend ReadOnly Property TxtFormatLeFichierDeMiseAJourDeLaVersion0ADejaEteTelechargeSur() As String
            Get
                Return ResourceManager.GetString("TxtFormatLeFichierDeMiseAJourDeLaVersion0ADejaEteTelechargeSur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Les paramètres de configuration {0} ne sont pas présents sur cette caisse..
        '''</summary>
        Friend ReadOnly Property TxtFormatLesParametresDeConfiguration0NeSontPasPresentsSurCette() As String
            Get
                Return ResourceManager.GetString("TxtFormatLesParametresDeConfiguration0NeSontPasPresentsSurCette", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Repertoire de sauvegarde vide {0}. Lancement de la première sauvegarde.
        '''</summary>
        Friend ReadOnly Property TxtFormatRepertoireDeSauvegardeVide0LancementDeLaPremiereSauvegarde() As String
            Get
                Return ResourceManager.GetString("TxtFormatRepertoireDeSauvegardeVide0LancementDeLaPremiereSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sauvegarde de la base {0} sur {1}.
        '''</summary>
        Friend ReadOnly Property TxtFormatSauvegardeDeLaBase0Sur1() As String
            Get
                Return ResourceManager.GetString("TxtFormatSauvegardeDeLaBase0Sur1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Site web de mise à jour : {0}.
        '''</summary>
        Friend ReadOnly Property TxtFormatSiteWebDeMiseAJourAdmin0() As String
            Get
                Return ResourceManager.GetString("TxtFormatSiteWebDeMiseAJourAdmin0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Syvoza Serveur Version : {0}.
        '''</summary>
        Friend ReadOnly Property TxtFormatSyvozaServeurVersion0() As String
            Get
                Return ResourceManager.GetString("TxtFormatSyvozaServeurVersion0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une mise à jour de l&apos;application Syvoza - {0} détails est disponible.
        '''</summary>
        Friend ReadOnly Property TxtFormatUneMiseAJourDeLApplicationSyvozaDetailEstDisponible() As String
            Get
                Return ResourceManager.GetString("TxtFormatUneMiseAJourDeLApplicationSyvozaDetailEstDisponible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Installation de la mise à jour de l&apos;application en cours.
        '''</summary>
        Friend ReadOnly Property TxtInstallationDeLaMiseAJourDeLApplicationEnCours() As String
            Get
                Return ResourceManager.GetString("TxtInstallationDeLaMiseAJourDeLApplicationEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Lancement d&apos;une mise à jour en cours....
        '''</summary>
        Friend ReadOnly Property TxtLancementDUneMiseAJourEnCours() As String
            Get
                Return ResourceManager.GetString("TxtLancementDUneMiseAJourEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Lorsque vous arrêtez Syvoza Serveur le système de sauvegarde.
        '''</summary>
        Friend ReadOnly Property TxtLorsqueVousArretezSyvozaServeurLeSystemeDeSauvegarde() As String
            Get
                Return ResourceManager.GetString("TxtLorsqueVousArretezSyvozaServeurLeSystemeDeSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Mise à jour disponible.
        '''</summary>
        Friend ReadOnly Property TxtMiseAJourDisponible() As String
            Get
                Return ResourceManager.GetString("TxtMiseAJourDisponible", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Optimisation avant sauvegarde effectuée avec succès.
        '''</summary>
        Friend ReadOnly Property TxtOptimisationAvantSauvegardeEffectueeAvecSucces() As String
            Get
                Return ResourceManager.GetString("TxtOptimisationAvantSauvegardeEffectueeAvecSucces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Préparation pour le transfert de la sauvegarde sur un poste.
        '''</summary>
        Friend ReadOnly Property TxtPreparationPourLeTransfertDeLaSauvegardeSurUnPoste() As String
            Get
                Return ResourceManager.GetString("TxtPreparationPourLeTransfertDeLaSauvegardeSurUnPoste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Prochaine sauvegarde .
        '''</summary>
        Friend ReadOnly Property TxtProchaineSauvegarde() As String
            Get
                Return ResourceManager.GetString("TxtProchaineSauvegarde", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Prochaine sauvegarde reguliere.
        '''</summary>
        Friend ReadOnly Property TxtProchaineSauvegardeReguliere() As String
            Get
                Return ResourceManager.GetString("TxtProchaineSauvegardeReguliere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Répertoire des sauvegardes.
        '''</summary>
        Friend ReadOnly Property TxtRepertoireDesSauvegardes() As String
            Get
                Return ResourceManager.GetString("TxtRepertoireDesSauvegardes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sauvegarde complète.
        '''</summary>
        Friend ReadOnly Property TxtSauvegardeComplete() As String
            Get
                Return ResourceManager.GetString("TxtSauvegardeComplete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sauvegarde de la base ({0}) sur ({1}).
        '''</summary>
        Friend ReadOnly Property TxtSauvegardeDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtSauvegardeDeLaBase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sauvegarde effectuée avec succès.
        '''</summary>
        Friend ReadOnly Property TxtSauvegardeEffectueeAvecSucces() As String
            Get
                Return ResourceManager.GetString("TxtSauvegardeEffectueeAvecSucces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sauvegarde reguliere.
        '''</summary>
        Friend ReadOnly Property TxtSauvegardeReguliere() As String
            Get
                Return ResourceManager.GetString("TxtSauvegardeReguliere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Success.
        '''</summary>
        Friend ReadOnly Property TxtSucces() As String
            Get
                Return ResourceManager.GetString("TxtSucces", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sucess.
        '''</summary>
        Friend ReadOnly Property TxtSucces2() As String
            Get
                Return ResourceManager.GetString("TxtSucces2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Téléchargement de la mise à jour de l&apos;application en cours.
        '''</summary>
        Friend ReadOnly Property TxtTelechargementDeLaMiseAJourDeLApplicationEnCours() As String
            Get
                Return ResourceManager.GetString("TxtTelechargementDeLaMiseAJourDeLApplicationEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Téléchargement d&apos;une mise à jour en cours....
        '''</summary>
        Friend ReadOnly Property TxtTelechargementDUneMiseAJourEnCours() As String
            Get
                Return ResourceManager.GetString("TxtTelechargementDUneMiseAJourEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une mise à jour est en cours. Relancez la sauvegarde lorsqu&apos;elle le sera terminée..
        '''</summary>
        Friend ReadOnly Property TxtUneMiseAJourEstEnCoursRelancezLaSauvegardeLorsquElle() As String
            Get
                Return ResourceManager.GetString("TxtUneMiseAJourEstEnCoursRelancezLaSauvegardeLorsquElle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une sauvegarde est déjà en cours.
        '''</summary>
        Friend ReadOnly Property TxtUneSauvegardeEstDejaEnCours() As String
            Get
                Return ResourceManager.GetString("TxtUneSauvegardeEstDejaEnCours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une sauvegarde est en cours. Relancez la vérification lorsqu&apos;elle sera terminée..
        '''</summary>
        Friend ReadOnly Property TxtUneSauvegardeEstEnCoursRelancezLaVerificationLorsqu() As String
            Get
                Return ResourceManager.GetString("TxtUneSauvegardeEstEnCoursRelancezLaVerificationLorsqu", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Vérification de mise à jour : vous avez la dernière version de Syvoza..
        '''</summary>
        Friend ReadOnly Property TxtVerificationDeMiseAJourVousAvezLaDerniereVersionDeSyvoza() As String
            Get
                Return ResourceManager.GetString("TxtVerificationDeMiseAJourVousAvezLaDerniereVersionDeSyvoza", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à Une sauvegarde de la base est en cours. L&apos;application se terminera à la fin de cette sauvegarde..
        '''</summary>
        Friend ReadOnly Property UneSauvegardeDeLaBaseEstEnCoursLApplicationSeTerminera() As String
            Get
                Return ResourceManager.GetString("UneSauvegardeDeLaBaseEstEnCoursLApplicationSeTerminera", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
