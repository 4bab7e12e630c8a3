''' <summary>Panneau du tableau de bord de la fenêtre principale ; RefreshData relit ses données.</summary>
Public Class ucBasePanelControl
    Inherits UserControl

    Public Overridable Sub RefreshData()
        Refresh()
    End Sub
End Class
