Namespace Proxy
''' <summary>
''' Parses a server reply header: the status line and the header fields. The body is never examined.
''' </summary>
Public Class HttpResponse
	Implements ICloneable

#Region "pointer to class attributes"

	''' <summary>
	''' -1 means no status line has been parsed.
	''' </summary>
	Protected m_StatusCode As Integer = -1
	Protected m_StatusDescription As String = ""
	Protected m_HeaderFields As Dictionary(Of String, String) = Nothing
	Protected m_HttpVersion As String = ""
	Protected m_IsValid As Boolean = False

#End Region

#Region "properties"

	''' <summary>
	''' Return response status code
	''' </summary>
	Public ReadOnly Property StatusCode() As Integer
		Get
			Return m_StatusCode
		End Get
	End Property

	''' <summary>
	''' Return response status description, if any
	''' </summary>
	Public ReadOnly Property StatusDescription() As String
		Get
			Return m_StatusDescription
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

	Public ReadOnly Property HttpVersion() As String
		Get
			Return m_HttpVersion
		End Get
	End Property

	Public ReadOnly Property IsValid() As Boolean
		Get
			Return m_IsValid
		End Get
	End Property

	Public Overridable ReadOnly Property Buffer() As Byte()
		Get
			Return Nothing
		End Get
	End Property

#End Region

#Region "New"
	''' <summary>
	''' Create an empty http response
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
    Public Overridable Sub Reset()
		m_StatusCode = -1
		m_StatusDescription = ""
		m_HeaderFields = Nothing
		m_HttpVersion = ""
		m_IsValid = False

	End Sub
#End Region

	''' <summary>
	''' Find position of message body in response
	''' </summary>
	''' <param name="request">Partial or complete response as string</param>
	''' <returns>If \r\n\r\n is found, index of first character after \r\n\r\n; -1 otherwise</returns>
	''' <remarks></remarks>
	Public Shared Function FindMessageBody(ByVal request As String) As Integer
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


#Region "Parse response"
	''' <summary>
	''' Process server response
	''' </summary>
	''' <param name="query">Response as string</param>
	''' <param name="validate"></param>
	''' <returns></returns>
	Protected Function ParseResponse(ByVal query As String, Optional ByVal validate As Boolean = True) As Boolean
		Dim EmptyLine As String
		Dim i As Integer
		Dim IsParsingSuccessful As Boolean

		EmptyLine = vbCrLf & vbCrLf

		'empty line radically divides header from data
		i = query.IndexOf(EmptyLine)
		IsParsingSuccessful = False
		If i >= 0 Then
			Dim j, k As Integer
			Dim s, t As String
			Dim HeaderFields As New Dictionary(Of String, String)
			Dim lines As String()

			' Only the text before the first CRLF CRLF is split, so body bytes never reach the
			' field parser.
			lines = query.Substring(0, i).Replace(vbCrLf, vbLf).Split(vbLf)

			If lines.Length > 0 Then
				' With validate False, success does not depend on the status line.
				IsParsingSuccessful = Not validate
				' For example, "HTTP/1.1 200 OK" gives k = 8, version "1.1", j = 12, status 200
				' and description "OK". A status line with nothing after the code fails
				' validation.
				k = lines(0).IndexOf(" ")
				j = Integer.MinValue
				If (k > 0) AndAlso (k < lines(0).Length - 1) Then
					'first line should contain: http_version status_code status_description
					'e.g., HTTP/1.1 200 OK
					t = lines(0).Substring(0, k).ToUpper
					If t.StartsWith("HTTP/") Then
						m_HttpVersion = t.Substring("HTTP/".Length)
						j = lines(0).IndexOf(" ", k + 1)
						If (j > 0) AndAlso (j < lines(0).Length - 1) AndAlso _
						   (Integer.TryParse(lines(0).Substring(k + 1, j - k - 1), m_StatusCode)) Then
							m_StatusDescription = lines(0).Substring(j + 1)
							IsParsingSuccessful = True
						End If
					End If
				End If

				'at this point, firstLine is valid: match against first line to see if this is a valid HTTP header
				If (IsParsingSuccessful) Then
					'check if rest of lines are valid HTTP header fields, i.e., <field> : <value>
					IsParsingSuccessful = Not validate
					' These are the same rules as for requests: empty values are skipped and
					' duplicates keep their first value. With validation, at least one field is
					' needed, so a status line alone fails.
					For j = 1 To lines.Length - 1
						k = lines(j).IndexOf(":")
						If k > 0 Then
							If k < lines(j).Length - 1 Then
								Try
									HeaderFields.Add(lines(j).Substring(0, k), lines(j).Substring(k + 1).Trim)
								Catch ex As Exception
								End Try
							End If
						End If
					Next
					If (HeaderFields.Count > 0) Then
						m_HeaderFields = HeaderFields
						IsParsingSuccessful = True
					End If
				End If
			End If
		End If

		' IsValid always reflects the most recent parse.
		m_IsValid = IsParsingSuccessful
		Return IsParsingSuccessful
	End Function

	#End Region

#Region "Create new instance and copy"
	''' <summary>
	''' Return shallow copy of response
	''' </summary>
	''' <returns>Shallow copy of response</returns>
	''' <remarks></remarks>
	Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
		' CreateInstance is overridable, so a derived Clone receives an object of its own type
		' before copying its extra fields.
		Dim copy As HttpResponse = CreateInstance()

		'copy attributes
		If (Not m_HeaderFields Is Nothing) Then
			' A new dictionary keeps edits to the clone's fields out of the original.
			copy.m_HeaderFields = New Dictionary(Of String, String)(m_HeaderFields)
		End If
		copy.m_StatusCode = m_StatusCode
		If (Not m_StatusDescription Is Nothing) Then
			copy.m_StatusDescription = m_StatusDescription.Clone
		End If
		If (Not m_HttpVersion Is Nothing) Then
			copy.m_HttpVersion = m_HttpVersion.Clone()
		End If
		copy.m_IsValid = m_IsValid

		Clone = copy
	End Function

    Protected Overridable Function CreateInstance() As Object
        Return New HttpResponse
    End Function
#End Region

End Class
End Namespace
