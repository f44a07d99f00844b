' Polls, on each timer tick, for the output of an ffmpeg conversion of the video at the head of
' the download queue, then files that output and moves the queue on. The selected format sets the
' extension of a temporary "<name without spaces>Converting" file in the download folder. Once
' that file can be opened, it is moved to the conversion folder, renamed to the video's original
' name, optionally copied to the iTunes folder, and the head queue item is removed. If the file
' still can't be opened, no ffmpeg process is running and the tick is the fifth of its cycle, the
' conversion is reported as failed and the item is dropped. Either way the next queued video is
' started and the current-download fields are refilled from the new head item, while the two list
' box handlers enable action buttons from the selection.
Imports System.IO

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Each tick does one check and returns; waiting for a conversion to finish is spread over many
    ''' ticks, and the only state kept between them is the tickCount field.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' ConversionFailed lives for this tick only: 0 means still waiting, 1 means the output
        ' could be opened and is filed below, and -1 means the conversion is given up.
        Dim ConversionFailed As Integer = 0
        Dim FFmpegProcessFound As Boolean = False

        ' tickCount runs 1 to 5 and is set back to 0 at the end of the tick that reaches 5, so a
        ' failure can be declared at most once in five ticks.
        tickCount = tickCount + 1

        ' With auto-conversion off, the tick only advances tickCount.
        If CheckBoxItem2.Checked = True Then ' Check if automatic conversion after download is enabled

            ' Every process named ffmpeg on the machine is checked, including any this program did
            ' not start.
            Dim procs() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("ffmpeg")
            Dim proc As System.Diagnostics.Process

            For Each proc In procs
                ' Set for any process found, including one killed just below, so a kill on this
                ' tick still holds off the failure test in the Catch.
                FFmpegProcessFound = True
                ' Responding reflects the process's main window, so an ffmpeg with no main window
                ' counts as responding and is left running.
                If proc.Responding = False Then
                    proc.Kill()
                End If
                ' Dispose frees only this Process object's handle; it does not end a running
                ' ffmpeg.
                proc.Dispose()
            Next proc

            ' The selected index picks the output extension: 0 .mov, 1 and 2 .mp4, 3 .m4v, 4 .flv.
            ' Any other index leaves ConversionFailed at 0, so nothing is filed and no failure is
            ' ever raised.
            If Me.ComboBoxItem1.SelectedIndex = 0 Then   ' Check if conversion type is Convert to Mov
                Dim strCurrentVideoFullPath As String = GetCurrentVideoFullPath()
                ' Column 2 of the head queue item is the folder the video was downloaded to, and
                ' the converted file is looked for there. The queue must hold at least one item
                ' whenever the timer runs with auto-conversion on, or Items(0) throws.
                Dim StrDownloadFolder As String = ListViewEx1.Items(0).SubItems(2).Text
                ' The destination is read from the combo box text as it stands on this tick, not
                ' from the saved setting.
                Dim strConversionFolder As String = ComboItem15.Text
                Dim strCurrentFileNameNoExt As String = Path.GetFileNameWithoutExtension(strCurrentVideoFullPath)
                Dim strCurrentFileName As String = Path.GetFileName(strCurrentVideoFullPath)
                ' Worked example: a path ending in "My Clip.avi" gives "My Clip", "My Clip.avi",
                ' ".avi" and the spaceless "MyClip", so the file polled is "<download
                ' folder>\MyClipConverting.mov".
                Dim strCurrentFileNameNoExtAndAddCon As String = strCurrentFileNameNoExt.Replace(" ", "")
                Dim strCurrentFileExt As String = Path.GetExtension(strCurrentVideoFullPath)

                Try
                    ' Opening the temporary output for reading is the readiness test. If the file
                    ' is missing or can't be opened, the constructor throws, control goes to the
                    ' Catch, and ConversionFailed stays 0 so a later tick tries again. The reader
                    ' is never read from.
                    Using sr As StreamReader = New StreamReader(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mov")

                        ' Marks the output as ready to be filed after the Using block.
                        ConversionFailed = 1
                        ' Stopped before any box below, whose message loop would dispatch more ticks.
                        Timer1.Stop()

                        ' Puts the form and progress bar back for the finished conversion. This
                        ' format clears the label, while the other formats set it to "Download
                        ' Progress".
                        Me.Enabled = True
                        ProgressBar1.Style = ProgressBarStyle.Blocks
                        LabelItem5.Text = ""

                        ' Check if file is more than 0
                        Dim FileBeingChecked As FileInfo = My.Computer.FileSystem.GetFileInfo(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mov")

                        ' An empty output means ffmpeg wrote nothing for this format. The user is
                        ' only warned here; ConversionFailed is not changed.
                        If (FileBeingChecked.Length = 0) Then

                            MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")

                        End If

                    End Using

                Catch ex As Exception

                    ' A failure needs all three: the output can't be opened, no ffmpeg was seen
                    ' this tick, and tickCount is 5. With ffmpeg gone, ticks 1 to 4 just wait and
                    ' tick 5 sets -1. While any ffmpeg runs, the tick keeps waiting however long
                    ' it takes.
                    If FFmpegProcessFound = False And tickCount >= 5 Then

                        ConversionFailed = -1

                    End If

                End Try

                ' This runs after End Using, so the reader has already closed its handle on the
                ' file before the move.
                If ConversionFailed = 1 Then
                    ' An output left in the conversion folder by an earlier run is overwritten.
                    ' Windows accepts the "/" separator here the same as "\".
                    My.Computer.FileSystem.MoveFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mov", strConversionFolder & "/" & strCurrentFileNameNoExtAndAddCon & "Converting.mov", True)

                    ' When the original name had spaces, the source in the download folder must
                    ' exist under its spaceless name ("MyClip.avi") and is renamed back to "My
                    ' Clip.avi". RenameFile takes only a new name, so each file stays in its
                    ' folder.
                    If strCurrentFileName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & strCurrentFileExt, strCurrentFileNameNoExt & strCurrentFileExt)
                        ' The output ends up as "My Clip.mov" in the conversion folder whether or
                        ' not the name had spaces. RenameFile throws if a file with that name is
                        ' already there, for example from an earlier run.
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mov", strCurrentFileNameNoExt & ".mov")
                    Else
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mov", strCurrentFileNameNoExt & ".mov")
                    End If

                    ' The copy comes from the renamed file in the conversion folder, so it must
                    ' follow the renames. The conversion folder keeps its own copy.
                    If CheckBoxItem1.Checked = True Then ' Check if automatic copy to iTunes is enabled
                        ' CopyFile without the overwrite flag throws if the iTunes folder already
                        ' holds a file of that name.
                        My.Computer.FileSystem.CopyFile(strConversionFolder & "\" & strCurrentFileNameNoExt & ".mov", My.Settings.iTunesFolder & "\" & strCurrentFileNameNoExt & ".mov")
                    End If
                    Timer1.Stop()

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ' Item 0 is the video just handled. Removing it makes the next queued video
                    ' the head, which the next tick will poll.
                    ListViewEx1.Items.RemoveAt(0)

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    ' With items left, the next download is started. The detail fields are then
                    ' refilled from the new head: column 0 name, 1 extension, 2 folder, 3 URL, 5
                    ' status.
                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ' Resets the conversion folder box to the saved setting, and the next tick
                        ' reads it again as the destination.
                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        ' Queue now empty: the lists are refreshed and the URL and extension
                        ' fields cleared. The name, folder and status fields keep their last
                        ' values.
                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                        ' With CheckBoxItem3 checked, the application exits once the last queued
                        ' video has been filed. The failure path below has no such exit.
                        If CheckBoxItem3.Checked = True Then
                            Application.Exit()
                        End If

                    End If
                End If

            ElseIf Me.ComboBoxItem1.SelectedIndex = 1 Then   ' Check if conversion type is Convert to mp4 Regular
                ' Same flow as the .mov branch with a ".mp4" output.
                Dim strCurrentVideoFullPath As String = GetCurrentVideoFullPath()
                Dim StrDownloadFolder As String = ListViewEx1.Items(0).SubItems(2).Text
                Dim strConversionFolder As String = ComboItem15.Text
                Dim strCurrentFileNameNoExt As String = Path.GetFileNameWithoutExtension(strCurrentVideoFullPath)
                Dim strCurrentFileName As String = Path.GetFileName(strCurrentVideoFullPath)
                Dim strCurrentFileNameNoExtAndAddCon As String = strCurrentFileNameNoExt.Replace(" ", "")
                Dim strCurrentFileExt As String = Path.GetExtension(strCurrentVideoFullPath)

                Try
                    ' Polls "<spaceless name>Converting.mp4" in the download folder. A zero-length
                    ' file is warned about but still counts as ready.
                    Using sr As StreamReader = New StreamReader(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4")

                        ConversionFailed = 1
                        Timer1.Stop()

                        Me.Enabled = True
                        ProgressBar1.Style = ProgressBarStyle.Blocks
                        ' On completion this branch sets the label to "Download Progress" instead
                        ' of clearing it.
                        LabelItem5.Text = "Download Progress"

                        ' Check if file is more than 0
                        Dim FileBeingChecked As FileInfo = My.Computer.FileSystem.GetFileInfo(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4")

                        If (FileBeingChecked.Length = 0) Then

                            MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")

                        End If

                    End Using

                Catch ex As Exception

                    ' Same five-tick failure rule as the .mov branch.
                    If FFmpegProcessFound = False And tickCount >= 5 Then

                        ConversionFailed = -1

                    End If

                End Try

                If ConversionFailed = 1 Then
                    ' Overwrites any earlier output of the same name in the conversion folder, as
                    ' in the .mov branch.
                    My.Computer.FileSystem.MoveFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strConversionFolder & "/" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", True)

                    If strCurrentFileName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & strCurrentFileExt, strCurrentFileNameNoExt & strCurrentFileExt)
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strCurrentFileNameNoExt & ".mp4")
                    Else
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strCurrentFileNameNoExt & ".mp4")
                    End If

                    If CheckBoxItem1.Checked = True Then ' Check if automatic copy to iTunes is enabled
                        ' Copies the renamed ".mp4" from the conversion folder; an existing iTunes
                        ' file of that name makes the copy throw.
                        My.Computer.FileSystem.CopyFile(strConversionFolder & "\" & strCurrentFileNameNoExt & ".mp4", My.Settings.iTunesFolder & "\" & strCurrentFileNameNoExt & ".mp4")
                    End If
                    Timer1.Stop()

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ListViewEx1.Items.RemoveAt(0)

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                        If CheckBoxItem3.Checked = True Then
                            Application.Exit()
                        End If

                    End If

                End If

            ElseIf Me.ComboBoxItem1.SelectedIndex = 2 Then   ' Check if conversion type is Convert to mp4 iPhone
                ' Polls the same "...Converting.mp4" name and files it exactly as index 1 does;
                ' this handler treats the two indexes the same.
                Dim strCurrentVideoFullPath As String = GetCurrentVideoFullPath()
                Dim StrDownloadFolder As String = ListViewEx1.Items(0).SubItems(2).Text
                Dim strConversionFolder As String = ComboItem15.Text
                Dim strCurrentFileNameNoExt As String = Path.GetFileNameWithoutExtension(strCurrentVideoFullPath)
                Dim strCurrentFileName As String = Path.GetFileName(strCurrentVideoFullPath)
                Dim strCurrentFileNameNoExtAndAddCon As String = strCurrentFileNameNoExt.Replace(" ", "")
                Dim strCurrentFileExt As String = Path.GetExtension(strCurrentVideoFullPath)

                Try
                    Using sr As StreamReader = New StreamReader(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4")

                        ConversionFailed = 1
                        Timer1.Stop()

                        Me.Enabled = True
                        ProgressBar1.Style = ProgressBarStyle.Blocks
                        LabelItem5.Text = "Download Progress"

                        ' Check if file is more than 0
                        Dim FileBeingChecked As FileInfo = My.Computer.FileSystem.GetFileInfo(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4")

                        If (FileBeingChecked.Length = 0) Then

                            MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")

                        End If

                    End Using

                Catch ex As Exception

                    If FFmpegProcessFound = False And tickCount >= 5 Then

                        ConversionFailed = -1

                    End If

                End Try

                If ConversionFailed = 1 Then
                    ' The move, the renames and the iTunes copy all use the ".mp4" extension, as
                    ' in index 1.
                    My.Computer.FileSystem.MoveFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strConversionFolder & "/" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", True)

                    If strCurrentFileName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & strCurrentFileExt, strCurrentFileNameNoExt & strCurrentFileExt)
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strCurrentFileNameNoExt & ".mp4")
                    Else
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.mp4", strCurrentFileNameNoExt & ".mp4")
                    End If

                    If CheckBoxItem1.Checked = True Then ' Check if automatic copy to iTunes is enabled
                        My.Computer.FileSystem.CopyFile(strConversionFolder & "\" & strCurrentFileNameNoExt & ".mp4", My.Settings.iTunesFolder & "\" & strCurrentFileNameNoExt & ".mp4")
                    End If
                    Timer1.Stop()

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ListViewEx1.Items.RemoveAt(0)

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                        If CheckBoxItem3.Checked = True Then
                            Application.Exit()
                        End If

                    End If

                End If

            ElseIf Me.ComboBoxItem1.SelectedIndex = 3 Then   ' Check if conversion type is Convert to mp4 iPad
                ' Same flow with a ".m4v" output, both for the temporary name and for the final
                ' renamed file.
                Dim strCurrentVideoFullPath As String = GetCurrentVideoFullPath()
                Dim StrDownloadFolder As String = ListViewEx1.Items(0).SubItems(2).Text
                Dim strConversionFolder As String = ComboItem15.Text
                Dim strCurrentFileNameNoExt As String = Path.GetFileNameWithoutExtension(strCurrentVideoFullPath)
                Dim strCurrentFileName As String = Path.GetFileName(strCurrentVideoFullPath)
                Dim strCurrentFileNameNoExtAndAddCon As String = strCurrentFileNameNoExt.Replace(" ", "")
                Dim strCurrentFileExt As String = Path.GetExtension(strCurrentVideoFullPath)

                Try
                    ' Readiness test on "<spaceless name>Converting.m4v" in the download folder.
                    Using sr As StreamReader = New StreamReader(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v")

                        ConversionFailed = 1
                        Timer1.Stop()

                        Me.Enabled = True
                        ProgressBar1.Style = ProgressBarStyle.Blocks
                        LabelItem5.Text = "Download Progress"

                        ' Check if file is more than 0
                        Dim FileBeingChecked As FileInfo = My.Computer.FileSystem.GetFileInfo(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v")

                        If (FileBeingChecked.Length = 0) Then

                            MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")

                        End If

                    End Using

                Catch ex As Exception

                    If FFmpegProcessFound = False And tickCount >= 5 Then

                        ConversionFailed = -1

                    End If

                End Try

                If ConversionFailed = 1 Then
                    My.Computer.FileSystem.MoveFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v", strConversionFolder & "/" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v", True)

                    If strCurrentFileName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & strCurrentFileExt, strCurrentFileNameNoExt & strCurrentFileExt)
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v", strCurrentFileNameNoExt & ".m4v")
                    Else
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.m4v", strCurrentFileNameNoExt & ".m4v")
                    End If

                    If CheckBoxItem1.Checked = True Then ' Check if automatic copy to iTunes is enabled
                        ' The iTunes copy keeps the ".m4v" extension of the renamed output.
                        My.Computer.FileSystem.CopyFile(strConversionFolder & "\" & strCurrentFileNameNoExt & ".m4v", My.Settings.iTunesFolder & "\" & strCurrentFileNameNoExt & ".m4v")
                    End If
                    Timer1.Stop()

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ListViewEx1.Items.RemoveAt(0)

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                        If CheckBoxItem3.Checked = True Then
                            Application.Exit()
                        End If

                    End If

                End If

            ElseIf Me.ComboBoxItem1.SelectedIndex = 4 Then   ' Check if conversion type is Convert to flv
                ' Same flow with a ".flv" output.
                Dim strCurrentVideoFullPath As String = GetCurrentVideoFullPath()
                Dim StrDownloadFolder As String = ListViewEx1.Items(0).SubItems(2).Text
                Dim strConversionFolder As String = ComboItem15.Text
                Dim strCurrentFileNameNoExt As String = Path.GetFileNameWithoutExtension(strCurrentVideoFullPath)
                Dim strCurrentFileName As String = Path.GetFileName(strCurrentVideoFullPath)
                Dim strCurrentFileNameNoExtAndAddCon As String = strCurrentFileNameNoExt.Replace(" ", "")
                Dim strCurrentFileExt As String = Path.GetExtension(strCurrentVideoFullPath)

                Try
                    ' Readiness test on "<spaceless name>Converting.flv" in the download folder.
                    Using sr As StreamReader = New StreamReader(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.flv")

                        ConversionFailed = 1
                        Timer1.Stop()

                        Me.Enabled = True
                        ProgressBar1.Style = ProgressBarStyle.Blocks
                        LabelItem5.Text = "Download Progress"

                        ' Check if file is more than 0
                        Dim FileBeingChecked As FileInfo = My.Computer.FileSystem.GetFileInfo(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.flv")

                        If (FileBeingChecked.Length = 0) Then

                            MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")

                        End If

                    End Using

                Catch ex As Exception

                    If FFmpegProcessFound = False And tickCount >= 5 Then

                        ConversionFailed = -1

                    End If

                End Try

                If ConversionFailed = 1 Then
                    My.Computer.FileSystem.MoveFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.flv", strConversionFolder & "/" & strCurrentFileNameNoExtAndAddCon & "Converting.flv", True)

                    If strCurrentFileName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(StrDownloadFolder & "\" & strCurrentFileNameNoExtAndAddCon & strCurrentFileExt, strCurrentFileNameNoExt & strCurrentFileExt)
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.flv", strCurrentFileNameNoExt & ".flv")
                    Else
                        My.Computer.FileSystem.RenameFile(strConversionFolder & "\" & strCurrentFileNameNoExtAndAddCon & "Converting.flv", strCurrentFileNameNoExt & ".flv")
                    End If

                    If CheckBoxItem1.Checked = True Then ' Check if automatic copy to iTunes is enabled
                        ' The iTunes copy keeps the ".flv" extension.
                        My.Computer.FileSystem.CopyFile(strConversionFolder & "\" & strCurrentFileNameNoExt & ".flv", My.Settings.iTunesFolder & "\" & strCurrentFileNameNoExt & ".flv")
                    End If
                    Timer1.Stop()

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ListViewEx1.Items.RemoveAt(0)

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                        If CheckBoxItem3.Checked = True Then
                            Application.Exit()
                        End If

                    End If

                End If

            End If

            ' Reached only when one of the five branches set -1 in its Catch on a fifth tick. The
            ' timer is stopped before the modal box, so no further ticks run while it is open.
            If ConversionFailed = -1 Then
                Timer1.Stop()
                ' The box has only an OK button, so closing it in any way returns OK and the
                ' cleanup below runs.
                Dim myResult As Integer = MessageBox.Show("Your conversion failed." & vbNewLine & vbNewLine & "Please try to convert to a different format.", "Converting Error", MessageBoxButtons.OK)
                If myResult = DialogResult.OK Then

                    Dim i As Integer
                    i = ListViewEx1.Items.Count
                    ' The failed video is dropped from the queue without touching any files. A
                    ' partial temporary output, or a source under its spaceless name, stays in the
                    ' download folder.
                    ListViewEx1.Items.RemoveAt(0)

                    ConversionFailed = 1
                    Me.Enabled = True
                    ' Unlike the success path, this also sets the progress value back to 0.
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    ProgressBar1.Value = 0
                    LabelItem5.Text = ""

                    i = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    ' Advances the queue in the same way as the success path: start the next
                    ' download, refresh both lists and refill the detail fields from the new head
                    ' item.
                    If i > 0 Then

                        capturer.DownloadNextVideo()

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        DLVName.Text = ListViewEx1.Items(0).Text    ' UPDATE CURRENT DOWNLOAD VIDEO INFO
                        CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                        DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                        DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                        DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"
                    ElseIf i = 0 Then

                        UpdateDownloadsList()

                        ComboItem15.Text = My.Settings.ConversionFolder

                        UpdateConversionsList()

                        ' Queue empty after the failure: only the URL and extension fields are
                        ' cleared, and the application keeps running even with CheckBoxItem3
                        ' checked.
                        DLVURL.Text = ""
                        CurrentFileExt.Text = ""

                        i = ListViewEx1.Items.Count
                        DockContainerItem2.Text = "Current Downloads (" & i & ")"

                    End If

                End If
            End If
        End If

        ' Ends the five-tick cycle. tickCount advances even while auto-conversion is off, so the
        ' cycle keeps running no matter how the checkbox is set.
        If tickCount = 5 Then
            tickCount = 0
        End If
    End Sub

    ''' <summary>
    ''' ButtonItem1 and ButtonItem6 are enabled only for a selected item whose text isn't empty.
    ''' When the selection is cleared, both buttons keep whatever state they had.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Nothing selected: deliberately no change to either button.
        If ListBox1.SelectedItem Is Nothing Then

        Else
            If ListBox1.SelectedItem.ToString = "" Then
                ButtonItem1.Enabled = False
                ButtonItem6.Enabled = False
            Else
                ButtonItem1.Enabled = True
                ButtonItem6.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ListBox1, a cleared selection here also disables ButtonItem7, as does an item whose
    ''' text is empty.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' OrElse skips ToString when nothing is selected, so a cleared selection can't throw here.
        If ListBox2.SelectedItem Is Nothing OrElse ListBox2.SelectedItem.ToString = "" Then
            ButtonItem7.Enabled = False
        Else
            ButtonItem7.Enabled = True
        End If
    End Sub

End Class
