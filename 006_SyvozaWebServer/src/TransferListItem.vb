' Displays one HTTP transfer as a list row with columns for client, decoded path, status
' description, progress and rate. ContentLen must be set before any BytesSent update, or progress
' is never shown.
Imports Syvoza.MiniHttpd

Friend Class TransferListItem
    Inherits ListViewItem

    Private response As HttpResponse
    ''' <summary>
    ''' -1 marks an unknown length, and BytesSent ignores every update until ContentLen supplies a
    ''' non-negative value.
    ''' </summary>
    Private contentLength As Long = -1
    Private lastBytesSent As Long

    Public Sub New()
        ' Six empty strings become the item text plus subitems, so SubItems(0) through SubItems(5)
        ' exist before any setter indexes them.
        MyBase.New(New String(5) {})
    End Sub

    Public Property ResponseTag() As HttpResponse
        Get
            Return response
        End Get
        Set(ByVal value As HttpResponse)
            response = value
        End Set
    End Property

    Public Property Client() As String
        Get
            Return SubItems(0).Text
        End Get
        Set(ByVal value As String)
            SubItems(0).Text = value
        End Set
    End Property

    Public WriteOnly Property Uri() As System.Uri
        Set(ByVal value As System.Uri)
            SubItems(1).Text = UrlEncoding.Decode(value.PathAndQuery)
        End Set
    End Property

    Public WriteOnly Property ResponseCode() As String
        Set(ByVal value As String)
            SubItems(2).Text = StatusCodes.GetDescription(value)
        End Set
    End Property

    Public WriteOnly Property ContentLen() As Long
        Set(ByVal value As Long)
            contentLength = value
        End Set
    End Property

    Public WriteOnly Property BytesSent() As Long
        Set(ByVal value As Long)
            If contentLength < 0 Then
                Return
            End If
            ' A zero content length with zero sent lands here, so the percentage branch never
            ' divides by zero.
            If value = contentLength Then
                SubItems(3).Text = ReadableDataLength.Calculate(value) & " " & "effectué"
                SubItems(4).Text = ""
            Else
                ' For example, 512000 of 1048576 gives "500.00 KB de 1.00 MB (48.83%)". The
                ' percentage uses the current culture, unlike Calculate.
                SubItems(3).Text = String.Format("{0} de {1} ({2}%)", ReadableDataLength.Calculate(value), ReadableDataLength.Calculate(contentLength), ((CType(value, Decimal) / contentLength) * 100D).ToString("0.00"))
                ' The rate is the bytes sent since the previous update, labelled per second.
                SubItems(4).Text = (ReadableDataLength.Calculate(value - lastBytesSent)) & "/s"
            End If
            lastBytesSent = value
            If value = contentLength Then
                response = Nothing
            End If
        End Set
    End Property

End Class
