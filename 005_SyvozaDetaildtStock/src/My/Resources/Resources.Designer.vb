Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Syvoza.Detail.dtStock.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property StockHistArt_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StockHistArt_16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stock_Com_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Stock_Com_16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StockSeuil_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StockSeuil_16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StockSeuilSaisie_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StockSeuilSaisie_16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
