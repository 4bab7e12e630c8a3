Namespace My.Resources
    ''' <summary>Accès typé aux ressources de Syvoza.slBase (Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Syvoza.slBase.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Private Function Img(ByVal name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name, Culture), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property TxtOK() As String
            Get
                Return ResourceManager.GetString("TxtOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtAnnuler() As String
            Get
                Return ResourceManager.GetString("TxtAnnuler", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtOui() As String
            Get
                Return ResourceManager.GetString("TxtOui", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtNon() As String
            Get
                Return ResourceManager.GetString("TxtNon", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtInterrompre() As String
            Get
                Return ResourceManager.GetString("TxtInterrompre", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtReessayer() As String
            Get
                Return ResourceManager.GetString("TxtReessayer", Culture)
            End Get
        End Property

        Friend ReadOnly Property TxtIgnorer() As String
            Get
                Return ResourceManager.GetString("TxtIgnorer", Culture)
            End Get
        End Property

        Friend ReadOnly Property Syvoza_corners_16() As Global.System.Drawing.Bitmap
            Get
                Return Img("Syvoza_corners_16")
            End Get
        End Property

        Friend ReadOnly Property _error() As Global.System.Drawing.Bitmap
            Get
                Return Img("error")
            End Get
        End Property

        Friend ReadOnly Property Alert() As Global.System.Drawing.Bitmap
            Get
                Return Img("Alert")
            End Get
        End Property

        Friend ReadOnly Property Question() As Global.System.Drawing.Bitmap
            Get
                Return Img("Question")
            End Get
        End Property

        Friend ReadOnly Property Information() As Global.System.Drawing.Bitmap
            Get
                Return Img("Information")
            End Get
        End Property

        Friend ReadOnly Property Disconnect() As Global.System.Drawing.Bitmap
            Get
                Return Img("Disconnect")
            End Get
        End Property

        Friend ReadOnly Property connect() As Global.System.Drawing.Bitmap
            Get
                Return Img("connect")
            End Get
        End Property

        Friend ReadOnly Property Sync() As Global.System.Drawing.Bitmap
            Get
                Return Img("Sync")
            End Get
        End Property

        Friend ReadOnly Property exec() As Global.System.Drawing.Bitmap
            Get
                Return Img("exec")
            End Get
        End Property

        Friend ReadOnly Property db() As Global.System.Drawing.Bitmap
            Get
                Return Img("db")
            End Get
        End Property

        Friend ReadOnly Property card_machine() As Global.System.Drawing.Bitmap
            Get
                Return Img("card_machine")
            End Get
        End Property

        Friend ReadOnly Property Print() As Global.System.Drawing.Bitmap
            Get
                Return Img("Print")
            End Get
        End Property

        Friend ReadOnly Property Traitement() As Global.System.Drawing.Bitmap
            Get
                Return Img("Traitement")
            End Get
        End Property

        Friend ReadOnly Property MiscImg() As Global.System.Drawing.Bitmap
            Get
                Return Img("MiscImg")
            End Get
        End Property

        Friend ReadOnly Property slPortableDevice() As Global.System.Drawing.Bitmap
            Get
                Return Img("slPortableDevice")
            End Get
        End Property
    End Module
End Namespace
