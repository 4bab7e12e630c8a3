Imports System.Data.SqlClient
Imports System.Threading
Imports C1.Win.C1Ribbon
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Fenêtre principale des programmes (Administration, Détail) : barre d'état (texte, connexion,
''' niveau d'accès, messages non lus, synchronisation), connexion du poste, mise à jour, messages
''' et synchronisation.
''' </summary>
Public Class frmMain
    Inherits frmBaseDlg

    Protected Friend WithEvents stBar As New C1StatusBar With {.Name = "stBar"}
    Protected Friend sbpText As New RibbonLabel With {.Name = "sbpText"}
    Protected Friend sbpConnection As New RibbonLabel With {.Name = "sbpConnection"}
    Protected Friend sbpLevel As New RibbonLabel With {.Name = "sbpLevel"}
    Protected Friend sbpMessage As New RibbonLabel With {.Name = "sbpMessage", .Visible = False}
    Protected Friend sbpImage As New RibbonLabel With {.Name = "sbpImage", .Text = "Synchronisation...", .Visible = False}
    Protected WithEvents myTransferMgr As cTransferMgr
    Protected Friend tbNotifier As New frmTaskbarNotifier
    Private syncThread As Thread

    Public Sub New()
        stBar.LeftPaneItems.Add(sbpText)
        For Each it As RibbonItem In New RibbonItem() {sbpImage, sbpMessage, sbpLevel, sbpConnection}
            stBar.RightPaneItems.Add(it)
        Next
        Controls.Add(stBar)
        KeepDialogPosition = True
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        slBase.defs.mainForm = Me
    End Sub

#Region "Surcharges"
    Protected Overridable Sub HideSplashScreen()
    End Sub

    ''' <summary>Ajoute au ruban les commandes des modules d'extension.</summary>
    Protected Overridable Sub LoadExtendedModules(ByVal r As C1Ribbon)
    End Sub

    ''' <summary>Après la lecture des messages : remet à jour le nombre de messages non lus.</summary>
    Protected Overridable Sub OpenMessages()
        If myTransferMgr IsNot Nothing Then SetStatusMessage(myTransferMgr.CheckMessage)
    End Sub

    ''' <summary>Travail de la synchronisation (sur un fil à part) ; doit finir par StopSync.</summary>
    Protected Overridable Sub SaveDBDataThread()
        StopSync()
    End Sub

    Protected Overridable Function ShowOptions() As DialogResult
        Return DialogResult.Cancel
    End Function
