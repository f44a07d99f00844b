Imports System.Text

Namespace Proxy
Partial Public Class HttpRequest
	Inherits VDC.Proxy.HttpRequestStatus

#Region "pointer to classes attributes"
	Protected m_Url As Uri = Nothing
	Protected m_HeaderFields As Dictionary(Of String, String) = Nothing
	Protected m_MessageBody As Byte() = Nothing
	Protected m_RebuiltRequest As Byte() = Nothing
	Protected m_Host As Uri = Nothing

	''' <summary>
	''' Assigned once at construction; Reset does not clear it, so a reused instance keeps its
	''' identifier.
	''' </summary>
	Protected m_GUID As Guid = Guid.NewGuid() 'unique identifier for this request
#End Region

#Region "properties"

	Public ReadOnly Property Host() As Uri
		Get
			Return m_Host
		End Get
	End Property

	''' <summary>
	''' Filename (without query parameters) and host, if it is a valid absolute URI
	''' </summary>
	Public ReadOnly Property Url() As Uri
		Get
			Return m_Url
		End Get
	End Property

	''' <summary>
	''' Return dictionary of header fields
	''' </summary>
	Public ReadOnly Property HeaderFields() As Dictionary(Of String, String)
		Get
			Return m_HeaderFields
		End Get
	End Property

	''' <summary>
	''' Return message body, if any
	''' </summary>
	Public ReadOnly Property MessageBody() As Byte()
		Get
			Return m_MessageBody
		End Get
	End Property

	Public ReadOnly Property GUID() As Guid
		Get
			Return m_GUID
		End Get
	End Property

	''' <summary>
	''' The base request keeps no raw bytes; HttpRequestBuilder overrides Buffer and
	''' PreviousRequestBuffer to expose its own.
	''' </summary>
	Public Overridable ReadOnly Property Buffer() As Byte()
		Get
			Return Nothing
		End Get
	End Property

	Public Overridable ReadOnly Property PreviousRequestBuffer() As Byte()
		Get
			Return Nothing
		End Get
	End Property
#End Region

#Region "New"
	''' <summary>
	''' Create an empty http request
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.New()
	End Sub
#End Region

#Region "Reset"
	''' <summary>
	''' Reset attributes
	''' </summary>
	Public Overrides Sub Reset()
		MyBase.Reset()
		m_Url = Nothing
		m_HeaderFields = Nothing
		m_MessageBody = Nothing
        ' This must be cleared, because RebuiltRequest rebuilds only while the cached array is
        ' Nothing.
        m_RebuiltRequest = Nothing
		m_Host = Nothing
	End Sub
#End Region

	''' <summary>
	''' Find position of message body in request
	''' </summary>
	''' <param name="request">Partial or complete request as string</param>
	''' <returns>If empty line is found, index of first character after empty line; -1 otherwise</returns>
	''' <remarks></remarks>
	Public Shared Function FindMessageBody(ByVal request As String) As Integer
		' Only CRLF CRLF is recognised; bare LF separators give -1. For example, "GET /
		' HTTP/1.1\r\nHost: a\r\n\r\nxyz" returns 27, the index of "x".
		Dim EmptyLine As String
		Dim n As Integer

		EmptyLine = vbCrLf & vbCrLf

		'empty line radically divides header from data
		n = request.IndexOf(EmptyLine)
		If (n >= 0) Then
			n += EmptyLine.Length
		End If

		FindMessageBody = n
		Exit Function
	End Function

