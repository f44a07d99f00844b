Imports System.Net.Sockets

Namespace Proxy
	''' <summary>
	''' One connection from the browser (sourceSocket) and, once opened, the connection to the
	''' server or upstream proxy (destSocket). Derived classes start with StartHandshake; StartRelay
	''' then tunnels raw bytes both ways until either side closes. Dispose closes both sockets and
	''' hands the client to the destroyer.
	''' </summary>
	Public MustInherit Class Client
		Implements IDisposable

		Public Delegate Sub DestroyDelegate(ByVal client As Client)

		''' <summary>
		''' buffer takes what the browser sends, remoteBuffer what the server sends; the counters
		''' track how much of remoteBuffer has reached the browser.
		''' </summary>
		Public Class State
			Public buffer As Byte() = New Byte(8191) {}
			Public remoteBuffer As Byte() = New Byte(8191) {}
			Public remoteBufferBytesReceived As Integer = 0
			Public remoteBufferBytesSent As Integer = 0
		End Class

		Protected sourceSocket As Socket
		Protected destSocket As Socket = Nothing
		Protected disposed As Boolean = False
		Private ReadOnly m_Destroyer As DestroyDelegate

		Public Sub New(ByVal socket As Socket, ByVal destroyer As DestroyDelegate)
			sourceSocket = socket
			m_Destroyer = destroyer
		End Sub

		Public MustOverride Sub StartHandshake()

		Protected Sub StartRelay(ByVal state As State)
			Try
				sourceSocket.BeginReceive(state.buffer, 0, state.buffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnBrowserReceive), state)
				destSocket.BeginReceive(state.remoteBuffer, 0, state.remoteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnRemoteReceive), state)
			Catch ex As Exception
				Dispose()
			End Try
		End Sub

		Private Sub OnBrowserReceive(ByVal ar As IAsyncResult)
			Dim state As State = CType(ar.AsyncState, State)
			Try
				Dim bytesRead As Integer = sourceSocket.EndReceive(ar)
				If bytesRead > 0 Then
					destSocket.Send(state.buffer, 0, bytesRead, SocketFlags.None)
					sourceSocket.BeginReceive(state.buffer, 0, state.buffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnBrowserReceive), state)
					Return
				End If
			Catch ex As Exception
			End Try
			Dispose()
		End Sub

		Private Sub OnRemoteReceive(ByVal ar As IAsyncResult)
			Dim state As State = CType(ar.AsyncState, State)
			Try
				state.remoteBufferBytesReceived = destSocket.EndReceive(ar)
				If state.remoteBufferBytesReceived > 0 Then
					state.remoteBufferBytesSent = sourceSocket.Send(state.remoteBuffer, 0, state.remoteBufferBytesReceived, SocketFlags.None)
					destSocket.BeginReceive(state.remoteBuffer, 0, state.remoteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf OnRemoteReceive), state)
					Return
				End If
			Catch ex As Exception
			End Try
			Dispose()
		End Sub

		''' <summary>
		''' Closes the sockets the first time. Every call hands the client to the destroyer, so
		''' that Listener.DisposeAllClients, which holds its list while it loops, removes a client
		''' whose first Dispose on another thread is still waiting for that list.
		''' </summary>
		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
			Dim first As Boolean
			SyncLock Me
				first = Not disposed
				disposed = True
			End SyncLock
			If first Then
				For Each s As Socket In New Socket() {sourceSocket, destSocket}
					If s IsNot Nothing Then
						Try
							s.Shutdown(SocketShutdown.Both)
						Catch ex As Exception
						End Try
						s.Close()
					End If
				Next
			End If
			m_Destroyer(Me)
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
	End Class
End Namespace
