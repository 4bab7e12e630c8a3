Imports C1.C1Zip
Imports Syvoza.slBase.Utils
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports System.IO

Public Class cUpdateMgr : Implements IDisposable

#Region "Private attributes"

    Private _currentVersion As String
    Private _reqVersion As String
    Private updateFileName As String = ""
    ' Full path of the file 
    Private destinationFileName As String = ""
    Private syvozaTransferMgr As cTransferMgr
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()
    Private _hasUpdate As Boolean
    Private disposed As Boolean
#End Region

#Region "Public interface"
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public ReadOnly Property IsBuildUpdate() As Boolean
        ' IsBuildUpdate() returns true if only the minor number has changed (the build number) 
        ' If the major or condidate number have changed we need to receive a new install program 
        ' built with wise.
        Get
            If GetMajorVersion(_currentVersion) <> GetMajorVersion(_reqVersion) Then
                Return False
            End If
            If GetMinorVersion(_currentVersion) <> GetMinorVersion(_reqVersion) Then
                Return False
            End If
            Return True
        End Get
    End Property
    ' There is an update if the database's current version is different from the version in the file AppVersion.txt
    Public ReadOnly Property HasUpdate() As Boolean
        Get
            Return _hasUpdate
        End Get
    End Property
#End Region

#Region "Private membres"

    ' Free any managed or unmanaged resources
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then

        End If
        Me.disposed = True
    End Sub


#End Region

