Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Syvoza.Detail.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property about_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property about_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Article_Hors_Stock_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Article_Hors_Stock_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Atyp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Atyp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Atyp_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Atyp_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_BR_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_BR_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Int_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Int_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Int_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Int_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Avoir_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Avoir_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BaseBon_Atyp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BaseBon_Atyp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BaseBon_Atyp_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BaseBon_Atyp_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BC_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BC_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BC_CodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BC_CodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BC_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BC_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BC_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BC_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BCI_CodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BCI_CodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BCI_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BCI_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BCI_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BCI_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_BCI_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_BCI_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_CodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_CodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_CreaStock_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_CreaStock_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_CreaStockCB_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_CreaStockCB_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_Pointe_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_Pointe_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_SortieStock_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_SortieStock_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BI_SortieStockCB_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BI_SortieStockCB_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_Atyp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_Atyp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_BC_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_BC_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_BLI_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_BLI_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_CodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_CodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BL_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BL_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BR_Atyp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BR_Atyp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BR_CodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BR_CodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BR_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BR_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property BR_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BR_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonAdresse() As String
            Get
                Return ResourceManager.GetString("ButtonAdresse", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonAnniversaire() As String
            Get
                Return ResourceManager.GetString("ButtonAnniversaire", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonArticle() As String
            Get
                Return ResourceManager.GetString("ButtonArticle", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonArticles() As String
            Get
                Return ResourceManager.GetString("ButtonArticles", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCaisses() As String
            Get
                Return ResourceManager.GetString("ButtonCaisses", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCategorie() As String
            Get
                Return ResourceManager.GetString("ButtonCategorie", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonClients() As String
            Get
                Return ResourceManager.GetString("ButtonClients", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCode() As String
            Get
                Return ResourceManager.GetString("ButtonCode", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCommentaire() As String
            Get
                Return ResourceManager.GetString("ButtonCommentaire", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonContientDivers() As String
            Get
                Return ResourceManager.GetString("ButtonContientDivers", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCoul() As String
            Get
                Return ResourceManager.GetString("ButtonCoul", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCP() As String
            Get
                Return ResourceManager.GetString("ButtonCP", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonCreation() As String
            Get
                Return ResourceManager.GetString("ButtonCreation", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDate() As String
            Get
                Return ResourceManager.GetString("ButtonDate", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDebut() As String
            Get
                Return ResourceManager.GetString("ButtonDebut", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDejaValidee() As String
            Get
                Return ResourceManager.GetString("ButtonDejaValidee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDepot() As String
            Get
                Return ResourceManager.GetString("ButtonDepot", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDernierAchat() As String
            Get
                Return ResourceManager.GetString("ButtonDernierAchat", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDescription() As String
            Get
                Return ResourceManager.GetString("ButtonDescription", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonDuree() As String
            Get
                Return ResourceManager.GetString("ButtonDuree", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonEcart() As String
            Get
                Return ResourceManager.GetString("ButtonEcart", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonEmail() As String
            Get
                Return ResourceManager.GetString("ButtonEmail", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonEtiq() As String
            Get
                Return ResourceManager.GetString("ButtonEtiq", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonFiches() As String
            Get
                Return ResourceManager.GetString("ButtonFiches", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonFidelite() As String
            Get
                Return ResourceManager.GetString("ButtonFidelite", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonFin() As String
            Get
                Return ResourceManager.GetString("ButtonFin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonFournisseur() As String
            Get
                Return ResourceManager.GetString("ButtonFournisseur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonInternes() As String
            Get
                Return ResourceManager.GetString("ButtonInternes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonLong() As String
            Get
                Return ResourceManager.GetString("ButtonLong", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonMag() As String
            Get
                Return ResourceManager.GetString("ButtonMag", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonMagasin() As String
            Get
                Return ResourceManager.GetString("ButtonMagasin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonMobile() As String
            Get
                Return ResourceManager.GetString("ButtonMobile", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonModele() As String
            Get
                Return ResourceManager.GetString("ButtonModele", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonMontant() As String
            Get
                Return ResourceManager.GetString("ButtonMontant", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonNom() As String
            Get
                Return ResourceManager.GetString("ButtonNom", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonNonCloturee() As String
            Get
                Return ResourceManager.GetString("ButtonNonCloturee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonNum() As String
            Get
                Return ResourceManager.GetString("ButtonNum", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonOutils() As String
            Get
                Return ResourceManager.GetString("ButtonOutils", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonPassages() As String
            Get
                Return ResourceManager.GetString("ButtonPassages", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonPieces() As String
            Get
                Return ResourceManager.GetString("ButtonPieces", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonQuantite() As String
            Get
                Return ResourceManager.GetString("ButtonQuantite", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonSel() As String
            Get
                Return ResourceManager.GetString("ButtonSel", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonSousCategorie() As String
            Get
                Return ResourceManager.GetString("ButtonSousCategorie", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonStats() As String
            Get
                Return ResourceManager.GetString("ButtonStats", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonStock() As String
            Get
                Return ResourceManager.GetString("ButtonStock", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonStocks() As String
            Get
                Return ResourceManager.GetString("ButtonStocks", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonTail() As String
            Get
                Return ResourceManager.GetString("ButtonTail", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonTotal() As String
            Get
                Return ResourceManager.GetString("ButtonTotal", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonVendeur() As String
            Get
                Return ResourceManager.GetString("ButtonVendeur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonVendue() As String
            Get
                Return ResourceManager.GetString("ButtonVendue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ButtonVille() As String
            Get
                Return ResourceManager.GetString("ButtonVille", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CA_Obj_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CA_Obj_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_Rech_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_Rech_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_TB_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_TB_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_TB_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_TB_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Caisse_Vente_Diff_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Caisse_Vente_Diff_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseAcompte_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseAcompte_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseArtVendus_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseArtVendus_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseArtVendus_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseArtVendus_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseAvoir_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseAvoir_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseChequeDiff_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseChequeDiff_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseMergeVendeurs_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseMergeVendeurs_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseMergeVendeurs_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseMergeVendeurs_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseMulti_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseMulti_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property CaisseMulti_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CaisseMulti_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property categ_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("categ_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Central_transparent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Central_transparent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Cheque_Cadeau_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cheque_Cadeau_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Client_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Client_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property color_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("color_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ContactezVotreAdministrateurPourVerifiezLeStatusDeDalroNex() As String
            Get
                Return ResourceManager.GetString("ContactezVotreAdministrateurPourVerifiezLeStatusDeDalroNex", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Ech_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ech_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Ech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ErrorErreurDeSaisieLeDepartementDoitContenir12Ou5Chiffres() As String
            Get
                Return ResourceManager.GetString("ErrorErreurDeSaisieLeDepartementDoitContenir12Ou5Chiffres", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ErrorLeProgramme0TraceconfigExeNAPuEtreTrouve() As String
            Get
                Return ResourceManager.GetString("ErrorLeProgramme0TraceconfigExeNAPuEtreTrouve", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ErrorLeProgrammeEtiqExeNAPuEtreTrouveVerifiezVotreInstallation() As String
            Get
                Return ResourceManager.GetString("ErrorLeProgrammeEtiqExeNAPuEtreTrouveVerifiezVotreInstallation", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property ErrorUneErreurSEstProduiteDurantLaValidationDesStatistiques() As String
            Get
                Return ResourceManager.GetString("ErrorUneErreurSEstProduiteDurantLaValidationDesStatistiques", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Etiq_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Etiq_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqDef_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqDef_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqEdit_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqEdit_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqList_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqList_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqListDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqListDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqOpt_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqOpt_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqPrint_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqPrint_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EtiqPrintPrev_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EtiqPrintPrev_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property EvolCA_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EvolCA_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Atyp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Atyp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Base_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Base_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_BL_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_BL_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Int_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Int_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Int_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Int_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Mod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Mod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fact_Rech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fact_Rech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FactAvoirIntRech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FactAvoirIntRech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property fiche_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fiche_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Fidel_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fidel_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelDef_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelDef_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelEditor_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelEditor_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelNouvCartes_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelNouvCartes_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelNouvPrint_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelNouvPrint_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelNouvPrintPreview_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelNouvPrintPreview_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelPrintDelete_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelPrintDelete_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelPrintPreview_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelPrintPreview_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelPrintRech_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelPrintRech_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelRechEtend_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelRechEtend_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelRechEtend_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelRechEtend_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property FidelRechSimple_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FidelRechSimple_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property fourn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fourn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Green_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Green_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Green_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Green_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property help_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property help_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property History_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("History_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Iexplore_Syvoza_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Iexplore_Syvoza_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Image_Bas_Detail_droite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image_Bas_Detail_droite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Image_Bas_Detail_gauche() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image_Bas_Detail_gauche", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Invent_Compare_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invent_Compare_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Invent_Edit_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invent_Edit_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Invent_Prepare_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invent_Prepare_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Invent_Prepare_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invent_Prepare_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Invent_Saisie_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invent_Saisie_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property mail_loupe_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_loupe_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property mail_read_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_read_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property mail_syvoza_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_syvoza_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property mail_write_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_write_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property mail_write_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_write_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property model_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("model_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property obj_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obj_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property objRAZ_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("objRAZ_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Operations_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Operations_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Operations_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Operations_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Options_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Options_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Options_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Options_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Outils_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Outils_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property print_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property print_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property print_preview_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_preview_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property print_preview_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_preview_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property purge_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("purge_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property purge_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("purge_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property rename_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rename_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Retouche_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Retouche_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Syvoza_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Syvoza_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Syvoza_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Syvoza_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Syvoza_corners_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Syvoza_corners_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property SortieCaisse_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SortieCaisse_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatA_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatA_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatAHist_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatAHist_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatAHitP_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatAHitP_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatARepart_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatARepart_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatAV_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatAV_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Stats_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stats_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatV_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatV_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property statVA_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("statVA_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatVHist_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatVHist_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatVHitP_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatVHitP_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatVRemises_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatVRemises_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatVRepart_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatVRepart_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StatVService_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StatVService_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Stock_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stock_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockCodeBarre_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockCodeBarre_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockComClient_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockComClient_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockComDetail_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockComDetail_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockComFourn_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockComFourn_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockComRepart_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockComRepart_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockDetail_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockDetail_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockDetail_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockDetail_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockHistArt_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockHistArt_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockMod_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockMod_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockRepart_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockRepart_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockSeuil_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockSeuil_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockSeuilRAZ_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockSeuilRAZ_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property StockSeuilSaisie_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StockSeuilSaisie_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property SynthV_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SynthV_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property taille_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("taille_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property TaskBarSkinDetail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TaskBarSkinDetail", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property TeamViewer_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TeamViewer_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property TeamViewer_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TeamViewer_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleAssignementDePoste() As String
            Get
                Return ResourceManager.GetString("TitleAssignementDePoste", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleAttention() As String
            Get
                Return ResourceManager.GetString("TitleAttention", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleCartesDeFidelite() As String
            Get
                Return ResourceManager.GetString("TitleCartesDeFidelite", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleCommandeImpossible() As String
            Get
                Return ResourceManager.GetString("TitleCommandeImpossible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleDetailDesPointages() As String
            Get
                Return ResourceManager.GetString("TitleDetailDesPointages", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleEditeurDEtiquettes() As String
            Get
                Return ResourceManager.GetString("TitleEditeurDEtiquettes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleEffacementDeRaccourcis() As String
            Get
                Return ResourceManager.GetString("TitleEffacementDeRaccourcis", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleErreur() As String
            Get
                Return ResourceManager.GetString("TitleErreur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleErreurDAcces() As String
            Get
                Return ResourceManager.GetString("TitleErreurDAcces", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleErreurDeConfiguration() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeConfiguration", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleErreurDeSelection() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeSelection", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleErreurDeSynchro() As String
            Get
                Return ResourceManager.GetString("TitleErreurDeSynchro", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleListeDesArticlesVendus() As String
            Get
                Return ResourceManager.GetString("TitleListeDesArticlesVendus", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleMagasinExpediteur() As String
            Get
                Return ResourceManager.GetString("TitleMagasinExpediteur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleNonConnecteALaBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("TitleNonConnecteALaBaseDeDonnees", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleRecapitulatifDesPointages() As String
            Get
                Return ResourceManager.GetString("TitleRecapitulatifDesPointages", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleRetrocessionDeStocks() As String
            Get
                Return ResourceManager.GetString("TitleRetrocessionDeStocks", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleSauvegardeDeLaBase() As String
            Get
                Return ResourceManager.GetString("TitleSauvegardeDeLaBase", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleSyvozaDetail() As String
            Get
                Return ResourceManager.GetString("TitleSyvozaDetail", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleSyvozaDetailVersion0() As String
            Get
                Return ResourceManager.GetString("TitleSyvozaDetailVersion0", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleTableauDeBordDesCaisses01() As String
            Get
                Return ResourceManager.GetString("TitleTableauDeBordDesCaisses01", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleTraceDOperation() As String
            Get
                Return ResourceManager.GetString("TitleTraceDOperation", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TitleValidationDesStatistiques() As String
            Get
                Return ResourceManager.GetString("TitleValidationDesStatistiques", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAppuyezSurCancelPourModifierVosOptions() As String
            Get
                Return ResourceManager.GetString("TxtAppuyezSurCancelPourModifierVosOptions", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAppuyezSurOKPourContinuerLaRechercheSansTenirCompte() As String
            Get
                Return ResourceManager.GetString("TxtAppuyezSurOKPourContinuerLaRechercheSansTenirCompte", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAttentionIlNYAPasEuDeSauvegardeDeLaBaseDepuisLe0DdMM() As String
            Get
                Return ResourceManager.GetString("TxtAttentionIlNYAPasEuDeSauvegardeDeLaBaseDepuisLe0DdMM", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAttentionLaSauvegardeDeLaBaseSEffectueSurLeDisqueLocal() As String
            Get
                Return ResourceManager.GetString("TxtAttentionLaSauvegardeDeLaBaseSEffectueSurLeDisqueLocal", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAttentionProblemeDeVersionDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtAttentionProblemeDeVersionDeLaBase", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtATTENTIONVousAllezEffacerDesElementsDeLaBaseDeDonnees() As String
            Get
                Return ResourceManager.GetString("TxtATTENTIONVousAllezEffacerDesElementsDeLaBaseDeDonnees", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAucuneDonneeDisponible() As String
            Get
                Return ResourceManager.GetString("TxtAucuneDonneeDisponible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAucunNouveauPosteDeTravailNePeutEtreAssigne() As String
            Get
                Return ResourceManager.GetString("TxtAucunNouveauPosteDeTravailNePeutEtreAssigne", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAvecUnNumeroDeMobile() As String
            Get
                Return ResourceManager.GetString("TxtAvecUnNumeroDeMobile", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtAyantUnEmail() As String
            Get
                Return ResourceManager.GetString("TxtAyantUnEmail", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCADeLaJournee() As String
            Get
                Return ResourceManager.GetString("TxtCADeLaJournee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCADuMois() As String
            Get
                Return ResourceManager.GetString("TxtCADuMois", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCaisseCloturee() As String
            Get
                Return ResourceManager.GetString("TxtCaisseCloturee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCePosteDeTravailEstDejaAssigneAUneAutreMachine() As String
            Get
                Return ResourceManager.GetString("TxtCePosteDeTravailEstDejaAssigneAUneAutreMachine", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCePosteNAAccesAAucunMagasin() As String
            Get
                Return ResourceManager.GetString("TxtCePosteNAAccesAAucunMagasin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCeRaccourcisExisteDeja() As String
            Get
                Return ResourceManager.GetString("TxtCeRaccourcisExisteDeja", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtChargementDesOptions() As String
            Get
                Return ResourceManager.GetString("TxtChargementDesOptions", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtChiffreDAffaireDeLaJournee() As String
            Get
                Return ResourceManager.GetString("TxtChiffreDAffaireDeLaJournee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtChiffreDAffaireDuMoisStatsVentes() As String
            Get
                Return ResourceManager.GetString("TxtChiffreDAffaireDuMoisStatsVentes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtCodeInvalide() As String
            Get
                Return ResourceManager.GetString("TxtCodeInvalide", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtConfirmezLAttribution() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezLAttribution", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtConfirmezVousLaMiseA0DesSeuilsDeNiveau0PourLeSMagasin() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezVousLaMiseA0DesSeuilsDeNiveau0PourLeSMagasin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtConfirmezVousLEffacement() As String
            Get
                Return ResourceManager.GetString("TxtConfirmezVousLEffacement", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtContactezLAdministrateurPourQuIlModifieLeFiltrageDes() As String
            Get
                Return ResourceManager.GetString("TxtContactezLAdministrateurPourQuIlModifieLeFiltrageDes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtContactezLeCentralPourQuIlEffectueUneNotificationDe() As String
            Get
                Return ResourceManager.GetString("TxtContactezLeCentralPourQuIlEffectueUneNotificationDe", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtContactezVotreAdministrateurPourModifierLesOptionsDe() As String
            Get
                Return ResourceManager.GetString("TxtContactezVotreAdministrateurPourModifierLesOptionsDe", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtDepartement() As String
            Get
                Return ResourceManager.GetString("TxtDepartement", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtEntrezLeCodeBarre() As String
            Get
                Return ResourceManager.GetString("TxtEntrezLeCodeBarre", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtErreurDExecution01() As String
            Get
                Return ResourceManager.GetString("TxtErreurDExecution01", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtExportComptableDesCaissesClotureesEnCours() As String
            Get
                Return ResourceManager.GetString("TxtExportComptableDesCaissesClotureesEnCours", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtExporterEnPHL() As String
            Get
                Return ResourceManager.GetString("TxtExporterEnPHL", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatAnniversaireDu0Au1() As String
            Get
                Return ResourceManager.GetString("TxtFormatAnniversaireDu0Au1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatAProposDe0() As String
            Get
                Return ResourceManager.GetString("TxtFormatAProposDe0", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatBase() As String
            Get
                Return ResourceManager.GetString("TxtFormatBase", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCA2C() As String
            Get
                Return ResourceManager.GetString("TxtFormatCA2C", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCAEntre0Et1() As String
            Get
                Return ResourceManager.GetString("TxtFormatCAEntre0Et1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCaissesOntEteValidees() As String
            Get
                Return ResourceManager.GetString("TxtFormatCaissesOntEteValidees", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCaissesOntEteValidees02CaissesNOntPasEteValidees03() As String
            Get
                Return ResourceManager.GetString("TxtFormatCaissesOntEteValidees02CaissesNOntPasEteValidees03", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCartes() As String
            Get
                Return ResourceManager.GetString("TxtFormatCartes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCartesDeFidelitesOntEteAjouteesALaListeDImpressionDe() As String
            Get
                Return ResourceManager.GetString("TxtFormatCartesDeFidelitesOntEteAjouteesALaListeDImpressionDe", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatCObjectif1C() As String
            Get
                Return ResourceManager.GetString("TxtFormatCObjectif1C", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatConfirmezVousLEffacementDuRaccourcis0() As String
            Get
                Return ResourceManager.GetString("TxtFormatConfirmezVousLEffacementDuRaccourcis0", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatDateDeCreationDu0Au1() As String
            Get
                Return ResourceManager.GetString("TxtFormatDateDeCreationDu0Au1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatDeCodeInvalide() As String
            Get
                Return ResourceManager.GetString("TxtFormatDeCodeInvalide", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatDepartementEntre0Et1() As String
            Get
                Return ResourceManager.GetString("TxtFormatDepartementEntre0Et1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatDerniereVisiteDu0Au1() As String
            Get
                Return ResourceManager.GetString("TxtFormatDerniereVisiteDu0Au1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatDu0Au1() As String
            Get
                Return ResourceManager.GetString("TxtFormatDu0Au1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatEntreLe0EtLe1() As String
            Get
                Return ResourceManager.GetString("TxtFormatEntreLe0EtLe1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatFiltrageHoraireDe0A1() As String
            Get
                Return ResourceManager.GetString("TxtFormatFiltrageHoraireDe0A1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatH1Min() As String
            Get
                Return ResourceManager.GetString("TxtFormatH1Min", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatLeRepertoireDeStockageDesImages0EstIntrouvableVeuillez() As String
            Get
                Return ResourceManager.GetString("TxtFormatLeRepertoireDeStockageDesImages0EstIntrouvableVeuillez", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatMagasinsSontSelectionnes() As String
            Get
                Return ResourceManager.GetString("TxtFormatMagasinsSontSelectionnes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatPassagesEntre0Et1() As String
            Get
                Return ResourceManager.GetString("TxtFormatPassagesEntre0Et1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatServeur() As String
            Get
                Return ResourceManager.GetString("TxtFormatServeur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFormatVersion0() As String
            Get
                Return ResourceManager.GetString("TxtFormatVersion0", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtFournisseurs() As String
            Get
                Return ResourceManager.GetString("TxtFournisseurs", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtGestionDesPiecesClientsGestionCommerciale() As String
            Get
                Return ResourceManager.GetString("TxtGestionDesPiecesClientsGestionCommerciale", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtIlNYAuraAucunMoyenDeRecupererCesElementsUlterieurement() As String
            Get
                Return ResourceManager.GetString("TxtIlNYAuraAucunMoyenDeRecupererCesElementsUlterieurement", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtIntitule() As String
            Get
                Return ResourceManager.GetString("TxtIntitule", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLApplicationVaMaintenantSeTerminer() As String
            Get
                Return ResourceManager.GetString("TxtLApplicationVaMaintenantSeTerminer", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLaSynchronisationDesDonneesAEchoue() As String
            Get
                Return ResourceManager.GetString("TxtLaSynchronisationDesDonneesAEchoue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible() As String
            Get
                Return ResourceManager.GetString("TxtLaVersionDeLaBaseDeDonneesRisqueDeNePasEtreCompatible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLeFiltrageDesHeuresNEstUtilisableQueSiLaRecherchePorte() As String
            Get
                Return ResourceManager.GetString("TxtLeFiltrageDesHeuresNEstUtilisableQueSiLaRecherchePorte", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLExpediteurNePeutEtreUnDesMagasinsDestinatairesSelectionnes() As String
            Get
                Return ResourceManager.GetString("TxtLExpediteurNePeutEtreUnDesMagasinsDestinatairesSelectionnes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtLibelle() As String
            Get
                Return ResourceManager.GetString("TxtLibelle", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtMagasin() As String
            Get
                Return ResourceManager.GetString("TxtMagasin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtMiseEnPlaceDeLInterface() As String
            Get
                Return ResourceManager.GetString("TxtMiseEnPlaceDeLInterface", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtModeleDeLaSemaine() As String
            Get
                Return ResourceManager.GetString("TxtModeleDeLaSemaine", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtModeleDeLaSemaineStatsVentes() As String
            Get
                Return ResourceManager.GetString("TxtModeleDeLaSemaineStatsVentes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtModeleDuMois() As String
            Get
                Return ResourceManager.GetString("TxtModeleDuMois", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtModeleDuMoisStatsVentes() As String
            Get
                Return ResourceManager.GetString("TxtModeleDuMoisStatsVentes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtModeles() As String
            Get
                Return ResourceManager.GetString("TxtModeles", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtMontant() As String
            Get
                Return ResourceManager.GetString("TxtMontant", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNbrVentesDuJour() As String
            Get
                Return ResourceManager.GetString("TxtNbrVentesDuJour", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNiveau1() As String
            Get
                Return ResourceManager.GetString("TxtNiveau1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNiveau2() As String
            Get
                Return ResourceManager.GetString("TxtNiveau2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNiveau3() As String
            Get
                Return ResourceManager.GetString("TxtNiveau3", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNiveauARemettreAZero() As String
            Get
                Return ResourceManager.GetString("TxtNiveauARemettreAZero", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtNombreDeVentesDeLaJournee() As String
            Get
                Return ResourceManager.GetString("TxtNombreDeVentesDeLaJournee", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtPA() As String
            Get
                Return ResourceManager.GetString("TxtPA", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtPageDeDateDu0Au1() As String
            Get
                Return ResourceManager.GetString("TxtPageDeDateDu0Au1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtPlageDeDate() As String
            Get
                Return ResourceManager.GetString("TxtPlageDeDate", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtPV() As String
            Get
                Return ResourceManager.GetString("TxtPV", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtQuantite() As String
            Get
                Return ResourceManager.GetString("TxtQuantite", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtQuantites() As String
            Get
                Return ResourceManager.GetString("TxtQuantites", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtRedemarrezLApplicationPourQueLesModificationsSoient() As String
            Get
                Return ResourceManager.GetString("TxtRedemarrezLApplicationPourQueLesModificationsSoient", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtRepartitionDesStocksParFournisseur() As String
            Get
                Return ResourceManager.GetString("TxtRepartitionDesStocksParFournisseur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtRepartitionDesStocksParFournisseurs() As String
            Get
                Return ResourceManager.GetString("TxtRepartitionDesStocksParFournisseurs", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtSansEmail() As String
            Get
                Return ResourceManager.GetString("TxtSansEmail", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtSansNumeroDeMobile() As String
            Get
                Return ResourceManager.GetString("TxtSansNumeroDeMobile", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtSelectionnerLeRepertoireContenantLesImagesDesModeles() As String
            Get
                Return ResourceManager.GetString("TxtSelectionnerLeRepertoireContenantLesImagesDesModeles", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtSelectionnezUnAutrePoste() As String
            Get
                Return ResourceManager.GetString("TxtSelectionnezUnAutrePoste", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtSeulesLesLettresSontAccepteesEnTantQueRaccourcis() As String
            Get
                Return ResourceManager.GetString("TxtSeulesLesLettresSontAccepteesEnTantQueRaccourcis", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtStatistiquesDeVentesDuMoisParModele() As String
            Get
                Return ResourceManager.GetString("TxtStatistiquesDeVentesDuMoisParModele", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtTableauDeBordDesCaissesGraphe() As String
            Get
                Return ResourceManager.GetString("TxtTableauDeBordDesCaissesGraphe", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtTableauDeBordDesCaissesGrille() As String
            Get
                Return ResourceManager.GetString("TxtTableauDeBordDesCaissesGrille", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtTotalDesHoraires() As String
            Get
                Return ResourceManager.GetString("TxtTotalDesHoraires", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtUtilisezLApplicationDAdministrationSurLeServeurAfin() As String
            Get
                Return ResourceManager.GetString("TxtUtilisezLApplicationDAdministrationSurLeServeurAfin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtValidationDesStatistiquesEnCours() As String
            Get
                Return ResourceManager.GetString("TxtValidationDesStatistiquesEnCours", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVendeur() As String
            Get
                Return ResourceManager.GetString("TxtVendeur", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVendeurDeLaSemaine() As String
            Get
                Return ResourceManager.GetString("TxtVendeurDeLaSemaine", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVendeurDeLaSemaineStatsVentes() As String
            Get
                Return ResourceManager.GetString("TxtVendeurDeLaSemaineStatsVentes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVersionAttendue() As String
            Get
                Return ResourceManager.GetString("TxtVersionAttendue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVersionDeLaBase() As String
            Get
                Return ResourceManager.GetString("TxtVersionDeLaBase", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVousDevezConfigurerUnDepotDansSyvozaAdministration() As String
            Get
                Return ResourceManager.GetString("TxtVousDevezConfigurerUnDepotDansSyvozaAdministration", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string.
        '</summary>
        Friend ReadOnly Property TxtVousDevezEntrerUneLettreDeRaccourcis() As String
            Get
                Return ResourceManager.GetString("TxtVousDevezEntrerUneLettreDeRaccourcis", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
