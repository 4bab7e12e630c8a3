' Pairs an import class name with the text shown for it, so a ListBox can display the description
' while the item still carries the class name.
Option Explicit On
Public Class cImportListItem
    Private mClass As String
    Private mDescription As String

    Public Sub New(ByVal strClass As String, ByVal strDesc As String)
        mClass = strClass
        mDescription = strDesc
    End Sub

    Public Sub New()
        mClass = ""
        mDescription = ""
    End Sub

    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
        End Set
    End Property

    Public Property Classe() As String
        Get
            Return mClass
        End Get
        Set(ByVal value As String)
            mClass = value
        End Set
    End Property

    ''' <summary>
    ''' The ListBox draws an item with ToString when it does not use DisplayMember, so the item
    ''' shows the description either way.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mDescription
    End Function
End Class