#Region "Constructors"

    ' reqVersion is set if forced update. If a prgm tries to start with a version without update
    ' 1/ check if there is a buildOnly update (change uniquement les exe)
    ' 2/ check if there is a full update between current version (no build) and desired version
    Public Sub New(ByVal transferMgr As cTransferMgr, ByVal reqVersion As String)
        tr.TraceFunctionEntry(False)
        tr.TraceVar("SyvozaInfoUrl", Utils.SyvozaInfoURL(), TraceLevel.Verbose)
        syvozaTransferMgr = transferMgr

        Dim appVersion As String
        appVersion = String.Format("{0}.{1}.{2}", My.Application.Info.Version.Major, _
                                           My.Application.Info.Version.Minor, _
                                           My.Application.Info.Version.Build)

        tr.TraceVar("Detail2DownloadURL", Detail2DownloadURL(appVersion), TraceLevel.Verbose)
        If reqVersion Is Nothing Then
            Dim flag As Integer
            Using proc As New cProcExec("GetPosteVersionInfo", True)
                proc.AddParam("idPoste", MyPoste.PosteId)
                proc.AddParam("currentVersion", "", 10, ParameterDirection.Output)
                proc.AddParam("reqVersion", "", 10, ParameterDirection.Output)
                proc.AddParam("opt", 0, ParameterDirection.Output)
                proc.Exec()
                _currentVersion = proc.StrParamValue("currentVersion")
                _reqVersion = proc.StrParamValue("reqVersion")
                flag = proc.IntParamValue("opt")
                tr.TraceVar("_currentVersion", _currentVersion, TraceLevel.Verbose)
                tr.TraceVar("_reqVersion", _reqVersion, TraceLevel.Verbose)
            End Using
            If _currentVersion Is Nothing OrElse _currentVersion <> appVersion Then
                _currentVersion = appVersion
                Using proc As New cProcExec("SetPosteVersion", True)
                    proc.AddParam("idPoste", MyPoste.PosteId)
                    proc.AddParam("version", _currentVersion)
                    proc.Exec()
                End Using
            End If
            If _reqVersion Is Nothing Then
                _reqVersion = _currentVersion
                _hasUpdate = False
            Else
                If flag = 1 Then
                    _hasUpdate = True
                Else
                    _hasUpdate = CompareVersion(_reqVersion, _currentVersion) > 0
                End If
                tr.TraceVar("_hasUpdate", _hasUpdate, TraceLevel.Verbose)
            End If
            If _hasUpdate Then
                ' On vérifie s'il faut télécharger un petit fichier mise à jour ou le gros install
                ' [AppVersion].as3
                ' [MajorVersion].[MinorVerion].[BuildVersion][AppNameOrCdeName].zip
                ' [MajorVersion].[MinorVerion].[CondNumb][AppNameOrCdeName].exe
                If IsBuildUpdate Then
                    ' The new version is only a build - download the build zip file
                    If MyPoste.IsCaisse Then
                        updateFileName = "CaisseMinor.zip"
                    Else
                        updateFileName = "DetailMinor.zip"
                    End If
                Else
                    ' The new version include a major or a minor change - 
                    ' we only download the setup program 
                    If MyPoste.IsCaisse Then
                        updateFileName = "InstallCaisse.exe"
                    Else
                        updateFileName = "InstallDetail.exe"
                    End If
                End If
                destinationFileName = String.Format("{0}\{1}", slConnect.defs.ClientUpdateDirectory, updateFileName)
                tr.TraceVar("destinationFileName", destinationFileName, TraceLevel.Verbose)
            End If
        Else
            _currentVersion = appVersion
            _reqVersion = reqVersion
            If IsBuildUpdate Then
                If MyPoste.IsCaisse Then
                    updateFileName = "CaisseMinor.zip"
                Else
                    updateFileName = "DetailMinor.zip"
                End If
            ElseIf MyPoste.IsCaisse Then
                updateFileName = "InstallCaisse.exe"
            Else
                updateFileName = "InstallDetail.exe"
            End If
            destinationFileName = String.Format("{0}\{1}", slConnect.defs.ClientUpdateDirectory, updateFileName)
            tr.TraceVar("Force update. DestinationFileName", destinationFileName, TraceLevel.Verbose)
        End If
        tr.TraceFunctionExit()
    End Sub

    Public Function ProcessUpdate() As Boolean
        tr.TraceFunctionEntry(False)
        Try
            If IsBuildUpdate Then
                ' The new version is only a build - download the build zip file
                syvozaTransferMgr.StartUpdateTransfer(updateFileName)
                If syvozaTransferMgr.TransferFailed Then
                    tr.TraceMsg("Transfer failed", TraceLevel.Verbose)
                    DeleteUpdateDirectory()
                    Return ProcessWebUpdate()
                ElseIf syvozaTransferMgr.TransferCanceled Then
                    tr.TraceMsg("Transfer canceled", TraceLevel.Verbose)
                    Return False
                Else
                    BackupApp()
                    Return InstallUpdate()
                End If
            Else
                Return ProcessWebUpdate()
            End If
        Finally
            tr.TraceFunctionExit()
        End Try

    End Function
    ' InstallUpdate fonctionne uniquement pour le fichier build. Les fichiers install s'installent tous seuls.
    ' Ceci installe une mise à jour de build - format .zip
    Private Function InstallUpdate() As Boolean
        tr.TraceFunctionEntry(False)
        Try
            ' Lancer slUpdate qui va faire le travail et se vider lui-même.

            ' Cette partie du processus de mise à jour ne s'exécute que si le téléchargement de la source 
            ' s'est terminé avec succès. Dans ce cas le nom du fichier de la source existe et la source peut être
            ' décompressée dans le répertoire de cette application.

            If IsBuildUpdate Then
                ' mise à jour build - format zip
                ' 1. Extraire slUpdate.exe qui va faire toute la mise à jour
                ' 2. lancer slUpdate qui va faire toute la mise à jour puis se vider.
                Dim z As New C1ZipFile()
                Try
                    z.Open(destinationFileName)
                    Dim entryFile As C1ZipEntry = z.Entries("slUpdate.exe")
                    If entryFile Is Nothing Then
                        SyvozaMessage.Show("impossible de trouver slUpdate.exe dans le fichier de mise à jour.", _
                                            "Syvoza - mise à jour", SyvozaMessageBoxButtons.OK, _
                                            MessageBoxIcon.Error)
                        z.Close()
                        Return False
                    End If
                    z.Entries.Extract("slUpdate.exe", System.Windows.Forms.Application.StartupPath + "\slupdate.exe")
                    z.Close()
                    Call Shell("""" + Application.StartupPath + "\slupdate.exe"" """ + destinationFileName + """", vbNormalFocus)
                Catch ex As Exception
                    z.Close()
                    tr.TraceMsg("Erreur de mise à jour:" + ControlChars.NewLine + GetFullExceptionText(ex), TraceLevel.Verbose)
                    SyvozaMessage.Show("Erreur de mise à jour:", GetFullExceptionText(ex), _
                                       "Syvoza - mise à jour", SyvozaMessageBoxButtons.OK, _
                                       MessageBoxIcon.Error)
                    Return False
                End Try

                Application.Exit()
                Return True
            Else
                Return InstallWebUpdate()
            End If

        Finally
            tr.TraceFunctionExit()
        End Try

    End Function

    ' Ceci télécharge une mise à jour de service pack en direct depuis le site web - format .exe
    Public Function ProcessWebUpdate() As Boolean
        tr.TraceFunctionEntry(False)
        Try
            tr.TraceMsg("Download from web: " & Detail2DownloadURL(_reqVersion) & updateFileName, TraceLevel.Verbose)
            My.Computer.Network.DownloadFile(Detail2DownloadURL(_reqVersion) & updateFileName, _
                                             destinationFileName, _
                                             "", "", True, 10000, True)
            If My.Computer.FileSystem.FileExists(destinationFileName) Then
                BackupApp()
                Return InstallUpdate()
            End If
        Catch ex As Exception
            tr.TraceMsg("Erreur: " & GetFullExceptionText(ex), TraceLevel.Verbose)
            SyvozaMessage.Show("Le transfer de la mise à jour a échoué.", _
                               String.Format("Le fichier {0}{1} n'a pas pu être téléchargé.", _
                               Detail2DownloadURL(_reqVersion), updateFileName), ex.Message, _
                               "Erreur de transfer", _
                               SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteUpdateDirectory()
            Return False
        Finally
            tr.TraceFunctionExit()
        End Try
    End Function

    Private Function InstallWebUpdate() As Boolean
        tr.TraceFunctionEntry(False)

        ' On efface le répertoire Data de l'application du fait qu'il peut empêcher le REPACK de fonctionner
        Try
            My.Computer.FileSystem.DeleteDirectory(Application.StartupPath + "\Data", _
                FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\Data")
        Catch exc2 As Exception
            tr.TraceMsg("Erreur effacement " + Application.StartupPath + "\Data" + ControlChars.NewLine + exc2.Message, TraceLevel.Verbose)
        End Try

        SyvozaMessage.Show("La nouvelle version est prête pour l'installation.", "L'application va maintenant se terminer afin de lancer l'installation.", "Mise à jour", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Information)
        ' On lance l'installeur de MAJ 
        Call Shell(destinationFileName, vbNormalFocus)

        tr.TraceFunctionExit(True)
        Return True
    End Function


    Function DownloadedFilesExists() As Boolean
        Return File.Exists(destinationFileName)
    End Function

    ' This directory cannot be deleted immediately because the setup exe might not be terminated
    Shared Sub DeleteUpdateDirectory()
        Try
            My.Computer.FileSystem.DeleteDirectory(slConnect.defs.ClientUpdateDirectory, _
                FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory(slConnect.defs.ClientUpdateDirectory)
        Catch e As Exception
            ' Ignore the error indicating that the file is not there
        End Try
    End Sub

    ' A vérifier s'il y a un nouveau service pack. En manuel.
    ' Sauvegarde de l'application.
    ' Avant une mise à jour telle que le répertoire backup fait référence à la mise à jour précédente
    ' A chaque execution, on réécrase l'ancienne sauvegarde de l'application.

    Private Sub BackupApp()
        tr.TraceFunctionEntry(False)
        Using statusForm As New frmStatus

            statusForm.DisplayImage = frmStatus.StatusImageEnum.slPortableDevice
            statusForm.Show("Sauvegarde de la version courante en cours ...")
            Try
                If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\Backup") Then
                    My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\Backup")
                End If
                Dim itm As String
                For Each itm In My.Computer.FileSystem.GetFiles(Application.StartupPath, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                    My.Computer.FileSystem.CopyFile(itm, Application.StartupPath + "\Backup" + "\" + My.Computer.FileSystem.GetName(itm), True)
                Next
            Catch ex As Exception
                tr.TraceMsg("Erreur de sauvegarde: " & GetFullExceptionText(ex), TraceLevel.Verbose)
                SyvozaMessage.Show("Une erreur s'est produite durant la sauvegarde de l'application.", GetFullExceptionText(ex), "Mise à jour", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
            statusForm.Hide()
        End Using
        tr.TraceFunctionExit()
    End Sub

    ' GetMajorVersion returns the version until the first '.'
    Private Shared Function GetMajorVersion(ByVal version As String) As String
        Return slBase.Utils.SubstringBeforeFirst(version, ".")
    End Function

    ' GetMinorVersion returns the version between the first and the second '.'
    Private Shared Function GetMinorVersion(ByVal version As String) As String
        Dim s As String = slBase.Utils.SubstringAfterFirst(version, ".")
        Return slBase.Utils.SubstringBeforeFirst(s, ".")
    End Function

#End Region

End Class
