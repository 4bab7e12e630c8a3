' Serves files over HTTP/1.1 for GET and HEAD, from a TcpListener bound to all local addresses on
' one port. Start records the caller's SynchronizationContext and starts a background accept loop.
' Each accepted TcpClient gets its own background thread running Serve. Serve parses the request
' line and headers and builds an HttpRequest with its HttpResponse. The response maps the URL path
' through VirtualDirectory and writes the headers and the body. Events and log lines from
' connection threads pass through OnStarter, so with a recorded context they run on the starting
' thread, one after another.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Petit serveur HTTP de fichiers (GET et HEAD) sur un TcpListener, à l'écoute sur toutes les
''' adresses locales. Une connexion par requête ; ses événements et son journal passent au thread qui a démarré le
''' serveur (celui de la fenêtre : Mono ne permet pas d'en changer les contrôles depuis un autre thread).
''' </summary>
Public Class HttpWebServer
    ''' <summary>
    ''' Fixed at construction; a new port needs a new server instance.
    ''' </summary>
    Private ReadOnly port As Integer
    Private listener As TcpListener
    ''' <summary>
    ''' Captured by Start from the calling thread; if Start runs on a thread without a context, this
    ''' stays Nothing and events fire on connection threads.
    ''' </summary>
    Private context As SynchronizationContext

    Public Property LogConnections As Boolean
    Public Property LogRequests As Boolean
    Public Property Root As VirtualDirectory
    ''' <summary>
    ''' Defaults to TextWriter.Null rather than Nothing, so WriteLog never needs a null check, and
    ''' OnStarter always sees a listener for log calls.
    ''' </summary>
    Public Property Log As TextWriter = TextWriter.Null

    Public Event Started As EventHandler
    Public Event Stopped As EventHandler
    Public Event ClientConnected(ByVal sender As Object, ByVal e As ClientEventArgs)
    Public Event ClientDisconnected(ByVal sender As Object, ByVal e As ClientEventArgs)
    Public Event RequestReceived(ByVal sender As Object, ByVal e As RequestEventArgs)

    Public Sub New(ByVal port As Integer)
        Me.port = port
    End Sub

    Public ReadOnly Property IsRunning As Boolean
        Get
            ' Start sets the field only after the socket is listening, and Stop clears it, so this
            ' reflects whether the listener is active.
            Return listener IsNot Nothing
        End Get
    End Property

    Public Sub Start()
        If IsRunning Then Return
        Dim l As New TcpListener(IPAddress.Any, port)
        ' Set before Start so the port can be bound again right after a Stop, while old
        ' connections may still hold it.
        l.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        l.Start()
        listener = l
        ' Read on the calling thread because connection threads have no context of their own to
        ' marshal back to.
        context = SynchronizationContext.Current
        ' The loop gets the listener as an argument, not the field, so Stop clearing the field
        ' cannot make the loop read Nothing.
        Dim t As New Thread(Sub() AcceptLoop(l))
        ' Background threads do not keep the process alive after the window closes.
        t.IsBackground = True
        t.Start()
        WriteLog(String.Format("Serveur démarré sur le port {0}", port))
        RaiseEvent Started(Me, EventArgs.Empty)
    End Sub

    Public Sub [Stop]()
        If Not IsRunning Then Return
        ' Closing the socket makes the pending AcceptTcpClient throw, which ends AcceptLoop
        ' through its empty Catch blocks; open connections keep running.
        listener.Stop()
        listener = Nothing
        WriteLog("Serveur arrêté")
        RaiseEvent Stopped(Me, EventArgs.Empty)
    End Sub

    Private Sub AcceptLoop(ByVal l As TcpListener)
        Try
            Do
                ' Blocks until a client connects; each connection is handed off at once, so a slow
                ' client does not delay the next accept.
                Dim tc As TcpClient = l.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(tc))
                t.IsBackground = True
                t.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub Serve(ByVal tc As TcpClient)
        ' Built before the Using block so its captured address is still readable for the
        ' disconnection log and event after the socket is disposed.
        Dim client As New HttpClient(tc)
        If LogConnections Then OnStarter(context, Log, Sub() WriteLog("Connexion de " & client.RemoteAddress))
        ' ClientConnectedEvent is the hidden delegate field, Nothing without handlers, so
        ' OnStarter then raises immediately on this thread.
        OnStarter(context, ClientConnectedEvent, Sub() RaiseEvent ClientConnected(Me, New ClientEventArgs(client)))
        Try
            Using tc
                Dim ns As NetworkStream = tc.GetStream()
                ' A single reader consumes the request line and the headers; the body is written
                ' straight to ns, so no buffered reader data is needed afterwards.
                Dim rd As New StreamReader(ns, Text.Encoding.ASCII)
                Dim line As String = rd.ReadLine()
                ' Example: "GET /docs/a.txt HTTP/1.1" splits into "GET", "/docs/a.txt" and
                ' "HTTP/1.1"; a closed connection gives Nothing, treated as "" with one part.
                Dim parts() As String = If(line, "").Split(" "c)
                Dim host As String = "localhost"
                Dim h As String = rd.ReadLine()
                ' Headers end at the first empty line, or at end of stream, where ReadLine returns
                ' Nothing.
                While Not String.IsNullOrEmpty(h)
                    ' Substring(5) drops "Host:"; for example "Host: srv:8080" gives "srv:8080",
                    ' which then becomes the authority of the request Uri.
                    If h.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = h.Substring(5).Trim()
                    h = rd.ReadLine()
                End While
                ' A request line without a path gets no response at all; the connection is just
                ' closed.
                If parts.Length >= 2 Then
                    ' The method is upper-cased so "get" is served like "GET"; the Uri lets the
                    ' response read AbsolutePath without the query.
                    Dim req As New HttpRequest(client, parts(0).ToUpperInvariant(), New Uri("http://" & host & parts(1)))
                    OnStarter(context, RequestReceivedEvent, Sub() RaiseEvent RequestReceived(Me, New RequestEventArgs(req)))
                    ' Les gestionnaires de la réponse ne viennent que de ceux de RequestReceived.
                    req.Response.Send(ns, Root, context, RequestReceivedEvent)
                    ' Logged after Send, so the final response code (404, 405…) is recorded; the
                    ' path is shown decoded.
                    If LogRequests Then OnStarter(context, Log, Sub() WriteLog(String.Format("{0} {1} {2} {3}", client.RemoteAddress, req.Method, UrlEncoding.Decode(req.Uri.PathAndQuery), req.Response.ResponseCode)))
                End If
            End Using
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
        ' Reached even after an IO or socket error, because those are swallowed above.
        If LogConnections Then OnStarter(context, Log, Sub() WriteLog("Déconnexion de " & client.RemoteAddress))
        OnStarter(context, ClientDisconnectedEvent, Sub() RaiseEvent ClientDisconnected(Me, New ClientEventArgs(client)))
    End Sub

    Private Sub WriteLog(ByVal s As String)
        ' Connection threads can log at the same time when no context was captured; the lock keeps
        ' each line whole.
        SyncLock Me
            Log.WriteLine(String.Format("{0:dd/MM/yy HH:mm:ss}: {1}", DateTime.Now, s))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Lance raise sur le thread du contexte de Start et l'attend, quand quelqu'un écoute (listener) : les appels d'une
    ''' connexion y passent un à un dans leur ordre (sous Mono, des Post se doublent). Stop n'attend aucune connexion :
    ''' la fenêtre qui arrête le serveur ne se bloque pas ; un client sur son propre thread l'attendrait sans fin.
    ''' Tout de suite sans contexte ou sans personne à l'écoute.
    ''' </summary>
    Friend Shared Sub OnStarter(ByVal context As SynchronizationContext, ByVal listener As Object, ByVal raise As Action)
        ' Send blocks this connection thread until raise has run on the context's thread, which
        ' keeps each connection's calls in order.
        If context Is Nothing OrElse listener Is Nothing Then raise() Else context.Send(Sub(o) raise(), Nothing)
    End Sub
