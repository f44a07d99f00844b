' Glue for the browser tab, the address box and the folders the program saves to and searches.
' New-window requests from WebBrowser2 are cancelled and their URL is opened in the same control.
' Folder choices are kept in My.Settings. SearchingFolders is one string of root paths, each
' ending in a backslash and followed by "|stop|". SetCurrentDirectory adds roots to it through
' AddSearchingFolders. The two lookup functions look for a file in the saved folder, then in each
' root's Downloads or Conversions subfolder.
Imports System.IO
Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    ' This method will handle the NewWindow Browser action
    Private Sub webbrowser2_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser2.NewWindow
        ' stop it so we can intercept
        e.Cancel = True
    End Sub

    ' Intercept when an item will open in a new window
    ' and open it in the same window instead
    Private Sub webbrowser2_StartNewWindow(ByVal sender As Object, ByVal e As BrowserExtendedNavigatingEventArgs) Handles WebBrowser2.StartNewWindow
        ' A popup request may arrive with no URL; it is dropped, since NewWindow has already
        ' cancelled the popup.
        If e IsNot Nothing AndAlso e.Url IsNot Nothing Then
            WebBrowser2.Navigate(e.Url)
        End If
    End Sub

    ' Actual navigation that first resets the capturer
    Private Sub NavigateByAddressBox()
        ' An empty address box does nothing, so the button state, capturer and button list stay as
        ' they were.
        If (Not TextBoxURL.Text = "") Then
            SetControlPropertyValue(ButtonX1, "Enabled", False)
            SetControlPropertyValue(ButtonX1, "Visible", False)

            ' The capturer and the download buttons are cleared before the new page loads.
            capturer.Reset()

            ' to avoid showing download buttons
            ResetButtonList()

            Dim newUrl = TextBoxURL.Text()

            Dim touchedByUs = False

            addressBoxUrl = Nothing
            Try
                addressBoxUrl = New Uri(newUrl, UriKind.Absolute)
            Catch ex As Exception
            End Try

            If addressBoxUrl Is Nothing Then
                Try
                    Dim builder As New UriBuilder(newUrl)
                    addressBoxUrl = builder.Uri
                    touchedByUs = True
                Catch ex As Exception
                End Try
            End If

            If touchedByUs Then
                TextBoxURL.Text = addressBoxUrl.ToString()
            End If
            ' The box text is what gets loaded. If both parses failed, it is the raw text as
            ' typed.
            WebBrowser2.Navigate(TextBoxURL.Text())
        End If
    End Sub

    Private Sub OnNavigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
    End Sub

    Private Sub TabItem2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabItem2.MouseDown
        ' The list is rebuilt on every click on the tab, and ButtonItem7 is switched off again
        ' each time.
        UpdateConversionsList()
        ButtonItem7.Enabled = False
    End Sub

    Private Sub SetCurrentDirectory()
        Using dialog As FolderBrowserDialog = New FolderBrowserDialog()
            dialog.Description = "Select a folder"
            dialog.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            Dim result As DialogResult = dialog.ShowDialog()
            If result = DialogResult.OK Then
                If My.Computer.FileSystem.DirectoryExists("") = True Then

                Else
                    ' Picking "C:\Media" gives "C:\Media\Video Download Converter\Downloads". The
                    ' folder is created and saved as VideoFolder, and the same is done for
                    ' Conversions and Albums.
                    My.Computer.FileSystem.CreateDirectory(dialog.SelectedPath + "\Video Download Converter\Downloads")
                    My.Settings.VideoFolder = dialog.SelectedPath + "\Video Download Converter\Downloads"
                    My.Settings.Save()
                End If
                If My.Computer.FileSystem.DirectoryExists("") = True Then

                Else
                    My.Computer.FileSystem.CreateDirectory(dialog.SelectedPath + "\Video Download Converter\Conversions")
                    My.Settings.ConversionFolder = dialog.SelectedPath + "\Video Download Converter\Conversions"
                    My.Settings.Save()
                End If
                If My.Computer.FileSystem.DirectoryExists("") = True Then

                Else
                    My.Computer.FileSystem.CreateDirectory(dialog.SelectedPath + "\Video Download Converter\Albums")
                    My.Settings.AlbumsFolder = dialog.SelectedPath + "\Video Download Converter\Albums"
                    My.Settings.Save()
                End If
                ' The root keeps its trailing backslash, so the lookup functions can add
                ' "Downloads" or "Conversions" straight onto it.
                AddSearchingFolders(dialog.SelectedPath + "\Video Download Converter\")
            End If
        End Using
        ' This runs after the dialog even if it was cancelled, so the combo items show whatever
        ' paths the settings hold.
        ComboItem17.Text = My.Settings.VideoFolder
        ComboItem15.Text = My.Settings.ConversionFolder
    End Sub

    Private Sub AddSearchingFolders(ByVal path As String)
        Dim searchingFolders As String = My.Settings.SearchingFolders
        ' RemoveEmptyEntries drops the empty piece after the final "|stop|". Contains compares
        ' whole strings with case, so "C:\A\" and "c:\a\" count as two different roots.
        Dim allFolders As ArrayList = New ArrayList(searchingFolders.Split(New String() {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))
        If allFolders.Contains(path) = False Then
            ' Adding "D:\B\" to "C:\A\|stop|" gives "C:\A\|stop|D:\B\|stop|".
            searchingFolders = searchingFolders & path & "|stop|"
            My.Settings.SearchingFolders = searchingFolders
            My.Settings.Save()
        End If
    End Sub

    Private Sub TabItem1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabItem1.MouseDown
        UpdateDownloadsList()
        ButtonItem1.Enabled = False
        ButtonItem6.Enabled = False
    End Sub

    Public Function GetDownloadedFilePath(ByVal fileName As String) As String
        Dim filePath As String = ""
        Dim searchingFolders As String = My.Settings.SearchingFolders

        Dim allSearchedFolders As ArrayList = New ArrayList(searchingFolders.Split(New String() {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))
        ' The folder path is returned, not the file path. VideoFolder is checked first, then the
        ' roots in the order they were saved, and the first match wins. If nothing is found, the
        ' path in ComboItem17 is returned.
        If My.Computer.FileSystem.FileExists(My.Settings.VideoFolder & "/" & fileName) Then
            filePath = My.Settings.VideoFolder
        Else
            For Each currentItem As String In allSearchedFolders
                If My.Computer.FileSystem.FileExists(currentItem & "Downloads" & "\" & fileName) Then
                    filePath = currentItem & "Downloads"
                    Exit For
                End If
            Next
        End If
        If filePath = "" Then
            filePath = ComboItem17.Text
        End If
        Return filePath
    End Function

    Public Function GetConvertedFilePath(ByVal fileName As String) As String
        Dim filePath As String = ""
        Dim searchingFolders As String = My.Settings.SearchingFolders

        Dim allSearchedFolders As ArrayList = New ArrayList(searchingFolders.Split(New String() {"|stop|"}, StringSplitOptions.RemoveEmptyEntries))
        ' Same order as the download lookup, but with ConversionFolder, each root's Conversions
        ' folder, and ComboItem15 as the fallback.
        If My.Computer.FileSystem.FileExists(My.Settings.ConversionFolder & "/" & fileName) Then
            filePath = My.Settings.ConversionFolder
        Else
            For Each currentItem As String In allSearchedFolders
                If My.Computer.FileSystem.FileExists(currentItem & "Conversions" & "\" & fileName) Then
                    filePath = currentItem & "Conversions"
                    Exit For
                End If
            Next
        End If
        If filePath = "" Then
            filePath = ComboItem15.Text
        End If
        Return filePath
    End Function

    Private Sub ButtonItem24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonItem24.Click
        My.Forms.Help.ShowDialog()
    End Sub

    ''' <summary>
    ''' These delegate types take a control, a property name given as a string, and the value to
    ''' set.
    ''' </summary>
    Public Delegate Sub InvokeControlMethodCallback(ByVal oControl As Control, ByVal propName As String, ByVal propValue As Object, ByVal oControlEx As Object)
    Public Delegate Sub OneArgD(ByVal arg As Object)
    Public Delegate Sub SetControlValueCallback(ByVal oControl As Control, ByVal propName As String, ByVal propValue As Object)
End Class
