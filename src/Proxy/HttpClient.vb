Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports System.Threading

Namespace Proxy
	''' <summary>
	''' One instance serves one browser connection. Each request that starts a connection takes a
	''' new id in m_ActiveStateId. Every async callback compares its state's id with it and returns
	''' quietly when a newer request or Dispose has taken over, so only the active request can tear
	''' the client down.
	''' </summary>
	Public NotInheritable Class HttpClient
		Inherits Client
		Protected Class HttpState
			Inherits Client.State
			''' <summary>
			''' Differs from 0, the value m_ActiveStateId holds before the first request and after
			''' Dispose, so a state that never started a connection is not treated as active.
			''' </summary>
			Public Const InvalidId As Integer = Int32.MinValue
			Public request As HttpRequestBuilder = Nothing
			Public response As HttpResponseBuilder = New HttpResponseBuilder()
			Public requestBytesSent As Integer = 0
			Public establishedConnectionMessage As Byte() = Nothing
			Public establishedConnectionMessageBytesSent As Integer = 0
			Public id As Integer = InvalidId
			''' <summary>
			''' Seeds the parser with bytes carried over from the previous request on the same
			''' connection.
			''' </summary>
			Public Sub New(ByVal initialBuffer As Byte())
				request = New HttpRequestBuilder(initialBuffer)
			End Sub
			Public Sub New()
				request = New HttpRequestBuilder()
			End Sub
		End Class
		''' <summary>
		''' Members not given to a constructor stay Nothing; Exception is set only for error
		''' reports.
		''' </summary>
		Public Class HttpCommunicationEventArgs
			Inherits EventArgs
			Public Request As HttpRequest = Nothing

			Public Redirect As HttpRequest = Nothing

			Public Response As HttpResponse = Nothing

			Public Exception As Exception = Nothing

			Public Sub New(ByVal req As HttpRequest, ByVal redir As HttpRequest, ByVal resp As HttpResponse)
				Me.New(Nothing, req, redir, resp)
			End Sub

			Public Sub New(ByVal req As HttpRequest, ByVal resp As HttpResponse)
				Me.New(req, Nothing, resp)
			End Sub

			Public Sub New(ByVal xcpt As Exception, ByVal req As HttpRequest, ByVal redir As HttpRequest, ByVal resp As HttpResponse)
				Request = req
				Redirect = redir
				Response = resp
				Exception = xcpt
			End Sub

			Public Sub New(ByVal xcpt As Exception, ByVal req As HttpRequest, ByVal resp As HttpResponse)
				Me.New(xcpt, req, Nothing, resp)
			End Sub

			Public Sub New(ByVal xcpt As Exception)
				Me.New(xcpt, Nothing, Nothing)
			End Sub
		End Class
		Public Delegate Sub HttpCommunicationEventDelegate(ByVal sender As Object, ByVal args As HttpCommunicationEventArgs)
		Public Delegate Sub HttpCommunicationLogEventDelegate(ByVal sender As Object, ByVal args As HttpCommunicationEventArgs)
		Public Event HttpCommunicationEvent As HttpCommunicationEventDelegate
		Public Event HttpCommunicationLogEvent As HttpCommunicationLogEventDelegate
		Private m_Proxy As Uri = Nothing
		''' <summary>
		''' Shared by all clients and locked on itself; logging does nothing while it is Nothing.
		''' </summary>
		Private Shared m_LogFile As FileStream = Nothing
		Private m_ActiveStateId As Integer = 0
		''' <summary>
		''' FindRedirect searches it from newest to oldest.
		''' </summary>
		Private m_History As List(Of HttpState) = New List(Of HttpState)() 'transaction history 

		Public Sub New(ByVal sourceSocket As Socket, ByVal destroyer As DestroyDelegate)
			MyBase.New(sourceSocket, destroyer)
			Log("------------------New Connection To The Browser------------------" + vbCr & vbLf)
		End Sub
		Public Sub New(ByVal sourceSocket As Socket, ByVal destroyer As DestroyDelegate, ByVal otherProxy As Uri)
			MyBase.New(sourceSocket, destroyer)
			m_Proxy = otherProxy
			Log("------------------New Connection To The Browser------------------" + vbCr & vbLf)
		End Sub
		Public Overrides Sub StartHandshake()
			' Start looking for the client request.
			Dim state As HttpState = New HttpState()
			Try
				sourceSocket.BeginReceive(state.buffer, 0, state.buffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnReceiveQuery), state)
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
				Dispose()
			End Try
		End Sub

		''' <summary>
		''' Returns True while the request is still incomplete, or once the outbound connect has
		''' started. Returns False when the request is complete but no address was found or an error
		''' occurred, and the caller then disposes the client.
		''' </summary>
		Private Function ProcessRequest(ByVal state As HttpState, ByVal bytesRead As Integer) As Boolean
			Dim result As Boolean = True
			' Copy only the bytes received, because state.buffer is reused for the next receive.
			Dim bytes As Byte() = New Byte(bytesRead - 1) {}
			Array.Copy(state.buffer, 0, bytes, 0, bytesRead)

			state.request.Process(bytes)
			RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))

			If state.request.IsValid Then
				result = False

				Try
					Dim strHost As String
					Dim port As Integer

					'decide on whether to pass the request to the proxy or
					'the next destination server
					If m_Proxy Is Nothing Then
						'if this is CONNECT connection then there's nothing to rebuild
						'thus request would be invalid
						If state.request.Method = HttpRequestStatus.RequestMethod.ConnectMethod Then
							strHost = state.request.Url.Host
							port = state.request.Url.Port
							'we know here url should always be in a form of "host:port", e.g.:
							'CONNECT www.google.com:443 HTTP/1.1
							If port < 0 OrElse String.IsNullOrEmpty(strHost) Then
								'failed to parse url correctly?
								Dim parsedUri As Uri = Utils.UriFromHostString(state.request.Url.ToString())
								' Each part is filled in only when missing, so a valid port from
								' the URL is kept even if the host had to be reparsed; 443 is the
								' last fallback.
								If port < 0 Then
									port = parsedUri.Port
									If port < 0 Then
										port = 443
									End If
								End If
								If String.IsNullOrEmpty(strHost) Then
									strHost = parsedUri.Host
								End If
							End If
						Else
							' Plain requests go to the host and port named in the request's Host
							' value.
							strHost = state.request.Host.Host
							port = state.request.Host.Port
						End If
					Else
						' With an upstream proxy, every request goes to the proxy rather than the
						' target, CONNECT included.
						strHost = m_Proxy.Host
						port = m_Proxy.Port
					End If

					' Only the first resolved address is tried. An empty list leaves result False,
					' and the client is disposed.
					Dim hostEntry As IPHostEntry = Dns.GetHostEntry(strHost)
					Dim ips As IPAddress() = hostEntry.AddressList
					If ips.Length > 0 Then
						Dim ep As IPEndPoint = New IPEndPoint(ips(0), port)
						' A new id here turns every callback still pending for an earlier request
						' on this client into a no-op.
						state.id = Interlocked.Increment(m_ActiveStateId)
						' A client holds one destination socket, and the previous request's socket
						' is closed before a new one is opened. A failed Shutdown is only logged,
						' and Close still runs.
						If destSocket IsNot Nothing Then
							Try
								destSocket.Shutdown(SocketShutdown.Both)
							Catch ex As Exception
								RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
							End Try
							destSocket.Close()
						End If
						destSocket = New Socket(ep.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
						Dim connectionHeader As String = Nothing
						state.request.HeaderFields.TryGetValue("Proxy-Connection", connectionHeader)
						' A Proxy-Connection value of keep-alive, compared case-insensitively,
						' turns on TCP keep-alive for the outbound socket.
						If connectionHeader IsNot Nothing AndAlso StrComp(connectionHeader, "keep-alive", CompareMethod.Text) = 0 Then
							destSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, 1)
						End If
						destSocket.BeginConnect(ep, New AsyncCallback(AddressOf OnConnected), state)
						result = True
					End If
				Catch ex As Exception
					RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
				End Try
			End If
			Return result
		End Function

		''' <summary>
		''' Reads from the browser. A zero-byte read means the browser closed the connection, so the
		''' client is disposed.
		''' </summary>
		Protected Sub OnReceiveQuery(ByVal ar As IAsyncResult)
			' Callback for when we start sniffing the query from the client.
			Dim result As Boolean = False
			Dim state As HttpState = CType(ar.AsyncState, HttpState)

			Try
				' Query relayed through us (it can be a GET or a POST).
				Dim bytesRead As Integer = sourceSocket.EndReceive(ar)
				If bytesRead > 0 Then
					Log(state.buffer, bytesRead)
					result = ProcessRequest(state, bytesRead)
					If result Then
						If state.request.IsValid AndAlso state.request.Method = HttpRequestStatus.RequestMethod.ConnectMethod Then
							'no more processing for CONNECT method, relay raw traffic
							'because
							' CONNECT request is already sent and it is supposed to be responded with
							' 200 Connection Established
							'and then raw traffic (i.e. SSL negotiation) should be tunnelled
							'without parsing, cannot use HTTP request parser any more
						Else
							' Reset so that an exception from BeginReceive disposes the client.
							result = False
							'start looking for more queries from the client.
							If state.request.IsValid Then
								' A complete request starts a fresh state for the next query on
								' this connection. An incomplete one keeps its state, so the
								' parser goes on accumulating.
								state = New HttpState(state.request.Buffer)
							End If
							sourceSocket.BeginReceive(state.buffer, 0, state.buffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnReceiveQuery), state)
							result = True
						End If
					End If
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
			End Try

			If Not result Then
				Dispose()
			End If
		End Sub

		Protected Sub OnConnected(ByVal ar As IAsyncResult)
			Dim state As HttpState = CType(ar.AsyncState, HttpState)
			'need to avoid the scenario when we start handling client request, but another request 
			'for the same client become the active one
			'we can cancel
			If state.id <> m_ActiveStateId Then
				Return
			End If
			Try
				' Request connection done (to original HOST:PORT)
				destSocket.EndConnect(ar)
				' Checked again because another request may have become active while the connect
				' was pending.
				If state.id <> m_ActiveStateId Then
					Return
				End If
				' With an upstream proxy the CONNECT itself goes to it below, and its answer reaches the
				' browser through the relay that OnRequestSent starts.
				If state.request.Method = HttpRequestStatus.RequestMethod.ConnectMethod AndAlso m_Proxy Is Nothing Then
					' For an HTTP/1.1 request this gives "HTTP/1.1 200 Connection established", a
					' Proxy-Agent line, then the empty line that ends the headers.
					Dim statusLine As String = state.request.HttpVersion & " 200 Connection established" & vbCr & vbLf & "Proxy-Agent: " & Application.ProductName & " Proxy Server" & vbCr & vbLf & vbCr & vbLf
					state.establishedConnectionMessage = Encoding.ASCII.GetBytes(statusLine)
					state.establishedConnectionMessageBytesSent = 0
					sourceSocket.BeginSend(state.establishedConnectionMessage, 0, state.establishedConnectionMessage.Length, SocketFlags.None, New AsyncCallback(AddressOf OnConnectionEstablishedSent), state)
				Else
					' Direct connections get the request as rebuilt by the parser. An upstream
					' proxy gets the buffered original request.
					Dim rr As Byte() = Nothing
					If m_Proxy Is Nothing Then
						rr = state.request.RebuiltRequest
					Else
						rr = state.request.PreviousRequestBuffer
					End If
					state.requestBytesSent = 0
					destSocket.BeginSend(rr, 0, rr.Length, SocketFlags.None, New AsyncCallback(AddressOf OnRequestSent), state)
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
				' Only the active request may dispose; a failure in a stale one is just reported.
				If state.id = m_ActiveStateId Then
					Dispose()
				End If
			End Try
		End Sub

		Protected Sub OnRequestSent(ByVal ar As IAsyncResult)
			Dim state As HttpState = CType(ar.AsyncState, HttpState)
			'need to avoid the scenario when we start handling client request, but another request 
			'for the same client become the active one
			'we can cancel
			If state.id <> m_ActiveStateId Then
				Return
			End If
			Dim requestSent As Boolean = False

			Try
				' We have sent the request elsewhere - start the relay.
				Dim bytesSent As Integer = destSocket.EndSend(ar)
				If state.id = m_ActiveStateId AndAlso bytesSent >= 0 Then
					state.requestBytesSent += bytesSent
					Dim r As Byte() = Nothing
					' Must pick the same array as OnConnected, because requestBytesSent counts
					' offsets into it.
					If m_Proxy Is Nothing Then
						r = state.request.RebuiltRequest
					Else
						r = state.request.PreviousRequestBuffer
					End If
					' A partial send resumes at the offset. Of 1000 bytes with 600 sent, the next
					' send covers bytes 600 to 999.
					If state.requestBytesSent < r.Length Then
						destSocket.BeginSend(r, state.requestBytesSent, r.Length - state.requestBytesSent, SocketFlags.None, New AsyncCallback(AddressOf OnRequestSent), state)
					ElseIf state.request.Method = HttpRequestStatus.RequestMethod.ConnectMethod Then
						' A CONNECT sent on to the upstream proxy is a tunnel from here on.
						StartRelay(state)
					Else
						' The response is read only after the whole request has gone out.
						destSocket.BeginReceive(state.remoteBuffer, 0, state.remoteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnReceiveResponse), state)
					End If
					requestSent = True
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
			End Try

			If state.id = m_ActiveStateId AndAlso Not requestSent Then
				Dispose()
			End If
		End Sub


		''' <summary>
		''' Parses chunks only until the response is complete, so HttpCommunicationEvent is raised
		''' at most once per state. Later chunks are only logged and relayed.
		''' </summary>
		Private Sub ProcessResponse(ByVal state As HttpState, ByVal bytesRead As Integer)
			'check whether we've already got response
			If Not state.response.IsValid Then
				Dim bytes As Byte() = New Byte(bytesRead - 1) {}
				Array.Copy(state.remoteBuffer, 0, bytes, 0, bytesRead)
				state.response.Process(bytes)
				If state.response.IsValid Then
					'we have completed processing the response
					Dim redirectIndex As Integer = FindRedirect(state.request)
					Dim redir As HttpRequest = Nothing
					' FindRedirect returns m_History.Count when nothing matches, and this range
					' check turns that into a Nothing redirect.
					If redirectIndex >= 0 AndAlso redirectIndex < m_History.Count Then
						redir = CType(m_History(redirectIndex).request.Clone(), HttpRequest)
					End If

					RaiseEvent HttpCommunicationEvent(Me, New HttpCommunicationEventArgs(CType(state.request.Clone(), HttpRequest), redir, CType(state.response.Clone(), HttpResponse)))
					m_History.Add(state)
				End If
			End If
			RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
		End Sub
		Protected Sub OnReceiveResponse(ByVal ar As IAsyncResult)
			Dim state As HttpState = CType(ar.AsyncState, HttpState)
			'need to avoid the scenario when we start handling client request, but another request 
			'for the same client become the active one
			'we can cancel
			If state.id <> m_ActiveStateId Then
				Return
			End If

			Dim responseReceived As Boolean = False
			Try
				Dim bytesRead As Integer = destSocket.EndReceive(ar)
				' A zero-byte read means the server closed its side. The whole client is then
				' disposed, browser connection included.
				If state.id = m_ActiveStateId AndAlso bytesRead > 0 Then
					state.remoteBufferBytesReceived = bytesRead
					state.remoteBufferBytesSent = 0
					'check if we have a complete response
					ProcessResponse(state, bytesRead)
					' The next server read waits until this chunk has fully reached the browser,
					' since remoteBuffer is reused.
					sourceSocket.BeginSend(state.remoteBuffer, 0, bytesRead, SocketFlags.None, New AsyncCallback(AddressOf OnResponseSent), state)
					responseReceived = True
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
			End Try
			If state.id = m_ActiveStateId AndAlso Not responseReceived Then
				Dispose()
			End If
		End Sub

		Protected Sub OnResponseSent(ByVal ar As IAsyncResult)
			Dim state As HttpState = CType(ar.AsyncState, HttpState)
			'need to avoid the scenario when we start handling client request, but another request 
			'for the same client become the active one
			'we can cancel
			If state.id <> m_ActiveStateId Then
				Return
			End If

			Dim responseSent As Boolean = False

			Try
				' We have relayed the server's response back to the client.
				' Keep reading from the server as long as there's data.
				Dim bytesSent As Integer = sourceSocket.EndSend(ar)
				If state.id = m_ActiveStateId AndAlso bytesSent >= 0 Then
					state.remoteBufferBytesSent += bytesSent
					' Same resume logic as OnRequestSent. The server is read again only after all
					' remoteBufferBytesReceived bytes have been sent.
					If state.remoteBufferBytesSent < state.remoteBufferBytesReceived Then
						sourceSocket.BeginSend(state.remoteBuffer, state.remoteBufferBytesSent, state.remoteBufferBytesReceived - state.remoteBufferBytesSent, SocketFlags.None, New AsyncCallback(AddressOf OnResponseSent), state)
					Else
						destSocket.BeginReceive(state.remoteBuffer, 0, state.remoteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnReceiveResponse), state)
					End If
					responseSent = True
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
			End Try
			If state.id = m_ActiveStateId AndAlso Not responseSent Then
				Dispose()
			End If
		End Sub

		'send 200 Connection established message
		Protected Sub OnConnectionEstablishedSent(ByVal ar As IAsyncResult)
			Dim state As HttpState = CType(ar.AsyncState, HttpState)
			'need to avoid the scenario when we start handling client request, but another request 
			'for the same client become the active one
			'we can cancel
			If state.id <> m_ActiveStateId Then
				Return
			End If

			Dim connectionEstablishedSent As Boolean = False
			Try
				Dim bytesSent As Integer = sourceSocket.EndSend(ar)
				If state.id = m_ActiveStateId AndAlso bytesSent >= 0 Then
					state.establishedConnectionMessageBytesSent += bytesSent
					' Resumes a partial send of the status line at the offset already reached.
					If state.establishedConnectionMessageBytesSent < state.establishedConnectionMessage.Length Then
						sourceSocket.BeginSend(state.establishedConnectionMessage, state.establishedConnectionMessageBytesSent, state.establishedConnectionMessage.Length - state.establishedConnectionMessageBytesSent, SocketFlags.None, New AsyncCallback(AddressOf OnConnectionEstablishedSent), state)
					Else
						' Once the whole 200 line has reached the browser, StartRelay takes over
						' and tunnels raw bytes in both directions.
						StartRelay(state)
					End If
					connectionEstablishedSent = True
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex, CType(state.request.Clone(), HttpRequest), CType(state.response.Clone(), HttpResponse)))
			End Try
			If state.id = m_ActiveStateId AndAlso Not connectionEstablishedSent Then
				Dispose()
			End If
		End Sub

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If Not disposed Then
				'invalidate active state id
				Interlocked.Exchange(m_ActiveStateId, 0)
				If disposing Then
					Log("------------------Disposing------------------")
					FlushLog()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

		Shared Sub New()
			' Runs once per process, before the class is first used, so each run starts a fresh
			' log. File.Delete does not fail when the file is absent.
			Dim sUsrFileName As String = Directory.GetCurrentDirectory() & "\httpclient_log.txt"
			File.Delete(sUsrFileName)
		End Sub

		Protected Shared Sub Log(ByVal txt As String)
			If m_LogFile IsNot Nothing Then
				SyncLock m_LogFile
					txt += vbCr & vbLf
					m_LogFile.Write(Encoding.UTF8.GetBytes(txt), 0, txt.Length)
				End SyncLock
			End If
		End Sub

		Protected Shared Sub Log(ByVal bytes As Byte(), Optional ByVal byteCount As Integer = 0)
			If m_LogFile IsNot Nothing Then
				SyncLock m_LogFile
					' A byteCount of 0 or less writes the whole array.
					If byteCount <= 0 Then
						byteCount = bytes.Length
					End If
					m_LogFile.Write(bytes, 0, byteCount)
				End SyncLock
			End If
		End Sub

		Protected Shared Sub FlushLog()
			If m_LogFile IsNot Nothing Then
				SyncLock m_LogFile
					m_LogFile.Flush()
				End SyncLock
			End If
		End Sub
		''' <summary>
		''' Walks the history from newest to oldest for a 301 whose Location equals req.Url,
		''' ignoring case, and returns that entry's index. Returns m_History.Count when there is
		''' none. A Location that is not an absolute URI is skipped.
		''' </summary>
		Protected Function FindRedirect(ByVal req As HttpRequest) As Integer
			Dim redirectIndex As Integer = m_History.Count
			If m_History.Count > 0 Then
				For n As Integer = m_History.Count - 1 To 0 Step -1
					If m_History(n).response.StatusCode = 301 Then
						Dim redirection As String = Nothing
						If m_History(n).response.HeaderFields.TryGetValue("Location", redirection) Then
							Dim redirection_uri As Uri = Nothing
							Try
								redirection_uri = New Uri(redirection)
							Catch ex As Exception
							End Try

							'if Uri is valid
							If redirection_uri IsNot Nothing AndAlso Uri.Compare(redirection_uri, req.Url, UriComponents.HttpRequestUrl, UriFormat.UriEscaped, StringComparison.CurrentCultureIgnoreCase) = 0 Then
								redirectIndex = n
								Exit For
							End If
						End If
					End If
				Next n
			End If
			Return redirectIndex
		End Function


	End Class
End Namespace
