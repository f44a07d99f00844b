Imports System.IO

''' <summary>
''' Dialog that starts FFmpeg on the chosen download and polls on Timer1, every 4000 ms, until the
''' "Converting" output file can be opened.
''' </summary>
Public Class ConverterForm

    ''' <summary>
    ''' Counts ticks from 1 to 5 and is reset at 5, so the failure check at "tickCount &gt;= 5" only
    ''' passes on every fifth tick, about once every 20 seconds.
    ''' </summary>
    Dim tickCount As Integer = 0
    ''' <summary>
    ''' Both folders start from settings but are overwritten by GetCurrentVideoFileName on every
    ''' click and every tick.
    ''' </summary>
    Dim conversionFolder As String = My.Settings.ConversionFolder
    Dim videoFolder As String = My.Settings.VideoFolder

    ''' <summary>
    ''' Fills the file list and then starts a conversion at once, so Form1.ListBox1 and
    ''' Form1.ComboBoxItem1 must each have a selected item or the ToString calls below throw.
    ''' </summary>
    Private Sub ConverterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Clear items from combobox
        ComboBox1.Items.Clear()

        'Search all active folders from settings
        Dim searchingFolders As String = My.Settings.SearchingFolders

        'Get all folders from settings, and split by Stop command into arraylist
        Dim paths As New ArrayList(searchingFolders.Split(New String(0) {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))

        ' The list is built from a copy of the settings string, so removing missing folders from
        ' searchingFolders inside the loop does not change what is iterated.
        Dim Current As String
        Dim finfo As FileInfo()
        Dim fil As FileInfo
        Dim Dr As DirectoryInfo

        'Go through all folders and list all files in combobox
        For Each Current In paths
            If My.Computer.FileSystem.DirectoryExists(Current) Then

                ' Appends "Downloads" with no separator, so each stored folder must end with a
                ' backslash, e.g. "C:\Videos\" becomes "C:\Videos\Downloads".
                Dr = New DirectoryInfo(Current & "Downloads")
                finfo = Dr.GetFiles("*.*")

                For Each fil In finfo
                    'Add file into combobox
                    ComboBox1.Items.Add(fil.Name)
                Next

            Else
                'Folder was not found, remove from settings and searching folders list.
                searchingFolders = searchingFolders.Replace(Current & "|stop|", "")
                ' Only the first "folder|stop|" match is removed, and the trimmed list is saved at
                ' once, so a missing folder is not listed again on the next load.
                My.Settings.SearchingFolders = searchingFolders
                My.Settings.Save()
            End If
        Next Current

        'Automate selection based on selection chosen in main form.
        ComboBox1.Text = Form1.ListBox1.SelectedItem.ToString
        ComboBox2.Text = Form1.ComboBoxItem1.SelectedItem.ToString
        ' Clicking here converts right away with the selections copied from the main form.
        ButtonX1.PerformClick()
    End Sub

    ''' <summary>
    ''' Returns only the file name with its extension, not a full path, and as a side effect sets
    ''' videoFolder and conversionFolder for the selected file.
    ''' </summary>
    Private Function GetCurrentVideoFileName() As String
        ' Move file to conversion folder
        Dim thePath As String = Form1.GetDownloadedFilePath(ComboBox1.Text)

        videoFolder = thePath
        ' Every "Downloads" in the path is replaced, e.g. "C:\Videos\Downloads" becomes
        ' "C:\Videos\Conversions".
        conversionFolder = thePath.Replace("Downloads", "Conversions")

        ' Rename the file
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(thePath & "\" & ComboBox1.Text)

        Dim actualExtension As String = Path.GetExtension(thePath & "\" & ComboBox1.Text)

        ' With no inner dot the extension is added back, e.g. "clip" and ".flv" give "clip.flv".
        If Not Path.HasExtension(FileNameOnly) Then
            FileNameOnly = Path.ChangeExtension(FileNameOnly, actualExtension)
        Else

            ' For "a.b.flv" the name is "a.b", the inner extension ".b" and the combined ".b.flv",
            ' so ChangeExtension gives "a.b.flv" and the full original name is kept.
            Dim fileNameExtension As String = Path.GetExtension(FileNameOnly)
            Dim combinedExtension As String = fileNameExtension & actualExtension
            Dim changedFileName As String = Path.ChangeExtension(FileNameOnly, combinedExtension)
            Dim changedExtension As String = Path.GetExtension(changedFileName)

            If changedExtension <> actualExtension Then
                FileNameOnly = Path.ChangeExtension(FileNameOnly, fileNameExtension & "." & actualExtension)
            Else
                FileNameOnly = changedFileName
            End If

        End If


        Return FileNameOnly

    End Function

    ''' <summary>
    ''' Renames the source to a name without spaces, clears old outputs and starts FFmpeg; the tick
    ''' handler waits for the result and renames everything back.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click


        'Determine folder information from the executable being run
        Dim fullPath As String = Application.ExecutablePath.Replace("Video Download Converter.EXE", "")
        ' Replace is case sensitive, so both spellings of the executable name are stripped,
        ' leaving the folder with its trailing backslash; FFMPEG.EXE must sit next to the
        ' executable.
        Dim exePath As String = fullPath.Replace("Video Download Converter.exe", "")

        Dim fileNameWithExtension As String = GetCurrentVideoFileName()

        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(fileNameWithExtension)
        Dim fullFileName As String = Path.GetFileName(fileNameWithExtension)

        Dim actualExtension As String = Path.GetExtension(fileNameWithExtension)
        ' Spaces are removed so the FFmpeg arguments use names without spaces, e.g. "My Clip.flv"
        ' is read as "MyClip.flv" and written as "MyClipConverting.mp4".
        Dim oldName As String = FileNameOnly.Replace(" ", "")
        Dim newName As String = fullFileName.Replace(" ", "")
        Dim finalname As String = FileNameOnly.Replace(" ", "")

        ' RenameFile takes a bare new name, so the renamed file stays in the same folder; an
        ' existing file with the space-free name is deleted first so the rename does not collide.
        If fullFileName.Contains(" ") Then
            'Check to see if file with similar name already exists, (has space in current name), if so delete it, and replace it with the new converted file.
            If My.Computer.FileSystem.FileExists(videoFolder & "\" & newName) Then
                My.Computer.FileSystem.DeleteFile(videoFolder & "\" & newName)
                My.Computer.FileSystem.RenameFile(videoFolder & "\" & fileNameWithExtension, newName)
            Else
                My.Computer.FileSystem.RenameFile(videoFolder & "\" & fileNameWithExtension, newName)
            End If
        End If

        'Check to see what was selected, and convert video.
        If ComboBox2.Text = "iPod" Then
            ' FFmpeg and the FileExists checks below use bare file names, so they resolve against
            ' this current directory, which the started process inherits.
            My.Computer.FileSystem.CurrentDirectory = videoFolder

            ' Removes an earlier result so the final rename in the tick handler does not collide.
            If My.Computer.FileSystem.FileExists(conversionFolder & "\" & FileNameOnly & ".mov") Then
                My.Computer.FileSystem.DeleteFile(conversionFolder & "\" & FileNameOnly & ".mov")
            End If

            ' A leftover temporary file may still be locked; failing to delete it is ignored.
            If My.Computer.FileSystem.FileExists(finalname & "Converting.mov") Then
                Try
                    My.Computer.FileSystem.DeleteFile(finalname & "Converting.mov")
                Catch ex As Exception

                End Try
            End If

            Dim ffmpeg As New Process
            ffmpeg.StartInfo.FileName = exePath & "FFMPEG.EXE"
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' oldName plus actualExtension equals the space-free name given to the source above.
            ffmpeg.StartInfo.Arguments = "-i """ & oldName & actualExtension & """ -s 320x240 -qscale 1 -r 24 -b 500000 -ar 22050 -ab 64000 -ac 2 """ & finalname & "Converting.mov"""
            ffmpeg.Start()
            ffmpeg.Dispose()

            ' Determine when the filesize has stopped growing meaning the conversion is complete.
            Me.Enabled = False
            ' The form is disabled to block input while the timer keeps polling.
            Timer1.Start()
            ProgressBar1.Visible = True


        ElseIf ComboBox2.Text = "iPhone" Then
            My.Computer.FileSystem.CurrentDirectory = videoFolder

            If My.Computer.FileSystem.FileExists(conversionFolder & "\" & FileNameOnly & ".mp4") Then
                My.Computer.FileSystem.DeleteFile(conversionFolder & "\" & FileNameOnly & ".mp4")
            End If

            If My.Computer.FileSystem.FileExists(finalname & "Converting.mp4") Then
                Try
                    My.Computer.FileSystem.DeleteFile(finalname & "Converting.mp4")
                Catch ex As Exception

                End Try
            End If

            Dim ffmpeg As New Process
            ffmpeg.StartInfo.FileName = exePath & "FFMPEG.EXE"
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ffmpeg.StartInfo.Arguments = "-i """ & oldName & actualExtension & """ -vcodec mpeg4 -qscale 1 -s 640x480 -r 29 -b 1500000 -ar 44100 -ab 128000 -ac 2 """ & finalname & "Converting.mp4"""
            ffmpeg.Start()
            ffmpeg.Dispose()

            ' Determine when the filesize has stopped growing meaning the conversion is complete.
            Me.Enabled = False
            Timer1.Start()
            ProgressBar1.Visible = True

        ElseIf ComboBox2.Text = "MP4" Then
            My.Computer.FileSystem.CurrentDirectory = videoFolder

            If My.Computer.FileSystem.FileExists(conversionFolder & "\" & FileNameOnly & ".mp4") Then
                My.Computer.FileSystem.DeleteFile(conversionFolder & "\" & FileNameOnly & ".mp4")
            End If

            If My.Computer.FileSystem.FileExists(finalname & "Converting.mp4") Then
                Try
                    My.Computer.FileSystem.DeleteFile(finalname & "Converting.mp4")
                Catch ex As Exception

                End Try
            End If

            Dim ffmpeg As New Process
            ffmpeg.StartInfo.FileName = exePath & "FFMPEG.EXE"
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ffmpeg.StartInfo.Arguments = "-i """ & oldName & actualExtension & """ -vcodec mpeg4 -qscale 1 -s 640x480 -r 29 -b 1500000 -ar 44100 -ab 128000 -ac 2 """ & finalname & "Converting.mp4"""
            ffmpeg.Start()
            ffmpeg.Dispose()

            ' Determine when the filesize has stopped growing meaning the conversion is complete.
            Me.Enabled = False
            Timer1.Start()
            ProgressBar1.Visible = True

        ElseIf ComboBox2.Text = "M4V" Then
            My.Computer.FileSystem.CurrentDirectory = videoFolder

            If My.Computer.FileSystem.FileExists(conversionFolder & "\" & FileNameOnly & ".m4v") Then
                My.Computer.FileSystem.DeleteFile(conversionFolder & "\" & FileNameOnly & ".m4v")
            End If

            If My.Computer.FileSystem.FileExists(finalname & "Converting.m4v") Then
                Try
                    My.Computer.FileSystem.DeleteFile(finalname & "Converting.m4v")
                Catch ex As Exception

                End Try
            End If

            Dim ffmpeg As New Process
            ffmpeg.StartInfo.FileName = exePath & "FFMPEG.EXE"
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ffmpeg.StartInfo.Arguments = "-i """ & oldName & actualExtension & """ -s 320x240 -qscale 1 -b 50000 -ar 22050 -ab 128000 -ac 2 """ & finalname & "Converting.m4v"""
            ffmpeg.Start()
            ffmpeg.Dispose()
            Me.Enabled = False
            Timer1.Start()
            ProgressBar1.Visible = True

        ElseIf ComboBox2.Text = "FLV" Then
            My.Computer.FileSystem.CurrentDirectory = videoFolder

            If My.Computer.FileSystem.FileExists(conversionFolder & "\" & FileNameOnly & ".flv") Then
                My.Computer.FileSystem.DeleteFile(conversionFolder & "\" & FileNameOnly & ".flv")
            End If

            If My.Computer.FileSystem.FileExists(finalname & "Converting.flv") Then
                Try
                    My.Computer.FileSystem.DeleteFile(finalname & "Converting.flv")
                Catch ex As Exception
                End Try
            End If

            Dim ffmpeg As New Process
            ffmpeg.StartInfo.FileName = exePath & "FFMPEG.EXE"
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ffmpeg.StartInfo.Arguments = "-i """ & oldName & actualExtension & """ -s 320x240 -qscale 1 -b 50000 -ar 44100 -ab 128000 -ac 2 """ & finalname & "Converting.flv"""
            ffmpeg.Start()
            ffmpeg.Dispose()

            'Monitor progess, file conversion, and status of the converted video, when conversion is completed, rename file to remove the extra at the end.
            Me.Enabled = False
            Timer1.Start()

            ProgressBar1.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Each format branch below follows the same steps: try to open the output, move it to the
    ''' conversion folder, rename it, optionally copy it, then close the dialog.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim FFmpegProcessFound As Boolean = False
        tickCount += 1

        'Set resultvalue to 1 if file converted correctly, and -1 if failed.
        Dim resultValue As Integer = 0

        'Kill any conversions that stopped responding.
        For Each p As Process In Process.GetProcessesByName("ffmpeg")
            ' Set when any process named "ffmpeg" exists, including ones this form did not start,
            ' which holds off the failure result.
            FFmpegProcessFound = True
            If p.Responding = False Then
                ' Any ffmpeg process that reports not responding is killed, whoever started it.
                p.Kill()
            End If
            p.Dispose()
        Next

        'Determine folder information from the executable being run
        Dim fullPath As String = Application.ExecutablePath.Replace("Video Download Converter.EXE", "")
        Dim exePath As String = fullPath.Replace("Video Download Converter.exe", "")

        'Get file names and folder information
        Dim fileNameWithExtension As String = GetCurrentVideoFileName()
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(fileNameWithExtension)
        Dim fullFileName As String = Path.GetFileName(fileNameWithExtension)
        Dim oldName As String = FileNameOnly.Replace(" ", "")
        Dim newName As String = fullFileName.Replace(" ", "")
        Dim finalname As String = FileNameOnly.Replace(" ", "")
        Dim actualExtension As String = Path.GetExtension(fileNameWithExtension)

        Dim vidFolder As String = videoFolder
        Dim convFolder As String = conversionFolder

        If ComboBox2.Text = "iPod" Then
            'Check whether the converted MOV file can be opened, which means the conversion is done
            Dim filesize As Long
            Dim mySR As StreamReader
            Dim file As FileInfo

            'Monitor convesion, dont do anything until file is changed above, or fail.
            Try

                ' Opening the output counts as completion; while the file is missing or cannot be
                ' opened this throws and the tick ends without a result.
                mySR = New StreamReader(vidFolder & "\" & finalname & "Converting.mov")

                Using mySR
                    'File has been converted succesfully.
                    resultValue = 1
                    ' Stopped before the box below, whose message loop would dispatch more ticks.
                    Timer1.Stop()
                    'File has changed so conversion is complete
                    Me.Enabled = True
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    file = My.Computer.FileSystem.GetFileInfo(vidFolder & "\" & finalname & "Converting.mov")
                    filesize = file.Length
                    ' A zero-length output only shows a message; resultValue stays 1, so the empty
                    ' file is still moved and renamed.
                    If filesize = 0 Then
                        MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")
                    End If
                End Using

            Catch ex As Exception

                ' Failure needs both no running ffmpeg process and a fifth tick.
                If FFmpegProcessFound = False And tickCount >= 5 Then
                    'Indicates failure.
                    resultValue = -1
                End If
            End Try

            'Move file to converted and rename back to old name.
            If resultValue = 1 Then
                Try
                    ' An output left in the conversion folder by an earlier run is overwritten. A
                    ' failed move is ignored, but the rename that follows then looks in the
                    ' conversion folder and throws if the file is not there.
                    My.Computer.FileSystem.MoveFile(vidFolder & "\" & finalname & "Converting.mov", convFolder & "/" & finalname & "Converting.mov", True)
                Catch ex As Exception

                End Try

                If fullFileName.Contains(" ") Then
                    ' Gives the source back its name with spaces, e.g. "MyClip.flv" back to "My
                    ' Clip.flv".
                    My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mov", FileNameOnly & ".mov")
                Else
                    ' Drops the "Converting" suffix, e.g. "MyClipConverting.mov" becomes
                    ' "MyClip.mov" when the name has no spaces.
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mov", FileNameOnly & ".mov")
                End If

                ' If the checkbox for transfering files to iTunes is checked, automatically copy the new .mov file to the iTunes folder.
                If Form1.CheckBoxItem1.Checked = True Then
                    ' CopyFile does not overwrite, so a file of the same name in the iTunes folder
                    ' makes this throw.
                    My.Computer.FileSystem.CopyFile(convFolder & "\" & FileNameOnly & ".mov", My.Settings.iTunesFolder & "\" & FileNameOnly & ".mov")
                End If

                Timer1.Stop()
                Me.Enabled = True
                ProgressBar1.Visible = False
                ' Hides the dialog instead of closing it.
                Me.Hide()
            End If

        ElseIf ComboBox2.Text = "iPhone" Then
            'Check whether the converted MP4 file can be opened, which means the conversion is done
            Dim filesize As Long
            Dim mySR As StreamReader
            Dim file As FileInfo

            'Monitor convesion, dont do anything until file is changed above, or fail.
            Try

                mySR = New StreamReader(vidFolder & "\" & finalname & "Converting.mp4")

                Using mySR
                    'File has converted succesfully
                    resultValue = 1
                    Timer1.Stop()
                    'File has changed so conversion is complete
                    Me.Enabled = True
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    file = My.Computer.FileSystem.GetFileInfo(vidFolder & "\" & finalname & "Converting.mp4")
                    filesize = file.Length
                    If filesize = 0 Then
                        MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")
                    End If
                End Using

            Catch ex As Exception

                If FFmpegProcessFound = False And tickCount >= 5 Then
                    'Indicates failure.
                    resultValue = -1
                End If
            End Try

            'Move file to converted and rename back to old name.
            If resultValue = 1 Then
                Try
                    My.Computer.FileSystem.MoveFile(vidFolder & "\" & finalname & "Converting.mp4", convFolder & "/" & finalname & "Converting.mp4", True)
                Catch ex As Exception
                End Try

                If fullFileName.Contains(" ") Then
                    My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mp4", FileNameOnly & ".mp4")
                Else
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mp4", FileNameOnly & ".mp4")

                End If

                ' If the checkbox for transfering files to iTunes is checked, automatically copy the new .mp4 file to the iTunes folder.
                If Form1.CheckBoxItem1.Checked = True Then
                    My.Computer.FileSystem.CopyFile(convFolder & "\" & FileNameOnly & ".mp4", My.Settings.iTunesFolder & "\" & FileNameOnly & ".mp4")
                End If

                Timer1.Stop()
                Me.Enabled = True
                ProgressBar1.Visible = False
                Me.Hide()
            End If

        ElseIf ComboBox2.Text = "MP4" Then
            'Check whether the converted MP4 file can be opened, which means the conversion is done
            Dim filesize As Long
            Dim mySR As StreamReader
            Dim file As FileInfo

            'Monitor convesion, dont do anything until file is changed above, or fail.
            Try

                mySR = New StreamReader(vidFolder & "\" & finalname & "Converting.mp4")

                Using mySR
                    'File has converted succesfully
                    resultValue = 1
                    Timer1.Stop()
                    'File has changed so conversion is complete
                    Me.Enabled = True
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    file = My.Computer.FileSystem.GetFileInfo(vidFolder & "\" & finalname & "Converting.mp4")
                    filesize = file.Length
                    If filesize = 0 Then
                        MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")
                    End If
                End Using

            Catch ex As Exception

                If FFmpegProcessFound = False And tickCount >= 5 Then
                    'Indicates failure.
                    resultValue = -1
                End If
            End Try

            'Move file to converted and rename back to old name.
            If resultValue = 1 Then
                Try
                    My.Computer.FileSystem.MoveFile(vidFolder & "\" & finalname & "Converting.mp4", convFolder & "/" & finalname & "Converting.mp4", True)
                Catch ex As Exception

                End Try

                If fullFileName.Contains(" ") Then
                    My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mp4", FileNameOnly & ".mp4")
                Else
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.mp4", FileNameOnly & ".mp4")

                End If

                ' If the checkbox for transfering files to iTunes is checked, automatically copy the new .mp4 file to the iTunes folder.
                If Form1.CheckBoxItem1.Checked = True Then
                    My.Computer.FileSystem.CopyFile(convFolder & "\" & FileNameOnly & ".mp4", My.Settings.iTunesFolder & "\" & FileNameOnly & ".mp4")
                End If

                Timer1.Stop()
                Me.Enabled = True
                ProgressBar1.Visible = False

                Me.Hide()

            End If

        ElseIf ComboBox2.Text = "M4V" Then
            'Check whether the converted M4V file can be opened, which means the conversion is done
            Dim filesize As Long
            Dim mySR As StreamReader
            Dim file As FileInfo

            'Monitor convesion, dont do anything until file is changed above, or fail.
            Try

                mySR = New StreamReader(vidFolder & "\" & finalname & "Converting.m4v")

                Using mySR
                    'File has been converted succesfully
                    resultValue = 1
                    Timer1.Stop()
                    'File has changed so conversion is complete
                    Me.Enabled = True
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    file = My.Computer.FileSystem.GetFileInfo(vidFolder & "\" & finalname & "Converting.m4v")
                    filesize = file.Length
                    If filesize = 0 Then
                        MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")
                    End If
                End Using

            Catch ex As Exception

                If FFmpegProcessFound = False And tickCount >= 5 Then
                    'Indicates failure.
                    resultValue = -1
                End If
            End Try


            'Move file to converted and rename back to old name.
            If resultValue = 1 Then
                Try
                    My.Computer.FileSystem.MoveFile(vidFolder & "\" & finalname & "Converting.m4v", convFolder & "/" & finalname & "Converting.m4v", True)
                Catch ex As Exception

                End Try

                If fullFileName.Contains(" ") Then
                    My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.m4v", FileNameOnly & ".m4v")
                Else
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.m4v", FileNameOnly & ".m4v")
                End If

                ' If the checkbox for transfering files to iTunes is checked, automatically copy the new .m4v file to the iTunes folder.
                If Form1.CheckBoxItem1.Checked = True Then
                    My.Computer.FileSystem.CopyFile(convFolder & "\" & FileNameOnly & ".m4v", My.Settings.iTunesFolder & "\" & FileNameOnly & ".m4v")
                End If

                Timer1.Stop()
                Me.Enabled = True
                ProgressBar1.Visible = False
                Me.Hide()

            End If

        ElseIf ComboBox2.Text = "FLV" Then
            'Check whether the converted FLV file can be opened, which means the conversion is done
            Dim filesize As Long
            Dim mySR As StreamReader
            Dim file As FileInfo

            'Monitor convesion, dont do anything until file is changed above, or fail.
            Try

                mySR = New StreamReader(vidFolder & "\" & finalname & "Converting.flv")

                Using mySR
                    'File has been converted succesfully
                    resultValue = 1
                    Timer1.Stop()
                    'File has changed so conversion is complete
                    Me.Enabled = True
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    file = My.Computer.FileSystem.GetFileInfo(vidFolder & "\" & finalname & "Converting.flv")
                    filesize = file.Length
                    If filesize = 0 Then
                        MsgBox("The video did not convert correctly, the source files video format cannot be converted into the selected video format.")
                    End If

                End Using

            Catch ex As Exception

                If FFmpegProcessFound = False And tickCount >= 5 Then
                    'Indicates failure.
                    resultValue = -1
                End If
            End Try

            'Move file to converted and rename back to old name.
            If resultValue = 1 Then
                Try
                    My.Computer.FileSystem.MoveFile(vidFolder & "\" & finalname & "Converting.flv", convFolder & "/" & finalname & "Converting.flv", True)
                Catch ex As Exception
                End Try

                If fullFileName.Contains(" ") Then
                    My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.flv", FileNameOnly & ".flv")
                Else
                    My.Computer.FileSystem.RenameFile(convFolder & "\" & finalname & "Converting.flv", FileNameOnly & ".flv")
                End If

                ' If the checkbox for transfering files to iTunes is checked, automatically copy the new .flv file to the iTunes folder.
                If Form1.CheckBoxItem1.Checked = True Then
                    My.Computer.FileSystem.CopyFile(convFolder & "\" & FileNameOnly & ".flv", My.Settings.iTunesFolder & "\" & FileNameOnly & ".flv")
                End If

                Timer1.Stop()
                Me.Enabled = True
                ProgressBar1.Visible = False
                Me.Hide()

            End If
        End If

        ' Reached only when no ffmpeg process was running on a fifth tick and the output still
        ' could not be opened.
        If resultValue = -1 Then
            Timer1.Stop()

            Dim msgConversionFailed As Integer = MessageBox.Show("Your conversion failed." & vbCrLf & vbCrLf & "Please try to convert to a different format.", "Converting Error", MessageBoxButtons.OK)
            ' The source gets back the name with spaces that ButtonX1_Click took from it.
            If fullFileName.Contains(" ") Then
                My.Computer.FileSystem.RenameFile(vidFolder & "\" & finalname & actualExtension, FileNameOnly & actualExtension)
            End If

            Timer1.Stop()
            ProgressBar1.Visible = False
            Me.Enabled = True
        End If

        ' Restarts the five-tick window so the failure check runs again roughly 20 seconds later.
        If tickCount = 5 Then tickCount = 0

    End Sub

End Class
