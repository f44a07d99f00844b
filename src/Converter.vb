''' <summary>
''' Converts a chosen media file with an external FFMPEG.EXE kept beside the program, then detects
''' completion by polling. ButtonX1 picks the source, putting its path in TextBox1 and its base name
''' in Label3. ButtonX2 strips spaces from the source name, starts the encoder in the source folder
''' and hides this form behind LoadingFiles while Timer1 runs. Each Timer1 tick tries to open the
''' expected output; once it opens, the tick restores the forms, gives the source back its spaced
''' name and moves the output to a name built from Label3. ButtonX2 and Timer1_Tick each pick the
''' output extension from the ComboBox1 text, so they agree only while that text is unchanged.
''' </summary>
Public Class Converter
    Dim ExecutablePath As String = Application.ExecutablePath
    ''' <summary>
    ''' Folder of the running executable with its trailing separator, made by cutting the file name
    ''' out of the full path. Example: C:\Apps\Tool.exe gives C:\Apps\. FFMPEG.EXE is appended to
    ''' this directly.
    ''' </summary>
    Dim AppDirect As String = ExecutablePath.Replace(System.IO.Path.GetFileName(ExecutablePath), "")
    Dim videoName As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cuts a fixed executable name out of AppDirect wherever it occurs. The result must still
        ' end in a separator, because ButtonX2 appends FFMPEG.EXE to it with nothing in between.
        AppDirect = AppDirect.Replace("YourTube V3.exe", "")

    End Sub
