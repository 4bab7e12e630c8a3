Imports Syvoza.slBase

''' <summary>Choix du serveur et de la base ; OK les range dans gDBConfigMgr et dans dbconfig.xml.</summary>
Public Class frmDBMgr
    Private Sub frmDBMgr_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        tbServer.Text = If(gDBConfigMgr.server, "(local)")
        tbDatabase.Text = If(gDBConfigMgr.database, "Detail")
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        If tbServer.Text.Trim = "" OrElse tbDatabase.Text.Trim = "" Then
            SyvozaMessage.Show("Entrez le nom du serveur et celui de la base de données.", Me.Text)
            DialogResult = DialogResult.None
            Return
        End If
        gDBConfigMgr.server = tbServer.Text.Trim
        gDBConfigMgr.database = tbDatabase.Text.Trim
        gDBConfigMgr.SaveOptions()
    End Sub
End Class
