Namespace My.Resources
    ''' <summary>Accès typé aux ressources de Syvoza.slCommun (Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Syvoza.slCommun.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property
        Friend Property Culture() As Global.System.Globalization.CultureInfo
        Friend ReadOnly Property TxtPlageDeDate() As String
            Get
                Return ResourceManager.GetString("TxtPlageDeDate", Culture)
            End Get
        End Property
        Friend ReadOnly Property TxtLastDayOfYear() As String
            Get
                Return ResourceManager.GetString("TxtLastDayOfYear", Culture)
            End Get
        End Property
        Friend ReadOnly Property TxtDe() As String
            Get
                Return ResourceManager.GetString("TxtDe", Culture)
            End Get
        End Property
        Friend ReadOnly Property TxtFinDePeriode() As String
            Get
                Return ResourceManager.GetString("TxtFinDePeriode", Culture)
            End Get
        End Property
        Friend ReadOnly Property TxtFormatddMMM() As String
            Get
                Return ResourceManager.GetString("TxtFormatddMMM", Culture)
            End Get
        End Property
        Friend ReadOnly Property TxtLaDateDeFinEstAnterieureALaDateDeDebut() As String
            Get
                Return ResourceManager.GetString("TxtLaDateDeFinEstAnterieureALaDateDeDebut", Culture)
            End Get
        End Property
    End Module
End Namespace
