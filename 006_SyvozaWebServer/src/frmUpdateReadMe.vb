''' <summary>
''' Shows the update dialog modally after filling the version label from a resource format and
''' inserting the message, which must be RTF.
''' </summary>
Public Class frmUpdateReadMe

    Public Function ShowDialog(ByVal latestVersion As String, ByVal message As String) As DialogResult
        lblNewVersion.Text = String.Format(My.Resources.FormatingUneMiseAJourDeLApplicationSyvozaDetailEstDisponible, latestVersion)
        rtbMessage.SelectedRtf = message
        ShowDialog = MyBase.ShowDialog()
    End Function

End Class
