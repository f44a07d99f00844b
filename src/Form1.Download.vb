' Drives the download queue in ListViewEx1, treating the first row as the item being worked on and
' reading its columns by index: 0 name, 1 extension, 2 folder, 3 URL, 5 status. A non-empty DLVURL
' starts BackgroundWorker1, whose DoWork begins an asynchronous download into a temporary file.
' Progress events are marshalled to the UI thread into SetValue, which updates ProgressBar1 and,
' at the bar's maximum, calls OnDownloadComplete. That method renames the temporary file to the
' row's name. It then either launches a hidden encoder process and starts Timer1, or removes the
' row and loads the next row's fields into the DLV controls.
Imports System.Net
Imports System.Net.Sockets
Imports System.IO


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Runs on the worker thread but only starts the transfer: DownloadFileAsync returns at once,
    ''' so DoWork ends almost immediately while the web object keeps downloading and reports through
    ''' DownloadingFile.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' In Visual Basic, comparing a String to Nothing with = is also true for an empty string,
        ' so a blank URL box starts nothing.
        If DLVURL.Text = Nothing Then
        Else
            ' The target is the folder, a fixed base name and the current extension joined with a
            ' backslash; OnDownloadComplete looks for the same base name, joined with a forward
            ' slash, when it renames the file.
            web.DownloadFileAsync(New Uri(DLVURL.Text), DLVFolder.Text & "\YouTubeDownLoader" & CurrentFileExt.Text)
            ' Checked only once, right after the download is queued, so a cancel requested later
            ' does not reach CancelAsync here.
            If CType(sender, System.ComponentModel.BackgroundWorker).CancellationPending Then
                web.CancelAsync()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts a download when the URL box holds a non-empty value and the worker is idle; a change
    ''' made while the worker is busy is ignored, not queued.
    ''' </summary>
    Sub DLVURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If DLVURL.Text = Nothing Then

        Else
            If BackgroundWorker1.IsBusy <> True Then
                BackgroundWorker1.RunWorkerAsync()
                ' Column 5 of the first row holds the status text; the label shows column 0, the
                ' name.
                ListViewEx1.Items(0).SubItems(5).Text = "Downloading"
                LabelItem5.Text = "Downloading " & ListViewEx1.Items(0).SubItems(0).Text '0 = Name  1 = Format   2 = Folder  3 = URL  4 = Duration  5 = Status
            End If


        End If
    End Sub

    ''' <summary>
    ''' Receives a progress percentage already on the UI thread. The value -1 is treated as a cancel
    ''' signal and is never assigned to the progress bar.
    ''' </summary>
    Private Sub SetValue(ByVal max As Object)

        ' max is typed Object, so this comparison and the ones below are resolved at run time on
        ' the boxed value.
        If max = -1 Then
            OnDownloadCancel()
        Else
            ' prev keeps the old value so the bar's style can follow the direction of change.
            Dim prev As Integer = ProgressBar1.Value
            ProgressBar1.Value = CType(max, Integer)
            ' A drop in value switches to the moving marquee style and a rise switches back to
            ' blocks. Example: prev 40 then 10 gives Marquee, and a following 11 gives Blocks; an
            ' equal value leaves the style as it is.
            If (ProgressBar1.Value < prev) AndAlso (ProgressBar1.Style <> ProgressBarStyle.Marquee) Then
                ProgressBar1.Style = ProgressBarStyle.Marquee
            ElseIf (ProgressBar1.Value > prev) AndAlso (ProgressBar1.Style <> ProgressBarStyle.Blocks) Then
                ProgressBar1.Style = ProgressBarStyle.Blocks
            End If



            ' Only values 1 to 99 rewrite the status; 0 and 100 leave it unchanged.
            If max > 0 And max < 100 Then
                ListViewEx1.Items(0).SubItems(5).Text = "Downloading"
            End If

            ' Reaching the bar's Maximum is the only place in this file that calls
            ' OnDownloadComplete, so each report at that value triggers it.
            If ProgressBar1.Value = ProgressBar1.Maximum Then
                OnDownloadComplete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Download progress events may arrive off the UI thread. Invoke runs SetValue on
    ''' ProgressBar1's thread and blocks the caller until it returns, so the whole
    ''' OnDownloadComplete path also runs inside this handler.
    ''' </summary>
    Public Sub DownloadingFile(ByVal sender As Object, _
         ByVal e As DownloadProgressChangedEventArgs) Handles web.DownloadProgressChanged
        Dim del As New OneArgD(AddressOf SetValue)
        ProgressBar1.Invoke(del, e.ProgressPercentage)


    End Sub

    ''' <summary>
    ''' After each page load in WebBrowser2, the video detector is reset only when UpdateAddressBox
    ''' returns True.
    ''' </summary>
    Private Sub webbrowser2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        If UpdateAddressBox() Then
            ResetVideoDetector()
        End If
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops any download still in progress before the form goes away.
        web.CancelAsync()
        ' Puts the earlier system proxy setting back and closes the capturing proxy.
        capturer.Break()
    End Sub

    ''' <summary>
    ''' Finishes the item in row 0. The order matters: the file that already has the final name is
    ''' removed, then the temporary file is renamed, and only after that is the row handed to the
    ''' encoder or removed from the list.
    ''' </summary>
    Private Sub OnDownloadComplete()
        Dim count As Integer
        Dim videoExt, videoFolder, videoName As String
        count = ListViewEx1.Items.Count
        videoName = ListViewEx1.Items(0).Text
        videoExt = ListViewEx1.Items(0).SubItems(1).Text
        videoFolder = ListViewEx1.Items(0).SubItems(2).Text
        ' Resets the bar, so the next download's first higher report makes SetValue switch back to
        ' the blocks style.
        ProgressBar1.Value = 0
        ' RenameFile throws when the target name already exists, so an earlier file with the same
        ' name is deleted first.
        If My.Computer.FileSystem.FileExists(videoFolder & "/" & videoName & videoExt) Then
            My.Computer.FileSystem.DeleteFile(videoFolder & "/" & videoName & videoExt)
        End If
        Dim mode As String
        Dim renameStatus As String = "0"
        ' The loop repeats until a RenameFile call throws. After a successful first rename the
        ' source is gone, so the next attempt throws and ends the loop. If the first attempt
        ' throws, the loop ends at once and the temporary file keeps its name.
        Do
            Try
                My.Computer.FileSystem.RenameFile(videoFolder & "/YouTubeDownLoader" & videoExt, videoName & videoExt)
            Catch ex As Exception
                renameStatus = "1"
            End Try
        Loop While renameStatus <> "1"
        mode = ""
        ' With conversion enabled, each list index from 0 to 4 picks a container and encoder
        ' settings. mode becomes Convert even when no index matches; then no process starts, but
        ' Timer1 still does.
        If CheckBoxItem2.Checked Then
            mode = "Convert"
            ' Index 0 produces a .mov at 320x240 and 24 frames per second.
            If ComboBoxItem1.SelectedIndex = 0 Then
                Dim fullPath As String = GetCurrentVideoFullPath()
                Dim baseName As String = Path.GetFileNameWithoutExtension(fullPath)
                ' The encoder is given names with spaces removed, and the rename below makes the
                ' file on disk match inputBase plus ext. Example: My Clip.flv gives inputBase
                ' MyClip and the input name MyClip.flv.
                Dim inputBase As String = baseName.Replace(" ", "")
                Dim shortName As String = Path.GetFileName(fullPath)
                Dim shortNameNoSpaces As String = shortName.Replace(" ", "")
                Dim outputBase As String = baseName.Replace(" ", "")
                Dim ext As String = Path.GetExtension(fullPath)
                ' Clears an earlier result in the conversion folder; that name keeps its spaces,
                ' unlike the encoder's output name.
                If My.Computer.FileSystem.FileExists(ComboItem15.Text & "\" & baseName & ".mov") Then
                    My.Computer.FileSystem.DeleteFile(ComboItem15.Text & "\" & baseName & ".mov")
                End If
                LabelItem5.Text = " Converting " & shortName
                ProgressBar1.Style = ProgressBarStyle.Marquee
                ' RenameFile changes only the name and keeps the file in its folder, so fullPath
                ' takes the space-free name. A file already using that name in the ComboItem17
                ' folder is deleted first.
                If shortName.Contains(" ") Then
                    If My.Computer.FileSystem.FileExists(ComboItem17.Text & "\" & shortNameNoSpaces) Then
                        My.Computer.FileSystem.DeleteFile(ComboItem17.Text & "\" & shortNameNoSpaces)
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    Else
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    End If
                End If
                ListViewEx1.Items(0).SubItems(5).Text = "Converting"
                ' Sets the process-wide current directory to the row's folder; FileArgument builds
                ' paths relative to it, so the encoder reads and writes there.
                My.Computer.FileSystem.CurrentDirectory = ListViewEx1.Items(0).SubItems(2).Text
                ' A leftover output from an earlier run is removed. If the delete fails, the error
                ' is ignored and the encoder starts anyway.
                If My.Computer.FileSystem.FileExists(outputBase & "Converting.mov") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(outputBase & "Converting.mov")
                    Catch ex As Exception
                    End Try
                End If
                Dim proc As New Process()
                ' ApplicationFolder is joined without a separator, so it must end with one.
                proc.StartInfo.FileName = ApplicationFolder & "FFMPEG.EXE"
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' Output is the space-free base name plus Converting and the container extension;
                ' for example, MyClip becomes MyClipConverting.mov.
                proc.StartInfo.Arguments = "-i " & FileArgument(inputBase & ext) & " -s 320x240 -qscale 1 -r 24 -b 500000 -ar 22050 -ab 64000 -ac 2 " & FileArgument(outputBase & "Converting.mov")
                ' Start returns without waiting for the encoder to finish; Dispose releases only the
                ' handle, and the encoder runs on.
                proc.Start()
                proc.Dispose()
            ElseIf ComboBoxItem1.SelectedIndex = 1 Then
                Dim fullPath As String = GetCurrentVideoFullPath()
                Dim baseName As String = Path.GetFileNameWithoutExtension(fullPath)
                Dim inputBase As String = baseName.Replace(" ", "")
                Dim shortName As String = Path.GetFileName(fullPath)
                Dim shortNameNoSpaces As String = shortName.Replace(" ", "")
                Dim outputBase As String = baseName.Replace(" ", "")
                Dim ext As String = Path.GetExtension(fullPath)
                If My.Computer.FileSystem.FileExists(ComboItem15.Text & "\" & baseName & ".mp4") Then
                    My.Computer.FileSystem.DeleteFile(ComboItem15.Text & "\" & baseName & ".mp4")
                End If
                LabelItem5.Text = " Converting " & shortName
                ProgressBar1.Style = ProgressBarStyle.Marquee
                If shortName.Contains(" ") Then
                    If My.Computer.FileSystem.FileExists(ComboItem17.Text & "\" & shortNameNoSpaces) Then
                        My.Computer.FileSystem.DeleteFile(ComboItem17.Text & "\" & shortNameNoSpaces)
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    Else
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    End If
                End If
                ListViewEx1.Items(0).SubItems(5).Text = "Converting"
                My.Computer.FileSystem.CurrentDirectory = ListViewEx1.Items(0).SubItems(2).Text
                If My.Computer.FileSystem.FileExists(outputBase & "Converting.mp4") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(outputBase & "Converting.mp4")
                    Catch ex As Exception
                    End Try
                End If
                Dim proc As New Process()
                proc.StartInfo.FileName = ApplicationFolder & "FFMPEG.EXE"
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc.StartInfo.Arguments = "-i " & FileArgument(inputBase & ext) & " -vcodec mpeg4 -qscale 1 -s 640x480 -r 29 -b 1500000 -ar 44100 -ab 128000 -ac 2 " & FileArgument(outputBase & "Converting.mp4")
                proc.Start()
                proc.Dispose()
            ElseIf ComboBoxItem1.SelectedIndex = 2 Then
                Dim fullPath As String = GetCurrentVideoFullPath()
                Dim baseName As String = Path.GetFileNameWithoutExtension(fullPath)
                Dim inputBase As String = baseName.Replace(" ", "")
                Dim shortName As String = Path.GetFileName(fullPath)
                Dim shortNameNoSpaces As String = shortName.Replace(" ", "")
                Dim outputBase As String = baseName.Replace(" ", "")
                Dim ext As String = Path.GetExtension(fullPath)
                If My.Computer.FileSystem.FileExists(ComboItem15.Text & "\" & baseName & ".mp4") Then
                    My.Computer.FileSystem.DeleteFile(ComboItem15.Text & "\" & baseName & ".mp4")
                End If
                LabelItem5.Text = " Converting " & shortName
                ProgressBar1.Style = ProgressBarStyle.Marquee
                If shortName.Contains(" ") Then
                    If My.Computer.FileSystem.FileExists(ComboItem17.Text & "\" & shortNameNoSpaces) Then
                        My.Computer.FileSystem.DeleteFile(ComboItem17.Text & "\" & shortNameNoSpaces)
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    Else
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    End If
                End If
                ListViewEx1.Items(0).SubItems(5).Text = "Converting"
                My.Computer.FileSystem.CurrentDirectory = ListViewEx1.Items(0).SubItems(2).Text
                If My.Computer.FileSystem.FileExists(outputBase & "Converting.mp4") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(outputBase & "Converting.mp4")
                    Catch ex As Exception
                    End Try
                End If
                Dim proc As New Process()
                proc.StartInfo.FileName = ApplicationFolder & "FFMPEG.EXE"
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc.StartInfo.Arguments = "-i " & FileArgument(inputBase & ext) & " -vcodec mpeg4 -qscale 1 -s 640x480 -r 29 -b 1500000 -ar 44100 -ab 128000 -ac 2 " & FileArgument(outputBase & "Converting.mp4")
                proc.Start()
                proc.Dispose()
            ElseIf ComboBoxItem1.SelectedIndex = 3 Then
                Dim fullPath As String = GetCurrentVideoFullPath()
                Dim baseName As String = Path.GetFileNameWithoutExtension(fullPath)
                Dim inputBase As String = baseName.Replace(" ", "")
                Dim shortName As String = Path.GetFileName(fullPath)
                Dim shortNameNoSpaces As String = shortName.Replace(" ", "")
                Dim outputBase As String = baseName.Replace(" ", "")
                Dim ext As String = Path.GetExtension(fullPath)
                If My.Computer.FileSystem.FileExists(ComboItem15.Text & "\" & baseName & ".m4v") Then
                    My.Computer.FileSystem.DeleteFile(ComboItem15.Text & "\" & baseName & ".m4v")
                End If
                LabelItem5.Text = " Converting " & shortName
                ProgressBar1.Style = ProgressBarStyle.Marquee
                If shortName.Contains(" ") Then
                    If My.Computer.FileSystem.FileExists(ComboItem17.Text & "\" & shortNameNoSpaces) Then
                        My.Computer.FileSystem.DeleteFile(ComboItem17.Text & "\" & shortNameNoSpaces)
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    Else
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    End If
                End If
                ListViewEx1.Items(0).SubItems(5).Text = "Converting"
                My.Computer.FileSystem.CurrentDirectory = ListViewEx1.Items(0).SubItems(2).Text
                If My.Computer.FileSystem.FileExists(outputBase & "Converting.m4v") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(outputBase & "Converting.m4v")
                    Catch ex As Exception
                    End Try
                End If
                Dim proc As New Process()
                proc.StartInfo.FileName = ApplicationFolder & "FFMPEG.EXE"
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc.StartInfo.Arguments = "-i " & FileArgument(inputBase & ext) & " -s 320x240 -qscale 1 -b 50000 -ar 22050 -ab 128000 -ac 2 " & FileArgument(outputBase & "Converting.m4v")
                proc.Start()
                proc.Dispose()
            ElseIf ComboBoxItem1.SelectedIndex = 4 Then
                Dim fullPath As String = GetCurrentVideoFullPath()
                Dim baseName As String = Path.GetFileNameWithoutExtension(fullPath)
                Dim inputBase As String = baseName.Replace(" ", "")
                Dim shortName As String = Path.GetFileName(fullPath)
                Dim shortNameNoSpaces As String = shortName.Replace(" ", "")
                Dim outputBase As String = baseName.Replace(" ", "")
                Dim ext As String = Path.GetExtension(fullPath)
                If My.Computer.FileSystem.FileExists(ComboItem15.Text & "\" & baseName & ".flv") Then
                    My.Computer.FileSystem.DeleteFile(ComboItem15.Text & "\" & baseName & ".flv")
                End If
                LabelItem5.Text = " Converting " & shortName
                ProgressBar1.Style = ProgressBarStyle.Marquee
                If shortName.Contains(" ") Then
                    If My.Computer.FileSystem.FileExists(ComboItem17.Text & "\" & shortNameNoSpaces) Then
                        My.Computer.FileSystem.DeleteFile(ComboItem17.Text & "\" & shortNameNoSpaces)
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    Else
                        My.Computer.FileSystem.RenameFile(fullPath, shortNameNoSpaces)
                    End If
                End If
                ListViewEx1.Items(0).SubItems(5).Text = "Converting"
                My.Computer.FileSystem.CurrentDirectory = ListViewEx1.Items(0).SubItems(2).Text
                If My.Computer.FileSystem.FileExists(outputBase & "Converting.flv") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(outputBase & "Converting.flv")
                    Catch ex As Exception
                    End Try
                End If
                Dim proc As New Process()
                proc.StartInfo.FileName = ApplicationFolder & "FFMPEG.EXE"
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc.StartInfo.Arguments = "-i " & FileArgument(inputBase & ext) & " -s 320x240 -qscale 1 -b 50000 -ar 44100 -ab 128000 -ac 2 " & FileArgument(outputBase & "Converting.flv")
                proc.Start()
                proc.Dispose()
            End If
            ' In convert mode the row stays at index 0 and Timer1 is started instead of moving on
            ' to the next item.
            If mode = "Convert" Then
                Timer1.Start()
            Else
                ListViewEx1.Items.RemoveAt(0)
                count = ListViewEx1.Items.Count
                DockContainerItem2.Text = "Current Downloads (" & count & ")"
                If ListViewEx1.Items.Count > 0 Then
                    UpdateDownloadsList()
                    ComboItem15.Text = My.Settings.ConversionFolder
                    UpdateConversionsList()
                    DLVName.Text = ListViewEx1.Items(0).Text
                    CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                    DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                    DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                    DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text
                    count = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & count & ")"
                ElseIf ListViewEx1.Items.Count = 0 Then
                    UpdateDownloadsList()
                    ComboItem15.Text = My.Settings.ConversionFolder
                    UpdateConversionsList()
                    DLVURL.Text = ""
                    CurrentFileExt.Text = ""
                    count = ListViewEx1.Items.Count
                    DockContainerItem2.Text = "Current Downloads (" & count & ")"
                End If
            End If
        Else
            ' Without conversion, the finished row is removed at once, so index 0 now refers to
            ' the next queued item, if there is one.
            ListViewEx1.Items.RemoveAt(0)
            count = ListViewEx1.Items.Count
            DockContainerItem2.Text = "Current Downloads (" & count & ")"
            If count > 0 Then
                ' With items left, the capturer is told to move on, and the DLV fields, including
                ' the URL, are reloaded from the new first row.
                capturer.DownloadNextVideo()
                UpdateDownloadsList()
                ComboItem15.Text = My.Settings.ConversionFolder
                UpdateConversionsList()
                DLVName.Text = ListViewEx1.Items(0).Text
                CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
                DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
                DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
                DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text
                count = ListViewEx1.Items.Count
                DockContainerItem2.Text = "Current Downloads (" & count & ")"
            ElseIf count = 0 Then
                UpdateDownloadsList()
                ComboItem15.Text = My.Settings.ConversionFolder
                UpdateConversionsList()
                ' An empty DLVURL makes DoWork and DLVURL_TextChanged do nothing, so no further
                ' download starts.
                DLVURL.Text = ""
                CurrentFileExt.Text = ""
                count = ListViewEx1.Items.Count
                DockContainerItem2.Text = "Current Downloads (" & count & ")"
                ' When the queue is empty and CheckBoxItem3 is checked, the application exits
                ' after the last download.
                If CheckBoxItem3.Checked Then
                    Application.Exit()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefixes a bare file name with the current-directory marker and wraps it in double quotes,
    ''' so names with any remaining characters stay one argument and resolve against the directory
    ''' set before launch. Example on Windows: MyClipConverting.mp4 becomes .\MyClipConverting.mp4
    ''' enclosed in quote marks.
    ''' </summary>
    Private Shared Function FileArgument(ByVal fileName As String) As String
        Return """" & Path.Combine(".", fileName) & """"
    End Function

End Class
