Imports System.Net
Imports System.Net.Sockets

Namespace Proxy
''' <summary>
''' Abstract TCP listener. Derived classes handle connections in OnAccept and register them through
''' AddClient and RemoveClient.
''' </summary>
Public MustInherit Class Listener
	Implements IDisposable

#Region "pointer to class attributes"

	Protected m_Port As Integer = Integer.MinValue
	Protected m_Address As IPAddress = IPAddress.Any
	Protected m_Socket As Socket = Nothing
	Private m_Clients As New List(Of Client)
	Protected m_IsDisposed As Boolean = False

#End Region

#Region "New"

	Protected MustOverride Sub OnAccept(ByVal ar As IAsyncResult)

	Public Sub New(ByVal port As Integer, ByVal address As IPAddress)
		MyBase.New()
		m_Port = port
		m_Address = address
	End Sub

#End Region

	Public Sub Start()
		Try
			m_Socket = New Socket(m_Address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
			m_Socket.Bind(New IPEndPoint(m_Address, m_Port))
			' The backlog allows 50 pending connections. Only one asynchronous accept is started
			' here, so any further accepts depend on OnAccept.
			m_Socket.Listen(50)
			m_Socket.BeginAccept(AddressOf OnAccept, m_Socket)
		Catch ex As Exception
			' The socket is closed and cleared so that Restart does nothing, and the error is
			' rethrown to the caller.
			If Not m_Socket Is Nothing Then m_Socket.Close()
			m_Socket = Nothing
			Throw
		End Try
	End Sub

	''' <summary>
	''' Close this listener and re-start it
	''' </summary>
	Protected Sub Restart()
		' Does nothing if Start never succeeded.
		If Not m_Socket Is Nothing Then
			m_Socket.Close()
			Start()
		End If
	End Sub

    ''' <summary>
    ''' Close listener and all outstanding connections.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If (Not m_IsDisposed) Then
            DisposeAllClients()
            ' Any exception from Shutdown is ignored, including the one raised when no socket
            ' exists.
            Try
                m_Socket.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            If Not m_Socket Is Nothing Then
                m_Socket.Close()
            End If
            m_Socket = Nothing
            m_IsDisposed = True
        End If
    End Sub

    ''' <summary>
    ''' Remove client from list of connections
    ''' </summary>
    ''' <param name="client">Client to be removed from list</param>
    Protected Sub RemoveClient(ByVal client As Client)
        SyncLock m_Clients
            m_Clients.Remove(client)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Add client from list of connections
    ''' </summary>
    ''' <param name="client">Client to be added from list</param>
    Protected Sub AddClient(ByVal client As Client)
        SyncLock m_Clients
            m_Clients.Add(client)
        End SyncLock
    End Sub

    Protected Sub DisposeAllClients()
        SyncLock m_Clients
            With m_Clients
                ' The loop ends only if each Dispose removes that client from m_Clients. SyncLock
                ' is reentrant, so RemoveClient on the same thread does not block.
                While .Count > 0
                    .Item(0).Dispose()
                End While
            End With
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
End Namespace
