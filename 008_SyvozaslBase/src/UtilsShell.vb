Imports System.ComponentModel
Partial Public Module Utils
    ''' <summary>Ouvre dans le navigateur la page page du site.</summary>
    Public Sub OpenSyvozaWebpage(ByVal page As String)
        Process.Start("http://www.syvoza.example/" & page)
    End Sub

    ''' <summary>Ouvre un nouveau message à l'adresse addr dans le logiciel de messagerie.</summary>
    Public Sub SendEmail(ByVal addr As String)
        Process.Start("mailto:" & addr)
    End Sub

    ''' <summary>Faux quand le contrôle est ouvert par le concepteur de fenêtres.</summary>
    Public Function IsRuntimeMode(ByVal c As Control) As Boolean
        Return LicenseManager.UsageMode <> LicenseUsageMode.Designtime AndAlso (c.Site Is Nothing OrElse Not c.Site.DesignMode)
    End Function
End Module
