' Handles form startup, the download queue and the folder pickers. On load it sets a
' per-executable browser emulation registry value, makes sure the download, conversion and album
' folders exist and are saved in settings, and restores control states from settings. It then
' fills both file lists and starts capturer. ListViewEx1 is the queue, and its item 0 is the
' current download. Both list refreshers read the "|stop|"-delimited SearchingFolders setting and
' prune entries whose folder no longer exists.
Option Explicit On
Imports System.IO
Imports DevComponents.DotNetBar

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Drops the head of the queue and moves on to the next item. The list must hold at least one
    ''' item, because RemoveAt(0) throws ArgumentOutOfRangeException on an empty list.
    ''' </summary>
    Private Sub OnDownloadCancel()
        Dim fileCount As Integer = ListViewEx1.Items.Count
        ProgressBar1.Value = 0
        Dim Path As String = GetCurrentVideoFullPath()
        If My.Computer.FileSystem.FileExists(Path) Then
            ' Delete failures are swallowed so that a locked or vanished file does not stop the
            ' queue from advancing.
            Try
                My.Computer.FileSystem.DeleteFile(Path)
            Catch ex As Exception

            End Try


        End If
        ListViewEx1.Items.RemoveAt(0)
        fileCount = ListViewEx1.Items.Count
        DockContainerItem2.Text = "Current Downloads (" & fileCount & ")"
        ' Example: with 3 items before the cancel, 2 remain, the title reads "Current Downloads
        ' (2)" and the new head fills the detail labels. The labels use subitems 1, 2, 3 and 5;
        ' subitem 4 is not read here.
        If fileCount > 0 Then
            capturer.DownloadNextVideo()
            ' Index 1 keeps the combo off index 0. In ComboBoxItem3_SelectedIndexChanged, index 0
            ' opens a folder dialog.
            ComboBoxItem3.SelectedIndex = 1
            DLVName.Text = ListViewEx1.Items(0).Text
            CurrentFileExt.Text = ListViewEx1.Items(0).SubItems(1).Text
            DLVFolder.Text = ListViewEx1.Items(0).SubItems(2).Text
            DLVURL.Text = ListViewEx1.Items(0).SubItems(3).Text
            DLVStatus.Text = ListViewEx1.Items(0).SubItems(5).Text
            fileCount = ListViewEx1.Items.Count
            DockContainerItem2.Text = "Current Downloads (" & fileCount & ")"
        ElseIf fileCount = 0 Then
            ComboBoxItem3.SelectedIndex = 1
            DLVURL.Text = ""
            CurrentFileExt.Text = ""
            fileCount = ListViewEx1.Items.Count
            DockContainerItem2.Text = "Current Downloads (" & fileCount & ")"
        End If
        ' Refreshes ListBox1 so that the deleted partial file no longer appears.
        UpdateDownloadsList()
    End Sub

    ''' <summary>
    ''' Polls the progress bar and treats a full bar as a finished download. OnDownloadCancel resets
    ''' the value to 0, so a cancelled download does not fire this.
    ''' </summary>
    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        If ProgressBar1.Value = ProgressBar1.Maximum Then
            OnDownloadComplete()
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim subKey As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        ' The "-1" default covers a missing value, so the first run always writes the entry, and
        ' later runs write it only if the stored value differs.
        Dim versionString = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & subKey, "Video Download Converter.exe", "-1"))
        If versionString <> "9999" Then
            My.Computer.Registry.CurrentUser.CreateSubKey(subKey)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & subKey, "Video Download Converter.exe", "9999", Microsoft.Win32.RegistryValueKind.DWord)
        End If
        ' The trailing backslash matters: the list refreshers append "Downloads" or "Conversions"
        ' straight onto each stored folder.
        AddSearchingFolders(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\")
        ' A saved folder that exists is kept; otherwise the default under Documents is made and saved.
        If My.Computer.FileSystem.DirectoryExists(My.Settings.VideoFolder) = True Then

        Else
            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Downloads")
            My.Settings.VideoFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Downloads"
            My.Settings.Save()
        End If

        ' Same pattern as above: a missing or empty saved folder is replaced by the default under
        ' Documents, which is created and saved.
        If My.Computer.FileSystem.DirectoryExists(My.Settings.ConversionFolder) = True Then

        Else
            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Conversions")
            My.Settings.ConversionFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Conversions"
            My.Settings.Save()
        End If

        If My.Computer.FileSystem.DirectoryExists(My.Settings.AlbumsFolder) = True Then

        Else
            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Albums")
            My.Settings.AlbumsFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\Video Download Converter\Albums"
            My.Settings.Save()
        End If
        ' An empty DefaultFormat selects index 2. Numeric values 0 through 4 are mapped further
        ' below.
        If My.Settings.DefaultFormat = "" Then
            ComboBoxItem1.SelectedIndex = 2
        End If
        If My.Settings.AutoConversion = "Yes" Then CheckBoxItem2.Checked = True
        If My.Settings.GrabVideoName = "Yes" Then CheckBoxItem4.Checked = True
        If My.Settings.Color = "Vista Glass" Then
            CheckBoxItem5.Checked = True
        ElseIf My.Settings.Color = "Blue" Then
            CheckBoxItem6.Checked = True
        ElseIf My.Settings.Color = "Black" Then
            CheckBoxItem7.Checked = True
        ElseIf My.Settings.Color = "Silver" Then
            CheckBoxItem8.Checked = True
        End If
        ComboItem17.Text = My.Settings.VideoFolder
        ComboItem15.Text = My.Settings.ConversionFolder
        UpdateDownloadsList()
        UpdateConversionsList()

        If My.Settings.iTunesFolder = "" Then

        Else
            ComboItem22.Text = My.Settings.iTunesFolder
            ComboBoxItem5.SelectedIndex = 1
        End If
        If My.Settings.iTunesUpdate = "Yes" Then CheckBoxItem1.Checked = True

        ' The IsNumeric guard matters because comparing a non-numeric string with an integer
        ' throws InvalidCastException. Example: "3" selects index 3, and "7" leaves the selection
        ' unchanged.
        If IsNumeric(My.Settings.DefaultFormat) Then
            If My.Settings.DefaultFormat = 0 Then
                ComboBoxItem1.SelectedIndex = 0
            ElseIf My.Settings.DefaultFormat = 1 Then
                ComboBoxItem1.SelectedIndex = 1
            ElseIf My.Settings.DefaultFormat = 2 Then
                ComboBoxItem1.SelectedIndex = 2
            ElseIf My.Settings.DefaultFormat = 3 Then
                ComboBoxItem1.SelectedIndex = 3
            ElseIf My.Settings.DefaultFormat = 4 Then
                ComboBoxItem1.SelectedIndex = 4
            End If
        End If
        ' capturer starts only after the folders, settings and lists are in place.
        capturer.Start()
    End Sub
    Private Sub UpdateDownloadsList()
        Dim SearchFolder As String = My.Settings.SearchingFolders
        ' Example: "C:\A\|stop|C:\B\|stop|" yields two entries. RemoveEmptyEntries drops the empty
        ' piece after the final delimiter.
        Dim allSearchedFolders As New ArrayList(SearchFolder.Split(New String() {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))
        Dim VideoFiles As FileInfo()
        Dim VideoFile As FileInfo
        ListBox1.Items.Clear()
        ' Clearing raises no SelectedIndexChanged, so the buttons for the selection are disabled here.
        ButtonItem1.Enabled = False
        ButtonItem6.Enabled = False
        For Each StoredFolder As String In allSearchedFolders
            If My.Computer.FileSystem.DirectoryExists(StoredFolder) = True Then
                ' Each stored folder is expected to end with a separator, so that "Downloads"
                ' becomes a subfolder.
                Dim Folder As New DirectoryInfo(StoredFolder & "Downloads")
                ComboBoxItem3.SelectedIndex = 1
                ' GetFiles throws DirectoryNotFoundException if the base folder exists but has no
                ' Downloads subfolder.
                VideoFiles = Folder.GetFiles("*.*")
                For Each VideoFile In VideoFiles
                    ListBox1.Items.Add(VideoFile.Name)
                Next
            Else
                ' Removing an entry edits only the settings string. The loop walks
                ' allSearchedFolders, which was split earlier, so the iteration is unaffected.
                SearchFolder = SearchFolder.Replace(StoredFolder & "|stop|", "")
                My.Settings.SearchingFolders = SearchFolder
                My.Settings.Save()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors UpdateDownloadsList, but reads each folder's Conversions subfolder into ListBox2 and
    ''' disables ButtonItem7.
    ''' </summary>
    Private Sub UpdateConversionsList()
        Dim SearchFolder As String = My.Settings.SearchingFolders
        Dim allSearchedFolders As New ArrayList(SearchFolder.Split(New String() {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))
        Dim ConversionsFiles As FileInfo()
        Dim Folder As DirectoryInfo
        Dim ConversionsFile As FileInfo
        ListBox2.Items.Clear()
        ButtonItem7.Enabled = False
        For Each StoredFolder As String In allSearchedFolders
            If My.Computer.FileSystem.DirectoryExists(StoredFolder) = True Then
                ComboBoxItem2.SelectedIndex = 1
                Folder = New DirectoryInfo(StoredFolder & "Conversions")
                ConversionsFiles = Folder.GetFiles("*.*")
                For Each ConversionsFile In ConversionsFiles
                    ListBox2.Items.Add(ConversionsFile.Name)
                Next
            Else
                SearchFolder = SearchFolder.Replace(StoredFolder & "|stop|", "")
                My.Settings.SearchingFolders = SearchFolder
                My.Settings.Save()
            End If
        Next

    End Sub
    Private Sub ComboBoxItem2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxItem2.SelectedIndexChanged
        If ComboBoxItem2.SelectedIndex = 0 Then
            Dim FolderDialog1 As New Windows.Forms.FolderBrowserDialog
            ' The And is bitwise on the dialog result. OK gives 1 And 1 = 1, which is true. Cancel
            ' gives 2 And 1 = 0, which is false.
            If FolderDialog1.ShowDialog() And Windows.Forms.DialogResult.OK Then
                ComboItem15.Text = FolderDialog1.SelectedPath
                My.Settings.ConversionFolder = ComboItem15.Text
                My.Settings.Save()
                ' Reads the value back from the saved setting, so the combo shows what was
                ' actually stored.
                ComboItem15.Text = My.Settings.ConversionFolder
                UpdateConversionsList()
            End If
        End If
    End Sub

    Private Sub ButtonX4_Click_1(sender As System.Object, e As System.EventArgs) Handles ButtonX4.Click
        ' Goes back one page in WebBrowser2's history.
        WebBrowser2.GoBack()
    End Sub

    Private Sub ButtonX5_Click_1(sender As System.Object, e As System.EventArgs) Handles ButtonX5.Click
        WebBrowser2.GoForward()
    End Sub

    ''' <summary>
    ''' Index 0 acts as a browse entry. After a folder is chosen, it becomes the saved VideoFolder,
    ''' ComboItem17 shows it, and the downloads list is rebuilt.
    ''' </summary>
    Private Sub ComboBoxItem3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxItem3.SelectedIndexChanged
        If ComboBoxItem3.SelectedIndex = 0 Then
            Dim FolderDialog1 As New Windows.Forms.FolderBrowserDialog
            If FolderDialog1.ShowDialog() And Windows.Forms.DialogResult.OK Then
                ComboItem17.Text = FolderDialog1.SelectedPath
                My.Settings.VideoFolder = ComboItem17.Text
                My.Settings.Save()
                ComboItem17.Text = My.Settings.VideoFolder
                UpdateDownloadsList()
            End If
        End If
    End Sub
End Class