#End Region

    ''' <summary>Connexion à la base du poste posteId ; silent : pas de message en cas d'échec.</summary>
    Protected Function Connect(ByVal posteId As Integer, ByVal silent As Boolean) As Boolean
        gDBConfigMgr.LoadOptions()
        If Not gTxMgr.Login("Detail") Then
            If Not silent Then SyvozaMessage.Show("Connexion à la base de données impossible.", String.Format("Serveur {0}, base {1}", gDBConfigMgr.server, gDBConfigMgr.database), "Erreur de connexion", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Stop)
            DisplayConnectionStatus(False)
            Return False
        End If
        Using c As New SqlCommand("SELECT description, distant FROM Poste WHERE id = @id", gTxMgr.cx)
            c.Parameters.AddWithValue("@id", posteId)
            Using r As SqlDataReader = c.ExecuteReader()
                Dim found As Boolean = r.Read()
                If MyPoste Is Nothing Then MyPoste = New cPoste
                MyPoste.PosteId = posteId
                MyPoste.PosteName = If(found, CStr(r(0)), "")
                MyPoste.IsDistant = found AndAlso CBool(r(1))
            End Using
        End Using
        DisplayConnectionStatus(True)
        ' Poste pas encore choisi sur cette machine : la fenêtre d'options le demande (et l'attribution redémarre le programme).
        If posteId = 0 Then Return ShowOptions() = DialogResult.OK
        Return True
    End Function

    ''' <summary>Propose la mise à jour disponible ; True si elle est lancée (le programme doit s'arrêter).</summary>
    Protected Function CheckForUpdate() As Boolean
        Using u As New cUpdateMgr(myTransferMgr, Nothing)
            If Not u.HasUpdate Then Return False
            If SyvozaMessage.Show("Une nouvelle version de l'application est disponible.", "Voulez-vous l'installer maintenant ?", "Mise à jour", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return False
            Return u.ProcessUpdate()
        End Using
    End Function

    ''' <summary>Télécharge et installe depuis le site la version demandée pour le poste.</summary>
    Protected Sub ProcessWebUpdate()
        Using u As New cUpdateMgr(myTransferMgr, Nothing)
            If Not u.HasUpdate Then
                SyvozaMessage.Show("L'application est à jour.", "Mise à jour")
            ElseIf u.ProcessWebUpdate() Then
                Application.Exit()
            End If
        End Using
    End Sub

    Protected Sub DisplayStatusText(ByVal text As String)
        sbpText.Text = text
        sbpText.ToolTip = ""
    End Sub

    Protected Sub DisplayStatusText(ByVal title As String, ByVal text As String)
        sbpText.Text = title
        sbpText.ToolTip = text
    End Sub

    Protected Sub DisplayConnectionStatus(ByVal connected As Boolean)
        sbpConnection.Text = If(connected, "Connecté", "Non connecté")
    End Sub

    ''' <summary>Niveau d'accès affiché ; branché sur gAccessRights.LevelChangesCallback.</summary>
    Protected Sub LevelChangesHandler(ByVal level As AccessLevel)
        Dim names() As String = {"aucun", "administrateur", "modification", "création", "formation"}
        sbpLevel.Text = "Niveau : " & names(level)
    End Sub

    Protected Sub SetStatusMessage(ByVal unread As Integer)
        sbpMessage.Text = String.Format("{0} message(s) non lu(s)", unread)
        sbpMessage.Visible = unread > 0
    End Sub

    Private Sub myTransferMgr_MessageChecked(ByVal unread As Integer) Handles myTransferMgr.MessageChecked
        SetStatusMessage(unread)
    End Sub

    ''' <summary>Lance la synchronisation (SaveDBDataThread) sur un fil à part, si aucune n'est en cours.</summary>
    Protected Sub SyncData()
        If syncThread IsNot Nothing AndAlso syncThread.IsAlive Then Return
        sbpImage.Visible = True
        syncThread = New Thread(AddressOf SaveDBDataThread) With {.IsBackground = True}
        syncThread.Start()
    End Sub

    Protected Sub StopSync()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf StopSync))
        Else
            sbpImage.Visible = False
        End If
    End Sub

    ''' <summary>Magasins bloqués pour ce poste : ceux que sa vue (magView) ne montre pas.</summary>
    Protected Sub InitListMagBloques()
        Utils.listMagBloques.Clear()
        Using c As New SqlCommand("SELECT id FROM FournMag WHERE type = @type AND id NOT IN (SELECT idMag FROM magView WHERE idPoste = @idPoste)", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@type", CInt(DestType.Magasin))
            c.Parameters.AddWithValue("@idPoste", MyPoste.PosteId)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    Utils.listMagBloques.Add(r.GetInt32(0))
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Télécharge du serveur (dossier Images) les images mises en file pour ce poste ou pour tous les postes.</summary>
    Protected Sub StartImageFileTransfer()
        Dim files As New List(Of String)
        Using c As New SqlCommand("SELECT fichier FROM FileTransfer WHERE type = @type AND idPoste IN (@idPoste, -2)", gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@type", CInt(cTransferMgr.transferType.stk))
            c.Parameters.AddWithValue("@idPoste", MyPoste.PosteId)
            Using r As SqlDataReader = c.ExecuteReader()
                While r.Read()
                    files.Add(r.GetString(0))
                End While
            End Using
        End Using
        cTransferMgr.DeleteFileTransfer(MyPoste.PosteId, cTransferMgr.transferType.stk)
        Dim url As String = "http://" & gGlobalOptions.ServerName & ":3454/Images/", dir As String = Utils.ImageDirectory()
        Dim t As New Thread(Sub()
                                For Each f As String In files
                                    Try
                                        My.Computer.Network.DownloadFile(url & Uri.EscapeDataString(f), IO.Path.Combine(dir, f), "", "", False, 100000, True)
                                    Catch ex As Exception
                                        CBaseTrace.GetTracePtr().TraceMsg("Transfert de l'image " & f & ": " & ex.Message, TraceLevel.Error)
                                    End Try
                                Next
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Écrit un message à un autre poste.</summary>
    Public Shared Sub NewMessage()
        Using f As New frmMessageCreate
            f.ShowDialog()
        End Using
    End Sub
End Class
