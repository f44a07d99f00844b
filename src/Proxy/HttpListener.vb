' Accepts browser connections and gives each one its own HttpClient, re-raising that client's
' communication and log events with this listener as the sender. When an upstream proxy Uri was
' set at construction, each new client gets it too. RemoveClient is passed as the client's destroy
' callback. After each accept, the next BeginAccept is posted, so accepting continues until
' posting fails and the listener disposes itself.
Imports System
Imports System.Net
Imports System.Net.Sockets

Namespace Proxy
	Public NotInheritable Class HttpListener
		Inherits Listener
		Public Class HttpCommunicationEventArgs
			Inherits HttpClient.HttpCommunicationEventArgs
			Public Sub New(ByVal args As HttpClient.HttpCommunicationEventArgs)
				' Copies all four fields from the client's arguments, so the listener's
				' subscribers see the same exception, request, redirect and response objects.
				MyBase.New(args.Exception, args.Request, args.Redirect, args.Response)
			End Sub

			Public Sub New(ByVal xcpt As Exception)
				MyBase.New(xcpt)
			End Sub
		End Class
		Public Delegate Sub HttpCommunicationEventDelegate(ByVal sender As Object, ByVal args As HttpCommunicationEventArgs)
		Public Delegate Sub HttpCommunicationLogEventDelegate(ByVal sender As Object, ByVal args As HttpCommunicationEventArgs)
		Public Event HttpCommunicationEvent As HttpCommunicationEventDelegate
		Public Event HttpCommunicationLogEvent As HttpCommunicationLogEventDelegate
		Private m_Proxy As Uri = Nothing

		''' <summary>
		''' The sender is replaced with Me, so subscribers never receive the HttpClient itself.
		''' </summary>
		Private Sub OnHttpCommunicationEvent(ByVal sender As Object, ByVal args As HttpClient.HttpCommunicationEventArgs)
			RaiseEvent HttpCommunicationEvent(Me, New HttpCommunicationEventArgs(args))
		End Sub

		Private Sub OnHttpCommunicationLogEvent(ByVal sender As Object, ByVal args As HttpClient.HttpCommunicationEventArgs)
			RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(args))
		End Sub

		Protected Overrides Sub OnAccept(ByVal ar As IAsyncResult)
			Try
				' Accept the connection from the browser here.
				' We'll keep accepting as long as there's a request.
				Dim sourceSocket As Socket = m_Socket.EndAccept(ar)
				Dim client As HttpClient
				If sourceSocket IsNot Nothing Then
					If m_Proxy Is Nothing Then
						client = New HttpClient(sourceSocket, AddressOf RemoveClient)
					Else
						client = New HttpClient(sourceSocket, AddressOf RemoveClient, m_Proxy)
					End If
					' Handlers are attached before StartHandshake, so log events raised by the
					' first receive or by its failure already reach this listener's subscribers.
					AddHandler client.HttpCommunicationLogEvent, New HttpClient.HttpCommunicationLogEventDelegate(AddressOf OnHttpCommunicationLogEvent)
					AddHandler client.HttpCommunicationEvent, New HttpClient.HttpCommunicationEventDelegate(AddressOf OnHttpCommunicationEvent)
					AddClient(client)
					client.StartHandshake()
				End If
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex))
			End Try
			' This is a separate Try, so a failure on one accepted connection still re-arms
			' accepting. Only a failure to re-arm disposes the listener.
			Try
				' Get ready for the next browser connection.
				m_Socket.BeginAccept(New AsyncCallback(AddressOf OnAccept), m_Socket)
			Catch ex As Exception
				RaiseEvent HttpCommunicationLogEvent(Me, New HttpCommunicationEventArgs(ex))
				Dispose()
			End Try
		End Sub
		''' <summary>
		''' With no address given, the listener uses IPAddress.Loopback.
		''' </summary>
		Public Sub New(ByVal port As Integer)
			Me.New(IPAddress.Loopback, port)
		End Sub
		Public Sub New(ByVal address As IPAddress, ByVal port As Integer)
			MyBase.New(port, address)
		End Sub
		Public Sub New(ByVal address As IPAddress, ByVal port As Integer, ByVal otherProxy As Uri)
			MyBase.New(port, address)
			m_Proxy = otherProxy
		End Sub
		Public Sub New(ByVal port As Integer, ByVal otherProxy As Uri)
			Me.New(IPAddress.Loopback, port, otherProxy)
		End Sub

	End Class


End Namespace
