Imports System.IO
Imports System.Text

Namespace Proxy
''' <summary>
''' Collects raw browser bytes until a complete request is present. It then keeps exactly that
''' request and carries any surplus bytes over as the start of the next one.
''' </summary>
Public Class HttpRequestBuilder
	Inherits HttpRequest

#Region "pointer to class attributes"

	Protected m_MemoryStream As MemoryStream = Nothing
	Protected m_PreviousRequestBuffer As Byte() = Nothing

#End Region

#Region "properties"

	Public Overrides ReadOnly Property Buffer() As Byte()
		Get
			Dim buff As Byte() = Nothing

			If Not m_MemoryStream Is Nothing Then
				buff = m_MemoryStream.ToArray
			End If

			Buffer = buff
		End Get
	End Property

	Public Overrides ReadOnly Property PreviousRequestBuffer() As Byte()
		Get
			PreviousRequestBuffer = m_PreviousRequestBuffer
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

	''' <summary>
	''' Create non-empty http request
	''' </summary>
	Public Sub New(ByVal initialBuffer As Byte())
		' Seeds the stream with bytes already received. Nothing leaves the stream to be created by
		' Process.
		MyBase.New()
		If Not initialBuffer Is Nothing Then
			m_MemoryStream = New MemoryStream()
			m_MemoryStream.Write(initialBuffer, 0, initialBuffer.Length)
		End If
	End Sub

#End Region

	''' <summary>
	''' Parse request
	''' </summary>
	''' <param name="bytes">Byte array</param>
	''' <remarks>
	''' Continuosly records byte array in request buffer until full request is assembled
	''' When this is done, extracts request message body if any
	''' Then, keeps the rest of the buffer, in case more bytes are present, in a separate buffer
	''' </remarks>
	Public Sub Process(ByVal bytes As Byte())
		Dim b As Byte()
		Dim validHeaderAndBuff As Boolean = False
		Dim previousLength As Integer = 0
		Dim ms As MemoryStream

		If (Not bytes Is Nothing) Then
			If (m_MemoryStream Is Nothing) Then
				m_MemoryStream = New MemoryStream()
			End If
			m_MemoryStream.Write(bytes, 0, bytes.Length)
			b = Nothing
			Try
				b = m_MemoryStream.ToArray
				' The whole buffer is decoded again on every call. ASCII gives one character per
				' byte, so string offsets equal byte offsets.
				Dim query As String = System.Text.Encoding.ASCII.GetString(b)
				If (Parse(query, True)) Then
					Dim n As Integer = HttpRequest.FindMessageBody(query)
					If (n >= 0) Then
						'message header is complete - save beginning of request
						query = query.Substring(0, n)
						Dim m As Integer = System.Text.Encoding.ASCII.GetByteCount(query)

						' For any method other than POST, bytes after the empty line are treated
						' as the next request, not as a body.
						If (m_Method = RequestMethod.PostMethod) Then
							'complete request not available yet if request is POST without header field "Content-Length"
							'or message body is shorter than values contained in header field "Content-Length"
							If (Not m_HeaderFields Is Nothing) Then
								If (m_HeaderFields.ContainsKey("Content-Length")) Then
									Dim l As Integer = 0
									Dim k As String = Nothing
                                    HeaderFields.TryGetValue("Content-Length", k)
                                    If (Integer.TryParse(k, l)) Then
                                        ' The body is taken only once all Content-Length bytes are
                                        ' present. For example, with a 120-byte header,
                                        ' Content-Length 30 and 170 bytes received, the body is
                                        ' bytes 120–149 and 20 bytes are left over.
                                        If m + l <= b.Length Then
                                            ' Content-Length 0 yields an empty array, not Nothing.
                                            ReDim m_MessageBody(l - 1)
                                            Array.Copy(b, m, m_MessageBody, 0, l)
                                            previousLength = m + l
                                            validHeaderAndBuff = True
                                        End If
                                    End If
								End If
							End If
						Else
							previousLength = m
							validHeaderAndBuff = True
						End If
					End If
				End If
			Catch ex As Exception
			End Try
            If (validHeaderAndBuff) Then
                ms = Nothing

                ' Surplus bytes become the new stream. When the input ends exactly at the request,
                ' the stream becomes Nothing and the next Process call starts a fresh one.
                If previousLength < b.Length Then
                    'if more bytes arrived than needed, cut out the rest
                    ms = New MemoryStream
                    ms.Write(b, previousLength, b.Length - previousLength)

                    ReDim m_PreviousRequestBuffer(previousLength - 1)
                    Array.Copy(b, 0, m_PreviousRequestBuffer, 0, previousLength)
                Else
                    m_PreviousRequestBuffer = b
                End If

                m_MemoryStream.Close()

                m_MemoryStream = ms
            Else
                ' Reset clears only the parsed fields, not m_MemoryStream, so incomplete input
                ' stays buffered and the next call appends to it.
                Me.Reset()
            End If
        End If
    End Sub

#Region "Create new instance and copy"
	''' <summary>
	''' Return shallow copy of request
	''' </summary>
	''' <returns>Shallow copy of request</returns>
	''' <remarks>Differs from underlying method in that additional request object attributes are copied</remarks>
	Public Overloads Overrides Function Clone() As Object
		Dim copy As HttpRequestBuilder = MyBase.Clone
		If Not m_MemoryStream Is Nothing Then
			' The contents are copied so the clone and the original do not share one stream or its
			' position.
			copy.m_MemoryStream = New MemoryStream(m_MemoryStream.ToArray)
		End If
		If Not m_PreviousRequestBuffer Is Nothing Then
			copy.m_PreviousRequestBuffer = m_PreviousRequestBuffer.Clone
		End If

		Return copy
	End Function
    ''' <summary>
    ''' Clone casts MyBase.Clone to HttpRequestBuilder, so this override must keep returning that
    ''' type.
    ''' </summary>
    Protected Overrides Function CreateInstance() As Object
        Return New HttpRequestBuilder
    End Function

#End Region

End Class
End Namespace
