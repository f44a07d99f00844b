Imports VDC

Public Class BrowseTests
    <Fact>
    Public Sub GoClearsTheDetectedVideosAndNormalisesTheAddress()
        Using server As New WebServer()
            server.Serve("/clip.flv", "video/x-flv", New Byte(999) {})
            MainWindow.Use(Sub(form)
                DownloadTests.Detect(form, server.Url("/clip.flv"))
                form.TextBoxURL.Text = "example.com"
                form.ButtonGo.PerformClick()
                Assert.Equal("http://example.com/", form.TextBoxURL.Text)
                Assert.Equal(0, form.ButtonX1.SubItems.Count)
                Assert.False(form.ButtonX1.Visible)
                Assert.Equal(0, MainWindow.Capturer(form).GetVideoCount())

                form.TextBoxURL.Text = "example.org"
                ' Control.OnKeyPress is protected, so it is invoked through reflection with an
                ' Enter key press on the address box, as typing Enter would. The test expects the
                ' same normalising as the Go button.
                GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.TextBoxURL, {New KeyPressEventArgs(ChrW(Keys.Enter))})
                Assert.Equal("http://example.org/", form.TextBoxURL.Text)
            End Sub)
        End Using
    End Sub
End Class
