''' <summary>Affichage d'une image à l'échelle du contrôle.</summary>
Public Class ucImage
    Inherits UserControl

    ''' <summary>
    ''' Zoom fits the whole image inside the control while keeping its aspect ratio, so it may leave
    ''' margins instead of stretching.
    ''' </summary>
    Protected Friend pbImage As New PictureBox With {.Name = "pbImage", .Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(pbImage)
    End Sub

    Public Property Image() As Image
        Get
            Return pbImage.Image
        End Get
        Set(ByVal value As Image)
            pbImage.Image = value
        End Set
    End Property
End Class
