' Collects captured video requests into a locked list, lets callers move chosen items into a
' command queue, and downloads them one at a time on a BackgroundWorker that Start creates.
' Subclasses report each capture through DetectedNewVideo, which names it, drops ads, stores it
' and raises NewVideoEvent. The worker peeks cmdList, calls DownloadVideo to replay the captured
' headers with HttpWebRequest and stream the body into a new file, and its progress is relayed as
' ProgressChangedEvent. While a download runs, EnqueueVideoDownloadByIndex parks items in
' downloadQueue, and DownloadNextVideo moves one across. Items in cmdList are only processed after
' Start has run the worker.
Imports System.Net
Imports System.Text
Imports System.ComponentModel
Imports System.IO
Public Class CapturerBase

#Region "Public Definitions"
    Public Delegate Sub NewVideoDelegate(ByVal sender As Object, ByVal args As NewVideoEventArgs)
    Public Delegate Sub ProgressEventHandler(ByVal sender As Object, ByVal ev As System.ComponentModel.ProgressChangedEventArgs)
    ''' <summary>
    ''' Per-video data shown to callers; GetVideoList and GetVideoInfoByIndex return only this part
    ''' of a VideoItem.
    ''' </summary>
    Public Structure VideoInfo
        ''' <summary>
        ''' Length of file in bytes.
        ''' </summary>
        Public length As Integer
        ''' <summary>
        ''' Set by DetectedNewVideo from MakeVideoName, so it embeds the captured Host header;
        ''' IsYoutubeAd searches it.
        ''' </summary>
        Public name As String
        ''' <summary>
        ''' Stored without its first character, which DetectedNewVideo strips from the helper's
        ''' result.
        ''' </summary>
        Public extension As String

    End Structure
    ''' <summary>
    ''' A URL plus the captured header fields that DownloadVideo copies onto the outgoing request.
    ''' </summary>
    Public Structure VideoRequest
        Public url As Uri
        ''' <summary>
        ''' DownloadVideo and DetectedNewVideo call ContainsKey on this, so it must be assigned
        ''' before a request reaches either of them.
        ''' </summary>
        Public headerFields As Dictionary(Of String, String)
        ''' <summary>
        ''' Leaves headerFields as Nothing; the capturing code must fill it afterwards.
        ''' </summary>
        Sub New(ByVal url As Uri)
            Me.url = url
            Me.headerFields = Nothing
        End Sub
        ''' <summary>
        ''' False for a default structure or one built with a Nothing URL, which is how a VideoItem
        ''' marks that it has no redirect request.
        ''' </summary>
        Public ReadOnly Property IsSet As Boolean
            Get
                Return Me.url IsNot Nothing
            End Get
        End Property
    End Structure
    
    Public Structure VideoItem
        Public info As VideoInfo
        Public directRequest As VideoRequest
        Public redirectRequest As VideoRequest
        ''' <summary>
        ''' Combined with the direct URL in DetectedNewVideo to derive info.extension.
        ''' </summary>
        Public contentType As String
        ''' <summary>
        ''' Empty until DownloadVideoByIndex or EnqueueVideoDownloadByIndex sets it; those methods
        ''' read an empty value as "index out of range" and enqueue nothing.
        ''' </summary>
        Public fileName As String
        ''' <summary>
        ''' The request's URL and the URL of the redirect that led to it, which may be Nothing.
        ''' </summary>
        Sub New(ByVal url As Uri, ByVal redirectUrl As Uri)
            Me.directRequest = New VideoRequest(url)
            Me.redirectRequest = New VideoRequest(redirectUrl)
        End Sub
    End Structure
    Public Enum CaptureState
        StateOn
        StateOff
    End Enum

    Public Class NewVideoEventArgs
        Inherits EventArgs
        Public VideoInfo As VideoItem
        Public Sub New(ByVal _videoInfo As VideoItem)
            VideoInfo = _videoInfo
        End Sub
    End Class


#End Region

#Region "Private Definitions"
    Const constContentType As String = "Content-Type"
    ''' <summary>
    ''' Detected videos not yet picked for download; every access is wrapped in SyncLock on this
    ''' list.
    ''' </summary>
    Protected videolist As List(Of VideoItem)
    ''' <summary>
    ''' Work queue for the worker thread; the head stays queued while it downloads, and every access
    ''' locks on this queue.
    ''' </summary>
    Private cmdList As Queue(Of VideoItem)
    Protected state As CaptureState = CaptureState.StateOff
    ''' <summary>
    ''' Holding queue for items picked while a download is running; DownloadNextVideo feeds them to
    ''' cmdList one at a time.
    ''' </summary>
    Private downloadQueue As Queue(Of VideoItem) = New Queue(Of VideoItem)

    Public logToFile As LogToFile = New LogToFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Video Download Converter\Logs\")

    ''' <summary>
    ''' WithEvents attaches DoWork and ProgressChanged to each new worker that Start assigns here.
    ''' </summary>
    Private WithEvents cmdThread As ComponentModel.BackgroundWorker
    Public Event ProgressChangedEvent As ProgressEventHandler
    Public Event NewVideoEvent As NewVideoDelegate

    ''' <summary>
    ''' HH is the 24-hour clock, so a morning and an evening capture get different names.
    ''' </summary>
    Protected Function MakeVideoName(ByVal host As String) As String
        ' For host "example.com" the result has the form yyyyMMdd_HH.mm.ss_example.com, so two
        ' captures from one host in the same second get the same name.
        Return Format(Now, "yyyyMMdd_HH.mm.ss_") & host
    End Function

    Private Sub ParseHTTPRequestStatus(ByVal line As String, ByRef method As String, ByRef uri As String, ByRef protocol As String)
        Dim words As String()
        Dim item As String
        Dim itemCount As Integer

        words = Split(line, " ")
        itemCount = words.GetLength(0)

        If (itemCount = 3) Then
            item = words(1)
            ' The absolute form is cut back to the path, starting at the first "/" after the
            ' scheme; any other target is kept as it is.
            If (item.Length >= "http://".Length) AndAlso (item.Substring(0, "http://".Length) = "http://") Then
                uri = item.Substring(item.IndexOf("/", "http://".Length))
            Else
                uri = item
            End If
            method = words(0)
            protocol = words(2)
        End If

    End Sub

    ''' <summary>
    ''' Runs until Break cancels it. The head item is only peeked and stays queued for the whole
    ''' download, so a non-empty cmdList means a download is in progress.
    ''' EnqueueVideoDownloadByIndex relies on that, so the dequeue must stay after the download.
    ''' Each worker reads its own flag, so one replaced by a later Start still stops.
    ''' </summary>
    Private Sub CmdThread_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles cmdThread.DoWork
        Dim nextVid As VideoItem
        Dim count As Int32
        While (Not CType(sender, ComponentModel.BackgroundWorker).CancellationPending)
            ' count only records whether a head item was peeked, since nextVid keeps its old value
            ' when the queue is empty.
            count = 0
            SyncLock (cmdList)
                If (cmdList.Count > 0) Then
                    nextVid = cmdList.Peek()
                    count = count + 1
                End If
            End SyncLock
            If (0 < count) Then
                ' The direct request is tried with no redirects allowed. Only a ProtocolError
                ' falls back to the redirect request, which may follow one redirect; with no
                ' redirect request the item is abandoned (-1). Any other result ends the item.
                If (WebExceptionStatus.ProtocolError = DownloadVideo(nextVid.directRequest, nextVid.fileName, 0)) Then
                    If (nextVid.redirectRequest.IsSet) Then
                        DownloadVideo(nextVid.redirectRequest, nextVid.fileName, 1)
                    Else
                        ' Progress -1 tells listeners that this item was abandoned.
                        cmdThread.ReportProgress(-1)
                    End If
                End If

                SyncLock (cmdList)
                    cmdList.Dequeue()
                End SyncLock

            End If
            ' The one-millisecond sleep keeps the idle loop from spinning a core while the queue
            ' is empty.
            System.Threading.Thread.Sleep(1)
        End While
    End Sub

    ''' <summary>
    '''     Creates a new HTTP connection to the supplied VideoRequest 
    ''' downloads the element specified by the supplied VideoRequest and
    ''' places in a file in specified by filename.
    ''' Note: This method blocks the current thread while it is working.
    ''' 
    ''' Note2: This method throws an exception if the supplied VideoRequest isn't properly set up
    ''' </summary>
    ''' <param name="fileName">
    '''       A string specifying where the downloaded file should be stored. 
    '''       e.g. "C:\test.flv"
    ''' </param>
    Private Function DownloadVideo(ByVal request As VideoRequest, ByVal fileName As String, Optional ByVal allowedRedirectCount As Integer = 0) As WebExceptionStatus
        Dim web As HttpWebRequest
        Dim webresponse As HttpWebResponse
        Dim localFile As FileStream
        Dim responseBinaryWriter As BinaryWriter
        Dim response As IO.Stream
        Dim responseBinaryReader As BinaryReader
        Dim requestAllowed() As String = {"Accept", "Keep-Alive", "Connection", _
                                          "Content-Length", constContentType, "Expect", _
                                          "Date", "If-Modified-Since", "Add-Range", _
                                          "Referer", "Transfer-Encoding", "User-Agent"}

        Dim field As String
        Dim ex As Exception
        Dim converter As BooleanConverter = New BooleanConverter()
        Dim dtconverter As DateTimeConverter = New DateTimeConverter()
        Dim addedValue As Object
        Dim valueCreated As Boolean
        Dim bytesTransfered As Long
        Dim totalBytes As Long
        Dim bytesRead, bytesBuffer As Int32
        Dim percentage As Long
        Dim lastPercentage As Int64
        Dim strIfModifiedSince As String = Nothing
        Dim strKeepAlive As String = Nothing
        ' 4096 bytes are read from the response per chunk.
        Dim bufferSize = 1024 * 4
        Dim buffer() As Byte
        Dim userChoice As Integer
        Dim keepTrying As Boolean
        Dim finished As WebExceptionStatus
          
        keepTrying = False 'do-loop variable
        userChoice = -1
        finished = WebExceptionStatus.UnknownError
        localFile = Nothing
        responseBinaryWriter = Nothing

        ' Each pass makes a fresh request; the loop repeats only when the user answers Yes to the
        ' retry prompt.
        Do
            keepTrying = False
            userChoice = -1
            finished = WebExceptionStatus.UnknownError
            ' Without a Host header the body is skipped and finished stays UnknownError, so the
            ' check after the loop reports -1 and the item is dropped without a prompt.
            If (request.headerFields.ContainsKey("Host") = True) And (request.url.ToString IsNot Nothing) Then
                'New Http Web Request
                web = WebRequest.Create(request.url) 'uri

                'Add HTTP Request header
                For Each field In request.headerFields.Keys
                    Try
                        ' Headers that HttpWebRequest reserves for its own properties throw here
                        ' and are skipped; the ones the worker needs are set through properties
                        ' below.
                        web.Headers(field) = request.headerFields(field)
                    Catch ex
                    End Try
                Next

                ' Because VB passes a property ByRef by copying it back after the call, a missing
                ' key writes Nothing back into the property.
                request.headerFields.TryGetValue("Accept", web.Accept)
                request.headerFields.TryGetValue("Referer", web.Referer)
                request.headerFields.TryGetValue("User-Agent", web.UserAgent)
                If (request.headerFields.ContainsKey("Connection") = True) Then
                    ' Keep-alive and close are refused here, like the restricted headers above.
                    Try
                        request.headerFields.TryGetValue("Connection", web.Connection)
                    Catch ex
                    End Try
                End If
                request.headerFields.TryGetValue("Expect", web.Expect)

                strIfModifiedSince = Nothing
                strKeepAlive = Nothing
                request.headerFields.TryGetValue("If-Modified-Since", strIfModifiedSince)
                request.headerFields.TryGetValue("Keep-Alive", strKeepAlive)
                ' valueCreated only receives the TryParse result here and is not read later.
                If (Not strKeepAlive Is Nothing) AndAlso Boolean.TryParse(strKeepAlive, valueCreated) Then
                    ' Only a Boolean value, such as "true" or "false", sets KeepAlive. A number of
                    ' seconds, as browsers send, leaves the default.
                    addedValue = converter.ConvertFromString(strKeepAlive)
                    If Not addedValue Is Nothing Then
                        valueCreated = CType(addedValue, Boolean)
                        web.KeepAlive = CType(addedValue, Boolean)
                    End If
                End If

                If (Not strIfModifiedSince Is Nothing) Then
                    addedValue = dtconverter.ConvertFromString(strIfModifiedSince)
                    If Not addedValue Is Nothing Then
                        valueCreated = True
                        web.IfModifiedSince = CType(addedValue, Date)
                    End If
                End If


                ' Only a positive count changes the redirect settings; zero leaves the request's
                ' defaults in place.
                If (allowedRedirectCount > 0) Then
                    web.AllowAutoRedirect = True
                    web.MaximumAutomaticRedirections = allowedRedirectCount
                End If
                Try
                    webresponse = CType(web.GetResponse(), HttpWebResponse)
                    response = webresponse.GetResponseStream()
                    responseBinaryReader = New BinaryReader(response)

                    ' CreateNew fails if the file already exists, which lands in the general Catch
                    ' and the retry prompt; a Yes answer deletes the file so the next pass can
                    ' create it.
                    localFile = New FileStream(fileName, FileMode.CreateNew, FileAccess.Write, FileShare.Write)
                    responseBinaryWriter = New BinaryWriter(localFile)

                    bytesBuffer = bufferSize
                    ' VB array bounds are inclusive, so this allocates 4097 bytes, while each read
                    ' asks for at most bytesBuffer, 4096.
                    buffer = New Byte(bufferSize) {}
                    bytesRead = responseBinaryReader.Read(buffer, 0, bytesBuffer)
                    ' ContentLength is -1 when the server sends no length, which the next check
                    ' handles.
                    totalBytes = webresponse.ContentLength
                    bytesTransfered = bytesRead
                    lastPercentage = 0
                    ' With an unknown length, listeners get a single 1 then 0 pulse and no
                    ' percentages until the final 100.
                    If (totalBytes <= 0) Then
                        cmdThread.ReportProgress(1)
                        cmdThread.ReportProgress(0)
                    End If
                    While (bytesRead > 0)
                        responseBinaryWriter.Write(buffer, 0, bytesRead)
                        bytesRead = responseBinaryReader.Read(buffer, 0, bytesBuffer)
                        bytesTransfered = bytesTransfered + bytesRead

                        If (totalBytes > 0) Then
                            ' For example, 2048 of 8192 bytes gives 25; the value is reported only
                            ' when it differs from the last one sent.
                            percentage = CLng((bytesTransfered * 100) / totalBytes)
                            If (percentage <> lastPercentage) Then
                                ' 100 is held back here and sent only after the file is closed, so
                                ' a report of 100 means the file is complete on disk.
                                If percentage >= 0 AndAlso percentage < 100 Then
                                    cmdThread.ReportProgress(CInt(percentage))
                                    lastPercentage = percentage
                                End If
                            End If
                        End If
                    End While
                    responseBinaryReader.Close()
                    responseBinaryWriter.Close()
                    localFile.Close()

                    cmdThread.ReportProgress(100)
                    webresponse.Close()
                    finished = WebExceptionStatus.Success
                Catch webEx As System.Net.WebException
                    finished = webEx.Status
                    If Not webEx.Response Is Nothing Then webEx.Response.Close()
                    ' A ProtocolError on the first attempt (allowedRedirectCount 0) returns
                    ' silently, so CmdThread_DoWork can fall back to the redirect request; any
                    ' other failure asks the user.
                    If Not ((finished = WebExceptionStatus.ProtocolError) And (allowedRedirectCount = 0)) Then
                        ' The prompt runs on the worker thread and blocks the whole queue until it
                        ' is answered.
                        userChoice = CInt(MessageBox.Show(webEx.Status.ToString & _
                                               vbCrLf & vbCrLf & _
                                               "Would you like to try to download the file again? " & _
                                               "Otherwise this download will be deleted.", "Downloading Error", _
                                      MessageBoxButtons.YesNo))
                    End If
                Catch ex
                    ' Non-web failures, such as the IOException from CreateNew, get the same retry
                    ' prompt and carry their message instead of a status.
                    userChoice = CInt(MessageBox.Show(ex.Message & _
                                               vbCrLf & vbCrLf & _
                                               "Would you like to try to download the file again? " & _
                                               "Otherwise this download will be deleted.", "Downloading Error", _
                                      MessageBoxButtons.YesNo))
                End Try
                ' The response, writer and file are closed on any error, before the retry or
                ' deletion below.
                If (userChoice <> -1) Then
                    If Not webresponse Is Nothing Then
                        webresponse.Close()
                        webresponse = Nothing
                    End If
                    If Not responseBinaryWriter Is Nothing Then
                        responseBinaryWriter.Close()
                        responseBinaryWriter = Nothing
                    End If

                    If Not localFile Is Nothing Then
                        localFile.Close()
                        localFile = Nothing
                    End If
                End If

                ' Yes deletes the partial file so CreateNew can succeed on the next pass.
                If (userChoice = DialogResult.Yes) Then
                    keepTrying = True
                    If My.Computer.FileSystem.FileExists(fileName) Then
                        Try
                            My.Computer.FileSystem.DeleteFile(fileName)
                        Catch ex
                        End Try
                    End If
                ElseIf userChoice = DialogResult.No Then
                    ' No ends the loop with the web error status (or UnknownError) and reports -1
                    ' once here, which the check below then skips.
                    cmdThread.ReportProgress(-1)
                End If
            End If
        Loop While keepTrying
        ' This reports -1 for the skipped-Host case; a success or a silent ProtocolError is left
        ' to the caller.
        If finished = WebExceptionStatus.UnknownError And userChoice <> DialogResult.No Then
            cmdThread.ReportProgress(-1)
        End If
        Return finished

    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' downloadQueue is already created where it is declared; only these two collections are built
    ''' here.
    ''' </summary>
    Public Sub New()
        cmdList = New Queue(Of VideoItem)
        videolist = New List(Of VideoItem)
    End Sub
    Public Function GetVideoCount() As Integer
        Dim count As Integer
        SyncLock (videolist)
            count = videolist.Count
        End SyncLock
        Return count
    End Function
    ''' <summary>
    ''' Returns new VideoInfo copies, so callers cannot change the stored items through the list.
    ''' </summary>
    Public Function GetVideoList() As List(Of VideoInfo)
        Dim good As List(Of VideoInfo)
        good = New List(Of VideoInfo)
        SyncLock (videolist)
            For Each tosend In videolist
                good.Add(tosend.info)
            Next
        End SyncLock
        Return good
    End Function

    ''' <summary>
    ''' Moves the item straight into cmdList, ahead of anything waiting in downloadQueue and without
    ''' regard to a running download.
    ''' </summary>
    Public Sub DownloadVideoByIndex(ByVal fileName As String, ByVal index As Integer)
        Dim vid As VideoItem

        vid = New VideoItem
        SyncLock (videolist)
            If ((index >= 0) AndAlso (index < videolist.Count)) Then
                vid = videolist.Item(index)
                vid.fileName = fileName
                videolist.RemoveAt(index)
            End If
        End SyncLock

        If Not String.IsNullOrEmpty(vid.fileName) Then
            SyncLock (cmdList)
                cmdList.Enqueue(vid)
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' Starts the item at once only when nothing is queued or downloading; otherwise it waits in
    ''' downloadQueue.
    ''' </summary>
    Public Sub EnqueueVideoDownloadByIndex(ByVal fileName As String, ByVal index As Integer)
        Dim vid As VideoItem
        vid = New VideoItem
        SyncLock (videolist)
            If ((index >= 0) AndAlso (index < videolist.Count)) Then
                vid = videolist.Item(index)
                vid.fileName = fileName
                videolist.RemoveAt(index)
            End If
        End SyncLock

        If Not String.IsNullOrEmpty(vid.fileName) Then
            ' downloadQueue is checked first so that a new item never jumps ahead of items already
            ' waiting there.
            If (downloadQueue.Count = 0) Then
                SyncLock (cmdList)
                    If (cmdList.Count = 0) Then
                        cmdList.Enqueue(vid)
                    Else
                        downloadQueue.Enqueue(vid)
                    End If
                End SyncLock
            Else
                downloadQueue.Enqueue(vid)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Moves the oldest waiting item into cmdList without checking whether a download is still
    ''' running; an empty downloadQueue does nothing.
    ''' </summary>
    Public Sub DownloadNextVideo()
        If (downloadQueue.Count > 0) Then
            SyncLock (cmdList)
                cmdList.Enqueue(downloadQueue.Dequeue())
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' An out-of-range index returns an empty VideoInfo rather than throwing.
    ''' </summary>
    Public Function GetVideoInfoByIndex(ByVal index As Integer) As VideoInfo
        Dim info As VideoInfo = New VideoInfo()
        SyncLock (videolist)
            If ((index >= 0) And (index < videolist.Count)) Then
                info = videolist.Item(index).info
            End If
        End SyncLock
        Return info
    End Function
    Public Function GetVideoItemByIndex(ByVal index As Integer) As VideoItem
        Dim vid As VideoItem = New VideoItem()
        SyncLock (videolist)
            If ((index >= 0) AndAlso (index < videolist.Count)) Then
                vid = videolist.Item(index)
            End If
        End SyncLock
        Return vid
    End Function

    ''' <summary>
    ''' Extensions of page and asset files that are not videos; matching ignores case.
    ''' </summary>
    Shared filesToIgnore() As String = {".png", ".jpg", ".js", ".css", ".ico", ".swf", ".xml", _
                                        ".php", ".html", ".htm", ".aspx", ".asp", ".gif"}
    ''' <summary>
    ''' Returns True only when host and path are non-empty, the path has no query string and its
    ''' extension is listed: "/img/Logo.PNG" is ignored, "/img/logo.png?v=2" is not. A host or path
    ''' that fails URI parsing returns False.
    ''' </summary>
    Protected Shared Function CanIgnoreURL(ByVal host As String, ByVal relativePath As String)
        Dim filePath As String
        Dim extension As String
        Dim ignore As Boolean = False

        If Not (host Is Nothing) And _
           Not (host = "") And _
           Not (relativePath Is Nothing) And _
           Not (relativePath = "") Then
            Try

                Dim serverUri As UriBuilder
                Dim baseUri As Uri
                Dim absoluteUri As Uri

                serverUri = New UriBuilder(Uri.UriSchemeHttp, host)
                baseUri = serverUri.Uri
                absoluteUri = New Uri(baseUri, relativePath)
                If (absoluteUri.IsAbsoluteUri) Then
                    If (absoluteUri.Query Is Nothing) Or (absoluteUri.Query = "") Then
                        filePath = absoluteUri.LocalPath
                        extension = IO.Path.GetExtension(filePath)

                        For Each item In filesToIgnore
                            If (StrComp(extension, item, CompareMethod.Text) = 0) Then
                                ignore = True
                                Exit For
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
            End Try
        End If
        Return ignore
    End Function
    
    ''' <summary>
    ''' The name must be set before IsYoutubeAd runs, because that check searches info.name, which
    ''' embeds the Host header.
    ''' </summary>
    Protected Sub DetectedNewVideo(ByVal video As VideoItem)
        If video.directRequest.headerFields.ContainsKey("Host") Then
            video.info.name = MakeVideoName(video.directRequest.headerFields.Item("Host"))
        Else
            video.info.name = MakeVideoName("")
        End If
        video.info.extension = Utils.GetFileExtension(video.contentType, video.directRequest.url).Substring(1)
        Dim isAd As Boolean = IsYoutubeAd(video)
        If (video.directRequest.IsSet AndAlso video.directRequest.url.Host.Contains("www.youtube.com")) Or _
           (video.redirectRequest.IsSet AndAlso video.redirectRequest.url.Host.Contains("www.youtube.com")) Then
            ' YouTube tracking requests are treated as ads like those IsYoutubeAd finds.
            If video.directRequest.url.AbsolutePath.Contains("/ptracking") Or _
               (video.redirectRequest.IsSet AndAlso video.redirectRequest.url.AbsolutePath.Contains("/ptracking")) Then
                isAd = True
            End If
        End If
        ' Only items that are not ads are stored and announced; the event is raised on the
        ' caller's thread, outside the lock.
        If (Not isAd) Then
            SyncLock (videolist)
                videolist.Add(video)
            End SyncLock
            RaiseEvent NewVideoEvent(Me, New NewVideoEventArgs(video))
        End If
    End Sub
#End Region

#Region "ProgressChanged Event"
    ''' <summary>
    ''' Relays the worker's report with the same percentage and state but with this object as
    ''' sender: -1 means abandoned or declined, 100 means the file was written.
    ''' </summary>
    Private Sub CmdThreadProgress_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles cmdThread.ProgressChanged
        RaiseEvent ProgressChangedEvent(Me, New System.ComponentModel.ProgressChangedEventArgs(e.ProgressPercentage, e.UserState))
    End Sub
 
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Strictly greater wins, so ties keep the earliest item: lengths 0, 500, 500 pick the second
    ''' item; with no positive length the result is "".
    ''' </summary>
    Protected Function GetLargestFileURL() As String
        Dim url As String = ""
        Dim max As Integer
        SyncLock (videolist)
            max = 0
            For Each item As VideoItem In videolist
                If item.info.length > max Then
                    max = item.info.length
                    url = item.directRequest.url.ToString
                End If
            Next
        End SyncLock
        Return url
    End Function

    ''' <summary>
    ''' Same selection rule as GetLargestFileURL. Returns an empty VideoInfo when no item has a
    ''' positive length.
    ''' </summary>
    Protected Function GetLargestVideoInfo() As VideoInfo
        Dim videoInfo As VideoInfo = New VideoInfo
        Dim max As Integer
        SyncLock (videolist)
            max = 0
            For Each item As VideoItem In videolist
                If max < item.info.length Then
                    max = item.info.length
                    videoInfo = item.info
                End If
            Next
        End SyncLock
        Return videoInfo
    End Function

    ''' <summary>
    ''' Start clears detected videos and replaces the worker, but cmdList is left as it is, so
    ''' queued downloads resume on the new worker.
    ''' </summary>
    Public Overridable Sub Start()
        Reset()
        If state = CaptureState.StateOn Then
            Break()
        End If

        state = CaptureState.StateOn
        cmdThread = New System.ComponentModel.BackgroundWorker
        cmdThread.WorkerReportsProgress = True
        cmdThread.WorkerSupportsCancellation = True
        cmdThread.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' CancelAsync only sets the worker's flag; a download already under way finishes before the
    ''' loop sees it.
    ''' </summary>
    Public Overridable Sub Break()
        cmdThread.CancelAsync()
        state = CaptureState.StateOff
    End Sub

    ''' <summary>
    ''' Clears only the detected-video list; cmdList and downloadQueue keep their items.
    ''' </summary>
    Public Overridable Sub Reset()
        SyncLock (videolist)
            videolist.Clear()
        End SyncLock
    End Sub

