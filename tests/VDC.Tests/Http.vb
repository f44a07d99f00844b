Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' An HTTP client whose proxy is the program's capturing proxy, standing in for the browser's
''' traffic, and a local web server for it to fetch from.
''' </summary>
Public Module Http
    ''' <summary>Sends one request through the proxy and returns the body of the response.</summary>
    Public Function ProxyGet(ByVal url As String, Optional ByVal port As Integer = 10101) As Byte()
        Using client As New TcpClient("127.0.0.1", port)
            client.ReceiveTimeout = 30000
            Return Exchange(client.GetStream(), url)
        End Using
    End Function

    ''' <summary>Sends one GET for the URL on an open connection and reads its response body.</summary>
    Public Function Exchange(ByVal stream As NetworkStream, ByVal url As String) As Byte()
        Dim request As Byte() = Encoding.ASCII.GetBytes("GET " & url & " HTTP/1.1" & vbCrLf & "Host: " & New Uri(url).Authority & vbCrLf & "Accept: */*" & vbCrLf & "Keep-Alive: 300" & vbCrLf & "Connection: keep-alive" & vbCrLf & vbCrLf)
        stream.Write(request, 0, request.Length)
        Dim length As Match = Regex.Match(ReadHeader(stream), "Content-Length:\s*(\d+)", RegexOptions.IgnoreCase)
        Return ReadBytes(stream, CInt(length.Groups(1).Value))
    End Function

    ''' <summary>Reads up to and including the empty line that ends a header.</summary>
    Private Function ReadHeader(ByVal stream As NetworkStream) As String
        Dim header As New StringBuilder()
        While Not header.ToString().EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Throw New IOException("connection closed in the header")
            header.Append(ChrW(b))
        End While
        Return header.ToString()
    End Function

    Private Function ReadBytes(ByVal stream As NetworkStream, ByVal count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = stream.Read(bytes, read, count - read)
            If n <= 0 Then Throw New IOException("connection closed after " & read & " of " & count & " bytes")
            read += n
        End While
        Return bytes
    End Function

    ''' <summary>
    ''' Opens a CONNECT tunnel through the proxy to an echo peer on this machine and sends "ping"
    ''' through it. Returns the proxy's answer followed by what came back through the tunnel.
    ''' </summary>
    Public Function Tunnel() As String
        Dim echo As New TcpListener(Net.IPAddress.Loopback, 0)
        echo.Start()
        Dim target As String = "127.0.0.1:" & CType(echo.LocalEndpoint, Net.IPEndPoint).Port
        Gui.InBackground(Sub()
                             Using peer = echo.AcceptTcpClient()
                                 Dim buffer(255) As Byte
                                 Dim n = peer.GetStream().Read(buffer, 0, buffer.Length)
                                 peer.GetStream().Write(buffer, 0, n)
                             End Using
                         End Sub)
        Try
            Using client As New TcpClient("127.0.0.1", 10101)
                client.ReceiveTimeout = 30000
                Dim stream = client.GetStream()
                Dim connect = Encoding.ASCII.GetBytes("CONNECT " & target & " HTTP/1.1" & vbCrLf & "Host: " & target & vbCrLf & vbCrLf)
                stream.Write(connect, 0, connect.Length)
                Dim reply As String = ReadHeader(stream)
                stream.Write(Encoding.ASCII.GetBytes("ping"), 0, 4)
                Return reply & Encoding.ASCII.GetString(ReadBytes(stream, 4))
            End Using
        Finally
            echo.Stop()
        End Try
    End Function
End Module

''' <summary>
''' A web server on this machine: each path answers with its status, content type and body, and
''' a path that is not set answers 404.
''' </summary>
Public Class WebServer
    Implements IDisposable

    Public Structure Page
        Public Status As Integer
        Public ContentType As String
        Public Body As Byte()
        Public Location As String
    End Structure

    Private ReadOnly m_Listener As New HttpListener()
    Public ReadOnly Pages As New Dictionary(Of String, Page)
    Public ReadOnly Port As Integer
    Public ReadOnly Requests As New List(Of String)

    Private Shared lastPort As Integer = 18764

    ''' <summary>Each server takes a port of its own: Mono's listener may hold a closed one for a while.</summary>
    Public Sub New()
        Port = Threading.Interlocked.Increment(lastPort)
        m_Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        m_Listener.Start()
        m_Listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Public Function Url(ByVal path As String) As String
        Return "http://127.0.0.1:" & Port & path
    End Function

    Public Sub Serve(ByVal path As String, ByVal contentType As String, ByVal body As Byte(), Optional ByVal status As Integer = 200, Optional ByVal location As String = Nothing)
        SyncLock Pages
            Pages(path) = New Page With {.Status = status, .ContentType = contentType, .Body = body, .Location = location}
        End SyncLock
    End Sub

    Private Sub OnRequest(ByVal ar As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = m_Listener.EndGetContext(ar)
            m_Listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch ex As Exception
            Return
        End Try
        Dim page As New Page
        Dim found As Boolean
        SyncLock Pages
            Requests.Add(context.Request.Url.PathAndQuery)
            found = Pages.TryGetValue(context.Request.Url.AbsolutePath, page)
        End SyncLock
        If Not found Then page = New Page With {.Status = 404, .ContentType = "text/plain", .Body = New Byte() {}}
        context.Response.StatusCode = page.Status
        context.Response.ContentType = page.ContentType
        If page.Location IsNot Nothing Then context.Response.RedirectLocation = page.Location
        context.Response.ContentLength64 = page.Body.Length
        Try
            context.Response.OutputStream.Write(page.Body, 0, page.Body.Length)
            context.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Close()
    End Sub
End Class
