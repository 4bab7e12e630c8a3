' A TextWriter that stores nothing and hands every written character span to OnWrite subscribers.
' Single characters are wrapped in a one-element array and routed through the array overload.
Imports System.IO
Imports System.Text

Public Class ConsoleWriter
    Inherits TextWriter
    Public Delegate Sub WriteEventHandler(ByVal buffer As Char(), ByVal index As Integer, ByVal count As Integer)
    Public Event OnWrite As WriteEventHandler

    Public Overrides ReadOnly Property Encoding() As System.Text.Encoding
        Get
            Return System.Text.Encoding.Default
        End Get
    End Property
    Public Overrides Sub Write(ByVal buffer() As Char, ByVal index As Integer, ByVal count As Integer)
        RaiseEvent OnWrite(buffer, index, count)
    End Sub
    Public Overrides Sub Write(ByVal value As Char)
        Me.Write(New Char(0) {value}, 0, 1)
    End Sub
End Class
