Public Class AssemblyInfo

    Private myType As Type = GetType(frmDalroNex)

    Public ReadOnly Property ShortVersion() As String
        Get
            Return myType.Assembly.GetName().Version.Major & "." & myType.Assembly.GetName().Version.Minor & "." & myType.Assembly.GetName().Version.Build
        End Get
    End Property

End Class
