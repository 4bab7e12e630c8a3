''' <summary>
''' Identifiant de la machine, à la place du numéro de série du disque : l'identifiant du système
''' (/etc/machine-id), sinon le nom de la machine.
''' </summary>
Public Class cDriveInfo
    Private ReadOnly _serialNumber As String

    Public Sub New(ByVal drive As Integer)
        For Each f As String In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
            If IO.File.Exists(f) Then _serialNumber = IO.File.ReadAllText(f).Trim : Exit For
        Next
        If String.IsNullOrEmpty(_serialNumber) Then _serialNumber = Environment.MachineName
    End Sub

    Public ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property
End Class
