Public Class AssemblyInfo
    Dim myType As Type = GetType(frmDetail)

    'return short version
    ReadOnly Property ShortVersion() As String
        Get
            Return myType.Assembly.GetName().Version.Major & "." & myType.Assembly.GetName().Version.Minor & "." & myType.Assembly.GetName().Version.Build
        End Get
    End Property
End Class
