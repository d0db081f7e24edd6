Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

''' <summary>
''' A small HTTP server on 127.0.0.1 for the tests, with a self-signed certificate when secure:
''' each path answers with the response added for it, others with 404.
''' </summary>
Friend Class TestServer
    Implements IDisposable

    ''' <summary>
    ''' Head holds the status line and headers, ending in a blank line. Body holds the raw bytes
    ''' written after it.
    ''' </summary>
    Private Class Response
        Public Head As String
        Public Body As Byte()
    End Class

    Private ReadOnly Listener As TcpListener
    Private ReadOnly Certificate As X509Certificate2
    ''' <summary>
    ''' Concurrent because Add and Remove run on the test thread while Answer reads from pool
    ''' threads.
    ''' </summary>
    Private ReadOnly Pages As New ConcurrentDictionary(Of String, Response)
    ''' <summary>
    ''' Every request path is queued in arrival order, including those answered with 404. Count
    ''' reads this queue.
    ''' </summary>
    Public ReadOnly Requests As New ConcurrentQueue(Of String)
    Public ReadOnly Address As String

    Public Sub New(Optional port As Integer = 0, Optional secure As Boolean = False)
        ' Only a secure server loads the certificate. Without it, Answer serves plain HTTP.
        If secure Then Certificate = New X509Certificate2(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localhost.pfx"), "")
        ' Port 0 lets the system choose a free port, and the Address line reads the chosen port
        ' back from LocalEndpoint.
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Start()
        Address = If(secure, "https", "http") & "://127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port
        ' A background thread so that a server left listening does not keep the test process
        ' alive.
        Dim serving As New Thread(AddressOf Serve) With {.IsBackground = True}
        serving.Start()
    End Sub

    Public Sub Add(path As String, body As String, Optional type As String = "text/html; charset=utf-8",
                   Optional status As String = "200 OK", Optional headers As String = "")
        Add(path, Encoding.UTF8.GetBytes(body), type, status, headers)
    End Sub

    Public Sub Add(path As String, body As Byte(), type As String, Optional status As String = "200 OK", Optional headers As String = "")
        ' Content-Length is the byte length, so multi-byte UTF-8 text is counted right.
        ' Connection: close makes the client read to the end. Adding a path again replaces its
        ' response.
        Pages(path) = New Response With {.Body = body,
            .Head = "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
                    headers & "Connection: close" & vbCrLf & vbCrLf}
    End Sub

    Public Sub Remove(path As String)
        Pages.TryRemove(path, Nothing)
    End Sub

    ''' <summary>
    ''' Counts exact matches only. Answer strips query strings, so a request for "/one?x" counts as
    ''' "/one".
    ''' </summary>
    Public Function Count(path As String) As Integer
        Return Requests.Where(Function(r) r = path).Count()
    End Function

    ''' <summary>
    ''' Accepts connections until Dispose stops the listener. AcceptTcpClient then throws a
    ''' SocketException, which ends the loop.
    ''' </summary>
    Private Sub Serve()
        Try
            Do
                Dim client As TcpClient = Listener.AcceptTcpClient()
                ' Each connection is answered on a pool thread, so a slow client does not block
                ' further accepts.
                ThreadPool.QueueUserWorkItem(Sub() Answer(client))
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    Private Sub Answer(client As TcpClient)
        Using client
            Try
                Dim stream As Stream = client.GetStream()
                If Certificate IsNot Nothing Then
                    Dim ssl As New SslStream(stream)
                    ssl.AuthenticateAsServer(Certificate)
                    stream = ssl
                End If
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                ' A request line such as "GET /one?x HTTP/1.1", split on spaces and '?', gives
                ' "/one" at index 1.
                Dim path As String = reader.ReadLine().Split(" "c, "?"c)(1)
                ' Skips the request headers up to the blank line. Any request body is not read.
                Do While reader.ReadLine() <> ""
                Loop
                Requests.Enqueue(path)
                Dim page As Response = Nothing
                ' A path with no response gets an empty 404.
                If Not Pages.TryGetValue(path, page) Then
                    page = New Response With {.Body = New Byte() {}, .Head = "HTTP/1.1 404 Not Found" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf}
                End If
                Dim head As Byte() = Encoding.ASCII.GetBytes(page.Head)
                stream.Write(head, 0, head.Length)
                stream.Write(page.Body, 0, page.Body.Length)
                stream.Flush()
            Catch ex As Exception
            End Try
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
