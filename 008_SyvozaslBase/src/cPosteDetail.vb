''' <summary>Réglages du poste de Détail (options de Détail), gardés dans les paramètres Syvoza\Detail2 de la machine.</summary>
Partial Public Class cPoste
    ''' <summary>
    ''' Reads the user's VB settings under Syvoza/Detail2 and returns the default, converted with
    ''' CStr, when the key is missing. Every getter parses this string back.
    ''' </summary>
    Private Shared Function Opt(ByVal key As String, ByVal def As Object) As String
        Return GetSetting("Syvoza", "Detail2", key, CStr(def))
    End Function
    ''' <summary>
    ''' Each setter persists at once. CStr writes Booleans as "True"/"False" and numbers in decimal,
    ''' which CBool and CInt read back.
    ''' </summary>
    Private Shared Sub SetOpt(ByVal key As String, ByVal value As Object)
        SaveSetting("Syvoza", "Detail2", key, CStr(value))
    End Sub
    ''' <summary>Poste distant (Poste.distant) : ses données sont synchronisées le premier lancement du jour.</summary>
    Public Property IsDistant As Boolean
    ''' <summary>
    ''' Defaults to an Images folder beside the executable, while nothing is saved.
    ''' </summary>
    Public Property ImageDirectory As String
        Get
            Return Opt("ImageDirectory", Application.StartupPath & "\Images")
        End Get
        Set(ByVal value As String)
            SetOpt("ImageDirectory", value)
        End Set
    End Property
    ''' <summary>Couleur de fond de la fenêtre principale (ARGB).</summary>
    Public Property MainWindowBackColor As Integer
        Get
            ' Opaque grey 70,70,70 has alpha 255, so its ARGB integer is negative: 0xFF464646
            ' becomes -12171706 as stored text.
            Return CInt(Opt("MainWindowBackColor", Color.FromArgb(70, 70, 70).ToArgb))
        End Get
        Set(ByVal value As Integer)
            SetOpt("MainWindowBackColor", value)
        End Set
    End Property
    Public Property GlobalVisualStyle As C1.Win.C1Ribbon.VisualStyle
        Get
            ' The visual style is stored as its integer value and cast back on read.
            Return CType(CInt(Opt("GlobalVisualStyle", CInt(C1.Win.C1Ribbon.VisualStyle.Office2007Blue))), C1.Win.C1Ribbon.VisualStyle)
        End Get
        Set(ByVal value As C1.Win.C1Ribbon.VisualStyle)
            SetOpt("GlobalVisualStyle", CInt(value))
        End Set
    End Property
    Public Property TypeFormatEtiqProduct As TypeFormatEtiq
        Get
            ' The unset default 0 is Roll.
            Return CType(CInt(Opt("TypeFormatEtiqProduct", 0)), TypeFormatEtiq)
        End Get
        Set(ByVal value As TypeFormatEtiq)
            SetOpt("TypeFormatEtiqProduct", CInt(value))
        End Set
    End Property
    ''' <summary>Critère proposé par défaut (id de critere).</summary>
    Public Property DefaultCrit As Integer
        Get
            ' 0 is returned when no default criterion has been saved.
            Return CInt(Opt("DefaultCrit", 0))
        End Get
        Set(ByVal value As Integer)
            SetOpt("DefaultCrit", value)
        End Set
    End Property
    Public Property EnterPReventeOnNewArt As Boolean
        Get
            ' The stored text must parse with CBool, as "True"/"False" or a number.
            Return CBool(Opt("EnterPReventeOnNewArt", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("EnterPReventeOnNewArt", value)
        End Set
    End Property
    Public Property ShowEAN As Boolean
        Get
            Return CBool(Opt("ShowEAN", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("ShowEAN", value)
        End Set
    End Property
    Public Property UsePreformatedPaper As Boolean
        Get
            Return CBool(Opt("UsePreformatedPaper", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("UsePreformatedPaper", value)
        End Set
    End Property
    Public Property HideFournOnPrint As Boolean
        Get
            Return CBool(Opt("HideFournOnPrint", False))
        End Get
        Set(ByVal value As Boolean)
            SetOpt("HideFournOnPrint", value)
        End Set
    End Property
    Public Property SMTPServer As String
        Get
            ' An empty string means no server has been set.
            Return Opt("SMTPServer", "")
        End Get
        Set(ByVal value As String)
            SetOpt("SMTPServer", value)
        End Set
    End Property
End Class

''' <summary>Format d'impression des étiquettes produit du poste.</summary>
Public Enum TypeFormatEtiq
    ''' <summary>
    ''' Roll is the only format and is what TypeFormatEtiqProduct returns when unset.
    ''' </summary>
    Roll = 0
End Enum
