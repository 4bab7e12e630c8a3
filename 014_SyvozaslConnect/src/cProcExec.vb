''' <summary>
''' Exécution d'une procédure stockée par son nom, paramètres nommés sans "@" (casse indifférente),
''' types tirés des valeurs passées. Sur la connexion du programme (dans sa transaction en cours),
''' ou, avec separate = True, sur une connexion à part, hors transaction.
''' </summary>
Public Class cProcExec
    Implements IDisposable

    ''' <summary>
    ''' The command gets its connection only in Prepare, so parameters can be added and changed
    ''' before execution.
    ''' </summary>
    Private ReadOnly cmd As SqlCommand
    ''' <summary>
    ''' Set only for separate execution; Nothing means the shared gTxMgr connection and transaction
    ''' are used.
    ''' </summary>
    Private ReadOnly ownCx As SqlConnection

    Public Sub New(ByVal procName As String)
        Me.New(procName, False)
    End Sub

    Public Sub New(ByVal procName As String, ByVal separate As Boolean)
        cmd = New SqlCommand(procName)
        cmd.CommandType = CommandType.StoredProcedure
        If separate Then
            ownCx = New SqlConnection(gDBConfigMgr.cxString)
            ' The separate connection is opened here and stays open until Dispose.
            ownCx.Open()
        End If
    End Sub

    Public Property CommandTimeout() As Integer
        Get
            Return cmd.CommandTimeout
        End Get
        Set(ByVal value As Integer)
            cmd.CommandTimeout = value
        End Set
    End Property

    ''' <summary>Délai d'exécution en secondes, 0 = sans limite.</summary>
    Public Sub SetExecutionTimeout(ByVal seconds As Integer)
        cmd.CommandTimeout = seconds
    End Sub

    Public Sub AddParam(ByVal name As String, ByVal value As Object)
        AddParam(name, value, 0, ParameterDirection.Input)
    End Sub

    Public Sub AddParam(ByVal name As String, ByVal value As Object, ByVal direction As ParameterDirection)
        AddParam(name, value, 0, direction)
    End Sub

    Public Sub AddParam(ByVal name As String, ByVal value As Object, ByVal size As Integer, ByVal direction As ParameterDirection)
        ' The "@" prefix is added here, and Nothing is sent as DBNull.Value.
        Dim p As New SqlParameter("@" & name, If(value, DBNull.Value))
        p.Direction = direction
        ' An explicit size wins; otherwise only non-input parameters get a default size or
        ' precision.
        If size > 0 Then
            p.Size = size
        ElseIf direction <> ParameterDirection.Input Then
            ' Un paramètre de sortie doit annoncer sa taille et ses décimales, sinon le retour est tronqué.
            If TypeOf value Is String Then p.Size = 4000
            If TypeOf value Is Decimal Then p.Precision = 38 : p.Scale = 10
        End If
        cmd.Parameters.Add(p)
    End Sub

    Public Sub ChangeParamValue(ByVal name As String, ByVal value As Object)
        ' Fails through Param with ArgumentException when the name was never added.
        Param(name).Value = If(value, DBNull.Value)
    End Sub

    Public Sub ClearParam()
        cmd.Parameters.Clear()
    End Sub

    Public Function Param(ByVal name As String) As SqlParameter
        For Each p As SqlParameter In cmd.Parameters
            ' The comparison ignores case, so "Total" finds "@total".
            If String.Equals(p.ParameterName, "@" & name, StringComparison.OrdinalIgnoreCase) Then Return p
        Next
        Throw New ArgumentException("Paramètre inconnu : " & name & " (" & cmd.CommandText & ")")
    End Function

    Private Function Value(ByVal name As String) As Object
        Dim v As Object = Param(name).Value
        ' DBNull becomes Nothing, so the typed getters below turn a NULL into 0, False or Nothing.
        Return If(v Is DBNull.Value, Nothing, v)
    End Function

    Public Function IntParamValue(ByVal name As String) As Integer
        Return CInt(Value(name))
    End Function

    Public Function DblParamValue(ByVal name As String) As Double
        Return CDbl(Value(name))
    End Function

    Public Function BoolParamValue(ByVal name As String) As Boolean
        Return CBool(Value(name))
    End Function

    Public Function StrParamValue(ByVal name As String) As String
        Return CStr(Value(name))
    End Function

    Private Sub Prepare()
        If ownCx IsNot Nothing Then
            cmd.Connection = ownCx
        Else
            ' Without a separate connection, the command runs inside the program's current
            ' transaction.
            cmd.Connection = gTxMgr.cx
            cmd.Transaction = gTxMgr.tx
        End If
    End Sub

    Public Sub Exec()
        Prepare()
        cmd.ExecuteNonQuery()
    End Sub

    Public Function ExecReader() As SqlDataReader
        Prepare()
        ' On a separate connection, the reader must be consumed before Dispose closes that
        ' connection.
        Return cmd.ExecuteReader()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        cmd.Dispose()
        ' Only the separate connection is disposed; the shared gTxMgr connection is left open.
        If ownCx IsNot Nothing Then ownCx.Dispose()
    End Sub
End Class
