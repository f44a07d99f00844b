Imports System.Text
Imports VDC

''' <summary>The rules that the capture, download and listing jobs rest on.</summary>
Public Class RulesTests
    <Fact>
    Public Sub VideosAreKnownByContentTypeOrByPath()
        ' Content types match regardless of case, and flv-application/octet-stream counts as video
        ' while text/html does not.
        Assert.True(Utils.IsVideoContentType("Video/WebM"))
        Assert.True(Utils.IsVideoContentType("flv-application/octet-stream"))
        Assert.False(Utils.IsVideoContentType("text/html"))
        ' The path check ignores the query string and the letter case of the extension.
        Assert.True(Utils.IsPathToVideoFile(New Uri("http://h/v/clip.MP4?x=1")))
        Assert.False(Utils.IsPathToVideoFile(New Uri("http://h/v/logo.png")))
        ' A video content type decides the extension even when the path names another one.
        Assert.Equal(".flv", Utils.GetFileExtension("video/x-flv", New Uri("http://h/a.mp4")))
        ' A generic octet-stream falls back to the extension in the path and keeps its case.
        Assert.Equal(".MP4", Utils.GetFileExtension("application/octet-stream", New Uri("http://h/v/clip.MP4?x=1")))
        ' When neither the content type nor the path gives an extension, .flv is used.
        Assert.Equal(".flv", Utils.GetFileExtension("application/octet-stream", New Uri("http://h/v/clip")))
        ' A port after the colon is kept; without one, the URI gets port 80.
        Assert.Equal(8080, Utils.UriFromHostString("example.com:8080").Port)
        Assert.Equal(80, Utils.UriFromHostString("example.com").Port)
    End Sub

    <Fact>
    Public Sub SizesAreShownInWholeUnitsWithOneTruncatedDecimal()
        Assert.Equal("900 bytes", Form1.FileSizeToString(900))
        ' 1536 / 1024 = 1.5 KBytes, and 1572864 / 1048576 = 1.5 MBytes.
        Assert.Equal("1.5 KBytes", Form1.FileSizeToString(1536))
        Assert.Equal("1.5 MBytes", Form1.FileSizeToString(1572864))
        ' 11010048 / 1048576 = 10.5, shown as 10, so at ten units or more no decimal is kept.
        Assert.Equal("10 MBytes", Form1.FileSizeToString(11010048))
        ' 2147483647 / 1073741824 is about 1.99999, shown as 1.9, so the decimal is cut rather
        ' than rounded.
        Assert.Equal("1.9 GBytes", Form1.FileSizeToString(2147483647))
    End Sub

    ''' <summary>
    ''' Test double that sends hand-made videos through the base class's detection and records every
    ''' video announced through NewVideoEvent.
    ''' </summary>
    Private Class Detector
        Inherits CapturerBase
        Public ReadOnly Found As New List(Of VideoItem)

        Public Sub New()
            AddHandler NewVideoEvent, Sub(sender, args) Found.Add(args.VideoInfo)
        End Sub

        ''' <summary>
        ''' Each offer is an mp4 whose request carries the given Host header, so that cases
        ''' depending on the host can be exercised.
        ''' </summary>
        Public Sub Offer(ByVal url As String, Optional ByVal host As String = "videos.example.com")
            Dim video As New VideoItem(New Uri(url), Nothing)
            video.contentType = "video/mp4"
            video.directRequest.headerFields = New Dictionary(Of String, String) From {{"Host", host}}
            DetectedNewVideo(video)
        End Sub
    End Class

    <Fact>
    Public Sub AdsAreLeftOutAndOtherVideosAreNamedAfterTheirHost()
        Dim detector As New Detector()
        detector.Offer("http://ad.doubleclick.net/clip.mp4", "ad.doubleclick.net")
        detector.Offer("http://videos.example.com/web_video_ads/clip.mp4")
        detector.Offer("http://videos.example.com/clip.mp4?cms_redirect=yes")
        detector.Offer("http://www.youtube.com/ptracking?id=1", "www.youtube.com")
        ' None of the four offers above may reach the event: an ad host, an ads path, a
        ' cms_redirect query and a YouTube ptracking URL.
        Assert.Empty(detector.Found)
        ' The same ads path with a different query is accepted.
        detector.Offer("http://videos.example.com/web_video_ads/clip.mp4?id=2")
        Dim video = detector.Found.Single()
        ' The name joins an 8-digit stamp, a three-part dotted stamp and the Host header value,
        ' separated by underscores.
        Assert.Matches("^\d{8}_\d\d\.\d\d\.\d\d_videos\.example\.com$", video.info.name)
        ' The extension is stored without a leading dot.
        Assert.Equal("mp4", video.info.extension)
        ' Rejected offers are not counted.
        Assert.Equal(1, detector.GetVideoCount())
    End Sub

    <Fact>
    Public Sub ARequestIsRebuiltForTheServerOnceItsHeaderIsComplete()
        Dim request As New Proxy.HttpRequestBuilder()
        ' The header arrives in two chunks. No blank line has been seen yet, so the request is not
        ' valid.
        request.Process(Encoding.ASCII.GetBytes("GET http://www.youtube.com/videoplayback?id=1&range=0-100&x=2 HTTP/1.1" & vbCrLf & "Host: www.youtube.com" & vbCrLf))
        Assert.False(request.IsValid)
        request.Process(Encoding.ASCII.GetBytes("proxy-connection: keep-alive" & vbCrLf & "Proxy-Authorization: x" & vbCrLf & vbCrLf))
        Assert.True(request.IsValid)
        ' The range parameter is removed from the URL, and the other parameters keep their order.
        Assert.Equal("http://www.youtube.com/videoplayback?id=1&x=2", request.Url.ToString())
        Dim rebuilt As String = Encoding.ASCII.GetString(request.RebuiltRequest)
        ' The rebuilt request line carries only the path and query, not the full URL sent to the
        ' proxy.
        Assert.StartsWith("GET /videoplayback?id=1&x=2 HTTP/1.1" & vbCrLf, rebuilt)
        ' proxy-connection is passed on as Connection, and the proxy credentials are dropped.
        Assert.Contains("Connection: keep-alive" & vbCrLf, rebuilt)
        Assert.DoesNotContain("Proxy-Authorization", rebuilt)
        ' The clone keeps the URL and the header fields.
        Dim copy As Proxy.HttpRequest = request.Clone()
        Assert.Equal(request.Url, copy.Url)
        Assert.Equal("www.youtube.com", copy.HeaderFields("Host"))
    End Sub

    <Fact>
    Public Sub ClearingTheCacheRemovesOnlyVideos()
        Dim cache As String = Path.Combine(Path.GetTempPath(), "vdc-cache-" & Guid.NewGuid().ToString("N"))
        ' The nested folder checks that removal reaches subfolders.
        Directory.CreateDirectory(Path.Combine(cache, "sub"))
        File.WriteAllText(Path.Combine(cache, "clip.flv"), "v")
        File.WriteAllText(Path.Combine(cache, "style.css"), "c")
        File.WriteAllText(Path.Combine(cache, "sub", "movie.mp4"), "v")
        Dim worker As New WorkWithCache()
        worker.ClearVideoCache(cache)
        ' Both videos are gone, including the one in sub, and the stylesheet stays. GetFiles lists
        ' files only, so whether the sub folder remains is not checked.
        Assert.Equal({Path.Combine(cache, "style.css")}, Directory.GetFiles(cache, "*", SearchOption.AllDirectories))
        ' A missing folder and the no-argument overload must both finish without throwing.
        worker.ClearVideoCache(Path.Combine(cache, "missing"))
        worker.ClearVideoCache()
    End Sub

    <Fact>
    Public Sub A301SeenOnAnotherConnectionIsPairedWithTheVideoItLedTo()
        Using server As New WebServer()
            ' /old answers 301 pointing to /new.flv. The video body is 100 bytes, because New
            ' Byte(99) has indexes 0 to 99.
            server.Serve("/old", "text/html", New Byte() {}, 301, server.Url("/new.flv"))
            server.Serve("/new.flv", "video/x-flv", New Byte(99) {})
            Dim capturer As New ProxyServerCapturer()
            ' The capturer is started on the GUI thread through Gui.Run, as its Break is below.
            Gui.Run(AddressOf capturer.Start)
            Try
                ' The redirect and the video are fetched by two separate proxied requests.
                Http.ProxyGet(server.Url("/old"))
                Http.ProxyGet(server.Url("/new.flv"))
                ' Polls every 20 ms for up to 10 seconds, because capture completes in the
                ' background.
                Dim deadline = Now.AddSeconds(10)
                While capturer.GetVideoCount() = 0 AndAlso Now < deadline
                    Threading.Thread.Sleep(20)
                End While
                Dim video = capturer.GetVideoItemByIndex(0)
                ' The captured video keeps its own URL and is linked to the 301 request that led
                ' to it.
                Assert.Equal(server.Url("/new.flv"), video.directRequest.url.ToString())
                Assert.Equal(server.Url("/old"), video.redirectRequest.url.ToString())
            Finally
                ' Break sits in Finally, so it runs even when an assertion fails.
                Gui.Run(AddressOf capturer.Break)
            End Try
        End Using
    End Sub
End Class
