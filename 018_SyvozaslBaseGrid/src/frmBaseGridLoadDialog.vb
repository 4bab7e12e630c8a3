' LoadDialog : chargement de la fenêtre une fois la grille préparée (formes dérivées de dtBons2).
Partial Public Class frmBaseGrid
    Protected Overridable Sub LoadDialog()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not DesignMode Then LoadDialog()
    End Sub
End Class
