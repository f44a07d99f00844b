Imports System.IO
Imports System.Text

Namespace Proxy
Public Class HttpResponseBuilder
	Inherits HttpResponse

#Region "pointer to class attributes"

	Protected m_MemoryStream As MemoryStream = Nothing
	''' <summary>
	''' This is the byte offset of the body within Buffer. It stays Integer.MinValue until a full
	''' header has been parsed.
	''' </summary>
	Protected m_MessageBodyOffset As Integer = Integer.MinValue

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

#End Region

#Region "Process"
	''' <summary>
	''' Process header and look for full HTTP response header
	''' </summary>
	''' <param name="bytes">Byte array</param>
	''' <remarks></remarks>
	Public Sub Process(ByVal bytes As Byte())
		Dim asciiBytes As Integer

		If Not bytes Is Nothing Then
			' Once the header is valid, further bytes are neither buffered nor parsed.
			If Not m_IsValid Then

				If (m_MemoryStream Is Nothing) Then
					m_MemoryStream = New MemoryStream()
				End If
				m_MemoryStream.Write(bytes, 0, bytes.Length)
				Try
					Dim b As Byte() = m_MemoryStream.ToArray
					Dim query As String = System.Text.Encoding.ASCII.GetString(b)
					' A failed parse resets the parsed fields but keeps m_MemoryStream, so a
					' header split across reads is retried with the next bytes.
					If (ParseResponse(query, True)) Then
						' ParseResponse already requires CRLF CRLF, so n is never negative here.
						' For example, a header of 150 characters including the empty line gives
						' an offset of 150.
						Dim n As Integer = FindMessageBody(query)
						If (n >= 0) Then
							query = query.Substring(0, n)
							asciiBytes = System.Text.Encoding.ASCII.GetByteCount(query)
							m_MessageBodyOffset = asciiBytes
							Exit Try
						End If
					Else
						'invalid header: stops processing buffer
                        Me.Reset()
                    End If
				Catch ex As Exception
				End Try
			End If
		End If
	End Sub

#End Region

#Region "Create new instance and copy"
	''' <summary>
	''' Return shallow copy of response
	''' </summary>
	''' <returns>Shallow copy of response</returns>
	''' <remarks>Differs from underlying method in that additional response object attributes are copied</remarks>
	Public Overloads Overrides Function Clone() As Object

		Dim copy As HttpResponseBuilder = MyBase.Clone

		If Not m_MemoryStream Is Nothing Then
			copy.m_MemoryStream = New MemoryStream(m_MemoryStream.ToArray)
		End If

		copy.m_MessageBodyOffset = m_MessageBodyOffset

		Return copy
	End Function

    Protected Overrides Function CreateInstance() As Object
        Return New HttpResponseBuilder
    End Function

#End Region

End Class
End Namespace