#End Region

#Region "Header Parsing Functions"

    ''' <summary>
    ''' Flags a video as an ad if its name holds either ad-host substring, or if the request it
    ''' checks has "web_video_ads" with an empty query, or a query containing "cms_redirect=yes".
    ''' </summary>
    Private Function IsYoutubeAd(ByRef video As VideoItem) As Boolean
        Dim isAd As Boolean

        isAd = video.info.name.ToLower.Contains("ad-emea.doubleclick.net") Or video.info.name.ToLower.Contains("doubleclick")

        If (Not isAd) Then
            ' The redirect request is checked only when there is no direct request.
            If (video.directRequest.IsSet) Then
                If (video.directRequest.url.AbsoluteUri.Contains("web_video_ads")) Then
                    If (video.directRequest.url.Query = "") Then
                        isAd = True
                    End If
                End If

                If (video.directRequest.url.Query.Contains("cms_redirect=yes")) Then
                    isAd = True
                End If

            ElseIf (video.redirectRequest.IsSet) Then

                If (video.redirectRequest.url.AbsoluteUri.Contains("web_video_ads")) Then
                    If (video.redirectRequest.url.Query = "") Then
                        isAd = True
                    End If
                End If

                If (video.redirectRequest.url.Query.Contains("cms_redirect=yes")) Then
                    isAd = True
                End If
            End If
        End If

        Return isAd


    End Function

#End Region
 
End Class
