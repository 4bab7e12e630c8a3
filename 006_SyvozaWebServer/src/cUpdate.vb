' Checks a web folder for a newer version, lets the user read its notes, downloads its installer
' in the background and starts it. CheckForUpdate must run first, since it sets latestVersion, on
' which UpdateFile and both download addresses depend. The caller then picks DownloadUpdate or
' StartUpdate from the status returned, and StartUpdate follows DownloadFinished. A finished
' download keeps its versioned name, so a later check goes straight to LaunchUpdate.
Imports System.ComponentModel
Imports System.IO
Imports System.Net

''' <summary>
''' Mise à jour de Syvoza Serveur depuis le site (defs.Detail2DownloadURL) : AppVersion.txt du dossier
''' de la version courante donne la dernière version, ReadMe.rtf de celle-ci ses notes et
''' InstallDetail.exe son installation, téléchargée dans StartupPath\Updates.
''' </summary>
Public Class cUpdate
    Public Enum CheckForUpdateStatus
        NoUpdateAvailable
        DownloadUpdate
        LaunchUpdate
        CheckForUpdateError
        UpdateCanceled
    End Enum

    Public Event DownloadFinished()
    Public Event DownloadError(ByVal msg As String)

    Private latestVersion As String
    Private WithEvents client As WebClient

    Private ReadOnly Property UpdateFile() As String
        Get
            ' For example, a latestVersion of "2.1.5" gives Updates\InstallDetail_2.1.5.exe under
            ' the startup folder.
            Return Path.Combine(Application.StartupPath, "Updates", "InstallDetail_" & latestVersion & ".exe")
        End Get
    End Property

    ''' <summary>Le détail d'une erreur est envoyé par DownloadError avant de rendre CheckForUpdateError.</summary>
    Public Function CheckForUpdate() As CheckForUpdateStatus
        Dim current As String = New AssemblyInfo().ShortVersion
        Dim v1 As Version = Nothing, v2 As Version = Nothing
        Dim readMe As String = ""
        Try
            Using wc As New WebClient()
                wc.Encoding = Text.Encoding.UTF8
                ' Trim drops a trailing newline or spaces so that Version.TryParse accepts the
                ' text.
                latestVersion = wc.DownloadString(Detail2DownloadURL(current) & "AppVersion.txt").Trim()
                If Not Version.TryParse(current, v1) Then Throw New FormatException(String.Format(My.Resources.TxtFormatFormatDeNumeroDeVersion1Invalide0ContactezSyvoza, current))
                If Not Version.TryParse(latestVersion, v2) Then Throw New FormatException(String.Format(My.Resources.TxtFormatFormatDeNumeroDeVersion2Invalide0ContactezSyvoza, latestVersion))
                ' Version compares each part as a number, so 1.10.0 is newer than 1.9.3. An equal
                ' or older remote version means no update.
                If v2.CompareTo(v1) <= 0 Then Return CheckForUpdateStatus.NoUpdateAvailable
                If File.Exists(UpdateFile) Then Return CheckForUpdateStatus.LaunchUpdate
                readMe = wc.DownloadString(Detail2DownloadURL(latestVersion) & "ReadMe.rtf")
            End Using
        Catch ex As Exception
            ' Network and format errors both end here, with the exception text placed after the
            ' fixed message.
            RaiseEvent DownloadError(My.Resources.ErrorImpossibleDeRecupererLeNumeroDeLaVersionATelecharger & vbCrLf & ex.Message)
            Return CheckForUpdateStatus.CheckForUpdateError
        End Try
        Using f As New frmUpdateReadMe()
            If f.ShowDialog(latestVersion, readMe) <> DialogResult.OK Then Return CheckForUpdateStatus.UpdateCanceled
        End Using
        Return CheckForUpdateStatus.DownloadUpdate
    End Function

    ''' <summary>Téléchargement asynchrone ; la fin est signalée par DownloadFinished ou DownloadError.</summary>
    Public Sub DownloadUpdate()
        My.Computer.FileSystem.CreateDirectory(Path.GetDirectoryName(UpdateFile))
        client = New WebClient()
        ' The file is written under a .tmp name and renamed only on success, so a partial file
        ' never passes the File.Exists test in CheckForUpdate.
        client.DownloadFileAsync(New Uri(Detail2DownloadURL(latestVersion) & "InstallDetail.exe"), UpdateFile & ".tmp")
    End Sub

    Private Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        client.Dispose()
        If e.Error IsNot Nothing Then
            RaiseEvent DownloadError(e.Error.Message)
        Else
            File.Move(UpdateFile & ".tmp", UpdateFile)
            RaiseEvent DownloadFinished()
        End If
    End Sub

    ''' <summary>Prévient l'utilisateur puis lance l'installation téléchargée.</summary>
    Public Sub StartUpdate()
        Using f As New frmUpdateMessage()
            f.ShowDialog()
        End Using
        ' The quotes keep a path with spaces as one command. Shell starts the installer without
        ' waiting for it.
        Shell("""" & UpdateFile & """", AppWinStyle.NormalFocus)
    End Sub
End Class
