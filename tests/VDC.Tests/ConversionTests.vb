Imports VDC

Public Class ConversionTests
    ''' <summary>A one-second video that ffmpeg makes, as a page would serve it.</summary>
    Friend Shared ReadOnly Property SampleVideo As Byte()
        Get
            ' The sample is cached in the temp folder and made only once. This needs ffmpeg on the
            ' PATH.
            Dim file As String = Path.Combine(Path.GetTempPath(), "vdc-sample.flv")
            If Not IO.File.Exists(file) Then
                ' The input is a one-second 160x120 test pattern at 10 frames per second plus a
                ' sine tone. -shortest ends the output with the shorter stream.
                Dim make = Process.Start(New ProcessStartInfo("ffmpeg", "-v quiet -y -f lavfi -i testsrc=duration=1:size=160x120:rate=10 -f lavfi -i sine=duration=1 -shortest """ & file & """") With {.UseShellExecute = False})
                make.WaitForExit()
            End If
            Return IO.File.ReadAllBytes(file)
        End Get
    End Property

    ''' <summary>
    ''' Each format index of ComboBoxItem1 maps to the extension of its converted file. Indices 1
    ''' and 2 both give .mp4.
    ''' </summary>
    <Theory>
    <InlineData(0, ".mov")>
    <InlineData(1, ".mp4")>
    <InlineData(2, ".mp4")>
    <InlineData(3, ".m4v")>
    <InlineData(4, ".flv")>
    Public Sub ADownloadedVideoIsConvertedAndFiled(ByVal format As Integer, ByVal extension As String)
        Using server As New WebServer()
            server.Serve("/clip.flv", "video/x-flv", SampleVideo)
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = True
                form.ComboBoxItem1.SelectedIndex = format
                DownloadTests.Detect(form, server.Url("/clip.flv"))
                ' An entry reads as the file name, then spaces and the size. The first
                ' space-separated token is the file name, and its extension is dropped for the
                ' converted name.
                Dim name As String = Path.GetFileNameWithoutExtension(form.ButtonX1.SubItems(0).Text.Split(" "c)(0))
                DownloadTests.Queue(form, 0)
                ' Conversion runs through ffmpeg, so the wait allows 60 seconds instead of the
                ' default 20.
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0, 60)
                Dim converted As String = MainWindow.Documents & "Conversions/" & name & extension
                Assert.True(File.Exists(converted), converted)
                Assert.True(New FileInfo(converted).Length > 0)
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AConversionIsCopiedToTheITunesFolderWhenThatOptionIsOn()
        ' A fresh GUID-named folder means a file found there can only have come from this run.
        Dim iTunes As String = Path.Combine(Path.GetTempPath(), "vdc-itunes-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(iTunes)
        VDC.My.MySettings.Default.iTunesFolder = iTunes
        Using server As New WebServer()
            server.Serve("/clip.flv", "video/x-flv", SampleVideo)
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = True
                form.CheckBoxItem1.Checked = True
                ' Index 1 converts to .mp4, the extension checked in the iTunes folder.
                form.ComboBoxItem1.SelectedIndex = 1
                DownloadTests.Detect(form, server.Url("/clip.flv"))
                Dim name As String = Path.GetFileNameWithoutExtension(form.ButtonX1.SubItems(0).Text.Split(" "c)(0))
                DownloadTests.Queue(form, 0)
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0, 60)
                Assert.True(File.Exists(Path.Combine(iTunes, name & ".mp4")))
                form.CheckBoxItem1.Checked = False
            End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AVideoThatFfmpegCannotReadEndsInTheFailureMessage()
        Using server As New WebServer()
            ' Random bytes served as FLV give ffmpeg nothing it can decode.
            server.Serve("/clip.flv", "video/x-flv", DownloadTests.RandomBytes(5000))
            MainWindow.Use(Sub(form)
                form.CheckBoxItem2.Checked = True
                form.ComboBoxItem1.SelectedIndex = 2
                DownloadTests.Detect(form, server.Url("/clip.flv"))
                DownloadTests.Queue(form, 0)
                Dim message As String = Nothing
                ' This is armed only after Queue has returned, that is after the folder dialog was
                ' answered. Only the later error dialog is caught, and its caption is recorded
                ' before OK is clicked.
                Gui.AnswerNextDialog("OK", Sub(dialog) message = dialog.Text)
                Gui.WaitFor(Function() form.ListViewEx1.Items.Count = 0, 60)
                Assert.Equal("Converting Error", message)
                ' No file with "Converting" in its name may be left in Conversions.
                Assert.Empty(Directory.GetFiles(MainWindow.Documents & "Conversions", "*Converting*"))
            End Sub)
        End Using
    End Sub
End Class
