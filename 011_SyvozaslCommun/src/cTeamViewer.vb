' Launches a remote-control executable kept one folder above the application's startup folder, and
' downloads it first when it is missing. StartTeamViewer asks the user before calling
' DownloadTeamViewer, then starts the program only if the file is present. InstallTeamViewerHost
' downloads and runs a separate host setup program. Both downloads build their address from
' Utils.TeamViewerDownloadURL plus the file name.
Imports System.Windows.Forms
Imports Syvoza.slBase

Public Class cTeamViewer
    ''' <summary>
    ''' The "\..\" segment places the file in the parent of the startup folder. StartTeamViewer and
    ''' DownloadTeamViewer both use this path.
    ''' </summary>
    Private Shared TeamViewerFileName As String = Application.StartupPath + "\..\TeamViewer.exe"

    Public Shared Sub StartTeamViewer()
        If Not My.Computer.FileSystem.FileExists(TeamViewerFileName) Then
            ' Answering No returns without launching anything.
            If SyvozaMessage.Show("L'application de contrôle à distance n'a pas encore été téléchargée sur votre ordinateur.", _
                                  "Voulez-vous l'installer ?", "Bureau à distance", _
                                  SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return
            End If
            If Not DownloadTeamViewer() Then
                Return
            End If
        End If
        ' Shell starts the program without waiting for it to exit.
        Call Shell(TeamViewerFileName, vbNormalFocus)
    End Sub

    Public Shared Function DownloadTeamViewer() As Boolean
        ' Passes no user name or password, shows the progress UI, uses a 10000 ms timeout and
        ' overwrites any existing file.
        My.Computer.Network.DownloadFile(Utils.TeamViewerDownloadURL() + "TeamViewer.exe", TeamViewerFileName, _
                                         "", "", True, 10000, True)
        ' Deletes an empty download so that FileExists returns False, and the next StartTeamViewer
        ' offers the download again.
        If My.Computer.FileSystem.GetFileInfo(TeamViewerFileName).Length = 0 Then
            My.Computer.FileSystem.DeleteFile(TeamViewerFileName)
        End If
        Return My.Computer.FileSystem.FileExists(TeamViewerFileName)
    End Function

    Public Shared Sub InstallTeamViewerHost()
        Dim fname As String = Application.StartupPath + "\..\TeamViewer_Host_Setup_fr.exe"
        My.Computer.Network.DownloadFile(Utils.TeamViewerDownloadURL() + "TeamViewer_Host_Setup_fr.exe", fname, _
                                         "", "", True, 10000, True)
        ' Runs the setup immediately after the download, with no size or existence check.
        Call Shell(fname, vbNormalFocus)
    End Sub
End Class
