Imports System.Net.Sockets
Imports System.Text
Imports VDC

''' <summary>
''' The tests talk to the proxy on port 10101, where Http.ProxyGet and Http.Tunnel connect by
''' default.
''' </summary>
Public Class CaptureTests
    <Fact>
    Public Sub RelaysByteForByteOnAKeptAliveConnectionAndListsOnlyTheVideos()
        ' RandomBytes seeds its generator with the count, so the sizes also fix the content. The
        ' three bodies differ in length and can be told apart.
        Dim clip = DownloadTests.RandomBytes(300000), movie = DownloadTests.RandomBytes(5000), page = Encoding.ASCII.GetBytes("<html>page</html>")
        Using server As New WebServer()
            server.Serve("/page.html", "text/html", page)
            server.Serve("/clip.flv", "video/x-flv", clip)
            server.Serve("/movie.mp4", "application/octet-stream", movie)
            ' This is the same octet-stream type as the .mp4, but under a .txt path. The test
            ' expects only two entries, so it is not listed.
            server.Serve("/notes.txt", "application/octet-stream", page)
            MainWindow.Use(Sub(form)
                Dim bodies As New List(Of Byte())
                ' The exchanges run off the UI thread so that Gui.WaitFor can keep handling the
                ' window's messages while the proxy reports videos.
                Dim browsed = Gui.InBackground(Sub()
                                                   ' All four requests share one connection, each sent
                                                   ' with keep-alive. The proxy must therefore relay
                                                   ' each response exactly to its Content-Length, or
                                                   ' the next exchange reads the wrong bytes.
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
                ' 300000 bytes / 1024 = 292.97 is expected as "292", and 5000 / 1024 = 4.88 as
                ' "4.8". The sizes are cut, not rounded. The name also carries the server's host
                ' and port.
                Assert.EndsWith("_127.0.0.1:" & server.Port & ".flv  292 KBytes", form.ButtonX1.SubItems(0).Text)
                Assert.EndsWith(".mp4  4.8 KBytes", form.ButtonX1.SubItems(1).Text)
                Assert.True(form.ButtonX1.Visible)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TunnelsConnectBothWaysAndLeavesNoClientBehind()
        Dim capturer As New ProxyServerCapturer()
        ' Start and Break run on the UI thread through Gui.Run.
        Gui.Run(AddressOf capturer.Start)
        Try
            Dim answer As String = Http.Tunnel()
            Assert.StartsWith("HTTP/1.1 200 Connection established", answer)
            Assert.EndsWith(vbCrLf & vbCrLf & "ping", answer)
            ' Private fields are read through reflection to see the listener's open client
            ' collection.
            Dim listener = GetType(ProxyServerCapturer).GetField("m_HttpListener", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(capturer)
            Dim clients As ICollection = GetType(Proxy.Listener).GetField("m_Clients", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(listener)
            ' Once the tunnel's client has closed, the collection is polled for up to ten seconds
            ' until it empties.
            Dim deadline = Now.AddSeconds(10)
            While clients.Count > 0 AndAlso Now < deadline
                Threading.Thread.Sleep(50)
            End While
            Assert.Equal(0, clients.Count)
        Finally
            ' Breaking in Finally frees the proxy port even when an assertion fails, so later
            ' tests can start their own capturer.
            Gui.Run(AddressOf capturer.Break)
        End Try
    End Sub

    <Fact>
    Public Sub AStartWhileCapturingStopsTheEarlierDownloadWorker()
        Dim capturer As New ProxyServerCapturer()
        ' _cmdThread holds the capturer's BackgroundWorker, read before and after the second Start
        ' to compare the two workers.
        Dim worker = GetType(CapturerBase).GetField("_cmdThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Gui.Run(AddressOf capturer.Start)
        Try
            Dim first As ComponentModel.BackgroundWorker = worker.GetValue(capturer)
            ' The second Start and the wait share one Gui.Run, so WaitFor handles UI messages
            ' while the first worker winds down. The wait fails after 20 seconds if it never
            ' stops.
            Gui.Run(Sub()
                        capturer.Start()
                        Gui.WaitFor(Function() Not first.IsBusy)
                    End Sub)
            ' The worker field now holds a new worker, and that one is still running.
            Assert.True(CType(worker.GetValue(capturer), ComponentModel.BackgroundWorker).IsBusy)
        Finally
            Gui.Run(AddressOf capturer.Break)
        End Try
    End Sub

    <Fact>
    Public Sub AVideoReachedThroughA301OnTheSameConnectionCarriesTheRedirect()
        Using server As New WebServer()
            ' /old answers 301 with an empty body, so Content-Length is 0. Its Location points at
            ' /new.flv.
            server.Serve("/old", "text/html", New Byte() {}, 301, server.Url("/new.flv"))
            server.Serve("/new.flv", "video/x-flv", DownloadTests.RandomBytes(100))
            ' A bare Proxy.HttpListener on port 10102 is used here, without the capturer or the
            ' window.
            Dim listener As New Proxy.HttpListener(Net.IPAddress.Loopback, 10102)
            Dim redirects As New List(Of Uri)
            AddHandler listener.HttpCommunicationEvent, Sub(sender, args)
                                                            ' The Redirect's URL is recorded only for the video
                                                            ' request, or Nothing when the event carries none.
                                                            If args.Request.Url.AbsolutePath = "/new.flv" Then redirects.Add(If(args.Redirect Is Nothing, Nothing, args.Redirect.Url))
                                                        End Sub
            listener.Start()
            Try
                Using client As New TcpClient("127.0.0.1", 10102)
                    ' Exchange does not follow the 301. The video is then requested explicitly on
                    ' the same connection, and the listener has to link it to the previous
                    ' response.
                    Http.Exchange(client.GetStream(), server.Url("/old"))
                    Http.Exchange(client.GetStream(), server.Url("/new.flv"))
                End Using
                ' Single() also checks that exactly one video event was raised.
                Assert.Equal(server.Url("/old"), redirects.Single().ToString())
            Finally
                listener.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ACapturerStartedWhileAnUpstreamProxyIsSetForwardsThroughIt()
        ' The system proxy settings are saved here and restored in Finally. The upstream points at
        ' the relay on 10102 and is set before the capturer starts, so the capturer picks it up.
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
                ' The relay saw exactly one request, the page, with its full URL.
                Assert.Equal(server.Url("/page.html"), relayed.Single())
                ' A CONNECT goes on to the upstream proxy, which opens the tunnel and answers it.
                Assert.EndsWith(vbCrLf & vbCrLf & "ping", Http.Tunnel())
            Finally
                Gui.Run(AddressOf capturer.Break)
                relay.Dispose()
                original.SetCurrent()
            End Try
        End Using
    End Sub
End Class
