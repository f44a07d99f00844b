' Handles the main form's events: playing downloaded or converted files with a bundled player,
' saving ribbon options to My.Settings, driving an embedded web browser and listing the videos
' that the proxy capturer detects. When capturer raises NewVideoEvent, a numbered entry is added
' to the ButtonX1 drop-down. Clicking that entry moves the video into the ListViewEx1 download
' list and queues it on capturer by its position. Capturer events may arrive off the UI thread, so
' UI updates go through SetControlPropertyValue and InvokeControlMethod, which marshal to the
' control's thread and then find members by name with reflection. Browser navigation compares the
' address box with the loaded page and, when they differ, clears the detected videos, cache and
' menu so detection starts again for the new page.
Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub ButtonItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem1.Click
        'this button plays the downloaded videos
        Dim application_path As String = Application.ExecutablePath
        application_path = application_path.Replace("Video Download Converter.EXE", "")
        application_path = application_path.Replace("Video Download Converter.exe", "")

        Dim playerc As String = application_path & "mplayerc.exe"


        ' Needs a selected item; the button is enabled only while one is selected, and refreshing
        ' the list disables it.
        Dim folder_path As String = GetDownloadedFilePath(ListBox1.SelectedItem.ToString)
        ' The full file path is quoted so spaces survive, then the /play switch is added; e.g.
        ' folder C:\V and item a b.flv give "C:\V\a b.flv" /play.
        Dim video_path As String = """" & folder_path & "\" & ListBox1.SelectedItem.ToString & """" & " /play"
        Dim Startplayer As ProcessStartInfo = New ProcessStartInfo(playerc, video_path)


        Startplayer.CreateNoWindow = True
        Startplayer.WindowStyle = ProcessWindowStyle.Normal
        ' A failed launch is shown to the user.
        Try
            Process.Start(Startplayer)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ButtonItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem7.Click
        'this is the button to play themp3,mp4,avi, or mov from the ribbonpage videos
        Dim application_path As String = Application.ExecutablePath
        application_path = application_path.Replace("Video Download Converter.EXE", "")
        application_path = application_path.Replace("Video Download Converter.exe", "")

        Dim playerc As String = application_path & "mplayerc.exe"


        ' This is the same launch as ButtonItem1, but the folder comes from GetConvertedFilePath
        ' and the name from ListBox2, which needs a selected item.
        Dim folder_path As String = GetConvertedFilePath(ListBox2.SelectedItem.ToString)
        Dim video_path As String = """" & folder_path & "\" & ListBox2.SelectedItem.ToString & """" & " /play"
        Dim Startplayer As ProcessStartInfo = New ProcessStartInfo(playerc, video_path)
        Startplayer.CreateNoWindow = True
        Startplayer.WindowStyle = ProcessWindowStyle.Normal
        Try
            Process.Start(Startplayer)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ButtonItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem6.Click
        'this button opens the convert videos form
        ConverterForm.ShowDialog()
    End Sub
    Private Sub ComboBoxItem5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxItem5.SelectedIndexChanged
        'this is for selecting an itunes folder to save the mp3 files directly to
        If ComboBoxItem5.SelectedIndex = 0 Then
            ' Index 0 acts as a browse command. After a folder is chosen it is saved, shown as the
            ' text of ComboItem22 and selected as index 1. Selecting index 1 raises this event
            ' again, but does nothing, because only index 0 acts. Cancelling the dialog leaves the
            ' setting as it was.
            Dim f As New FolderBrowserDialog

            If f.ShowDialog() And Windows.Forms.DialogResult.OK Then
                My.Settings.iTunesFolder = f.SelectedPath
                My.Settings.Save()
                ComboItem22.Text = My.Settings.iTunesFolder
                ComboBoxItem5.SelectedIndex = 1
            End If
        End If
    End Sub
    Private Sub CheckBoxItem1_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem1.CheckedChanged
        'changes a true/false statement to Yes/No
        If CheckBoxItem1.Checked = True Then
            ' The setting is stored as the string "Yes" or "No" rather than a Boolean, and it is
            ' saved immediately rather than on exit.
            My.Settings.iTunesUpdate = "Yes"
            My.Settings.Save()
        Else
            My.Settings.iTunesUpdate = "No"
            My.Settings.Save()
        End If
    End Sub
    Private Sub ComboBoxItem1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxItem1.SelectedIndexChanged
        'this adds the earlier selected default fmt as the new default fmt, for the converting of future files
        If ComboBoxItem1.SelectedIndex = 0 Then
            ' The setting holds the selected index as a string, "0" to "4"; any other index leaves
            ' the saved default unchanged.
            My.Settings.DefaultFormat = "0"
            My.Settings.Save()
        ElseIf ComboBoxItem1.SelectedIndex = 1 Then
            My.Settings.DefaultFormat = "1"
            My.Settings.Save()
        ElseIf ComboBoxItem1.SelectedIndex = 2 Then
            My.Settings.DefaultFormat = "2"
            My.Settings.Save()
        ElseIf ComboBoxItem1.SelectedIndex = 3 Then
            My.Settings.DefaultFormat = "3"
            My.Settings.Save()
        ElseIf ComboBoxItem1.SelectedIndex = 4 Then
            My.Settings.DefaultFormat = "4"
            My.Settings.Save()
        End If
    End Sub
    Private Sub CheckBoxItem4_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem4.CheckedChanged
        'changes a true/false statement to Yes/No
        If CheckBoxItem4.Checked = True Then
            ' This uses the same Yes/No string convention as the iTunes update option.
            My.Settings.GrabVideoName = "Yes"
            My.Settings.Save()
        Else
            My.Settings.GrabVideoName = "No"
            My.Settings.Save()
        End If
    End Sub
    Private Sub CheckBoxItem2_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem2.CheckedChanged
        'changes a true/false statement to Yes/No
        If CheckBoxItem2.Checked = True Then
            My.Settings.AutoConversion = "Yes"
            My.Settings.Save()
        Else
            My.Settings.AutoConversion = "No"
            My.Settings.Save()
        End If
    End Sub
    Private Sub ButtonItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem23.Click
        'this exits the application
        Application.Exit()
    End Sub
    ''' <summary>
    ''' All four color handlers run the same chain. Boxes are checked in the order 5, 6, 7, 8, and
    ''' the first one checked decides the saved name and the ribbon scheme. If two are checked,
    ''' Vista Glass wins over Blue; if none is checked, nothing changes.
    ''' </summary>
    Private Sub CheckBoxItem5_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem5.CheckedChanged
        'changes the color of the program to the checked color
        If CheckBoxItem5.Checked = True Then
            My.Settings.Color = "Vista Glass"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.VistaGlass
        ElseIf CheckBoxItem6.Checked = True Then
            My.Settings.Color = "Blue"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue
        ElseIf CheckBoxItem7.Checked = True Then
            My.Settings.Color = "Black"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        ElseIf CheckBoxItem8.Checked = True Then
            My.Settings.Color = "Silver"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Silver
        End If
    End Sub
    ''' <summary>
    ''' This reads all four boxes, not just its own, so unchecking this box applies whichever other
    ''' box is still checked first in the chain.
    ''' </summary>
    Private Sub CheckBoxItem6_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem6.CheckedChanged
        'changes the color of the program to the checked color
        If CheckBoxItem5.Checked = True Then
            My.Settings.Color = "Vista Glass"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.VistaGlass
        ElseIf CheckBoxItem6.Checked = True Then
            My.Settings.Color = "Blue"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue
        ElseIf CheckBoxItem7.Checked = True Then
            My.Settings.Color = "Black"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        ElseIf CheckBoxItem8.Checked = True Then
            My.Settings.Color = "Silver"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Silver
        End If
    End Sub
    Private Sub CheckBoxItem7_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem7.CheckedChanged
        'changes the color of the program to the checked color
        If CheckBoxItem5.Checked = True Then
            My.Settings.Color = "Vista Glass"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.VistaGlass
        ElseIf CheckBoxItem6.Checked = True Then
            My.Settings.Color = "Blue"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue
        ElseIf CheckBoxItem7.Checked = True Then
            My.Settings.Color = "Black"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        ElseIf CheckBoxItem8.Checked = True Then
            My.Settings.Color = "Silver"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Silver
        End If
    End Sub
    Private Sub CheckBoxItem8_CheckedChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem8.CheckedChanged
        'changes the color of the program to the checked color
        If CheckBoxItem5.Checked = True Then
            My.Settings.Color = "Vista Glass"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.VistaGlass
        ElseIf CheckBoxItem6.Checked = True Then
            My.Settings.Color = "Blue"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue
        ElseIf CheckBoxItem7.Checked = True Then
            My.Settings.Color = "Black"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        ElseIf CheckBoxItem8.Checked = True Then
            My.Settings.Color = "Silver"
            My.Settings.Save()
            Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Silver
        End If
    End Sub
    Private Sub ProgressChangedSub(ByVal sender As Object, ByVal ev As System.ComponentModel.ProgressChangedEventArgs) _
    Handles capturer.ProgressChangedEvent
        ' The handler may run on a capturer thread, so Invoke runs SetValue with the percentage on
        ' ProgressBar1's thread, waiting until it has run.
        Call Me.ProgressBar1.Invoke(New OneArgD(AddressOf SetValue), ev.ProgressPercentage)
    End Sub
    ''' <summary>
    ''' Picks the largest 1024-based unit whose whole part is at least 1. One truncated decimal is
    ''' shown only when the whole part is below 10 and the tenth is nonzero. E.g. 1,572,864 gives 1
    ''' MB with remainder 524,288, and 524,288*10\1,048,576 = 5, so "1.5 MBytes"; 16,000,000 gives
    ''' "15 MBytes" with no decimal. Values under 1024, including zero or negatives, are returned as
    ''' plain bytes.
    ''' </summary>
    Public Shared Function FileSizeToString(ByVal fileSize As Integer) As String
        Dim decFileSize As Integer
        Dim retVal = ""
        Dim kbSize As Integer = 1024
        Dim meSize As Integer = 1048576
        Dim giSize As Integer = 1073741824
        ' Because the input is an Integer, gi is at most 1 here (2,147,483,647 \ 1,073,741,824 =
        ' 1).
        Dim gi As Integer = (fileSize \ giSize)

        If gi > 0 Then
            decFileSize = fileSize Mod giSize
            ' The remainder times 10 can exceed Integer range, so it is widened to Long. E.g.
            ' 2,000,000,000 leaves 926,258,176, and times 10 divided by 1,073,741,824 gives 8, so
            ' "1.8 GBytes".
            decFileSize = CInt((CLng(decFileSize) * 10) \ giSize)

            If decFileSize > 9 Then
                decFileSize = 9
            End If

            If gi >= 10 OrElse decFileSize = 0 Then
                retVal = gi.ToString & " GBytes"
            Else
                retVal = gi.ToString & "." & decFileSize.ToString & " GBytes"
            End If
        Else
            Dim mb = (fileSize \ meSize)

            If mb > 0 Then
                decFileSize = fileSize Mod meSize
                ' Here the remainder is under 1,048,576, so times 10 stays within Integer range.
                decFileSize = (decFileSize * 10) \ meSize

                If decFileSize > 9 Then
                    decFileSize = 9
                End If

                If mb >= 10 OrElse decFileSize = 0 Then
                    retVal = mb.ToString & " MBytes"
                Else
                    retVal = mb.ToString & "." & decFileSize.ToString & " MBytes"
                End If
            Else
                Dim kb = (fileSize \ kbSize)

                If kb > 0 Then
                    decFileSize = fileSize Mod kbSize
                    decFileSize = (decFileSize * 10) \ kbSize

                    If decFileSize > 9 Then
                        decFileSize = 9
                    End If

                    If kb >= 10 OrElse decFileSize = 0 Then
                        retVal = kb.ToString & " KBytes"
                    Else
                        retVal = kb.ToString & "." & decFileSize.ToString & " KBytes"
                    End If
                Else
                    retVal = fileSize.ToString & " bytes"
                End If
            End If
        End If

        Return retVal
    End Function
    Private Sub VideoAvailableSub(ByVal sender As Object, ByVal args As CapturerBase.NewVideoEventArgs) _
    Handles capturer.NewVideoEvent
        ' The drop-down is enabled and shown as soon as the first video is detected; the calls are
        ' marshalled because the event may arrive off the UI thread.
        Me.SetControlPropertyValue(ButtonX1, "Enabled", True)
        Me.SetControlPropertyValue(ButtonX1, "Visible", True)

        Dim sizeStr As String = ""

        ' A length of zero or less is treated as unknown, so no size is appended.
        If args.VideoInfo.info.length > 0 Then
            sizeStr = "  " & FileSizeToString(args.VideoInfo.info.length)
        End If


        ' The item's Name is the running counter as a string ("0", "1", ...), and
        ' ButtonItems_Handler later finds the clicked item by this Name. The text is
        ' name.extension followed by the size.
        Dim btn As DevComponents.DotNetBar.BaseItem = _
            New DevComponents.DotNetBar.ButtonItem(videoItemCount.ToString(), args.VideoInfo.info.name & "." & args.VideoInfo.info.extension & sizeStr)

        videoItemCount += 1
        AddHandler btn.Click, AddressOf Me.ButtonItems_Handler
        ' Add is called through reflection on the SubItems collection, passed as oControlEx, after
        ' marshalling to ButtonX1's thread.
        Me.InvokeControlMethod(ButtonX1, "Add", btn, ButtonX1.SubItems)
        ' A Nothing value makes SetControlPropertyValue call the parameterless Focus method.
        Me.SetControlPropertyValue(ButtonX1, "Focus", Nothing)
    End Sub
    Private Sub HttpProxyLogEventSub(ByVal sender As Object, ByVal args As Proxy.HttpListener.HttpCommunicationEventArgs) Handles capturer.HttpProxyLogEvent

    End Sub
    ''' <summary>
    ''' Calls the public method named propName, matched case-insensitively, on oControlEx, or on
    ''' oControl when oControlEx is Nothing. If needed, it first re-invokes itself on oControl's
    ''' thread. With propValue Nothing, the first name match is called with no arguments. Otherwise
    ''' each same-named method is tried with propValue as its only argument until one succeeds. If
    ''' no method matches, nothing happens.
    ''' </summary>
    Private Sub InvokeControlMethod(ByVal oControl As Control, ByVal propName As String, ByVal propValue As Object, ByVal oControlEx As Object)
        If oControl.InvokeRequired Then
            Dim d As New InvokeControlMethodCallback(AddressOf InvokeControlMethod)
            ' Invoke blocks until the UI thread has run the call, so the change is done when this
            ' returns.
            oControl.Invoke(d, New Object() {oControl, propName, propValue, oControlEx})
        Else
            Dim t As Type

            If oControlEx Is Nothing Then
                t = oControl.GetType()
            Else
                t = oControlEx.GetType()
            End If

            Dim methods() As System.Reflection.MethodInfo = t.GetMethods()
            Dim bFound As Boolean = False
            Dim method As System.Reflection.MethodInfo

            For Each method In methods
                If method.Name.ToUpper = propName.ToUpper Then
                    If propValue Is Nothing Then
                        If oControlEx Is Nothing Then
                            method.Invoke(oControl, Nothing)
                        Else
                            method.Invoke(oControlEx, Nothing)
                        End If

                        bFound = True
                    Else
                        ' An ArgumentException from a method whose parameter type does not fit
                        ' propValue is swallowed, so the loop goes on to the next method of the
                        ' same name.
                        Try
                            If oControlEx Is Nothing Then
                                method.Invoke(oControl, New Object() {propValue})
                            Else
                                method.Invoke(oControlEx, New Object() {propValue})
                            End If

                            bFound = True
                        Catch ex As System.ArgumentException
                        End Try
                    End If
                End If

                If bFound Then
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets a property or calls a method by name, matched case-insensitively, on oControl,
    ''' marshalling to its thread first when needed. Methods are searched first. "Focus" matches a
    ''' method and calls it. "Enabled" and "Visible" match no method, since property accessors are
    ''' named get_ and set_, so they fall through to the property loop.
    ''' </summary>
    Private Sub SetControlPropertyValue(ByVal oControl As Control, ByVal propName As String, ByVal propValue As Object)
        Dim bFound As Boolean = False

        If oControl.InvokeRequired Then
            Dim d As New SetControlValueCallback(AddressOf Me.SetControlPropertyValue)
            oControl.Invoke(d, New Object() {oControl, propName, propValue})
        Else
            Dim t As Type = oControl.GetType()
            Dim props() As System.Reflection.PropertyInfo = t.GetProperties()
            Dim methods() As System.Reflection.MethodInfo = t.GetMethods()
            Dim method As System.Reflection.MethodInfo

            For Each method In methods
                If method.Name.ToUpper = propName.ToUpper Then
                    ' A Nothing value calls the method with no arguments; otherwise propValue is
                    ' passed as its one argument.
                    If Not (propValue Is Nothing Or propValue Is "") Then
                        method.Invoke(oControl, New Object() {propValue})
                    Else
                        method.Invoke(oControl, Nothing)
                    End If

                    Try
                        ' After the first call, the method is called once more with a CrLf
                        ' argument, and any exception from this second call is ignored.
                        method.Invoke(oControl, New Object() {ControlChars.CrLf})
                    Catch
                    End Try

                    bFound = True

                    Exit For
                End If
            Next

            If Not bFound Then
                Dim prop As System.Reflection.PropertyInfo

                For Each prop In props
                    If prop.Name.ToUpper = propName.ToUpper Then
                        ' There is no Exit For here, so every property whose name matches is
                        ' assigned propValue.
                        prop.SetValue(oControl, propValue, Nothing)
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub WebBrowser2_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser2.Navigated
        ' UpdateAddressBox returns True when the page URL differs from the address box, and only
        ' then are the detected videos discarded.
        If Me.UpdateAddressBox() Then
            Me.ResetVideoDetector()
        End If
    End Sub
    Private Sub WebBrowser2_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs)
        If Me.UpdateAddressBox() Then
            Me.ResetVideoDetector()
        End If
    End Sub
    Private Sub ButtonGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGo.Click
        Me.NavigateByAddressBox()
    End Sub
    Private Sub TextBoxURL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxURL.KeyPress
        ' Pressing Enter in the address box navigates in the same way as the Go button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.NavigateByAddressBox()
        End If
    End Sub
    Private Sub ButtonItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'this button currently doesn't do anything
    End Sub
    Private Sub WebBrowser2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles WebBrowser2.PreviewKeyDown
        ' F5 reloads the page, so the drop-down is hidden and the capturer and menu are reset;
        ' unlike ResetVideoDetector, this keeps the video cache.
        If e.KeyCode = Keys.F5 Then
            Me.SetControlPropertyValue(ButtonX1, "Enabled", False)
            Me.SetControlPropertyValue(ButtonX1, "Visible", False)
            capturer.Reset()
            ResetButtonList()
        End If
    End Sub
    Private Function GetPageTitleShort() As String
        ' Each listed character is removed, e.g. "Clip: Part 1?" becomes "Clip Part 1"; most of
        ' these characters are not allowed in Windows file names. A title made only of these
        ' characters yields an empty string.
        Dim invalidChars As String = ":'""&?/\%*|<>"
        Dim s As String = WebBrowser2.Document.Title()

        For Each c As Char In invalidChars
            s = s.Replace(c, "")
        Next c

        Return s
    End Function
    Private Sub ButtonItems_Handler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetCurrentDirectory()

        ' The sender is an item built in VideoAvailableSub. Its Name is matched against SubItems
        ' to find its current position, and OnPress uses that position as the capturer index.
        Dim btn As DevComponents.DotNetBar.ButtonItem = sender

        If Not btn Is Nothing Then
            Dim index As Integer = -1

            For i = 0 To ButtonX1.SubItems.Count
                If ButtonX1.SubItems(i).Name = btn.Name Then
                    index = i

                    Exit For
                End If
            Next

            If index >= 0 Then
                Me.OnPress(index)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves detected video index from the drop-down into the download list. A row is appended with
    ''' columns for name, extension, folder (from ComboItem17), direct URL, size and status. The
    ''' detail labels are refreshed from the first row, the download is queued on capturer as
    ''' folder\name.extension, and the menu entry is removed.
    ''' </summary>
    Private Sub OnPress(ByVal index As Integer)

        Dim lvi As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem

        Dim itm As CapturerBase.VideoItem = capturer.GetVideoItemByIndex(index)

        lvi.Text = itm.info.name
        lvi.SubItems.Add(itm.info.extension)
        ' Column order matters: the labels below and GetCurrentVideoFullPath read SubItems(1) as
        ' extension, (2) as folder, (3) as URL and (5) as status.
        lvi.SubItems.Add(ComboItem17.Text)

        Dim urlstr As String = ""
        ' When there is no direct request URL, the URL column is left empty.
        If Not itm.directRequest.url Is Nothing Then
            urlstr = itm.directRequest.url.ToString
        End If
        lvi.SubItems.Add(urlstr)

        Dim sizeStr As String = ""

        If itm.info.length > 0 Then
            sizeStr = FileSizeToString(itm.info.length)
        End If

        lvi.SubItems.Add(sizeStr)
        lvi.SubItems.Add("Waiting to download")
        ListViewEx1.Items.Add(lvi)
        ' The labels show row 0, the oldest entry in the list, not the row just added.
        Me.DLVName.Text = ListViewEx1.Items.Item(0).Text
        Me.CurrentFileExt.Text = ListViewEx1.Items.Item(0).SubItems(1).Text
        Me.DLVFolder.Text = ListViewEx1.Items.Item(0).SubItems(2).Text
        Me.DLVURL.Text = ListViewEx1.Items.Item(0).SubItems(3).Text
        Me.DLVStatus.Text = ListViewEx1.Items.Item(0).SubItems(5).Text
        TextBoxX1.Text = ""
        Dim lvcount = ListViewEx1.Items.Count
        ' The tab title carries the row count, e.g. "Current Downloads (3)".
        DockContainerItem2.Text = "Current Downloads" & " (" & lvcount & ")"


        ' Row lvcount - 1 is the row just added, and the target path is built from it; e.g. folder
        ' C:\Dl, name clip and extension flv give C:\Dl\clip.flv. The capturer gets the same index
        ' that was used to fetch the item.
        capturer.EnqueueVideoDownloadByIndex(ListViewEx1.Items.Item(lvcount - 1).SubItems(2).Text & "\" & ListViewEx1.Items.Item(lvcount - 1).Text & "." & ListViewEx1.Items.Item(lvcount - 1).SubItems(1).Text, index)
        ' Removes the menu entry at the same position.
        ButtonX1.SubItems.Remove(index)

        ' Once the last entry is taken, the drop-down and TextBoxX1 stay hidden until
        ' VideoAvailableSub shows the drop-down again.
        If ButtonX1.SubItems.Count = 0 Then
            TextBoxX1.Visible = False
            ButtonX1.Visible = False
            ButtonX1.Enabled = False
        End If

    End Sub
    Private Sub ResetButtonList()
        ' Removing index 0 until the list is empty clears the menu, and resetting the counter
        ' makes item names start again at "0".
        While ButtonX1.SubItems.Count > 0
            ButtonX1.SubItems.Remove(0)
        End While

        videoItemCount = 0
    End Sub
    ''' <summary>
    ''' Builds the path of the first download row from its folder, name and extension columns, and
    ''' sets ComboItem17 and ComboItem15 to the download folder and its Conversions counterpart. A
    ''' name without an extension simply gets one: clip with flv becomes clip.flv. For my.video with
    ''' flv, the trial path my.videoflv has extension .videoflv, which differs from flv, so the
    ''' result is my.video.flv.
    ''' </summary>
    Private Function GetCurrentVideoFullPath() As String
        Dim path = System.IO.Path.Combine(ListViewEx1.Items.Item(0).SubItems(2).Text, ListViewEx1.Items.Item(0).Text)
        Dim ext = ListViewEx1.Items.Item(0).SubItems(1).Text

        If (Not System.IO.Path.HasExtension(path)) Then
            path = System.IO.Path.ChangeExtension(path, ext)
        Else
            Dim e As String
            Dim oldExt As String
            oldExt = System.IO.Path.GetExtension(path)
            e = oldExt + ext
            Dim p As String
            p = System.IO.Path.ChangeExtension(path, e)
            e = System.IO.Path.GetExtension(p)

            If e <> ext Then
                path = System.IO.Path.ChangeExtension(path, oldExt + "." + ext)
            Else
                path = p
            End If
        End If

        Dim f As String
        f = System.IO.Path.GetFileName(path)
        Dim folder_path As String
        folder_path = GetDownloadedFilePath(f)

        ComboItem17.Text = folder_path
        ' Every "Downloads" in the folder path is replaced, e.g. ...\Downloads\ becomes
        ' ...\Conversions\.
        ComboItem15.Text = folder_path.Replace("Downloads", "Conversions")

        Return path
    End Function
    Private Sub ButtonItem22_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem22.Click

    End Sub
    Private Sub OnLocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebBrowser2.LocationChanged
        ' Navigation events are appended to the log in TextBox2; this handler and OnNavigated and
        ' OnDocumentCompleted read WebBrowser2.Url directly.
        Me.AddTextToNavLog("LocationChanged " + Me.WebBrowser2.Url.ToString())
    End Sub
    Private Sub OnNavigating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebBrowser2.Navigating
        ' Before the first page the browser has no Url yet.
        Me.AddTextToNavLog("Navigating " + If(Me.WebBrowser2.Url Is Nothing, "", Me.WebBrowser2.Url.ToString()))
    End Sub
    Private Sub OnNavigated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebBrowser2.Navigated
        Me.AddTextToNavLog("Navigated " + Me.WebBrowser2.Url.ToString())
    End Sub
    Private Sub OnDocumentCompleted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebBrowser2.DocumentCompleted
        Me.AddTextToNavLog("DocumentCompleted " + Me.WebBrowser2.Url.ToString())
    End Sub
    Private Sub AddTextToNavLog(ByVal t As String)
        ' Appends the line and moves the caret to the end of the log.
        Me.TextBox2.Text += t + vbCrLf
        Me.TextBox2.SelectionStart = Me.TextBox2.Text.Length() - 1
    End Sub
    Private Sub OnStatusTextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles WebBrowser2.StatusTextChanged
    End Sub
    Private Sub OnWindowError(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementErrorEventArgs)
        ' Marking the script error as handled stops the browser from showing its own error dialog;
        ' this handler is attached in webbrowser2_DownloadComplete.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Calls to this method are left out of the build unless ADVANCEDLOG is defined. The Log window
    ''' is created on first use, and AddLogLine is called on its thread.
    ''' </summary>
    <Conditional("ADVANCEDLOG")> _
    Private Sub AdvancedLog(ByVal args As Proxy.HttpListener.HttpCommunicationEventArgs)
        If logger Is Nothing Then
            logger = New Log
        End If

        Me.InvokeControlMethod(logger, "AddLogLine", args, Nothing)
    End Sub
    <Conditional("ADVANCEDLOG")> _
    Private Sub ToggleAdvancedLogVisibility()
        If logger Is Nothing Then
            logger = New Log
        End If

        logger.Visible = Not logger.Visible
    End Sub
    ''' <summary>
    ''' The logger button appears only when ADVANCEDLOG is defined, since calls to this method are
    ''' otherwise left out.
    ''' </summary>
    <Conditional("ADVANCEDLOG")> _
    Private Sub ShowLoggerButton()
        ButtonItem22.Visible = True
    End Sub