End Class

''' <summary>Répertoire racine : chaque nom (premier segment de l'URL) pointe sur un dossier.</summary>
Public Class VirtualDirectory
    ''' <summary>
    ''' Names are matched case-insensitively, so "/Docs/…" and "/docs/…" reach the same folder.
    ''' </summary>
    Private ReadOnly dirs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub AddDirectory(ByVal name As String, ByVal physicalPath As String)
        ' Backslashes become the platform separator so Windows-style paths also resolve under
        ' Mono; the path is made absolute once here, and a repeated name replaces the earlier
        ' folder.
        dirs(name) = Path.GetFullPath(physicalPath.Replace("\"c, Path.DirectorySeparatorChar))
    End Sub

    ''' <summary>Chemin du fichier désigné par le chemin d'URL, ou Nothing.</summary>
    Public Function GetFile(ByVal urlPath As String) As String
        ' The path is decoded before splitting; the first segment selects a registered folder and
        ' the remainder is taken relative to it.
        Dim segs() As String = UrlEncoding.Decode(urlPath).Split(New Char() {"/"c}, 2, StringSplitOptions.RemoveEmptyEntries)
        If segs.Length < 2 OrElse Not dirs.ContainsKey(segs(0)) Then Return Nothing
        Dim dir As String = dirs(segs(0))
        ' GetFullPath resolves ".." segments before the check below.
        Dim full As String = Path.GetFullPath(Path.Combine(dir, segs(1).Replace("/"c, Path.DirectorySeparatorChar)))
        ' Example: folder "/srv/docs" and remainder "../x" give "/srv/x", which lacks the
        ' "/srv/docs/" prefix and returns Nothing; the appended separator also rejects a sibling
        ' such as "/srv/docs2".
        If Not full.StartsWith(dir & Path.DirectorySeparatorChar) OrElse Not File.Exists(full) Then Return Nothing
        Return full
    End Function
End Class

Public Class HttpClient
    Private ReadOnly addr As String

    Friend Sub New(ByVal tc As TcpClient)
        ' Copied to a string at connection time, since the endpoint cannot be read once the socket
        ' is closed.
        addr = CType(tc.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
    End Sub

    Public ReadOnly Property RemoteAddress As String
        Get
            Return addr
        End Get
    End Property
End Class

Public Class HttpRequest
    Public ReadOnly Property Client As HttpClient
    Public ReadOnly Property Method As String
    Public ReadOnly Property Uri As Uri
    Public ReadOnly Property Response As HttpResponse

    Friend Sub New(ByVal client As HttpClient, ByVal method As String, ByVal uri As Uri)
        Me.Client = client
        Me.Method = method
        Me.Uri = uri
        Me.Response = New HttpResponse(Me)
    End Sub
End Class

Public Class HttpResponse
    Public Delegate Sub ResponseEvent(ByVal sender As Object, ByVal e As ResponseEventArgs)
    Public Event SendingResponse As ResponseEvent
    Public Event SentResponse As ResponseEvent

    Public ReadOnly Property Request As HttpRequest
    ''' <summary>
    ''' Stays "200" unless Send finds a wrong method or no file.
    ''' </summary>
    Public Property ResponseCode As String = "200"
    Public Property BytesSent As Long

    Friend Sub New(ByVal request As HttpRequest)
        Me.Request = request
    End Sub

    ''' <summary>
    ''' listener is the RequestReceived delegate, so the response events are marshalled only when
    ''' someone handled RequestReceived, the only place handlers can be attached.
    ''' </summary>
    Friend Sub Send(ByVal ns As Stream, ByVal root As VirtualDirectory, ByVal context As SynchronizationContext, ByVal listener As Object)
        Dim file As String = Nothing
        If Request.Method <> "GET" AndAlso Request.Method <> "HEAD" Then
            ResponseCode = "405"
        Else
            ' Without a Root, every GET or HEAD gets 404.
            If root IsNot Nothing Then file = root.GetFile(Request.Uri.AbsolutePath)
            If file Is Nothing Then ResponseCode = "404"
        End If
        ' Errors get their status text as the body; for example, 404 sends "Not Found", 9 bytes,
        ' so Content-Length is 9.
        Dim body As Stream = If(file Is Nothing, New MemoryStream(Text.Encoding.UTF8.GetBytes(StatusCodes.GetDescription(ResponseCode))), CType(IO.File.OpenRead(file), Stream))
        Using body
            Dim len As Long = body.Length
            Dim head As String = String.Format("HTTP/1.1 {0} {1}" & vbCrLf & "Content-Type: {2}" & vbCrLf & "Content-Length: {3}" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf,
                                               ResponseCode, StatusCodes.GetDescription(ResponseCode), If(file Is Nothing, "text/plain; charset=utf-8", "application/octet-stream"), len)
            Dim hb() As Byte = Text.Encoding.ASCII.GetBytes(head)
            ' The headers are written before SendingResponse, so handlers see a response already
            ' committed to its code and length.
            ns.Write(hb, 0, hb.Length)
            HttpWebServer.OnStarter(context, listener, Sub() RaiseEvent SendingResponse(Me, New ResponseEventArgs(Request.Client, Me, len)))
            ' HEAD gets the same Content-Length as GET but no body, so BytesSent stays 0.
            If Request.Method <> "HEAD" Then
                ' Upper bound 65535 gives a 65536-byte buffer.
                Dim buf(65535) As Byte
                Dim n As Integer = body.Read(buf, 0, buf.Length)
                While n > 0
                    ns.Write(buf, 0, n)
                    ' Counts only bytes actually written; after an IOException this holds the
                    ' partial total.
                    BytesSent += n
                    n = body.Read(buf, 0, buf.Length)
                End While
            End If
            ns.Flush()
            ' Raised after Flush, so all bytes have been handed to the network stream.
            HttpWebServer.OnStarter(context, listener, Sub() RaiseEvent SentResponse(Me, New ResponseEventArgs(Request.Client, Me, len)))
        End Using
    End Sub
End Class

Public Class ClientEventArgs : Inherits EventArgs
    Public ReadOnly Property HttpClient As HttpClient

    Public Sub New(ByVal client As HttpClient)
        HttpClient = client
    End Sub
End Class

Public Class RequestEventArgs : Inherits EventArgs
    Public ReadOnly Property Request As HttpRequest

    Public Sub New(ByVal request As HttpRequest)
        Me.Request = request
    End Sub
End Class

Public Class ResponseEventArgs : Inherits EventArgs
    Public ReadOnly Property HttpClient As HttpClient
    Public ReadOnly Property Response As HttpResponse
    Public ReadOnly Property ContentLength As Long

    Public Sub New(ByVal client As HttpClient, ByVal response As HttpResponse, ByVal contentLength As Long)
        HttpClient = client
        Me.Response = response
        Me.ContentLength = contentLength
    End Sub
End Class

Public NotInheritable Class UrlEncoding
    Public Shared Function Decode(ByVal s As String) As String
        ' '+' is turned into a space before unescaping, so a literal "+" reads as a space while
        ' "%2B" still yields "+".
        Return Uri.UnescapeDataString(s.Replace("+"c, " "c))
    End Function
End Class

Public NotInheritable Class StatusCodes
    Public Shared Function GetDescription(ByVal code As String) As String
        Select Case code
            Case "200" : Return "OK"
            Case "404" : Return "Not Found"
            Case "405" : Return "Method Not Allowed"
            ' Unknown codes describe themselves, for example "500" gives the status line "HTTP/1.1
            ' 500 500".
            Case Else : Return code
        End Select
    End Function
End Class
