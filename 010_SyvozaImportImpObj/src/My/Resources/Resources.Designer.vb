Namespace My.Resources
    ''' <summary>Accès typé aux ressources de Syvoza.Import.ImpObj (Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Syvoza.Import.ImpObj.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Alert() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Alert", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
