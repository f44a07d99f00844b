Imports System.IO

''' <summary>
''' Removes the videos that the browser keeps in its cache, so that it fetches them again through
''' the capturing proxy.
''' </summary>
Public Class WorkWithCache

    Public Sub ClearVideoCache()
        ClearVideoCache(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))
    End Sub

    ''' <summary>
    ''' Deletes the files under cacheFolder, subfolders included, whose extension Utils takes for a
    ''' video. A missing or empty folder name does nothing; a file still in use is left.
    ''' </summary>
    Public Sub ClearVideoCache(ByVal cacheFolder As String)
        If String.IsNullOrEmpty(cacheFolder) OrElse Not Directory.Exists(cacheFolder) Then Return
        For Each cachedFile As String In Directory.GetFiles(cacheFolder, "*", SearchOption.AllDirectories)
            If Utils.IsPathToVideoFile(New Uri(cachedFile)) Then
                Try
                    File.Delete(cachedFile)
                Catch ex As IOException
                End Try
            End If
        Next
    End Sub
End Class
