Imports VDC

Public Class DownloadTests
    ''' <summary>
    ''' This holds when Detect last fetched a video. It starts as Date's default value, so the first
    ''' call does not wait.
    ''' </summary>
    Private Shared lastDetected As Date

    ''' <summary>
    ''' On the UI thread: fetches the path through the proxy and waits for its entry under Download
    ''' Now. Videos are named after the second they are seen in, so each is seen in a second of its own.
    ''' </summary>
    Friend Shared Sub Detect(ByVal form As Form1, ByVal url As String)
        ' Polls until the clock's second differs from the last detection's. For example, last at
        ' 10:15:07.900 and now 10:15:07.950: it sleeps until 10:15:08.
        While Now.ToString("HHmmss") = lastDetected.ToString("HHmmss")
            Threading.Thread.Sleep(50)
        End While
        lastDetected = Now
        ' The entry count before the fetch, so the wait below looks for exactly one new entry.
        Dim count = form.ButtonX1.SubItems.Count
        ' The fetch runs in the background, keeping the UI thread free to handle the proxy's
        ' updates. Calling fetched() rethrows any failure of that fetch.
        Dim fetched = Gui.InBackground(Sub() Http.ProxyGet(url))
        Gui.WaitFor(Function() fetched() AndAlso form.ButtonX1.SubItems.Count = count + 1)
    End Sub

    ''' <summary>On the UI thread: clicks the entry and answers the folder dialog with OK.</summary>
    Friend Shared Sub Queue(ByVal form As Form1, ByVal index As Integer)
        ' This must be armed before the click, because the click opens a modal dialog and does not
        ' return until that dialog is answered.
        Gui.AnswerNextDialog("OK")
        form.ButtonX1.SubItems(index).RaiseClick()
    End Sub

    Friend Shared Function RandomBytes(ByVal count As Integer) As Byte()
        ' The upper bound is count - 1, so the array holds count bytes. A count of 0 gives an
        ' empty array.
        Dim bytes(count - 1) As Byte
        ' Seeding with the count makes the output repeatable. Equal counts give equal bytes.
        Dim random As New Random(count)
        random.NextBytes(bytes)
        Return bytes
    End Function

    <Fact>
    Public Sub AClickedVideoIsQueuedDownloadedAndListed()
        Dim clip = RandomBytes(200000)
        Using server As New WebServer()
            server.Serve("/clip.flv", "video/x-flv", clip)
            MainWindow.Use(Sub(form)
                ' With CheckBoxItem2 unchecked, the download is expected to stay in Downloads,
                ' with no conversion.
                form.CheckBoxItem2.Checked = False
                Dim progress As New List(Of Integer)
                AddHandler MainWindow.Capturer(form).ProgressChangedEvent, Sub(s, e) progress.Add(e.ProgressPercentage)
                Detect(form, server.Url("/clip.flv"))
                Dim name As String = form.ButtonX1.SubItems(0).Text.Split(" "c)(0)
                Queue(form, 0)
                ' The queue row splits the entry's name into base name and extension, followed by
                ' the target folder.
                Assert.Equal(name, form.ListViewEx1.Items(0).Text & "." & form.ListViewEx1.Items(0).SubItems(1).Text)
                Assert.Equal(MainWindow.Documents & "Downloads", form.ListViewEx1.Items(0).SubItems(2).Text)
                Assert.False(form.ButtonX1.Visible)
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0)
                ' The file must match the served body byte for byte.
                Assert.Equal(clip, File.ReadAllBytes(MainWindow.Documents & "Downloads/" & name))
                Assert.Contains(name, form.ListBox1.Items.Cast(Of String)())
                Assert.Equal("Current Downloads (0)", form.Bar4.Text)
                ' The 200000-byte body is expected to report progress both at 100 and at some
                ' value strictly between 0 and 100.
                Assert.Contains(100, progress)
                Assert.True(progress.Exists(Function(p) p > 0 AndAlso p < 100))
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedDownloadAnsweredNoLosesItsRowAndPartialFileAndTheNextOneStarts()
        Dim broken = RandomBytes(4000), clip = RandomBytes(3000)
        Using server As New WebServer()
            server.Serve("/broken.flv", "video/x-flv", broken)
            server.Serve("/clip.mp4", "video/mp4", clip)
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = False
                Detect(form, server.Url("/broken.flv"))
                Detect(form, server.Url("/clip.mp4"))
                Dim brokenName As String = form.ButtonX1.SubItems(0).Text.Split(" "c)(0)
                Dim clipName As String = form.ButtonX1.SubItems(1).Text.Split(" "c)(0)
                ' A partial file left by an earlier try makes this one fail.
                File.WriteAllBytes(MainWindow.Documents & "Downloads/" & brokenName, New Byte(9) {})
                Dim asked As String = Nothing
                ' This answers No on the "Downloading Error" dialog. FindButton matches by text,
                ' so this timer and Queue's OK timers each reach only a dialog that has their
                ' button.
                Gui.AnswerNextDialog("No", Sub(dialog) asked = dialog.Text)
                ' Each queued entry leaves the list. After the broken video is queued, index 0
                ' holds the clip.
                Queue(form, 0)
                Queue(form, 0)
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0)
                Assert.Equal("Downloading Error", asked)
                ' Answering No removes the partial file along with the row.
                Assert.False(File.Exists(MainWindow.Documents & "Downloads/" & brokenName))
                Assert.Equal(clip, File.ReadAllBytes(MainWindow.Documents & "Downloads/" & clipName))
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AVideoThatAnswers404LosesItsRowAndTheNextOneIsDownloadedUnderItsOwnName()
        Dim clip = RandomBytes(3000)
        Using server As New WebServer()
            server.Serve("/gone.flv", "video/x-flv", RandomBytes(2000))
            server.Serve("/clip.flv", "video/x-flv", clip)
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = False
                Detect(form, server.Url("/gone.flv"))
                Detect(form, server.Url("/clip.flv"))
                Dim goneName As String = form.ButtonX1.SubItems(0).Text.Split(" "c)(0)
                Dim clipName As String = form.ButtonX1.SubItems(1).Text.Split(" "c)(0)
                ' This is re-served only after detection, so the video is listed but its download
                ' gets a 404 with an empty body.
                server.Serve("/gone.flv", "text/plain", New Byte() {}, 404)
                Queue(form, 0)
                Queue(form, 0)
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0)
                Assert.False(File.Exists(MainWindow.Documents & "Downloads/" & goneName))
                Assert.Equal(clip, File.ReadAllBytes(MainWindow.Documents & "Downloads/" & clipName))
                ' The counter is back to zero once both rows are gone.
                Assert.Equal("Current Downloads (0)", form.Bar4.Text)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TheProgramQuitsWhenTheQueueEmptiesWithExitAfterDownloadsOn()
        Using server As New WebServer()
            server.Serve("/clip.flv", "video/x-flv", RandomBytes(1000))
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = False
                ' CheckBoxItem3 makes the program exit once the queue empties. The test then waits
                ' for the window to hide.
                form.CheckBoxItem3.Checked = True
                Detect(form, server.Url("/clip.flv"))
                Queue(form, 0)
                Gui.WaitFor(Function() Not form.Visible)
            End Sub)
        End Using
        ' After the exit, nothing listens on port 10101 any more, so a connection there is
        ' refused.
        Assert.Throws(Of Net.Sockets.SocketException)(Function() New Net.Sockets.TcpClient("127.0.0.1", 10101))
    End Sub
End Class