#Region "private fields"
    Dim Cancle_Handle As String = ""
    ''' <summary>
    ''' The folder under My Documents keeps a trailing backslash, so file names can be appended
    ''' directly.
    ''' </summary>
    Dim MyDocuments As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Video Download Converter\"
    Dim ExecutablePath As String = Application.ExecutablePath
    ''' <summary>
    ''' Together with the next line, this strips the executable's file name in both casings, leaving
    ''' its folder with a trailing backslash.
    ''' </summary>
    Dim AppDirect As String = ExecutablePath.Replace("Video Download Converter.EXE", "")
    Dim ApplicationFolder As String = AppDirect.Replace("Video Download Converter.exe", "")
    Dim downloadmaker As New VideoDownloaderForm
    ''' <summary>
    ''' WithEvents lets the Handles capturer.* clauses bind to this instance.
    ''' </summary>
    Dim WithEvents capturer As New ProxyServerCapturer()
    Dim tickCount As Int32 = 0
    Dim cache As WorkWithCache = New WorkWithCache
    ''' <summary>
    ''' Supplies the Name of each drop-down item; ResetButtonList sets it back to 0.
    ''' </summary>
    Dim videoItemCount As Int32 = 0
#End Region
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Function UpdateAddressBox() As Boolean
        Dim dirtyUrl As Uri = Nothing
        Dim cleanUrl As Uri = WebBrowser2.Document.Url
        Dim result As Boolean = False
        Dim formatted As Boolean = False

        If addressBoxUrl Is Nothing Then
            Dim s = TextBoxURL.Text

            Try
                dirtyUrl = New Uri(s, UriKind.Absolute)
            Catch ex As Exception
            End Try

            If dirtyUrl Is Nothing Then
                Try
                    Dim br = New System.UriBuilder(s)
                    dirtyUrl = br.Uri
                    formatted = True
                Catch ex As Exception
                End Try
            End If
        Else
            dirtyUrl = cleanUrl
            cleanUrl = addressBoxUrl
            addressBoxUrl = Nothing
        End If

        If Not dirtyUrl Is Nothing Then
            ' HttpRequestUrl compares scheme, host, port, path and query, ignoring fragment and
            ' user info, case-insensitively. A difference puts the page URL in the box and returns
            ' True.
            If Not Uri.Compare(dirtyUrl, cleanUrl, UriComponents.HttpRequestUrl, UriFormat.UriEscaped, StringComparison.CurrentCultureIgnoreCase) = 0 Then
                result = True
                TextBoxURL.Text = cleanUrl.ToString
            Else
                ' For the same page, only text that needed UriBuilder is replaced, by its
                ' normalized form, and False is returned.
                If formatted Then
                    TextBoxURL.Text = dirtyUrl.ToString
                End If
            End If
        Else
            ' Text that could not be parsed is replaced by the page URL and counts as a change.
            TextBoxURL.Text = cleanUrl.ToString
            result = True
        End If

        Return result
    End Function
    Private Sub ResetVideoDetector()
        Try

            ' The cache is cleared only for pages with a host, so about:blank keeps it; the
            ' capturer and menu are reset either way.
            If Not (String.IsNullOrEmpty(WebBrowser2.Document.Url.Host)) Then
                cache.ClearVideoCache()
            End If
            capturer.Reset()
            Me.SetControlPropertyValue(ButtonX1, "Enabled", False)
            Me.SetControlPropertyValue(ButtonX1, "Visible", False)
            ResetButtonList()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub webbrowser2_DownloadComplete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebBrowser2.DownloadComplete
        If WebBrowser2.Document IsNot Nothing Then
            ' On every completed download, the script error handler is attached to the current
            ' document's window, and then the address box is reconciled.
            AddHandler WebBrowser2.Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf OnWindowError)
            If Me.UpdateAddressBox() Then
                Me.ResetVideoDetector()
            End If

        End If
    End Sub
End Class
