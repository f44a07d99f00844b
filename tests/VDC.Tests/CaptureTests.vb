Imports System.Net.Sockets
Imports System.Text
Imports VDC

Public Class CaptureTests
    <Fact>
    Public Sub RelaysByteForByteOnAKeptAliveConnectionAndListsOnlyTheVideos()
        Dim clip = DownloadTests.RandomBytes(300000), movie = DownloadTests.RandomBytes(5000), page = Encoding.ASCII.GetBytes("<html>page</html>")
        Using server As New WebServer()
            server.Serve("/page.html", "text/html", page)
            server.Serve("/clip.flv", "video/x-flv", clip)
            server.Serve("/movie.mp4", "application/octet-stream", movie)
            server.Serve("/notes.txt", "application/octet-stream", page)
            MainWindow.Use(Sub(form)
                Dim bodies As New List(Of Byte())
                Dim browsed = Gui.InBackground(Sub()
                                                   Using client As New TcpClient("127.0.0.1", 10101)
                                                       For Each path In {"/page.html", "/clip.flv", "/movie.mp4", "/notes.txt"}
                                                           bodies.Add(Http.Exchange(client.GetStream(), server.Url(path)))
                                                       Next
                                                   End Using
                                               End Sub)
                Gui.WaitFor(browsed)
                Assert.Equal(page, bodies(0))
                Assert.Equal(clip, bodies(1))
                Assert.Equal(movie, bodies(2))
                Gui.WaitFor(Function() form.ButtonX1.SubItems.Count = 2)
                Assert.EndsWith("_127.0.0.1:" & server.Port & ".flv  292 KBytes", form.ButtonX1.SubItems(0).Text)
                Assert.EndsWith(".mp4  4.8 KBytes", form.ButtonX1.SubItems(1).Text)
                Assert.True(form.ButtonX1.Visible)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TunnelsConnectBothWaysAndLeavesNoClientBehind()
        Dim echo As New TcpListener(Net.IPAddress.Loopback, 18766)
        echo.Start()
        Gui.InBackground(Sub()
                             Using peer = echo.AcceptTcpClient()
                                 Dim buffer(255) As Byte
                                 Dim n = peer.GetStream().Read(buffer, 0, buffer.Length)
                                 peer.GetStream().Write(buffer, 0, n)
                             End Using
                         End Sub)
        Dim capturer As New ProxyServerCapturer()
        Gui.Run(AddressOf capturer.Start)
        Try
            Using client As New TcpClient("127.0.0.1", 10101)
                client.ReceiveTimeout = 30000
                Dim stream = client.GetStream()
                Dim connect = Encoding.ASCII.GetBytes("CONNECT 127.0.0.1:18766 HTTP/1.1" & vbCrLf & "Host: 127.0.0.1:18766" & vbCrLf & vbCrLf)
                stream.Write(connect, 0, connect.Length)
                Dim reply As New StringBuilder()
                While Not reply.ToString().EndsWith(vbCrLf & vbCrLf)
                    reply.Append(ChrW(stream.ReadByte()))
                End While
                Assert.StartsWith("HTTP/1.1 200 Connection established", reply.ToString())
                stream.Write(Encoding.ASCII.GetBytes("ping"), 0, 4)
                Dim echoed(3) As Byte
                Dim read = 0
                While read < 4
                    read += stream.Read(echoed, read, 4 - read)
                End While
                Assert.Equal("ping", Encoding.ASCII.GetString(echoed))
            End Using
            Dim listener = GetType(ProxyServerCapturer).GetField("m_HttpListener", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(capturer)
            Dim clients As ICollection = GetType(Proxy.Listener).GetField("m_Clients", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(listener)
            Dim deadline = Now.AddSeconds(10)
            While clients.Count > 0 AndAlso Now < deadline
                Threading.Thread.Sleep(50)
            End While
            Assert.Equal(0, clients.Count)
        Finally
            Gui.Run(AddressOf capturer.Break)
            echo.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AVideoReachedThroughA301OnTheSameConnectionCarriesTheRedirect()
        Using server As New WebServer()
            server.Serve("/old", "text/html", New Byte() {}, 301, server.Url("/new.flv"))
            server.Serve("/new.flv", "video/x-flv", DownloadTests.RandomBytes(100))
            Dim listener As New Proxy.HttpListener(Net.IPAddress.Loopback, 10102)
            Dim redirects As New List(Of Uri)
            AddHandler listener.HttpCommunicationEvent, Sub(sender, args)
                                                            If args.Request.Url.AbsolutePath = "/new.flv" Then redirects.Add(If(args.Redirect Is Nothing, Nothing, args.Redirect.Url))
                                                        End Sub
            listener.Start()
            Try
                Using client As New TcpClient("127.0.0.1", 10102)
                    Http.Exchange(client.GetStream(), server.Url("/old"))
                    Http.Exchange(client.GetStream(), server.Url("/new.flv"))
                End Using
                Assert.Equal(server.Url("/old"), redirects.Single().ToString())
            Finally
                listener.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ACapturerStartedWhileAnUpstreamProxyIsSetForwardsThroughIt()
        Dim original = ProxySettings.GetCurrent()
        Dim upstream = ProxySettings.GetCurrent()
        upstream.proxyServer = "127.0.0.1:10102"
        upstream.dwAccessType = 2
        upstream.SetCurrent()
        Using server As New WebServer()
            server.Serve("/page.html", "text/html", Encoding.ASCII.GetBytes("upstream"))
            Dim relay As New Proxy.HttpListener(Net.IPAddress.Loopback, 10102)
            Dim relayed As New List(Of String)
            AddHandler relay.HttpCommunicationEvent, Sub(sender, args) relayed.Add(args.Request.Url.ToString())
            relay.Start()
            Dim capturer As New ProxyServerCapturer()
            Gui.Run(AddressOf capturer.Start)
            Try
                Assert.Equal("upstream", Encoding.ASCII.GetString(Http.ProxyGet(server.Url("/page.html"))))
                Assert.Equal(server.Url("/page.html"), relayed.Single())
            Finally
                Gui.Run(AddressOf capturer.Break)
                relay.Dispose()
                original.SetCurrent()
            End Try
        End Using
    End Sub
End Class
