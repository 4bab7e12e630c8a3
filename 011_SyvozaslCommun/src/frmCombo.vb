Imports C1.Win.C1List
Imports Syvoza.slBase

''' <summary>
''' Choix d'une ligne dans une liste (cbList) liée à une source de données ; base de frmMailSel.
''' </summary>
Public Class frmCombo
    Inherits frmBaseDlg

    Protected Friend lblText As New Label With {.Name = "lblText", .Location = New Point(8, 8), .Size = New Size(300, 20)}
    Protected Friend WithEvents cbList As New C1List With {.Name = "cbList", .Location = New Point(8, 32), .Size = New Size(300, 180)}
    Protected Friend WithEvents btOK As New Button With {.Name = "btOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(152, 220)}
    Protected Friend WithEvents btCancel As New Button With {.Name = "btCancel", .Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(233, 220)}

    Public Sub New()
        ClientSize = New Size(316, 252)
        Controls.AddRange(New Control() {lblText, cbList, btOK, btCancel})
        AcceptButton = btOK
        CancelButton = btCancel
    End Sub

    ''' <summary>Affiche la source (colonnes visibles : toutes) sous le texte ; la ligne choisie est SelectedIndex.</summary>
    Public Overloads Function ShowDialog(ByVal title As String, ByVal text As String, ByVal source As Object) As DialogResult
        Me.Text = title
        lblText.Text = text
        cbList.DataSource = source
        Return MyBase.ShowDialog()
    End Function

    Public ReadOnly Property SelectedIndex() As Integer
        Get
            Return cbList.SelectedIndex
        End Get
    End Property
End Class
