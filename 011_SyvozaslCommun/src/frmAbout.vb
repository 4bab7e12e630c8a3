' Builds the dialog entirely in code and shows the running program's name and version. The two
' extra buttons just close the form with Retry or Ignore, and the caller chooses what to do from
' the returned DialogResult.
Imports Syvoza.slBase

''' <summary>
''' À propos : programme et version. Rend Retry pour chercher une mise à jour sur le site et Ignore
''' pour télécharger l'outil d'assistance à distance.
''' </summary>
Public Class frmAbout
    Inherits frmBaseDlg

    Protected Friend lblProduct As New Label With {.Name = "lblProduct", .Location = New Point(8, 8), .Size = New Size(320, 20), .Font = New Font("Arial", 11, FontStyle.Bold)}
    Protected Friend lblVersion As New Label With {.Name = "lblVersion", .Location = New Point(8, 32), .Size = New Size(320, 20)}
    Protected Friend btUpdate As New Button With {.Name = "btUpdate", .Text = "Mise à jour", .DialogResult = DialogResult.Retry, .Location = New Point(8, 64), .Size = New Size(100, 23)}
    Protected Friend btRemote As New Button With {.Name = "btRemote", .Text = "Assistance", .DialogResult = DialogResult.Ignore, .Location = New Point(114, 64), .Size = New Size(100, 23)}
    Protected Friend btOK As New Button With {.Name = "btOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(253, 64)}

    Public Sub New()
        Text = "A propos"
        ClientSize = New Size(336, 96)
        Controls.AddRange(New Control() {lblProduct, lblVersion, btUpdate, btRemote, btOK})
        AcceptButton = btOK
        ' GetEntryAssembly can be Nothing (for example when hosted by unmanaged code or a
        ' designer). This library's own assembly is then used.
        Dim a As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(frmAbout).Assembly)
        Dim v As Version = a.GetName().Version
        lblProduct.Text = a.GetName().Name
        lblVersion.Text = String.Format("Version {0}.{1}.{2}", v.Major, v.Minor, v.Build)
    End Sub
End Class
