Imports System.Runtime.InteropServices

''' <summary>
''' A WebBrowser that also raises StartNewWindow when the page opens a new window and
''' DownloadComplete when a page download completes. Both come from the browser engine's
''' DWebBrowserEvents2, which CreateSink connects to; where there is no engine, the sink is never
''' created and the control stays blank.
''' </summary>
Public Class ExtendedWebBrowser
    Inherits WebBrowser

    Private m_Cookie As AxHost.ConnectionPointCookie
    Private m_Events As WebBrowserEvents

    Public Event StartNewWindow As EventHandler(Of BrowserExtendedNavigatingEventArgs)
    Public Event DownloadComplete As EventHandler

    Protected Overrides Sub CreateSink()
        MyBase.CreateSink()
        m_Events = New WebBrowserEvents(Me)
        m_Cookie = New AxHost.ConnectionPointCookie(ActiveXInstance, m_Events, GetType(DWebBrowserEvents2))
    End Sub

    Protected Overrides Sub DetachSink()
        If m_Cookie IsNot Nothing Then
            m_Cookie.Disconnect()
            m_Cookie = Nothing
        End If
        MyBase.DetachSink()
    End Sub

    Protected Sub OnStartNewWindow(ByVal e As BrowserExtendedNavigatingEventArgs)
        RaiseEvent StartNewWindow(Me, e)
    End Sub

    Protected Sub OnDownloadComplete()
        RaiseEvent DownloadComplete(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Receives the engine's events and hands them to the browser.</summary>
    <ClassInterface(ClassInterfaceType.None)>
    Private Class WebBrowserEvents
        Inherits StandardOleMarshalObject
        Implements DWebBrowserEvents2

        Private ReadOnly m_Browser As ExtendedWebBrowser

        Public Sub New(ByVal browser As ExtendedWebBrowser)
            m_Browser = browser
        End Sub

        Public Sub NewWindow3(ByRef ppDisp As Object, ByRef cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String) Implements DWebBrowserEvents2.NewWindow3
            Dim args As New BrowserExtendedNavigatingEventArgs(New Uri(bstrUrl))
            m_Browser.OnStartNewWindow(args)
            cancel = args.Cancel
        End Sub

        Public Sub DownloadComplete() Implements DWebBrowserEvents2.DownloadComplete
            m_Browser.OnDownloadComplete()
        End Sub
    End Class
End Class

''' <summary>The browser engine's event interface; only the events that are used.</summary>
<ComImport(), Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)>
Public Interface DWebBrowserEvents2
    <DispId(273)>
    Sub NewWindow3(<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.IDispatch)> ByRef ppDisp As Object, <InAttribute(), OutAttribute()> ByRef cancel As Boolean, <InAttribute()> ByVal dwFlags As UInteger, <InAttribute(), MarshalAs(UnmanagedType.BStr)> ByVal bstrUrlContext As String, <InAttribute(), MarshalAs(UnmanagedType.BStr)> ByVal bstrUrl As String)
    <DispId(104)>
    Sub DownloadComplete()
End Interface

''' <summary>The address that a page wants to open in a new window.</summary>
Public Class BrowserExtendedNavigatingEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    Public Sub New(ByVal url As Uri)
        Me.Url = url
    End Sub

    Public ReadOnly Property Url As Uri
End Class
