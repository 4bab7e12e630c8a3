''' <summary>Fenêtre d'avis sans bordure au-dessus de la barre des tâches, dessinée sur une image de fond.</summary>
Public Class frmTaskbarNotifier
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        TopMost = True
    End Sub

    ''' <summary>Fond et taille de la fenêtre pris de l'image ; la couleur transparent est rendue transparente.</summary>
    Public Sub SetBackgroundBitmap(ByVal img As Image, ByVal transparent As Color)
        BackgroundImage = img
        TransparencyKey = transparent
        ClientSize = img.Size
        Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(wa.Right - Width, wa.Bottom - Height)
    End Sub
End Class
