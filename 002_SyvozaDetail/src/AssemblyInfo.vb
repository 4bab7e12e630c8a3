Public Class AssemblyInfo
    Dim myType As Type = GetType(frmDetail)

    ReadOnly Property AsmName() As String
        Get
            Return myType.Assembly.GetName().Name.ToString()
        End Get
    End Property

    ReadOnly Property AsmFQName() As String
        Get
            Return myType.Assembly.GetName().FullName.ToString()
        End Get
    End Property

    ReadOnly Property CodeBase() As String
        Get
            Return myType.Assembly.CodeBase
        End Get
    End Property

    ReadOnly Property Copyright() As String
        Get
            Dim type As Type = GetType(System.Reflection.AssemblyCopyrightAttribute)
            Dim attributes As Object() = myType.Assembly.GetCustomAttributes(type, False)
            Dim copyrightAttribute As System.Reflection.AssemblyCopyrightAttribute = _
                CType(attributes(0), System.Reflection.AssemblyCopyrightAttribute)
            Return copyrightAttribute.Copyright
        End Get
    End Property

    ReadOnly Property Company() As String
        Get
            Dim type As Type = GetType(System.Reflection.AssemblyCompanyAttribute)
            Dim attributes As Object() = myType.Assembly.GetCustomAttributes(type, False)
            Dim companyAttribute As System.Reflection.AssemblyCompanyAttribute = _
                CType(attributes(0), System.Reflection.AssemblyCompanyAttribute)
            Return companyAttribute.Company
        End Get
    End Property

    ReadOnly Property Description() As String
        Get
            Dim type As Type = GetType(System.Reflection.AssemblyDescriptionAttribute)
            Dim attributes As Object() = myType.Assembly.GetCustomAttributes(type, False)
            Dim descriptionAttribute As System.Reflection.AssemblyDescriptionAttribute = _
                   CType(attributes(0), System.Reflection.AssemblyDescriptionAttribute)
            Return descriptionAttribute.Description
        End Get
    End Property

    ReadOnly Property Product() As String
        Get
            Dim type As Type = GetType(System.Reflection.AssemblyProductAttribute)
            Dim attributes As Object() = myType.Assembly.GetCustomAttributes(type, False)
            Dim productAttribute As System.Reflection.AssemblyProductAttribute = _
                CType(attributes(0), System.Reflection.AssemblyProductAttribute)
            Return productAttribute.Product
        End Get
    End Property

    ReadOnly Property Title() As String
        Get
            Dim t As Type = GetType(System.Reflection.AssemblyTitleAttribute)
            Dim attributes As Object() = myType.Assembly.GetCustomAttributes(t, False)
            Dim at As System.Reflection.AssemblyTitleAttribute = CType(attributes(0), System.Reflection.AssemblyTitleAttribute)
            Return at.Title
        End Get

    End Property

    'return Version.ToString()
    ReadOnly Property Version() As String
        Get
            Return myType.Assembly.GetName().Version.ToString()
        End Get
    End Property
    'return short version
    ReadOnly Property ShortVersion() As String
        Get
            Return myType.Assembly.GetName().Version.Major & "." & myType.Assembly.GetName().Version.Minor & "." & myType.Assembly.GetName().Version.Build
        End Get
    End Property
End Class
