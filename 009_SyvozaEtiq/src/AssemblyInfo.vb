Imports System
Imports System.Reflection

Public Class AssemblyInfo

    ' Get a .Net Type object.
    ' We'll use the frmEtiqEditor type to get to the information
    Private myType As Type = GetType(frmEtiqEditor)

    ' From AssemblyInfo get the Proper Name of our Assembly
    Public ReadOnly Property AsmName() As String
        Get
            Return myType.Assembly.GetName().Name.ToString
        End Get
    End Property

    ' From AssemblyInfo get the FULL Name of our Assembly
    Public ReadOnly Property AsmFQName() As String
        Get
            Return myType.Assembly.GetName().FullName.ToString
        End Get
    End Property

    Public ReadOnly Property CodeBase() As String
        Get
            Return myType.Assembly.CodeBase()
        End Get
    End Property

    ' Get AssemblyCopyright attribute object and 
    ' Display Assembly Copyright information:
    Public ReadOnly Property Copyright() As String
        Get
            Dim myAttributes() As Object
            Dim myCopyright As AssemblyCopyrightAttribute

            Dim ty As Type = GetType(AssemblyCopyrightAttribute)
            myAttributes = myType.Assembly.GetCustomAttributes(ty, False)

            myCopyright = CType(myAttributes(0), AssemblyCopyrightAttribute)
            Return myCopyright.Copyright
        End Get
    End Property

    ' Get AssemblyCompany attribute object and 
    ' Display Assembly Company information:
    Public ReadOnly Property Company() As String
        Get
            Dim myAttributes() As Object
            Dim myCompany As AssemblyCompanyAttribute

            Dim ty As Type = GetType(AssemblyCompanyAttribute)
            myAttributes = myType.Assembly.GetCustomAttributes(ty, False)

            myCompany = CType(myAttributes(0), AssemblyCompanyAttribute)
            Return myCompany.Company
        End Get
    End Property

    ' Get AssemblyDescription attribute object and 
    ' Display Assembly Description information:
    Public ReadOnly Property Description() As String
        Get
            Dim myAttributes() As Object
            Dim myDescription As AssemblyDescriptionAttribute

            Dim ty As Type = GetType(AssemblyDescriptionAttribute)
            myAttributes = myType.Assembly.GetCustomAttributes(ty, False)

            myDescription = CType(myAttributes(0), AssemblyDescriptionAttribute)
            Return myDescription.Description
        End Get
    End Property

    ' Get AssemblyProduct attribute object and 
    ' Display Assembly Product information:
    Public ReadOnly Property Product() As String
        Get
            Dim myAttributes() As Object
            Dim myProduct As AssemblyProductAttribute

            Dim ty As Type = GetType(AssemblyProductAttribute)
            myAttributes = myType.Assembly.GetCustomAttributes(ty, False)

            myProduct = CType(myAttributes(0), AssemblyProductAttribute)
            Return myProduct.Product
        End Get
    End Property

    ' Get AssemblyTitle attribute object and 
    ' Display Assembly Title information:

    Public ReadOnly Property Title() As String
        Get
            ' Get AssemblyTitle attribute object and 
            ' Display Assembly Title information:
            Dim myAttributes() As Object
            Dim myTitle As AssemblyTitleAttribute

            Dim ty As Type = GetType(AssemblyTitleAttribute)
            myAttributes = myType.Assembly.GetCustomAttributes(ty, False)

            myTitle = CType(myAttributes(0), AssemblyTitleAttribute)
            Return myTitle.Title
        End Get
    End Property

    ' Get System.Version object and
    ' Display Assembly Version information:
    Public ReadOnly Property Version() As String
        Get
            Dim myVersion As Version
            myVersion = myType.Assembly.GetName().Version
            Return myVersion.ToString()

        End Get
    End Property

    Public ReadOnly Property ShortVersion() As String
        Get
            Return myType.Assembly.GetName().Version.Major & "." & myType.Assembly.GetName().Version.Minor & "." & myType.Assembly.GetName().Version.Build
        End Get
    End Property

End Class
