Imports VDC

Public Class StartTests
    <Fact>
    Public Sub StartMakesTheFoldersRestoresTheOptionsAndPointsTheSystemProxyAtTheCapturer()
        Dim settings = VDC.My.MySettings.Default
        ' Known values are saved before the start, so the checks can show that the start restores
        ' them into the controls.
        settings.AutoConversion = "Yes"
        settings.Color = "Black"
        settings.DefaultFormat = "3"
        settings.iTunesUpdate = "Yes"
        settings.Save()
        ' The system proxy is recorded here so the end of the test can check that it is put back.
        Dim before As ProxySettings = ProxySettings.GetCurrent()

        Gui.Run(Sub()
                    Dim form = MainWindow.Open()
                    For Each folder In {"Downloads", "Conversions", "Albums"}
                        ' Documents is joined without a separator, so its value has to end with
                        ' one.
                        Assert.True(Directory.Exists(MainWindow.Documents & folder), folder)
                    Next
                    ' The start stores the Downloads folder as the video folder.
                    Assert.Equal(MainWindow.Documents & "Downloads", settings.VideoFolder)
                    Assert.True(form.CheckBoxItem2.Checked)
                    Assert.True(form.CheckBoxItem7.Checked)
                    Assert.Equal(DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black, form.RibbonControl1.Office2007ColorTable)
                    ' DefaultFormat "3" selects combo index 3.
                    Assert.Equal(3, form.ComboBoxItem1.SelectedIndex)
                    Assert.True(form.CheckBoxItem1.Checked)
                    ' The start writes 9999 under the exe name in the browser emulation key.
                    Assert.Equal(9999, My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", "Video Download Converter.exe", Nothing))

                    Dim running As ProxySettings = ProxySettings.GetCurrent()
                    ' While the window runs, the system proxy points at the local capturer with
                    ' bypass local. The connection below succeeds only if the capturer is
                    ' listening.
                    Assert.Equal("127.0.0.1:10101", running.proxyServer)
                    Assert.Equal(2, running.dwAccessType)
                    Assert.Equal("local", running.proxyBypass)
                    Using client As New Net.Sockets.TcpClient("127.0.0.1", 10101)
                    End Using

                    form.Close()
                End Sub)

        ' After closing, the proxy server and access type are back to their earlier values, and
        ' the port refuses connections.
        Dim after As ProxySettings = ProxySettings.GetCurrent()
        Assert.Equal(before.proxyServer, after.proxyServer)
        Assert.Equal(before.dwAccessType, after.dwAccessType)
        Assert.Throws(Of Net.Sockets.SocketException)(Function() New Net.Sockets.TcpClient("127.0.0.1", 10101))
        ' Reload reads storage, which shows that the color and the folder set at start were kept.
        settings.Reload()
        Assert.Equal("Black", settings.Color)
        Assert.Equal(MainWindow.Documents & "Downloads", settings.VideoFolder)
        ' iTunesUpdate is set back to No and saved once the test is done.
        settings.iTunesUpdate = "No"
        settings.Save()
    End Sub
End Class
