''' <summary>Saisie du format des lignes d'inventaire, avec un exemple de ligne.</summary>
Public Class ucFormatInventaire
    Inherits UserControl

    ''' <summary>
    ''' The text box is public to derived forms through Protected Friend, and each edit redraws the
    ''' sample below it.
    ''' </summary>
    Protected Friend WithEvents tbFormat As New TextBox With {.Name = "tbFormat", .Location = New Point(150, 4), .Size = New Size(140, 20)}
    Protected Friend lblExemple As New Label With {.Name = "lblExemple", .Location = New Point(150, 30), .Size = New Size(140, 16)}

    Public Sub New()
        Size = New Size(296, 50)
        Controls.AddRange(New Control() {New Label With {.Text = "Format d'inventaire ({0} code, {1} qté)", .Location = New Point(0, 7), .Size = New Size(148, 34)}, tbFormat, lblExemple})
    End Sub

    Public Sub Initialize(ByVal format As String)
        ' A null or empty format falls back to cFormatInventaire.DefaultFormat; setting Text
        ' raises TextChanged, which fills the sample label at once.
        tbFormat.Text = If(String.IsNullOrEmpty(format), cFormatInventaire.DefaultFormat, format)
    End Sub

    ''' <summary>Le format saisi ("" s'il n'est pas valide, ce qui rend le format par défaut).</summary>
    Public ReadOnly Property Data() As String
        Get
            ' Validity is whatever Sample decides: a format that makes cFormatInventaire throw
            ' FormatException yields "", never the bad text.
            Return If(Sample() Is Nothing, "", tbFormat.Text)
        End Get
    End Property

    Private Function Sample() As String
        Try
            Using f As New cFormatInventaire
                f.Initialize(tbFormat.Text)
                ' Formats a fixed sample code with a quantity of 5, showing exactly one line as
                ' the inventory will write it.
                Return f.FormatLine(1234567890123, 5)
            End Using
        Catch ex As FormatException
            ' Only FormatException is caught; any other error from cFormatInventaire propagates.
            Return Nothing
        End Try
    End Function

    Private Sub tbFormat_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbFormat.TextChanged
        lblExemple.Text = If(Sample(), "Format invalide")
    End Sub
End Class
