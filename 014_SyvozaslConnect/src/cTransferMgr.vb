Imports Syvoza.slBase

''' <summary>
''' Transferts avec le serveur de fichiers du site (http://serveur:3454/) : fichiers mis en file
''' par l'administration pour des postes ou des magasins, téléchargement des mises à jour, et relevé
''' périodique des messages non lus du poste.
''' </summary>
Public Class cTransferMgr
    Public Enum transferType
        stk
    End Enum

    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()
    Private ReadOnly baseUrl As String
    Private WithEvents messageTimer As New Timer With {.Interval = 60000}
    Private _transferFailed As Boolean
    Private _transferCanceled As Boolean

    ''' <summary>Nombre de messages non lus, relevé chaque minute jusqu'à StopMessageTimer.</summary>
    Public Event MessageChecked(ByVal unread As Integer)

    Public Sub New(ByVal serverName As String, ByVal imageDir As String)
        baseUrl = "http://" & serverName & ":3454/"
        messageTimer.Start()
    End Sub

    ''' <summary>Met un fichier en file pour un poste ou un magasin (-2 : tous les postes, -3 : tous les magasins).</summary>
    Public Shared Sub AddFile(ByVal idPoste As Integer, ByVal file As String)
        Exec("INSERT INTO FileTransfer (idPoste, fichier, type) VALUES (@id, @fichier, @type)", idPoste, transferType.stk, file)
    End Sub

    Public Shared Sub DeleteFileTransfer(ByVal id As Integer, ByVal type As transferType)
        Exec("DELETE FROM FileTransfer WHERE idPoste = @id AND type = @type", id, type, Nothing)
    End Sub

    Private Shared Sub Exec(ByVal sql As String, ByVal id As Integer, ByVal type As transferType, ByVal file As String)
        Using c As New SqlCommand(sql, gTxMgr.cx, gTxMgr.tx)
            c.Parameters.AddWithValue("@id", id)
            c.Parameters.AddWithValue("@type", CInt(type))
            If file IsNot Nothing Then c.Parameters.AddWithValue("@fichier", file)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Nombre de messages non lus adressés au poste (sur une connexion à part).</summary>
    Public Function CheckMessage() As Integer
        Using cx As New SqlConnection(gDBConfigMgr.cxString)
            cx.Open()
            Using c As New SqlCommand("SELECT COUNT(*) FROM Message WHERE idPosteDest = @idPoste AND lu = 0", cx)
                c.Parameters.AddWithValue("@idPoste", MyPoste.PosteId)
                Return CInt(c.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Sub messageTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles messageTimer.Tick
        Try
            RaiseEvent MessageChecked(CheckMessage())
        Catch ex As Exception
            tr.TraceMsg("Relevé des messages: " & ex.Message, TraceLevel.Warning)
        End Try
    End Sub

    Public Sub StopMessageTimer()
        messageTimer.Stop()
    End Sub

    ''' <summary>
    ''' Télécharge la mise à jour du dossier Updates du serveur dans ClientUpdateDirectory, sans fenêtre
    ''' de progression (celle de Mono, MyProgressDialog, lève une exception dans son constructeur).
    ''' </summary>
    Public Sub StartUpdateTransfer(ByVal fileName As String)
        Dim dest As String = IO.Path.Combine(ClientUpdateDirectory, fileName)
        _transferFailed = False
        _transferCanceled = False
        Try
            IO.Directory.CreateDirectory(ClientUpdateDirectory)
            My.Computer.Network.DownloadFile(baseUrl & "Updates/" & fileName, dest, "", "", False, 100000, True)
            _transferCanceled = Not IO.File.Exists(dest)
        Catch ex As Exception
            tr.TraceMsg("Transfert de " & fileName & ": " & ex.Message, TraceLevel.Error)
            _transferFailed = True
        End Try
    End Sub

    Public ReadOnly Property TransferFailed() As Boolean
        Get
            Return _transferFailed
        End Get
    End Property

    Public ReadOnly Property TransferCanceled() As Boolean
        Get
            Return _transferCanceled
        End Get
    End Property
End Class
