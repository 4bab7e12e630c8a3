''' <summary>Visionneuse des images des modèles, prises dans le dossier des images du poste.</summary>
Public Class cModelImageViewer
    Public ReadOnly ImageDirectory As String = slCommun.Utils.ImageDirectory()
End Class