#Region "Parse"

	''' <summary>
	''' Build request URI from relative path in HTTP conversation
	''' </summary>
	''' <param name="requestedPath">Relative path in HTTP request, e.g., first line of HTTP request</param>
	''' <returns>True, if Uri successfully built; False, otherwise</returns>
	''' <remarks>Requires HeaderFields attribute to be already set. Sets private members Host, RequestedPath, Url
	''' if appropriate</remarks>
	Protected Overrides Function BuildUri(ByVal requestedPath As String) As Boolean
		Dim Status As Boolean = False
        Dim HostAsString As String = Nothing
        Dim uriKind As UriKind

        ' The dictionary is case-sensitive, so a field written "host:" is not found and the method
        ' returns False.
        m_HeaderFields.TryGetValue("Host", HostAsString)
        If Not HostAsString Is Nothing Then
            m_Host = Utils.UriFromHostString(HostAsString)
            If Not m_Host Is Nothing Then

                'If youtube.com, remove keepalive= and range= arguments from query, else video will be truncated
                'this is a trick to always break the download of large files into many pieces and
                'make sure the MITM can access the entire stream
                If m_Host.Host.ToLower.Contains("youtube.com") AndAlso _
                    (requestedPath.Contains("range=") = True Or requestedPath.Contains("keepalive=") = True) Then
                    ' Each parameter is cut together with the '&' after it. If no '&' follows,
                    ' everything to the end of the path goes. For example,
                    ' "/videoplayback?id=1&range=0-100&x=2" becomes "/videoplayback?id=1&x=2".
                    Dim s As String = requestedPath
                    Dim n1, n2 As Integer
                    n1 = s.IndexOf("range=")
                    ' A match at index 0 is left in place; only occurrences after the first
                    ' character are removed.
                    If n1 > 0 Then
                        n2 = s.IndexOf("&", n1)
                        If n2 < 0 Then
                            n2 = s.Length - 1
                        End If
                        s = s.Remove(n1, n2 - n1 + 1)
                    End If
                    n1 = s.IndexOf("keepalive=")
                    If n1 > 0 Then
                        n2 = s.IndexOf("&", n1)
                        If n2 < 0 Then
                            n2 = s.Length - 1
                        End If
                        s = s.Remove(n1, n2 - n1 + 1)
                    End If
                    requestedPath = s
                End If

                ' RelativeOrAbsolute is the fallback when the path is well formed as neither kind.
                ' The constructor may then throw, which leaves m_RequestedPath Nothing and the
                ' result False.
                uriKind = UriKind.RelativeOrAbsolute

                If (Uri.IsWellFormedUriString(requestedPath, UriKind.Absolute)) Then
                    uriKind = UriKind.Absolute
                ElseIf (Uri.IsWellFormedUriString(requestedPath, UriKind.Relative)) Then
                    uriKind = UriKind.Relative
                End If
                m_RequestedPath = Nothing
                Try
                    m_RequestedPath = New Uri(requestedPath, uriKind)
                Catch ex As Exception
                End Try
                If Not m_RequestedPath Is Nothing Then
                    If Not m_RequestedPath.IsAbsoluteUri Then
                        'm_RequestedPath is relative path
                        Try
                            m_Url = New Uri(m_Host, m_RequestedPath)
                            Status = True
                        Catch ex As Exception
                        End Try
                    Else
                        Status = True
                        ' An absolute-form request line is used as the URL unchanged, while m_Host
                        ' still comes from the Host header.
                        m_Url = m_RequestedPath
                    End If
                End If
            End If
        End If

        Return Status
    End Function

	''' <summary>
	''' Parse lines of a HTTP header
	''' </summary>
	''' <param name="lines">Lines of a HTTP header</param>
	''' <param name="validate">Validate?</param>
	''' <returns>True if parsing was successful; False otherwise</returns>
	''' <remarks></remarks>
	Protected Overrides Function Parse(ByVal lines As String(), Optional ByVal validate As Boolean = True) As Boolean
		' With validate False, the call succeeds even if no header field is found.
		Dim ParseSuccessful As Boolean = Not validate
		Dim j As Integer
		Dim HeaderFields As New Dictionary(Of String, String)

		'at this point, firstLine is valid: match against first line to see if this is a valid HTTP header
		For i As Integer = 1 To lines.Length - 1
			j = lines(i).IndexOf(":")
			' A line whose colon is first or last is skipped, so fields with an empty value are
			' dropped. A duplicate name makes Add throw, which keeps the first value. Values are
			' trimmed but names are not.
			If j > 0 Then
				If j < lines(i).Length - 1 Then
					Try
						HeaderFields.Add(lines(i).Substring(0, j), lines(i).Substring(j + 1).Trim)
					Catch ex As Exception
					End Try
				End If
			End If
		Next

		If (HeaderFields.Count > 0) Then
			m_HeaderFields = HeaderFields
			ParseSuccessful = True
		End If

		Return ParseSuccessful
	End Function
