Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Fonctions communes aux programmes : adresses du site, versions, droits, TVA, imprimantes.
''' </summary>
Public Module Utils
    ''' <summary>Site de mise à jour : la variable d'environnement DETAIL2DOWNLOADURL, comme pour Syvoza Serveur (006), sinon l'adresse du site.</summary>
    Private Function SiteURL() As String
        Dim site As String = Environment.GetEnvironmentVariable("DETAIL2DOWNLOADURL")
        Return If(String.IsNullOrEmpty(site), "http://www.syvoza.example/detail2/", site.TrimEnd("/"c) & "/")
    End Function

    Public Function SyvozaInfoURL() As String
        Return SiteURL & "info/"
    End Function

    Public Function TeamViewerDownloadURL() As String
        Return SiteURL & "tools/"
    End Function

    ''' <summary>Dossier du site où se trouvent les fichiers d'installation de la version ver.</summary>
    Public Function Detail2DownloadURL(ByVal ver As String) As String
        Return String.Format("{0}{1}/", SiteURL, ver)
    End Function

    ''' <summary>Compare deux versions "a.b.c" nombre par nombre : &gt; 0 si v1 est la plus récente.</summary>
    Public Function CompareVersion(ByVal v1 As String, ByVal v2 As String) As Integer
        Dim a() As String = If(v1, "").Split("."c), b() As String = If(v2, "").Split("."c)
        For i As Integer = 0 To Math.Max(a.Length, b.Length) - 1
            Dim x As Integer = If(i < a.Length AndAlso IsNumeric(a(i)), CInt(a(i)), 0)
            Dim y As Integer = If(i < b.Length AndAlso IsNumeric(b(i)), CInt(b(i)), 0)
            If x <> y Then Return Math.Sign(x - y)
        Next
        Return 0
    End Function

    ''' <summary>Vrai si la licence enregistrée par l'Administration (options "AdminConfig") est la licence de démonstration.</summary>
    Public Function IsDemoMode() As Boolean
        Dim o As Object = slConfigMgr.ConfigurationManager.Read("AdminConfig")
        Return o IsNot Nothing AndAlso CStr(o.licenseString) = "DEMO"
    End Function

    ''' <summary>Dossier des images des modèles du poste (réglage "ImageDirectory" de la base, comme pour l'Administration).</summary>
    Public Function ImageDirectory() As String
        Return GetSetting("Syvoza", "DB" & gDBConfigMgr.database, "ImageDirectory", Application.StartupPath & "\Images")
    End Function

    ''' <summary>Logo du magasin (logo.png, .jpg, .bmp ou .gif du dossier des images), Nothing s'il n'y en a pas.</summary>
    Public Function GetLogoImage() As Image
        For Each ext As String In {".png", ".jpg", ".bmp", ".gif"}
            Dim f As String = IO.Path.Combine(ImageDirectory(), "logo" & ext)
            If IO.File.Exists(f) Then Return New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(f)))
        Next
        Return Nothing
    End Function

    ''' <summary>Note dans la trace le runtime .NET (ou Mono) qui fait tourner le programme.</summary>
    Public Sub DetectFramework()
        Dim mono As Type = Type.GetType("Mono.Runtime")
        Dim desc As String = If(mono Is Nothing, ".NET Framework", CStr(mono.GetMethod("GetDisplayName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)))
        CBaseTrace.GetTracePtr().TraceMsg(String.Format("Framework : {0} (CLR {1})", desc, Environment.Version), TraceLevel.Info)
    End Sub

    ' Magasins absents de la vue du poste (magView), lus par frmMain.InitListMagBloques.
    Friend listMagBloques As New List(Of Integer)

    ''' <summary>Faux, après un message, si le magasin idMag est bloqué pour ce poste.</summary>
    Public Function CanCreateCommandeInterne(ByVal idMag As Integer) As Boolean
        If Not listMagBloques.Contains(idMag) Then Return True
        Using c As New SqlCommand("SELECT raison_sociale FROM FournMag WHERE id = @id", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", idMag)
            SyvozaMessage.Show(String.Format("Le magasin « {0} » n'est pas accessible depuis ce poste.", c.ExecuteScalar()), "Impossible de créer une commande interne vers ce magasin.", "Commande interne")
        End Using
        Return False
    End Function

    Public Function HasPrinterInstalled() As Boolean
        Try
            Return PrinterSettings.InstalledPrinters.Count > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Le niveau courant peut-il voir les prix d'achat et les marges.</summary>
    Public Function CanViewPA() As Boolean
        Return gAccessRights.HasAccess(UserAccess.VisuMarges)
    End Function

    ''' <summary>Numéro de version de la base (table Version, ligne "Database").</summary>
    Public Function DBVersion() As Integer
        Return CInt(Val(SqlUtils.GetStringFromBase("SELECT valeur FROM Version WHERE nom = 'Database'")))
    End Function

    ''' <summary>Charge les mots de passe et droits des niveaux depuis la table Access.</summary>
    Public Sub LoadAccessRights()
        If Not gTxMgr.isConnected Then Exit Sub
        Using c As New SqlCommand("SELECT level, password, rights FROM Access", gTxMgr.cx, gTxMgr.tx)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    Dim l As AccessLevel = CType(r.GetInt32(0), AccessLevel)
                    If l < AccessLevel.admin OrElse l > AccessLevel.formation Then Continue While
                    gAccessRights.ChangePassword(l, If(r.IsDBNull(1), "", r.GetString(1)))
                    For Each a As UserAccess In [Enum].GetValues(GetType(UserAccess))
                        If a <> UserAccess.Aucun Then gAccessRights.SetAccess(l, a, (r.GetInt32(2) And a) = a)
                    Next
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Remplit TVATable avec les taux de la table TVA (en fraction), valeurs à 0, dans l'ordre où les Préférences d'Admin les gardent.</summary>
    Public Sub InitHashTVA()
        TVATable.Clear()
        Using c As New SqlCommand("SELECT TVA FROM TVA ORDER BY id", gTxMgr.cx, gTxMgr.tx)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    TVATable(CDbl(r(0)) / 100) = 0.0
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Saisie d'un nombre décimal ; False si annulé ou invalide.</summary>
    Public Function EnterDecimalNumber(ByVal prompt As String, ByRef v As Double) As Boolean
        Using f As New frmEnterNumber
            f.Result = v
            If f.ShowDialog(prompt, C1.Win.C1Input.FormatTypeEnum.GeneralNumber) <> DialogResult.OK Then Return False
            v = f.Result
            Return True
        End Using
    End Function

    ''' <summary>Saisie d'un pourcentage, rendu en fraction (12 % → 0,12).</summary>
    Public Function EnterPercent(ByVal prompt As String, ByRef v As Double) As Boolean
        Dim p As Double = v * 100
        If Not EnterDecimalNumber(prompt, p) Then Return False
        v = p / 100
        Return True
    End Function

    Public Function EnterInteger(ByVal prompt As String, ByRef v As Integer) As Boolean
        Using f As New frmEnterNumber
            f.Result = v
            If f.ShowDialog(prompt, C1.Win.C1Input.FormatTypeEnum.Numeric0) <> DialogResult.OK Then Return False
            v = CInt(f.Result)
            Return True
        End Using
    End Function
    ''' <summary>Onglets au style visuel du programme (même nom de style, sinon personnalisé).</summary>
    Public Sub SetTabVisualStyle(ByVal t As C1.Win.C1Command.C1DockingTab)
        Dim v As C1.Win.C1Command.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        [Enum].TryParse(gVisualStyle.ToString(), v)
        t.VisualStyle = v
    End Sub

    ''' <summary>Couleurs de la grille accordées au fond des fenêtres du programme.</summary>
    Public Sub SetGridVisualStyle(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim back As Color = slBase.Utils.GetBackColor()
        g.Styles.Fixed.BackColor = back
        g.Styles.EmptyArea.BackColor = back
        g.Styles.Alternate.BackColor = Color.FromArgb(245, 245, 250)
    End Sub

    ''' <summary>Colonnes à leur largeur de contenu ; la colonne col prend la place qui reste.</summary>
    Public Sub AdjustGridOnCol(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As Integer)
        g.AutoSizeCols()
        Dim used As Integer = 0
        For c As Integer = 0 To g.Cols.Count - 1
            If g.Cols(c).Visible Then used += g.Cols(c).Width
        Next
        Dim extra As Integer = g.ClientSize.Width - used - SystemInformation.VerticalScrollBarWidth
        If extra > 0 Then g.Cols(col).Width += extra
    End Sub

    ''' <summary>Saisie d'un nom absent de dv (trié sur sa colonne de nom) ; Nothing si abandon.</summary>
    Public Function GetInputCheck(ByVal prompt As String, ByVal maxLen As Integer, ByVal dv As C1.Data.C1DataView, Optional ByVal init As String = "") As String
        Dim s As String = init
        Do
            s = slBase.Utils.GetInput(prompt, maxLen, s)
            If s Is Nothing Then Return Nothing
            If dv.Find(s) < 0 Then Return s
            SyvozaMessage.Show(String.Format("Le nom « {0} » existe déjà.", s), "Erreur de saisie")
        Loop
    End Function

    ''' <summary>Période de l'utilisateur à l'heure près (lue par les vues comme celle de ucDateRange.Store).</summary>
    Public Sub SaveTimeFilter(ByVal fromD As Date, ByVal toD As Date)
        Using ps As New cProcExec("SetDateFilter")
            ps.AddParam("uid", gDBConfigMgr.userId)
            ps.AddParam("fromD", fromD)
            ps.AddParam("toD", toD)
            ps.Exec()
        End Using
        gLastStartDate = fromD.Date
        gLastEndDate = toD.Date
        gTimeFilterStored = True
    End Sub

    ''' <summary>Numéro suivant du compteur de bons t du magasin idSrc (table NumBons).</summary>
    Public Function CalculateNumBon(ByVal t As TypeNumerotationBon, ByVal idSrc As Integer) As Integer
        Using p As New cProcExec("CalculateNumBon")
            p.AddParam("type", CInt(t))
            p.AddParam("idSrc", idSrc)
            p.AddParam("numero", 0, ParameterDirection.Output)
            p.Exec()
            Return p.IntParamValue("numero")
        End Using
    End Function
End Module
