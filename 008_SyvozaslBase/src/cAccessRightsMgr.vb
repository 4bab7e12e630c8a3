''' <summary>
''' Droits d'accès : quatre niveaux à mot de passe, du plus élevé (admin) au plus bas (formation),
''' chacun avec ses droits (UserAccess). Le niveau admin a tous les droits. Tant qu'aucun mot de
''' passe n'a été accepté, le niveau est None.
''' </summary>
Public Class cAccessRightsMgr
    Private ReadOnly passwords(AccessLevel.formation) As String
    Private ReadOnly rights(AccessLevel.formation) As Integer
    Private level As AccessLevel = AccessLevel.None

    ''' <summary>Appelé après chaque changement de niveau.</summary>
    Public Property LevelChangesCallback As LevelChanges

    ''' <summary>Libellés des droits, par valeur de UserAccess.</summary>
    Public Shared Sub GetAccessRightStrings(ByVal h As Hashtable)
        h(UserAccess.VisuMarges) = "Visualisation des marges"
        h(UserAccess.CreaArt) = "Création d'articles"
        h(UserAccess.BonSortieStock) = "Bons de sortie de stock"
        h(UserAccess.GestionCaisse) = "Gestion des caisses"
        h(UserAccess.GestionStats) = "Statistiques"
        h(UserAccess.Administration) = "Administration"
        h(UserAccess.EtiquettesOld) = "Etiquettes (ancien)"
        h(UserAccess.BonCreationStock) = "Bons de création de stock"
        h(UserAccess.VisuBonsOld) = "Visualisation des bons (ancien)"
        h(UserAccess.SortieStockInterne) = "Sorties de stock internes"
        h(UserAccess.VisuCaissesNonCloturees) = "Visualisation des caisses non clôturées"
        h(UserAccess.AnnulationVente) = "Annulation de ventes"
        h(UserAccess.ImpressionCaisse) = "Impression des caisses"
        h(UserAccess.ChangementOptions) = "Changement des options"
        h(UserAccess.CreationModele) = "Création de modèles"
        h(UserAccess.VentesDiff) = "Ventes différées"
        h(UserAccess.ModificationAjoutVente) = "Modification et ajout de ventes"
        h(UserAccess.VisuPAMMag) = "Visualisation du PAM magasin"
        h(UserAccess.Caisses) = "Accès aux caisses"
        h(UserAccess.ChangerCaisse) = "Changement de caisse"
        h(UserAccess.InfoCaisse) = "Informations de caisse"
        h(UserAccess.CreateBL) = "Création de bons de livraison"
        h(UserAccess.CreateBR) = "Création de bons de retour"
        h(UserAccess.Detail) = "Accès au détail"
        h(UserAccess.Read) = "Consultation des pièces"
        h(UserAccess.Write) = "Modification des pièces"
        h(UserAccess.acAnyAdmin) = "Administration des pointages"
        h(UserAccess.cUaRetrocession) = "Rétrocessions"
        h(UserAccess.uaSommaire) = "Sommaire des factures"
    End Sub

    ''' <summary>Tous les droits réunis (ceux du niveau admin).</summary>
    Public ReadOnly Property MaxRightsValue As Integer
        Get
            Dim h As New Hashtable
            GetAccessRightStrings(h)
            Dim v As Integer = 0
            For Each a As UserAccess In h.Keys
                v = v Or a
            Next
            Return v
        End Get
    End Property

    Public ReadOnly Property PassTable(ByVal l As AccessLevel) As String
        Get
            Return GetPassword(l)
        End Get
    End Property

    Public ReadOnly Property RightsTable(ByVal l As AccessLevel) As Integer
        Get
            If l = AccessLevel.admin Then Return MaxRightsValue
            Return rights(CInt(l))
        End Get
    End Property

    Public Function GetPassword(ByVal l As AccessLevel) As String
        Return If(passwords(CInt(l)), "")
    End Function

    Public Sub ChangePassword(ByVal l As AccessLevel, ByVal password As String)
        passwords(CInt(l)) = password
    End Sub

    Public Sub SetAccess(ByVal l As AccessLevel, ByVal a As UserAccess, ByVal allowed As Boolean)
        If allowed Then
            rights(CInt(l)) = rights(CInt(l)) Or a
        Else
            rights(CInt(l)) = rights(CInt(l)) And Not a
        End If
    End Sub

    Public Function GetLevel() As AccessLevel
        Return level
    End Function

    ''' <summary>Vrai si le niveau courant est l au moins (None est toujours atteint).</summary>
    Public Function HasLevel(ByVal l As AccessLevel) As Boolean
        If l = AccessLevel.None Then Return True
        Return level <> AccessLevel.None AndAlso level <= l
    End Function

    Public Function HasAccess(ByVal a As UserAccess) As Boolean
        Return HasAccess(level, a)
    End Function

    ''' <summary>Vrai si le niveau l a tous les droits de a.</summary>
    Public Function HasAccess(ByVal l As AccessLevel, ByVal a As UserAccess) As Boolean
        If a = UserAccess.Aucun Then Return True
        If l = AccessLevel.None Then Return False
        Return (RightsTable(l) And a) = a
    End Function

    ''' <summary>Passe au niveau dont c'est le mot de passe (la casse est ignorée).</summary>
    Public Function ChangeLevel(ByVal password As String) As Boolean
        Dim l As AccessLevel = FindLevel(password)
        If l = AccessLevel.None Then Return False
        SetLevel(l)
        Return True
    End Function

    ''' <summary>
    ''' Passe au niveau l. Descendre est libre ; pour monter, le mot de passe d'un niveau au moins
    ''' égal à l est demandé.
    ''' </summary>
    Public Function ChangeLevel(ByVal l As AccessLevel) As Boolean
        If HasLevel(l) Then
            SetLevel(l)
            Return True
        End If
        Dim found As AccessLevel = FindLevel(AskPassword())
        If found = AccessLevel.None OrElse found > l Then Return False
        SetLevel(found)
        Return True
    End Function

    ''' <summary>Demande un mot de passe et passe au niveau correspondant.</summary>
    Public Function ChangeLevel() As Boolean
        Return ChangeLevel(AskPassword())
    End Function

    Private Function FindLevel(ByVal password As String) As AccessLevel
        If String.IsNullOrEmpty(password) Then Return If(passwords.All(AddressOf String.IsNullOrEmpty), AccessLevel.admin, AccessLevel.None)
        For l As AccessLevel = AccessLevel.admin To AccessLevel.formation
            If String.Equals(passwords(CInt(l)), password, StringComparison.CurrentCultureIgnoreCase) Then Return l
        Next
        Return AccessLevel.None
    End Function

    Private Sub SetLevel(ByVal l As AccessLevel)
        level = l
        If LevelChangesCallback IsNot Nothing Then LevelChangesCallback.Invoke(l)
    End Sub

    Private Function AskPassword() As String
        Using dlg As New frmEnterName
            dlg.HideEntry = True
            dlg.SetDescription("Entrez le mot de passe du niveau d'accès requis")
            If dlg.ShowDialog("Changement de niveau d'accès") <> DialogResult.OK Then Return Nothing
            Return dlg.Result
        End Using
    End Function
End Class