#Region "Reset TXT"
    ''' <summary>
    ''' Polls for the encoder's output while a conversion runs. ButtonX2 starts Timer1, and it is
    ''' stopped here once the output opens, or in EncoderNotStarted. Every branch rebuilds the names
    ''' from TextBox1. TextBox1 still holds the original spaced path, so FirstName here equals the
    ''' space-free name ButtonX2 gave the encoder.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The branch is chosen by the exact ComboBox1 text. Text matching none of the seven
        ' entries does nothing, and the timer keeps firing.
        If ComboBox1.Text = "Ipod Video (MPEG-4 MP4)" Then
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            ' Spaces are removed exactly as ButtonX2 removes them, so the polled name matches what
            ' the encoder wrote. Example: C:\Vids\My Clip.avi gives FirstName MyClip.
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            ' Cutting the spaced name and extension out of the full path leaves the folder with
            ' its trailing separator. Example: C:\Vids\My Clip.avi gives C:\Vids\. Replace removes
            ' every occurrence of that text, not only the last one.
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            ' Converted holds 0 or 1 as a string. The later test compares it with 1 through VB's
            ' implicit conversion.
            Converted = 0
            Try
                ' Opening the output for reading is the completion test. The open throws while the
                ' file is missing, or while another process still has it open for writing, because
                ' this reader shares only read access. The empty Catch swallows that, and the next
                ' tick tries again.
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.mp4")

                    ' Stopping first keeps further ticks from running this block again while the
                    ' message boxes below are open.
                    Timer1.Stop()
                    Converted = 1
                    ' Undoes what ButtonX2 did on start: this form returns and the progress form
                    ' closes.
                    Me.Show()
                    LoadingFiles.Close()

                    ' The lowercase "converting" names the same file, since Windows file names
                    ' ignore case.
                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.mp4")

                    ' A zero-length output is reported as a codec problem. Converted stays 1, so
                    ' the empty file is still moved and the completion message still follows.
                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            ' Runs after the Using block has closed the reader. The reader shares only read
            ' access, so moving the file while it was open would fail.
            If Converted = 1 Then
                ' A space in Label3 means ButtonX2 renamed the source to its space-free form, so
                ' the source is renamed back here.
                If Label3.Text.Contains(" ") Then

                    ' Example: C:\Vids\MyClip.avi becomes My Clip.avi again. RenameFile takes only
                    ' a new name, so the file stays in BaseDir.
                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    ' Example: MyClipConverting.mp4 becomes "My Clip MP4.mp4" in BaseDir. An earlier
                    ' result with that name is replaced.
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)

                Else
                    ' Without a space there was no rename, so only the output moves. True
                    ' overwrites an earlier result of the same name.
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)
                End If


                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")
                ' Resets the Converting text that ButtonX2 set when the conversion started.
                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "Iphone Video (MPEG-4 MP4)" Then
            ' Same steps as the iPod branch. ButtonX2 gives both formats the same encoder
            ' arguments and the same .mp4 output name.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                ' Polls the same MyClipConverting.mp4 name as the iPod branch.
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.mp4")

                    Timer1.Stop()
                    Converted = 1
                    Me.Show()
                    LoadingFiles.Close()

                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.mp4")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    ' Restores the spaced source name before the output is moved, as in the branch
                    ' above.
                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)

                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)
                End If
                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "PSP Video (H.264 MP4)" Then
            ' Same steps with the same .mp4 output name. Only the encoder arguments set in
            ' ButtonX2 differ.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.mp4")

                    Timer1.Stop()
                    Converted = 1
                    Me.Show()
                    LoadingFiles.Close()

                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.mp4")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    ' Example: MyClip.mov is renamed back to My Clip.mov, and the output becomes
                    ' My Clip MP4.mp4 in the same folder.
                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)

                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp4", BaseDir & Label3.Text & " MP4" & ".mp4", True)
                End If
                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "Windows Media Video (V.7 WMV)" Then
            ' Same steps for a .wmv output. Example: C:\Vids\My Clip.avi is polled as
            ' MyClipConverting.wmv and ends as My Clip WMV.wmv.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.wmv")

                    Timer1.Stop()
                    Converted = 1
                    Me.Show()
                    LoadingFiles.Close()

                    ' The uppercase .WMV resolves to the same file as the .wmv opened above, since
                    ' case is ignored.
                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.WMV")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using
            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    ' The suffix " WMV" keeps the result apart from a source that is itself a .wmv
                    ' file with the same base name.
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.wmv", BaseDir & Label3.Text & " WMV" & ".wmv", True)

                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.wmv", BaseDir & Label3.Text & " WMV" & ".wmv", True)

                End If
                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "Cell Phone (H.263 3GP)" Then
            ' Example: C:\Vids\My Clip.avi is polled as C:\Vids\MyClipConverting.3gp and saved as
            ' C:\Vids\My Clip 3GP.3gp.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.3gp")

                    Timer1.Stop()
                    Converted = 1
                    Me.Show()
                    LoadingFiles.Close()

                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.3gp")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.3gp", BaseDir & Label3.Text & " 3GP" & ".3gp", True)

                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.3gp", BaseDir & Label3.Text & " 3GP" & ".3gp", True)
                End If

                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "XVid MPEG-4 Codec (AVI)" Then
            ' Here the output can share the source's extension. For My Clip.avi, the restored
            ' source is My Clip.avi and the result is My Clip AVI.avi, so the overwriting move
            ' does not replace the source.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.avi")

                    Timer1.Stop()
                    Converted = 1
                    Me.Show()
                    LoadingFiles.Close()

                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.avi")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.avi", BaseDir & Label3.Text & " AVI" & ".avi", True)
                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.avi", BaseDir & Label3.Text & " AVI" & ".avi", True)


                End If
                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        ElseIf ComboBox1.Text = "MPEG Audio Layer 3 (MP3)" Then
            ' Example: C:\Vids\My Clip.avi is polled as C:\Vids\MyClipConverting.mp3 and ends as
            ' C:\Vids\My Clip MP3.mp3.
            Dim Converted As String
            Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
            Dim FirstName As String = fileName2.Replace(" ", "")
            Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
            Dim BaseDir As String = Me.TextBox1.Text.Replace(fileName2 & fileExt, "")
            Converted = 0
            Try
                Using sWriter As New System.IO.StreamReader(BaseDir & FirstName & "Converting.mp3")

                    Timer1.Stop()
                    Converted = 1

                    Me.Show()
                    LoadingFiles.Close()

                    Dim MyFile As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(BaseDir + FirstName + "converting.mp3")

                    If MyFile.Length = 0 Then
                        MsgBox("The video did not convert correctly, this can happen when you don't have the correct video codecs. Check the video format of the source video and find the proper codec for that format.")
                    End If
                End Using

            Catch ex As Exception
            End Try
            If Converted = 1 Then
                If Label3.Text.Contains(" ") Then

                    My.Computer.FileSystem.RenameFile(BaseDir & FirstName & fileExt, Label3.Text & fileExt)
                    ' As in the other branches, the source is renamed back before the output is
                    ' moved.
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp3", BaseDir & Label3.Text & " MP3" & ".mp3", True)

                Else
                    My.Computer.FileSystem.MoveFile(BaseDir & FirstName & "Converting.mp3", BaseDir & Label3.Text & " MP3" & ".mp3", True)
                End If
                MsgBox("Conversion Complete", MsgBoxStyle.OkOnly, "Conversion Status")

                Form1.Label1.Text = "Ready"
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Lets the user pick any file as the source. Label3 keeps the base name with its spaces; the
    ''' tick later uses it to restore the source name and to name the output.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Dim ar_ofd As New OpenFileDialog With {.Filter = "All Files|*.*"}
        ' The dialog result is tested with a bitwise And. OK is 1, and 1 And 1 is nonzero, so the
        ' branch runs. Cancel is 2, and 2 And 1 is 0, so nothing changes.
        If ar_ofd.ShowDialog And DialogResult.OK Then
            TextBox1.Text = ar_ofd.FileName
            Label3.Text = System.IO.Path.GetFileNameWithoutExtension(ar_ofd.FileName)
        End If

    End Sub

    ''' <summary>
    ''' The encoder could not be started: polling stops, this form comes back in place of the
    ''' progress form and the error is shown.
    ''' </summary>
    Private Sub EncoderNotStarted(ByVal ex As Exception)
        ' Stopping the timer first keeps ticks from polling for output that will not be written.
        Timer1.Stop()
        Me.Show()
        LoadingFiles.Close()
        ' ButtonX2 set this label to Converting, and no tick will reset it now.
        Form1.Label1.Text = "Ready"
        MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Conversion Status")
    End Sub

    ''' <summary>
    ''' Starts a conversion and returns as soon as the encoder process starts; Timer1_Tick detects
    ''' completion. The order matters: the timer and the progress form come first, then the source
    ''' rename, then the change of current directory, then the process start.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        MsgBox("The converted video will be saved in its original folder", vbInformation)
        Dim outputDirectory As String = System.IO.Path.GetExtension(TextBox1.Text)

        ' Only an empty path is rejected here.
        If TextBox1.Text = "" Then
            MsgBox("You Must Open A Video")
        Else
            Form1.Label1.Text = "Converting"
            ' Only an empty format text is rejected. Text matching none of the seven entries
            ' starts nothing and shows no message.
            If ComboBox1.Text = "" Then
                MsgBox("Please select a format")
            Else
                If ComboBox1.Text = "Ipod Video (MPEG-4 MP4)" Then
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    ' FirstName keeps the spaces. SecondName and ThirdName are the same space-free
                    ' base name, and newName is the space-free name with its extension. Example:
                    ' C:\Vids\My Clip.avi gives My Clip, MyClip, MyClip and MyClip.avi.
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    ' The source folder with its trailing separator, found by cutting the spaced
                    ' file name out of the path.
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    ' Polling starts before the encoder is launched. Until the output can be
                    ' opened, each tick fails silently and waits.
                    Timer1.Start()
                    LoadingFiles.Show()


                    ' This form stays hidden until the tick or EncoderNotStarted shows it again.
                    Me.Hide()
                    LoadingFiles.BringToFront()
                    ' The encoder arguments are not quoted, so a name with spaces would split into
                    ' several arguments. The source is therefore renamed to its space-free form
                    ' first, and the tick renames it back. Example: My Clip.avi becomes MyClip.avi
                    ' in the same folder.
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    ' With the source folder as current directory, the relative input and output
                    ' names in the arguments resolve there. The output then lands in BaseDir,
                    ' where the tick looks for it.
                    My.Computer.FileSystem.CurrentDirectory = BaseDir
                    ' AppDirect already ends in a separator, so this names the encoder beside the
                    ' executable.
                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' For MyClip.avi, this reads MyClip.avi and writes MyClipConverting.mp4 at
                    ' frame size 320x180 with AAC audio and MPEG-4 video. The output name must
                    ' match what Timer1_Tick polls for this format.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " -acodec aac -ab 128kb -vcodec mpeg4 -b 1200kb -mbd 2 -flags +4mv+trell -aic 2 -cmp 2 -subcmp 2 -s 320x180 " & ThirdName & "Converting.mp4")
                    ' No console window appears. The started process is neither kept nor waited
                    ' on, so this method never learns whether the encoding succeeded; only the
                    ' tick's file test does.
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        ' A failure to start ends the conversion at once, in EncoderNotStarted.
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "Iphone Video (MPEG-4 MP4)" Then
                    ' Same preparation as the iPod branch, with identical encoder arguments and
                    ' output name.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    ' As above, BaseDir must be computed from the spaced name, before the rename
                    ' below changes the file on disk.
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()

                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)

                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir

                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' Writes ThirdName plus Converting.mp4, the name Timer1_Tick polls for the
                    ' Iphone entry.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " -acodec aac -ab 128kb -vcodec mpeg4 -b 1200kb -mbd 2 -flags +4mv+trell -aic 2 -cmp 2 -subcmp 2 -s 320x180 " & ThirdName & "Converting.mp4")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "PSP Video (H.264 MP4)" Then
                    ' Same preparation as above; only the encoder arguments differ.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()
                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir

                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' Writes MyClipConverting.mp4 with 320x240 frames, the xvid video codec and
                    ' AAC audio sampled at 24000.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " -b 300 -s 320x240 -vcodec xvid -ab 32 -ar 24000 -acodec aac " & ThirdName & "Converting.mp4")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "Windows Media Video (V.7 WMV)" Then
                    ' Same preparation; the output extension becomes .wmv, which the matching tick
                    ' branch polls for.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()
                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir

                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' No codec options are given, so the encoder picks its defaults from the .wmv
                    ' output name.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " " & ThirdName & "Converting.wmv")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "Cell Phone (H.263 3GP)" Then
                    ' Same preparation; the output extension becomes .3gp.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()

                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir
                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' Writes a 176x144 3GP at 12 frames per second, with mono audio sampled at
                    ' 8000.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " -s 176x144 -r 12 -b 30 -ar 8000 -ab 12 -ac 1 " & ThirdName & "Converting.3gp")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "XVid MPEG-4 Codec (AVI)" Then
                    ' Same preparation; the output extension becomes .avi.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()
                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir

                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' As with WMV, only the .avi output name steers the encoder's choice of
                    ' format.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " " & ThirdName & "Converting.avi")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                ElseIf ComboBox1.Text = "MPEG Audio Layer 3 (MP3)" Then
                    ' Same preparation; the output extension becomes .mp3.
                    Dim FFMPEG As String
                    videoName = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim FirstName As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim SecondName As String = FirstName.Replace(" ", "")
                    Dim fullFileName As String = System.IO.Path.GetFileName(Me.TextBox1.Text)
                    Dim newName As String = fullFileName.Replace(" ", "")
                    Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(Me.TextBox1.Text)
                    Dim ThirdName As String = fileName2.Replace(" ", "")
                    Dim fileExt As String = System.IO.Path.GetExtension(Me.TextBox1.Text)
                    Dim sourcePath As String = Me.TextBox1.Text
                    Dim BaseDir As String = sourcePath.Replace(FirstName & fileExt, "")
                    Timer1.Start()
                    LoadingFiles.Show()
                    LoadingFiles.BringToFront()
                    Me.Hide()
                    LoadingFiles.BringToFront()
                    If FirstName.Contains(" ") Then
                        My.Computer.FileSystem.RenameFile(Me.TextBox1.Text, newName)
                    End If
                    'CHANGE DIR TO DEFAULT EXPORT
                    My.Computer.FileSystem.CurrentDirectory = BaseDir

                    FFMPEG = AppDirect & "FFMPEG.EXE"

                    ' Writes MP3 audio sampled at 44100, with two channels and a 160k bitrate.
                    Dim MyProc As New ProcessStartInfo(FFMPEG, "-i " & SecondName & fileExt & " -ar 44100 -ab 160k -ac 2 " & ThirdName & "Converting.mp3")
                    MyProc.CreateNoWindow = True
                    MyProc.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        System.Diagnostics.Process.Start(MyProc)
                    Catch ex As Exception
                        EncoderNotStarted(ex)
                    End Try
                End If
            End If
        End If
    End Sub



End Class
