Imports VDC

Public Class MyVideosTests
    ''' <summary>Clicks a tab of a DotNetBar TabControl as the mouse does.</summary>
    Private Shared Sub ClickTab(ByVal tabs As DevComponents.DotNetBar.TabControl, ByVal text As String)
        ' The TabControl holds one ToolStrip whose items are the tabs, found here by their text.
        Dim strip = tabs.Controls.OfType(Of ToolStrip)().Single()
        Dim tab = strip.Items.Cast(Of ToolStripItem)().Single(Function(item) item.Text = text)
        ' ToolStripItem.OnMouseDown is protected. It is invoked with a left-button press at (5, 5)
        ' to select the tab as a click would.
        GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tab, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    Private Shared Function PlayerLog() As String
        ' The log file sits beside the running executable. The test checks it for the path played
        ' and the /play switch.
        Return Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "mplayerc.log")
    End Function

    <Fact>
    Public Sub PlayAndConvertWorkOnTheListedFiles()
        ' The random six-character suffix keeps each run's file apart. The name contains a space,
        ' so the played path must survive one.
        Dim name As String = "2026 clip_" & Guid.NewGuid().ToString("N").Substring(0, 6)
        MainWindow.Use(Sub(form)
            ' The file is written straight into Downloads, not fetched through the proxy.
            File.WriteAllBytes(MainWindow.Documents & "Downloads/" & name & ".flv", ConversionTests.SampleVideo)
            ClickTab(form.TabControl1, "Downloads")
            form.ListBox1.SelectedItem = name & ".flv"
            Assert.True(form.ButtonItem1.Enabled)
            form.ButtonItem1.RaiseClick()
            ' The expected text is the VideoFolder setting, a backslash, the file name and "
            ' /play".
            Gui.WaitFor(Function() File.Exists(PlayerLog()) AndAlso File.ReadAllText(PlayerLog()).Contains(VDC.My.MySettings.Default.VideoFolder & "\" & name & ".flv /play"))
            ' A refreshed list, as after a download, has no selection and nothing to play.
            GetType(Form1).GetMethod("UpdateDownloadsList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
            Assert.False(form.ButtonItem1.Enabled)
            form.ListBox1.SelectedItem = name & ".flv"

            form.ComboBoxItem1.SelectedIndex = 2
            ' The assertions follow directly after the click, so the conversion is expected to be
            ' finished when RaiseClick returns. The source stays in Downloads and the window is
            ' enabled again.
            form.ButtonItem6.RaiseClick()
            Dim converted As String = MainWindow.Documents & "Conversions/" & name & ".mp4"
            Assert.True(File.Exists(converted), converted)
            Assert.True(File.Exists(MainWindow.Documents & "Downloads/" & name & ".flv"))
            Assert.True(form.Enabled)

            ' The Conversions tab's list, its play button and its refresh are checked the same way
            ' as the Downloads tab.
            ClickTab(form.TabControl1, "Conversions")
            form.ListBox2.SelectedItem = name & ".mp4"
            form.ButtonItem7.RaiseClick()
            Gui.WaitFor(Function() File.ReadAllText(PlayerLog()).Contains(VDC.My.MySettings.Default.ConversionFolder & "\" & name & ".mp4 /play"))
            GetType(Form1).GetMethod("UpdateConversionsList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
            Assert.False(form.ButtonItem7.Enabled)
        End Sub)
    End Sub
End Class
