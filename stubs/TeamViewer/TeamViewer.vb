' Stand-in for TeamViewer.exe, the outside remote-control program that cTeamViewer downloads from the site's
' tools/ folder and starts: it only shows that it was started.
Module TeamViewer
    Sub Main()
        MessageBox.Show("Le programme de contrôle à distance (remplaçant) est démarré.", "TeamViewer")
    End Sub
End Module
