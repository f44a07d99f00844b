Imports System.IO

Module Utils

	''' <summary>
	''' Matched case-insensitively by IsPathToVideoFile.
	''' </summary>
	Private videoFileExtensions() As String = {".flv", ".mp4", ".f4v", ".m1v", ".m2v", ".mjpg", ".moov", ".mov", ".movie", ".mp2", ".mpeg", ".mpg", ".mv", _
											   ".qt", ".qtc", ".rv", ".asf", ".avi"}
	''' <summary>
	''' Row order matters: GetFileExtension takes the first row whose key is a substring of the
	''' content type.
	''' </summary>
	Private videoContentTypes(,) As String = { _
												{"x-flv", ".flv"}, _
												{"mp4", ".mp4"}, _
												{"x-m4v", ".m4v"}, _
												{"3gpp", ".3gp"}, _
												{"quicktime", ".mov"} _
											   }

	''' <summary>
	''' Build URL from host String
	''' </summary>
	''' <param name="hostAsString">Host as string</param>
	''' <returns>Absolute, well-formed URL</returns>
	''' <remarks></remarks>
    Function UriFromHostString(ByVal hostAsString As String) As Uri

        Dim URL As Uri = Nothing
        Dim portNumber As Integer
        Dim hostName As String

        portNumber = Integer.MinValue
        hostName = ""
        ' "example.com:8080" gives host example.com and port 8080. "example.com", or a port that is
        ' not a number, gives the default http port 80. The port follows the last colon outside
        ' the brackets of an IPv6 address such as "[::1]:8080". Nothing throws here.
        Dim c As Integer = hostAsString.LastIndexOf(":")
        If c > 0 AndAlso c > hostAsString.LastIndexOf("]") Then
            hostName = hostAsString.Substring(0, c)
            If Not Integer.TryParse(hostAsString.Substring(c + 1), portNumber) Then portNumber = Integer.MinValue
        Else
            hostName = hostAsString
        End If

        Try
            Dim m As UriBuilder
            If portNumber < 0 Then
                m = New UriBuilder(Uri.UriSchemeHttp, hostName)
            Else
                m = New UriBuilder(Uri.UriSchemeHttp, hostName, portNumber)
            End If
            URL = m.Uri
        Catch ex As Exception
        End Try

        ' Returns Nothing if UriBuilder rejects the host or port.
        Return URL

    End Function

    ''' <summary>
    ''' Return host as string
    ''' </summary>
    ''' <param name="url">URL</param>
    ''' <returns>String with host name and port</returns>
    Function UriToHostString(ByVal url As Uri) As String

        Dim s As String = ""
        If Not url Is Nothing Then
            If url.IsAbsoluteUri Then
                ' A relative URL or Nothing gives an empty string.
                s = url.Host & ":" & url.Port.ToString
            End If
        End If

        Return s

    End Function

	Function IsVideoContentType(ByVal contentType As String) As Boolean
		Dim ok As Boolean = False

		contentType = contentType.ToLower
		' This is a substring test, so any type containing "video", such as "video/webm", counts.
		' Nothing throws.
		If contentType.Contains("video") OrElse contentType.Contains("flv-application/octet-stream") Then
			ok = True
		End If

		Return ok
	End Function

	''' <summary>
	''' Return filename extension for URL
	''' </summary>
	''' <param name="url">URL</param>
	''' <param name="queryIsAllowed">If false, returns empty string if there is URL parameter list is not empty</param>
	''' <returns>URL filename extension or zero-length string if a relative URL is given, if URL contains a query string,
	''' if no filename is given, or if an invalid URL is given</returns>
	Function GetExtension(ByVal url As Uri, Optional ByVal queryIsAllowed As Boolean = False) As String
		Dim extension As String = ""

		If Not url Is Nothing Then
			Try
				If Not url.IsAbsoluteUri Then
					' A relative URL is resolved against a placeholder http host only so that its
					' path can be read.
					Dim u1 As UriBuilder = New UriBuilder(Uri.UriSchemeHttp, "sample.com")
					Dim u2 As Uri = u1.Uri
					url = New Uri(u2, url)
				End If
				If url.IsAbsoluteUri Then
					If queryIsAllowed Then
						Try
							Dim u As New UriBuilder(url)
							u.Query = ""
							url = u.Uri
						Catch ex As Exception
						End Try
					End If
					' With queryIsAllowed False, any query gives "". With it True,
					' "/v/clip.MP4?x=1" gives ".MP4", keeping its case.
					If (url.Query Is Nothing) Or (url.Query = "") Then
						Dim s2 As String = url.LocalPath
						extension = Path.GetExtension(s2)
					End If
				End If
			Catch ex As Exception
			End Try
        End If

        Return extension
    End Function

	''' <summary>
	''' Test if URL points to a file ending with known video extensions
	''' </summary>
	''' <param name="url">URL to be tested</param>
	''' <returns>True, if given URL points to a video file, false otherwise</returns>
	Function IsPathToVideoFile(ByVal url As Uri) As Boolean
		Dim ok As Boolean = False
		Dim s2 As String = GetExtension(url, True)

		For Each s As String In videoFileExtensions
			If StrComp(s2, s, CompareMethod.Text) = 0 Then
				ok = True
				Exit For
			End If
		Next

		Return ok
	End Function

	Function GetFileExtension(ByVal contentType As String, ByVal url As Uri) As String
		Dim extension As String = ""

		contentType = contentType.ToLower
		' Length counts every cell, so 10 / 2 - 1 = 4 and rows 0 to 4 are scanned.
		For c As Integer = 0 To CInt(videoContentTypes.Length / 2 - 1)
			If contentType.Contains(videoContentTypes(c, 0)) Then
				extension = videoContentTypes(c, 1)
				Exit For
			End If
		Next
		' The URL extension is not checked against videoFileExtensions. If neither source yields
		' one, ".flv" is used.
		If String.IsNullOrEmpty(extension) Then
			extension = GetExtension(url, True)
		End If

		If String.IsNullOrEmpty(extension) Then
			Return ".flv"
		End If

		Return extension
    End Function

End Module