#End Region

#Region "RebuiltRequest"

	''' <summary>
	''' Rebuilds request from parsed pieces
	''' </summary>
	''' <value>Request header, rebuilt</value>
	''' <remarks>Produces header with lines terminated by CF-LF</remarks>
	Public ReadOnly Property RebuiltRequest() As Byte()
		Get
			' The request is built once and cached; later changes to the fields have no effect
			' until Reset. m_Url must be set, since its path and query form the request line.
			If (m_IsValid) AndAlso (m_RebuiltRequest Is Nothing) Then
				Dim h As String
				Dim n As Integer
				Dim t As Integer

				h = m_MethodString & " " & m_Url.PathAndQuery & " " & m_HttpVersion & vbCrLf
				' ToTitleCase turns "content-length" into "Content-Length", but it leaves words
				' that are entirely upper case as they are.
				For Each k As String In m_HeaderFields.Keys
					' Names shorter than six characters are tested first so Substring(0, 6) cannot
					' throw. Other "proxy-" fields, in any case, are dropped.
					If (k.Length < 6) OrElse (StrComp(k.Substring(0, 6), "proxy-", CompareMethod.Text) <> 0) Then
                        'get rid of "proxy-" in "Proxy-Connection"
                        'turn first letter of each word to uppercase otherwise the Tor Web Server will only reply to the whole request 
                        'after the second request - also Firefox will show error "Unexpected end of file from web page"
						h += Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(k) & ": " & m_HeaderFields(k) & vbCrLf
					ElseIf (StrComp(k, "Proxy-Connection", CompareMethod.Text) = 0) Then
						h += "Connection: " & m_HeaderFields(k) & vbCrLf
					End If
				Next
				h += vbCrLf

				n = 0
				Try
					n = System.Text.Encoding.ASCII.GetByteCount(h)
				Catch ex As Exception
				End Try
				' If the header cannot be measured, n stays 0, nothing is built and the property
				' returns Nothing.
				If n > 0 Then
					t = 0
					If (Not m_MessageBody Is Nothing) Then
						t = m_MessageBody.Length
					End If
					' The buffer holds the header followed by the body. For example, a 200-byte
					' header and a 30-byte body give 230 bytes, with the body starting at offset
					' 200.
					ReDim m_RebuiltRequest(n + t - 1)
					Try
						' If the byte count differs from n, the buffer is discarded, so a partly
						' filled request is never returned.
						If (System.Text.Encoding.ASCII.GetBytes(h, 0, h.Length, m_RebuiltRequest, 0) = n) Then
							If (m_MessageBody Is Nothing) Then
								Exit Try
							End If
							Array.Copy(m_MessageBody, 0, m_RebuiltRequest, n, m_MessageBody.Length)
						Else
							m_RebuiltRequest = Nothing
						End If
					Catch ex As Exception
						m_RebuiltRequest = Nothing
					End Try
				End If
			End If

			RebuiltRequest = m_RebuiltRequest
		End Get

	End Property
#End Region

#Region "Create new instance and copy"
	''' <summary>
	''' Return shallow copy of request
	''' </summary>
	''' <returns>Shallow copy of request</returns>
	''' <remarks>Differs from underlying method in that the URL, host, header fields, body and
	''' identifier are copied</remarks>
	Public Overrides Function Clone() As Object
		Dim copy As HttpRequest = MyBase.Clone()

		If (Not m_HeaderFields Is Nothing) Then
			copy.m_HeaderFields = New Dictionary(Of String, String)(m_HeaderFields)
		End If
		copy.m_Url = m_Url
		copy.m_Host = m_Host
		copy.m_MessageBody = m_MessageBody
		copy.m_GUID = m_GUID

		Return copy
	End Function

    Protected Overrides Function CreateInstance() As Object
        Return New HttpRequest
    End Function

#End Region

End Class
End Namespace
