Namespace My.Resources
    ''' <summary>Accès typé aux ressources de l'éditeur d'étiquettes (Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Syvoza.Etiq.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Syvoza_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Syvoza_32", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewEtiq_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewEtiq_32", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewFidel_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewFidel_32", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Splash() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Splash", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
