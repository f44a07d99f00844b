' Captures video downloads by running a loopback HTTP proxy, pointing the system's WinINet proxy
' settings at it, and inspecting each response that passes through. Start saves the current proxy
' settings, chains the listener to any proxy already configured, writes the loopback address as
' the system proxy and starts listening; Break writes the saved settings back and disposes the
' listener, so Break must follow Start for the old settings to return. Each response is judged by
' its Content-Type, its URL and a per-host table of special cases. A match becomes a VideoItem
' that carries the request headers without proxy- headers, plus the request behind any 301
' redirect, and is passed to DetectedNewVideo. 301 responses are kept in a locked history until a
' later request to their Location claims them. ProxySettings reads the proxy through
' InternetQueryOption and writes it as per-connection options through InternetSetOption.
Imports VDC.Proxy.HttpListener

Public NotInheritable Class ProxyServerCapturer
	Inherits CapturerBase

	Const DefaultPort As Integer = 10101

	' I thought that HttpListener here is extremely sensitive to the issue of the correct address being used.
	' It should be the local address otherwise oter applicaitons connected to the same LAN can inject their video
	' into your browser and vice versa. In this code the loopback address is explicitly used to avoid this problem.
	Private ReadOnly m_Address As Net.IPAddress = Net.IPAddress.Loopback

	''' <summary>
	''' Filled in Start before the settings are overwritten and written back in Break.
	''' </summary>
	Private m_OldProxySettings As ProxySettings = Nothing

	Public Overrides Sub Start()
		MyBase.Start()

		' The listener field doubles as the running flag: a second Start while running skips this
		' block, so the snapshot is never replaced by the loopback settings this code wrote
		' itself.
		If m_HttpListener Is Nothing Then
			m_OldProxySettings = ProxySettings.GetCurrent()

			' A second read rather than a reference to the snapshot, so editing it leaves
			' m_OldProxySettings unchanged.
			Dim newProxySettings As ProxySettings = ProxySettings.GetCurrent()

			' With no upstream proxy, or one that cannot be parsed, the listener connects
			' directly; otherwise it forwards through the previous proxy so that existing network
			' access keeps working.
			If String.IsNullOrEmpty(newProxySettings.proxyServer) Then
				m_HttpListener = New Proxy.HttpListener(m_Address, DefaultPort)
			Else
				Dim proxyAddress As Uri = Utils.UriFromHostString(newProxySettings.proxyServer)
				If proxyAddress Is Nothing Then
					m_HttpListener = New Proxy.HttpListener(m_Address, DefaultPort)
				Else
					m_HttpListener = New Proxy.HttpListener(m_Address, DefaultPort, proxyAddress)
				End If
			End If

			newProxySettings.proxyServer = m_Address.ToString() & ":" & DefaultPort.ToString()
			' Written as INTERNET_PER_CONN_FLAGS in SetCurrent.
			newProxySettings.dwAccessType = ProxySettings.InetOptions.PROXY_TYPE_PROXY
			newProxySettings.proxyBypass = "local"
			newProxySettings.SetCurrent()

			' Handlers are attached before the listener starts, so events from its first
			' connections reach this class.
			AddHandler m_HttpListener.HttpCommunicationEvent, AddressOf Me.OnHttpCommunicationEvent
			AddHandler m_HttpListener.HttpCommunicationLogEvent, AddressOf Me.OnHttpCommunicationLogEvent
			m_HttpListener.Start()
		End If
	End Sub

	Public Overrides Sub Break()
		If Not m_HttpListener Is Nothing Then
			' Settings are restored before the listener is disposed, so the system stops routing
			' through the loopback port before it closes.
			m_OldProxySettings.SetCurrent()
			m_HttpListener.Dispose()
			m_HttpListener = Nothing
			' Stops the download worker that MyBase.Start began.
			MyBase.Break()
		End If
	End Sub

	''' <summary>
	''' Runs per proxied exchange. When the listener followed a redirect itself, url is set to the
	''' redirect's address; otherwise url stays Nothing and the response is offered to AddRedirect,
	''' so that a later request to its Location can be linked back.
	''' </summary>
	Private Overloads Sub OnHttpCommunicationEvent(ByVal sender As Object, ByVal args As VDC.Proxy.HttpListener.HttpCommunicationEventArgs)
		' Find out the intended request address.
		Dim url As Uri = Nothing
		If Not args.Redirect Is Nothing Then
			url = args.Redirect.Url
		Else
			AddRedirect(args)
		End If

		' Instantiate a new video file descriptor.
		Dim v As New VideoItem(args.Request.Url, url)

		' Find out Content-Type of the response.
		v.contentType = Nothing
		' Three spellings are tried in turn; any other casing leaves contentType Nothing, and the
		' response is then skipped.
		args.Response.HeaderFields.TryGetValue("Content-Type", v.contentType)
		If v.contentType Is Nothing Then
			args.Response.HeaderFields.TryGetValue("Content-type", v.contentType)
			If v.contentType Is Nothing Then
				args.Response.HeaderFields.TryGetValue("content-type", v.contentType)
			End If
		End If

		Dim validVideo As Boolean = False

		If Not v.contentType Is Nothing Then
			If Utils.IsVideoContentType(v.contentType) Then
				validVideo = True
			ElseIf v.contentType.ToLower().Contains("application/octet-stream") OrElse v.contentType.ToLower().Contains("text/plain") OrElse v.contentType.ToLower().Contains("text/html") Then
				If Utils.IsPathToVideoFile(args.Request.Url) Then
					validVideo = True
				End If
			End If

			If Not validVideo Then
				Dim sc As SpecialCase = Nothing

				' Table keys are lowercased in New, so only a lowercase host finds its entry.
				If m_SpecialCases.TryGetValue(args.Request.Url.Host, sc) Then
					Dim sct As SpecialCase.ContentType = GetContentType(sc, v.contentType)
					If sct.IsValid Then
						' This is a special sash...

						' Should we strip request query if the request is allowed to have a query (and thus requires stripping query off...)
						Dim reqAddr As Uri = args.Request.Url

						If sct.RequestIsAllowedToHaveQuery Then
							Try
								Dim ub As New UriBuilder(reqAddr)

								ub.Query = ""

								reqAddr = ub.Uri
							Catch ex2 As Exception
							End Try
						End If

						If Utils.IsPathToVideoFile(reqAddr) Then
							validVideo = True
						End If

					End If
				End If
			End If
		End If

		If validVideo Then
			' Find out Content-Length of the response.
			Dim contentLength As String = Nothing : args.Response.HeaderFields.TryGetValue("Content-Length", contentLength)
			Dim req As VDC.Proxy.HttpRequest

			If Not contentLength Is Nothing Then
				Dim length As Integer = 0

				' Values above Integer.MaxValue fail TryParse and leave info.length unset; only
				' this one header spelling is read.
				If Integer.TryParse(contentLength, length) Then
					v.info.length = length
				End If
			End If

			v.directRequest.headerFields = New Dictionary(Of String, String)

			' Reuse the headers from the original request that are relevant.
			For Each k As String In args.Request.HeaderFields.Keys
				' Drops any header starting with "proxy-" in any case, such as Proxy-Connection,
				' since it concerns the hop to this proxy. Keys shorter than six characters, like
				' "Host", are kept before Substring could throw.
				If k.Length < 6 OrElse StrComp(k.Substring(0, 6), "proxy-", CompareMethod.Text) <> 0 Then
					v.directRequest.headerFields.Add(k, args.Request.HeaderFields(k))
				End If
			Next

			' Remember that we ((i.e. proxy server)) have issued a video request that Firefox (or whichever process
			' on this or other machine) doesn't know anything about.
			req = args.Redirect
			' Without a redirect from the listener, the history is searched for a 301 whose
			' Location is this URL; the match is removed so it links only one video.
			If req Is Nothing Then
				req = FindRedirectAndRemove(args.Request)
			End If
			' Remeber by defining the redirect request
			If Not req Is Nothing Then
				v.redirectRequest.url = req.Url
				v.redirectRequest.headerFields = New Dictionary(Of String, String)

				For Each k As String In req.HeaderFields.Keys
					If k.Length < 6 OrElse StrComp(k.Substring(0, 6), "proxy-", CompareMethod.Text) <> 0 Then
						v.redirectRequest.headerFields.Add(k, req.HeaderFields(k))
					End If
				Next
			End If

			DetectedNewVideo(v)
		End If
	End Sub

	''' <summary>
	''' Raised for every log event from the listener, passing its args on unchanged.
	''' </summary>
	Public Event HttpProxyLogEvent As HttpProxyLogEventDelegate

	''' <summary>
	''' Written and searched from listener event handlers, always under SyncLock on the list itself.
	''' Entries leave only when FindRedirectAndRemove matches them.
	''' </summary>
	Private m_RedirectHistory As New List(Of HttpCommunicationEventArgs)

	Private Overloads Sub OnHttpCommunicationLogEvent(ByVal sender As Object, ByVal args As VDC.Proxy.HttpListener.HttpCommunicationEventArgs)
		RaiseEvent HttpProxyLogEvent(Me, args)
	End Sub

	''' <summary>
	''' Per-host exception: content types that still count as video when the URL path, optionally
	''' without its query, names a video file.
	''' </summary>
	Protected Structure SpecialCase
		Public Structure ContentType
			Public ID As String
			Public RequestIsAllowedToHaveQuery As Boolean

			Public Sub New(ByVal _id As String, ByVal _requestIsAllowedToHaveQuery As Boolean)
				ID = _id
				RequestIsAllowedToHaveQuery = _requestIsAllowedToHaveQuery
			End Sub

			''' <summary>
			''' A default ContentType has ID Nothing and is invalid; GetContentType returns one when
			''' no entry matches.
			''' </summary>
			Public ReadOnly Property IsValid() As Boolean
				Get
					Return Not String.IsNullOrEmpty(ID)
				End Get
			End Property
		End Structure

		Public Host As String
		Public ContentTypes As Dictionary(Of String, ContentType)

		Public Sub New(ByVal _host As String, ByVal _contentTypes As ContentType())
			Host = _host

			ContentTypes = New Dictionary(Of String, ContentType)
			For Each ct As ContentType In _contentTypes
				' IDs are keyed lowercased, so two IDs differing only in case make Add throw.
				ContentTypes.Add(ct.ID.ToLower(), ct)
			Next
		End Sub

	End Structure

	''' <summary>
	''' A field initializer, which runs before the constructor body, so New can copy it into the
	''' lookup dictionary.
	''' </summary>
	Private ReadOnly SpecialCases() As SpecialCase = { _
		New SpecialCase("ustream.vo.llnwd.net", New SpecialCase.ContentType() {New SpecialCase.ContentType("text/plain", True)}), _
		New SpecialCase("wpc.281e.edgecastcdn.net", New SpecialCase.ContentType() {New SpecialCase.ContentType("text/plain", True)}) _
	}

	Protected m_SpecialCases As New Dictionary(Of String, SpecialCase)

	Public Sub New()
		For Each sc As SpecialCase In SpecialCases
			' A duplicate host, after lowercasing, makes Add throw and fails construction.
			m_SpecialCases.Add(sc.Host.ToLower(), sc)
		Next
	End Sub

	''' <summary>
	''' Tries an exact lowercased match first, then the first entry whose ID occurs inside the
	''' value. For example, "text/plain; charset=utf-8" misses the exact lookup, then contains
	''' "text/plain" and returns that entry. contentType must not be Nothing; the caller checks this
	''' first.
	''' </summary>
	Protected Function GetContentType(ByVal sc As SpecialCase, ByVal contentType As String) As SpecialCase.ContentType
		Dim res As New SpecialCase.ContentType

		contentType = contentType.ToLower()

		If Not sc.ContentTypes.TryGetValue(contentType, res) Then
			For Each kvP As KeyValuePair(Of String, SpecialCase.ContentType) In sc.ContentTypes
				If contentType.Contains(kvP.Value.ID) Then
					res = kvP.Value
					Exit For
				End If
			Next
		End If

		Return res
	End Function

	''' <summary>
	''' Scans newest first, so when several 301s point to the same Location the latest one wins. A
	''' relative Location fails New Uri and is skipped. The compare covers scheme, host, port, path
	''' and query, ignoring case.
	''' </summary>
	Protected Function FindRedirectAndRemove(ByVal req As VDC.Proxy.HttpRequest) As VDC.Proxy.HttpRequest
		Dim res As VDC.Proxy.HttpRequest = Nothing

		SyncLock m_RedirectHistory
			If m_RedirectHistory.Count > 0 Then
				' Iterate from the end (the most recent one) to the beginning (the oldest one).
				For i As Integer = m_RedirectHistory.Count - 1 To 0 Step -1
					If m_RedirectHistory(i).Response.StatusCode = 301 Then
						Dim location As String = Nothing

						If m_RedirectHistory(i).Response.HeaderFields.TryGetValue("Location", location) Then
							Dim locationUri As Uri = Nothing

							Try
								locationUri = New Uri(location)
							Catch ex As Exception
							End Try

							If Not locationUri Is Nothing AndAlso Uri.Compare(locationUri, req.Url, UriComponents.HttpRequestUrl, _
								UriFormat.UriEscaped, StringComparison.CurrentCultureIgnoreCase) = 0 Then
								res = m_RedirectHistory(i).Request
								m_RedirectHistory.RemoveAt(i)

								Exit For
							End If
						End If
					End If
				Next
			End If
		End SyncLock

		Return res
	End Function

	''' <summary>
	''' Stores only 301 responses whose Location parses as an absolute Uri; locationUri exists only
	''' for that check, and a parse failure drops the response silently.
	''' </summary>
	Protected Sub AddRedirect(ByVal args As VDC.Proxy.HttpListener.HttpCommunicationEventArgs)
		If args.Response.StatusCode = 301 Then
			Dim location As String = Nothing
			If args.Response.HeaderFields.TryGetValue("Location", location) Then
				Try
					Dim locationUri As New Uri(location)

					SyncLock m_RedirectHistory
						m_RedirectHistory.Add(args)
					End SyncLock
				Catch ex As Exception
				End Try
			End If
		End If
	End Sub

	''' <summary>
	''' Nothing whenever the proxy is stopped; Start and Break test it to decide whether to act.
	''' </summary>
	Private m_HttpListener As Proxy.HttpListener = Nothing

	Public Delegate Sub HttpProxyLogEventDelegate(ByVal sender As Object, ByVal args As VDC.Proxy.HttpListener.HttpCommunicationEventArgs)

End Class

''' <summary>
''' Snapshot of the system proxy as access type, server string and bypass list, read by GetCurrent
''' and written by SetCurrent.
''' </summary>
Public Class ProxySettings

	''' <summary>
	''' Option ids and flag values share one enum, so PROXY_TYPE_PROXY and
	''' INTERNET_PER_CONN_PROXY_SERVER both equal 2; meaning depends on where a value is used.
	''' </summary>
	Enum InetOptions As Integer
		INTERNET_PER_CONN_FLAGS = 1
		INTERNET_PER_CONN_PROXY_SERVER = 2
		INTERNET_PER_CONN_PROXY_BYPASS = 3
		INTERNET_PER_CONN_AUTOCONFIG_URL = 4
		INTERNET_PER_CONN_AUTODISCOVERY_FLAGS = 5
		INTERNET_OPTION_REFRESH = 37
		INTERNET_OPTION_PER_CONNECTION_OPTION = 75
		INTERNET_OPTION_SETTINGS_CHANGED = 39
		PROXY_TYPE_PROXY = 2
		PROXY_TYPE_DIRECT = 1
		INTERNET_OPTION_PROXY = 38
	End Enum


	Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
	Const INTERNET_OPTION_PROXY As Integer = 38
	Const INTERNET_OPEN_TYPE_DIRECT As Integer = 1

	Private Declare Function InternetSetOption Lib "wininet.dll" Alias "InternetSetOption" (ByVal hInternet As IntPtr, ByVal dwOption As Integer, ByVal lpOptionList As IntPtr, ByVal dwBufferLength As Integer) As Boolean
	Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpen" (ByVal lpszAgent As String, ByVal dwAccessType As UInteger, ByVal lpszProxyName As String, ByVal lpszProxyBypass As String, ByVal dwFlags As UInteger) As IntPtr
	Private Declare Function InternetCloseHandle Lib "wininet.dll" Alias "InternetCloseHandle" (ByVal hInternet As IntPtr) As Boolean
	Private Declare Function GetLastError Lib "kernel32.dll" Alias "GetLastError" () As Integer
	Private Declare Auto Function InternetQueryOption Lib "wininet.dll" Alias "InternetQueryOption" ( _
		ByVal hInternet As IntPtr, _
		ByVal dwOption As Integer, _
		ByVal lpBuffer As IntPtr, _
		ByRef dwBufferLength As Integer) As Boolean

	''' <summary>
	''' A 4-byte option code followed by a value union at offset 4. Native code lays the union out
	''' at the pointer size, 4 or 8, so GetBytes writes it there.
	''' </summary>
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit, Size:=12)> _
	Public Structure INTERNET_PER_CONN_OPTION
		<System.Runtime.InteropServices.FieldOffset(0)> _
		Public dwOption As Integer
		<System.Runtime.InteropServices.FieldOffset(4)> _
		Public dwValue As Integer
		<System.Runtime.InteropServices.FieldOffset(4)> _
		Public pszValue As IntPtr
		<System.Runtime.InteropServices.FieldOffset(4)> _
		Public ftValue As IntPtr

		''' <summary>
		''' Flags are written as a 32-bit number, string pointers whole as 64 bits, after the option
		''' code padded to the pointer size; the 8-byte union makes the record IntPtr.Size + 8 bytes.
		''' </summary>
		Public Function GetBytes() As Byte()
			' The buffer is IntPtr.Size + 8 bytes: 12 in a 32-bit process and 16 in a 64-bit one.
			' On 64-bit the code sits at 0–3, bytes 4–7 stay zero and the value starts at 8.
			Dim buf(IntPtr.Size + 7) As Byte

			BitConverter.GetBytes(dwOption).CopyTo(buf, 0)
			Select Case dwOption
				Case ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_BYPASS
					' Options not listed here leave the value bytes zero.
					BitConverter.GetBytes(pszValue.ToInt64).CopyTo(buf, IntPtr.Size)
				Case ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_SERVER
					BitConverter.GetBytes(pszValue.ToInt64).CopyTo(buf, IntPtr.Size)
				Case ProxySettings.InetOptions.INTERNET_PER_CONN_FLAGS
					BitConverter.GetBytes(dwValue).CopyTo(buf, IntPtr.Size)
			End Select

			Return buf
		End Function

		''' <summary>
		''' Reads back the layout GetBytes writes; for other option codes the value fields keep
		''' their previous contents.
		''' </summary>
		Public Sub SetBytes(ByVal ptr As IntPtr)
			dwOption = System.Runtime.InteropServices.Marshal.ReadInt32(ptr)
			Select Case dwOption
				Case ProxySettings.InetOptions.INTERNET_PER_CONN_FLAGS
					dwValue = System.Runtime.InteropServices.Marshal.ReadInt32(ptr, IntPtr.Size)
				Case ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_BYPASS, ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_SERVER
					pszValue = System.Runtime.InteropServices.Marshal.ReadIntPtr(ptr, IntPtr.Size)
			End Select
		End Sub
	End Structure

	''' <summary>
	''' Mirrors the native list: its own size, connection name, option count, error slot and a
	''' pointer to the option records.
	''' </summary>
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Class INTERNET_PER_CONN_OPTION_LIST
		Public dwSize As Integer
		Public pszConnection As String
		Public dwOptionCount As Integer
		Public dwOptionError As Integer
		Public pOptions As IntPtr
	End Class

	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
	Public Class INTERNET_PROXY_INFO
		Public dwAccessType As Integer
		Public lpszProxy As IntPtr
		Public lpszProxyBypass As IntPtr
	End Class

	Public dwAccessType As Integer
	Public proxyServer As String
	Public proxyBypass As String

	''' <summary>
	''' Private, so instances come only from GetCurrent.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Two-call pattern: the first call with a null buffer only reports the needed size in len. If
	''' len stays 0, the result keeps its defaults of 0 and Nothing. The strings are copied into
	''' managed strings before the buffer is freed.
	''' </summary>
	Public Shared Function GetCurrent() As ProxySettings
		Dim res As New ProxySettings
		Dim len As Integer = 0

		Dim bSuccess As Boolean = InternetQueryOption(IntPtr.Zero, INTERNET_OPTION_PROXY, IntPtr.Zero, len)

		If len > 0 Then
			Dim lpBuffer As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(len)

			bSuccess = InternetQueryOption(IntPtr.Zero, INTERNET_OPTION_PROXY, lpBuffer, len)

			Dim proxyInfo As New INTERNET_PROXY_INFO
			System.Runtime.InteropServices.Marshal.PtrToStructure(lpBuffer, proxyInfo)

			res.dwAccessType = proxyInfo.dwAccessType
			res.proxyServer = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(proxyInfo.lpszProxy)
			res.proxyBypass = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(proxyInfo.lpszProxyBypass)

			System.Runtime.InteropServices.Marshal.FreeHGlobal(lpBuffer)
		End If

		Return res
	End Function

	''' <summary>
	''' Packs three option records into one native block, points a list structure at it, applies it,
	''' then frees every native allocation.
	''' </summary>
	Public Sub SetCurrent()
		' The handle itself is opened with INTERNET_OPEN_TYPE_DIRECT, which ignores the proxy name
		' and bypass list; they are "" because Mono can't pass Nothing for them.
		Dim hInternet As IntPtr = InternetOpen(Diagnostics.Process.GetCurrentProcess().MainModule.FileName, INTERNET_OPEN_TYPE_DIRECT, "", "", 0)

		Dim p As IntPtr
		Dim OptionList As New INTERNET_PER_CONN_OPTION_LIST
		Dim nSize As Int32 = System.Runtime.InteropServices.Marshal.SizeOf(OptionList)
		Dim Options(3) As INTERNET_PER_CONN_OPTION
		' Measured on a blank record, so it follows the process bitness: 12 or 16 bytes.
		Dim tsize As Int32 = Options(0).GetBytes.Length

		Options(0).dwOption = ProxySettings.InetOptions.INTERNET_PER_CONN_FLAGS
		Options(0).dwValue = dwAccessType

		Options(1).dwOption = ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_SERVER
		Options(1).pszValue = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(proxyServer)

		Options(2).dwOption = ProxySettings.InetOptions.INTERNET_PER_CONN_PROXY_BYPASS
		Options(2).pszValue = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(proxyBypass)

		' A VB upper bound gives 3 * tsize + 1 bytes; only the first 3 * tsize are copied out, 48
		' of 49 on 64-bit.
		Dim b(3 * tsize) As Byte

		Options(0).GetBytes.CopyTo(b, 0)
		Options(1).GetBytes.CopyTo(b, tsize)
		Options(2).GetBytes.CopyTo(b, 2 * tsize)

		Dim ptr As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(3 * tsize)

		System.Runtime.InteropServices.Marshal.Copy(b, 0, ptr, 3 * tsize)

		OptionList.dwSize = nSize
		OptionList.pszConnection = "" & vbNullChar
		OptionList.dwOptionCount = 3
		OptionList.pOptions = ptr

		' Sized by Marshal.SizeOf so it matches nSize, which is passed as the buffer length below.
		p = System.Runtime.InteropServices.Marshal.AllocHGlobal(nSize)
		' The block is new, so there is no old structure in it to free first.
		System.Runtime.InteropServices.Marshal.StructureToPtr(OptionList, p, False)

		' A null handle sets the system's settings; a session handle would change only that session.
		InternetSetOption(IntPtr.Zero, ProxySettings.InetOptions.INTERNET_OPTION_PER_CONNECTION_OPTION, p, nSize)

		' Freed only after InternetSetOption returns, since the call reads the list, the option
		' block and both strings.
		System.Runtime.InteropServices.Marshal.FreeHGlobal(p)
		System.Runtime.InteropServices.Marshal.FreeHGlobal(Options(1).pszValue)
		System.Runtime.InteropServices.Marshal.FreeHGlobal(Options(2).pszValue)
		System.Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)
		' Closes the session opened at the start; the settings call above was given a null handle,
		' not this one.
		InternetCloseHandle(hInternet)
	End Sub

End Class
