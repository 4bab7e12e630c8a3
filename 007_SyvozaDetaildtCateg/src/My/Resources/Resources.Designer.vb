Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Syvoza.Detail.dtCateg.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property categ_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("categ_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property client_base_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("client_base_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property color_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("color_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette catégorie est associée à 0 modele(s) et ne peut pas être effacée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteCategorieEstAssocieeA0ModeleSElleNePeutPasEtre() As String
            Get
                Return ResourceManager.GetString("ErrorCetteCategorieEstAssocieeA0ModeleSElleNePeutPasEtre", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : une categorie ayant le meme nom est deja dans  la liste
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteCategorieEstDejaDansLaListe() As String
            Get
                Return ResourceManager.GetString("ErrorCetteCategorieEstDejaDansLaListe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : une couleur ayant le meme nom est déjà associée à cette couleur
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteCouleurEstDejaDansLaListe() As String
            Get
                Return ResourceManager.GetString("ErrorCetteCouleurEstDejaDansLaListe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette couleur est associée à 0 article(s) et ne peut pas être effacée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteCouleurEstLieeA0Articles() As String
            Get
                Return ResourceManager.GetString("ErrorCetteCouleurEstLieeA0Articles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette couleur est associée à 0 gamme(s) et ne peut pas être effacée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteCouleurEstLieeA0Gammes() As String
            Get
                Return ResourceManager.GetString("ErrorCetteCouleurEstLieeA0Gammes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : cette taille est déjà associée à cette couleur
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteTailleEstDejaDansLaListe() As String
            Get
                Return ResourceManager.GetString("ErrorCetteTailleEstDejaDansLaListe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette taille est associée à 0 article(s) et ne peut pas être modifiée ou effacée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteTailleEstLieeA0Articles() As String
            Get
                Return ResourceManager.GetString("ErrorCetteTailleEstLieeA0Articles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette taille est associée à 0 grille(s) et ne peut pas être effacée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorCetteTailleEstLieeA0Grilles() As String
            Get
                Return ResourceManager.GetString("ErrorCetteTailleEstLieeA0Grilles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette taille est associée à 0 article(s) et ne peut pas être modifiée ou effacée de cette grille
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorFormatingArticlesUtilisentCetteTailleDansCetteGrille() As String
            Get
                Return ResourceManager.GetString("ErrorFormatingArticlesUtilisentCetteTailleDansCetteGrille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Impossible de mettre à jour
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorImpossibleDeMettreAJour() As String
            Get
                Return ResourceManager.GetString("ErrorImpossibleDeMettreAJour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : la couleur a été retirée de la gamme mais la gamme doit être validée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorLaCouleurAEteRetireeDeLaGammeMaisLaGammeDoitEtreValidee() As String
            Get
                Return ResourceManager.GetString("ErrorLaCouleurAEteRetireeDeLaGammeMaisLaGammeDoitEtreValidee", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette couleur est déjà dans la liste des couleurs de la gamme de couleurs courante
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorLaCouleurEstDansLaListeDesCouleursDeLaGammeCourante() As String
            Get
                Return ResourceManager.GetString("ErrorLaCouleurEstDansLaListeDesCouleursDeLaGammeCourante", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : La taille a été retirée de la grille de tailles mais la grille doit être validée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorLaTailleAEteRetireeDeLaGrilleMaisLaGrilleDoitEtreValidee() As String
            Get
                Return ResourceManager.GetString("ErrorLaTailleAEteRetireeDeLaGrilleMaisLaGrilleDoitEtreValidee", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : cette taille est déjà dans la liste des tailles de la grille de tailles courante
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorLaTailleEstDansLaListeDesTaillesDeLaGrilleCourante() As String
            Get
                Return ResourceManager.GetString("ErrorLaTailleEstDansLaListeDesTaillesDeLaGrilleCourante", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Cette opération est impossible
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorOperationImpossible() As String
            Get
                Return ResourceManager.GetString("ErrorOperationImpossible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorTxtSonEffacementEstImpossible() As String
            Get
                Return ResourceManager.GetString("ErrorTxtSonEffacementEstImpossible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Un des noms de la liste correspond déjà à un nom de client
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeClient() As String
            Get
                Return ResourceManager.GetString("ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Un des noms de la liste correspond déjà à un nom de magasin
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeMag() As String
            Get
                Return ResourceManager.GetString("ErrorUnDesNomsDeFournisseurCorrespondProbablementAUnNomDeMag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;ajout de la couleur dans la gamme
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLAjoutDeLaCouleurDansLaGamme() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLAjoutDeLaCouleurDansLaGamme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;ajout de la taille dans la grille
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLAjoutDeLaTailleDansLaGrille() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLAjoutDeLaTailleDansLaGrille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant la modificationde la taille
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLaModificationDeLaTaille() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLaModificationDeLaTaille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;effacement de la categorie
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLEffacementDeLaCategorie() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLEffacementDeLaCategorie", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;effacement de la couleur dans
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLEffacementDeLaCouleurDans() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLEffacementDeLaCouleurDans", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;effacement de la taille dans
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLEffacementDeLaTailleDans() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLEffacementDeLaTailleDans", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant l&apos;effacement des sous-categories
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLEffacementDesSousCategories() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLEffacementDesSousCategories", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant le stockage de la gamme
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLeStockageDeLaGamme() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLeStockageDeLaGamme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une erreur s&apos;est produite durant le stockage de la grille
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLeStockageDeLaGrille() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLeStockageDeLaGrille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une gamme doit avoir au moins une couleur associée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneGammeDoitAvoirAuMoinsUneCouleur() As String
            Get
                Return ResourceManager.GetString("ErrorUneGammeDoitAvoirAuMoinsUneCouleur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Une grille doit avoir au moins une taille associée
        '''.
        '''</summary>
        Friend ReadOnly Property ErrorUneGrilleDoitAvoirAuMoinsUneTaille() As String
            Get
                Return ResourceManager.GetString("ErrorUneGrilleDoitAvoirAuMoinsUneTaille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur : Vous devez créer au moins une grille de taille et une gamme de couleurs
        '''pour pouvoir valider cet onglet.
        '''</summary>
        Friend ReadOnly Property ErrorVousDevezCreerAuMoinsUneGrilleDeTailleEtUneGammeDeCouleurs() As String
            Get
                Return ResourceManager.GetString("ErrorVousDevezCreerAuMoinsUneGrilleDeTailleEtUneGammeDeCouleurs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fourn_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fourn_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property model_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("model_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property rename_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rename_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property taille_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("taille_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à VERSION DEMONSTRATION
        '''.
        '''</summary>
        Friend ReadOnly Property TitleDEMO() As String
            Get
                Return ResourceManager.GetString("TitleDEMO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Gestion des categories
        '''.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesCategories() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesCategories", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Gestion des clients
        '''.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesClients() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesClients", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Gestion des fournisseurs
        '''.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesFournisseurs() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesFournisseurs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Gestion des gammes de couleurs
        '''.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesGammes() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesGammes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Gestion des grilles de tailles
        '''.
        '''</summary>
        Friend ReadOnly Property TitleGestionDesGrilles() As String
            Get
                Return ResourceManager.GetString("TitleGestionDesGrilles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouvelle couleur
        '''.
        '''</summary>
        Friend ReadOnly Property TitleNouvelleCouleur() As String
            Get
                Return ResourceManager.GetString("TitleNouvelleCouleur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Ce nom existe déjà dans la liste !.
        '''</summary>
        Friend ReadOnly Property TxtCeNomExisteDejaDansLaListe() As String
            Get
                Return ResourceManager.GetString("TxtCeNomExisteDejaDansLaListe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Couleurs de
        '''.
        '''</summary>
        Friend ReadOnly Property TxtCouleursDe() As String
            Get
                Return ResourceManager.GetString("TxtCouleursDe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Liste des categories
        '''.
        '''</summary>
        Friend ReadOnly Property TxtListeDesCategories() As String
            Get
                Return ResourceManager.GetString("TxtListeDesCategories", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Liste des fournisseurs
        '''.
        '''</summary>
        Friend ReadOnly Property TxtListeDesFournisseurs() As String
            Get
                Return ResourceManager.GetString("TxtListeDesFournisseurs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Modification de gamme
        '''.
        '''</summary>
        Friend ReadOnly Property TxtModificationDeGamme() As String
            Get
                Return ResourceManager.GetString("TxtModificationDeGamme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Modification de grille
        '''.
        '''</summary>
        Friend ReadOnly Property TxtModificationDeGrille() As String
            Get
                Return ResourceManager.GetString("TxtModificationDeGrille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nom de l&apos;agent
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNomDeLAgent() As String
            Get
                Return ResourceManager.GetString("TxtNomDeLAgent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nom du client
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNomDuClient() As String
            Get
                Return ResourceManager.GetString("TxtNomDuClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nom du fournisseur
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNomDuFournisseur() As String
            Get
                Return ResourceManager.GetString("TxtNomDuFournisseur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nom du mode de règlement
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNomDuModeDeReglement() As String
            Get
                Return ResourceManager.GetString("TxtNomDuModeDeReglement", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nom du pays
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNomDuPays() As String
            Get
                Return ResourceManager.GetString("TxtNomDuPays", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouveau nom de couleur
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNouveauNomDeCouleur() As String
            Get
                Return ResourceManager.GetString("TxtNouveauNomDeCouleur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouveau nom de taille
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNouveauNomDeTaille() As String
            Get
                Return ResourceManager.GetString("TxtNouveauNomDeTaille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouvelle categorie
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNouvelleCategorie() As String
            Get
                Return ResourceManager.GetString("TxtNouvelleCategorie", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouvelle gamme
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNouvelleGamme() As String
            Get
                Return ResourceManager.GetString("TxtNouvelleGamme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Nouvelle grille
        '''.
        '''</summary>
        Friend ReadOnly Property TxtNouvelleGrille() As String
            Get
                Return ResourceManager.GetString("TxtNouvelleGrille", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Renommage du client
        '''.
        '''</summary>
        Friend ReadOnly Property TxtRenommageClient() As String
            Get
                Return ResourceManager.GetString("TxtRenommageClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Renommage de la categorie
        '''.
        '''</summary>
        Friend ReadOnly Property TxtRenommageDeCategorie() As String
            Get
                Return ResourceManager.GetString("TxtRenommageDeCategorie", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Renommage du fournisseur
        '''.
        '''</summary>
        Friend ReadOnly Property TxtRenommageFournisseur() As String
            Get
                Return ResourceManager.GetString("TxtRenommageFournisseur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Renommez le client
        '''.
        '''</summary>
        Friend ReadOnly Property TxtRenommezCeClient() As String
            Get
                Return ResourceManager.GetString("TxtRenommezCeClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Renommez le fournisseur
        '''.
        '''</summary>
        Friend ReadOnly Property TxtRenommezCeFournisseur() As String
            Get
                Return ResourceManager.GetString("TxtRenommezCeFournisseur", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sélectionnez l&apos;ordre de tri de l&apos;impression
        '''.
        '''</summary>
        Friend ReadOnly Property TxtSelectionnezLOrdreDeTriDeLImpression() As String
            Get
                Return ResourceManager.GetString("TxtSelectionnezLOrdreDeTriDeLImpression", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à  Tailles de
        '''.
        '''</summary>
        Friend ReadOnly Property TxtTaillesDe() As String
            Get
                Return ResourceManager.GetString("TxtTaillesDe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Un des noms de client correspond probablement à un nom de magasin. Ne confondez pas les clients et les destinations.
        ''' Exemple : vos magasins sont des clients mais pas vos fournisseurs.
        '''
        '''Toutefois, l&apos;application est prévue pour s&apos;utiliser aussi bien comme C
        '''RM, ERP ou administration des produits, les noms proposés ne sont donné qu&apos;à titre indicatif et ne sont pas obligatoires.
        '''.
        '''</summary>
        Friend ReadOnly Property TxtUnDesNomsDeClientCorrespondProbablementAUnNomDeMagasin() As String
            Get
                Return ResourceManager.GetString("TxtUnDesNomsDeClientCorrespondProbablementAUnNomDeMagasin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Votre application est en mode démonstration.
        ''' La base d&apos;exemple est active, seules 3 destinations, 3 accessoires et 6 modèles par catégorie 
        '''sont disponibles.
        '''
        '''Pour toute mise à jour vous devez désinstaller cette version démonstration et contacter l&apos;éditeur pour commander la version complète. .
        '''</summary>
        Friend ReadOnly Property TxtVotreApplicationEstEnModeDemo() As String
            Get
                Return ResourceManager.GetString("TxtVotreApplicationEstEnModeDemo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Voulez vous abandonner les modifications en cours ?.
        '''</summary>
        Friend ReadOnly Property TxtVoulezVousAbandonnerLesModificationsEnCours() As String
            Get
                Return ResourceManager.GetString("TxtVoulezVousAbandonnerLesModificationsEnCours", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Vous ne pouvez pas créer plus de 3 categories principales.
        '''</summary>
        Friend ReadOnly Property TxtVousNePouvezPasCreerPlusDe3Categories() As String
            Get
                Return ResourceManager.GetString("TxtVousNePouvezPasCreerPlusDe3Categories", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Vous ne pouvez pas créer plus de 3 fournisseurs.
        '''</summary>
        Friend ReadOnly Property TxtVousNePouvezPasCreerPlusDe3Fournisseurs() As String
            Get
                Return ResourceManager.GetString("TxtVousNePouvezPasCreerPlusDe3Fournisseurs", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
