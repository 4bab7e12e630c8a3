Imports Syvoza.slBase

''' <summary>
''' La connexion du programme au serveur (gTxMgr). Entre StartTransaction et Commit/Rollback,
''' les commandes passées sur cx (cProcExec, SqlUtils) s'exécutent dans la transaction tx.
''' </summary>
Public Class cTxMgr
    Private Const SA_PWD As String = "<SA_PASSWORD>"
    Private tr As CBaseTrace = CBaseTrace.GetTracePtr()
    Private _cx As SqlConnection
    Private _tx As SqlTransaction

    Public ReadOnly Property cx() As SqlConnection
        Get
            Return _cx
        End Get
    End Property

    ''' <summary>La transaction en cours, Nothing hors transaction.</summary>
    Public ReadOnly Property tx() As SqlTransaction
        Get
            Return _tx
        End Get
    End Property

    Public ReadOnly Property isConnected() As Boolean
        Get
            Return _cx IsNot Nothing AndAlso _cx.State = ConnectionState.Open
        End Get
    End Property

    ''' <summary>Connexion sous le login SQL user, dont le mot de passe est tiré du nom.</summary>
    Public Function Login(ByVal user As String) As Boolean
        Return Connect(user, Syvoza.slC.Utils.ScrambleString(user))
    End Function

    Public Function LoginSa() As Boolean
        Return Connect("sa", SA_PWD)
    End Function

    Private Function Connect(ByVal user As String, ByVal pwd As String) As Boolean
        tr.TraceFunctionEntry()
        Disconnect()
        gDBConfigMgr.UserName = user
        gDBConfigMgr.password = pwd
        Try
            _cx = New SqlConnection(gDBConfigMgr.cxString)
            _cx.Open()
            Using c As New SqlCommand("SELECT USER_ID()", _cx)
                gDBConfigMgr.userId = CInt(c.ExecuteScalar())
            End Using
            Syvoza.slDataLibrary.DataClass.ConnectionString = gDBConfigMgr.cxString
        Catch ex As Exception
            tr.TraceMsg("Connexion impossible: " & ex.Message, TraceLevel.Error)
            Disconnect()
            tr.TraceFunctionExit(False)
            Return False
        End Try
        tr.TraceFunctionExit(True)
        Return True
    End Function

    Public Sub Disconnect()
        _tx = Nothing
        ' La connexion ne retourne pas au pool : le serveur a pu redémarrer avant la connexion suivante
        ' (création de la base), et le pool de Mono redonnerait une connexion morte.
        If _cx IsNot Nothing Then SqlConnection.ClearPool(_cx) : _cx.Dispose()
        _cx = Nothing
    End Sub

    Public Sub StartTransaction()
        _tx = _cx.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        _tx.Commit()
        _tx = Nothing
    End Sub

    ''' <summary>Sans effet hors transaction ou quand le serveur l'a déjà annulée.</summary>
    Public Sub RollbackTransaction()
        If _tx IsNot Nothing AndAlso _tx.Connection IsNot Nothing Then _tx.Rollback()
        _tx = Nothing
    End Sub
End Class
