''' <summary>
''' Collects a name, company and address in text fields and exposes each one as a read-only property
''' for the caller to read. Pressing F8 sets the dialog result to OK, which closes the modal form.
''' </summary>
Public Class frmFactSortieStock

    Public ReadOnly Property Nom() As String
        Get
            Return Me.tbNom.Text()
        End Get
    End Property

    Public ReadOnly Property Societe() As String
        Get
            Return Me.tbSociete.Text()
        End Get
    End Property

    Public ReadOnly Property Adresse() As String
        Get
            Return Me.tbAddresse.Text()
        End Get
    End Property

    Private Sub frmFactSortieStock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'raccourci F8 OK
        If (e.KeyCode = Keys.F8) Then _
            Me.DialogResult() = Windows.Forms.DialogResult.OK
    End Sub

End Class
