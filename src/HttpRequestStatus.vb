' Holds the parsed state of an HTTP request's first line: the method and its text, the HTTP
' version, the requested URI and a validity flag. The string Parse overload cuts the header block
' off at the first blank line and reads the method token from the first line. It then passes the
' header lines to the overridable array Parse, splits what is left of the first line into URL and
' version, and builds the Uri. Derived classes add parsing by overriding the array Parse, and add
' cloning by overriding CreateInstance, which Clone calls before copying the base fields.
Namespace Proxy
Public Class HttpRequestStatus
    Implements ICloneable

    ''' <summary>
    ''' None means no method token was read; Unknown means a token was read but it is not POST, GET
    ''' or CONNECT. When validating, both make Parse fail.
    ''' </summary>
    Public Enum RequestMethod
        None
        Unknown
        GetMethod
        PostMethod
        ConnectMethod
    End Enum

#Region "Fields"
    Protected m_Method As RequestMethod = RequestMethod.None
    Protected m_MethodString As String = ""
    Protected m_HttpVersion As String = ""
    ''' <summary>
    ''' Set only at the end of the string Parse, so it reflects the last parse attempt.
    ''' </summary>
    Protected m_IsValid As Boolean = False
    Protected m_RequestedPath As Uri = Nothing
#End Region

#Region "Properties"
    Public ReadOnly Property RequestedPath() As Uri
        Get
            Return Me.m_RequestedPath
        End Get
    End Property

    Public ReadOnly Property Method() As RequestMethod
        Get
            Return Me.m_Method
        End Get
    End Property

    Public ReadOnly Property MethodString() As String
        Get
            Return Me.m_MethodString
        End Get
    End Property

    Public ReadOnly Property HttpVersion() As String
        Get
            Return Me.m_HttpVersion
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return Me.m_IsValid
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Parse never clears these fields itself, so a value from an earlier parse can survive a later
    ''' one unless Reset is called first.
    ''' </summary>
    Public Overridable Sub Reset()
        'Reset data
        Me.m_Method = RequestMethod.None
        Me.m_HttpVersion = ""
        Me.m_MethodString = ""
        Me.m_IsValid = False
        Me.m_RequestedPath = Nothing
    End Sub

    ''' <summary>
    ''' Uses Absolute or Relative when the text is well formed as that kind, and falls back to
    ''' RelativeOrAbsolute otherwise. Returns False when the Uri constructor throws.
    ''' </summary>
    Protected Overridable Function BuildUri(ByVal requestedPath As String) As Boolean
        Dim success As Boolean = True 'Assume that there is no error.
        Dim uriKind As UriKind = UriKind.RelativeOrAbsolute
        If Uri.IsWellFormedUriString(requestedPath, UriKind.Absolute) Then
            uriKind = UriKind.Absolute
        ElseIf Uri.IsWellFormedUriString(requestedPath, UriKind.Relative) Then
            uriKind = UriKind.Relative
        End If

        ' Cleared first so that a failed build leaves Nothing rather than the URI from a previous
        ' parse.
        Me.m_RequestedPath = Nothing
        Try
            Me.m_RequestedPath = New Uri(requestedPath, uriKind)
        Catch xcpt As Exception
            success = False
        End Try
        Return success
    End Function

    Protected Overridable Function Parse(ByVal lines() As String, Optional ByVal validate As Boolean = True) As Boolean
        'Nothing special. Derived classes may implement it.
        Return True
    End Function

    ''' <summary>
    ''' Returns False when the query has no CRLF CRLF, because the end of the header cannot be
    ''' found. Anything after the blank line, such as a body, is ignored here.
    ''' </summary>
    Protected Function Parse(ByVal query As String, Optional ByVal validate As Boolean = True) As Boolean
        'Parses HTTP header
        Dim endHTTPHeader As String = ControlChars.CrLf & ControlChars.CrLf
        Dim headerEndIndex As Integer = query.IndexOf(endHTTPHeader)
        Dim parseSucceed As Boolean = False
        If headerEndIndex >= 0 Then
            Dim headerData As String = query.Substring(0, headerEndIndex)
            ' Turning CRLF into LF before splitting on LF gives one entry per line with no
            ' trailing CR.
            headerData = headerData.Replace(ControlChars.CrLf, ControlChars.Lf)
            Dim headerLines() As String = headerData.Split(New Char() {ControlChars.Lf})

            If headerLines.Length > 0 Then
                Dim methodLinePartSeparatorIndex As Integer = headerLines(0).IndexOf(" ")
                If methodLinePartSeparatorIndex > 0 Then
                    ' ToUpper makes matching case-insensitive, so "get" is stored and matched as
                    ' "GET".
                    Me.m_MethodString = headerLines(0).Substring(0, methodLinePartSeparatorIndex).ToUpper
                    Me.m_Method = RequestMethod.Unknown
                    If Me.m_MethodString.Equals("POST") Then
                        'Post (usually) with body
                        Me.m_Method = RequestMethod.PostMethod
                    ElseIf Me.m_MethodString.Equals("GET") Then
                        'Get method
                        Me.m_Method = RequestMethod.GetMethod
                    ElseIf Me.m_MethodString.Equals("CONNECT") Then
                        'Tunneling method
                        Me.m_Method = RequestMethod.ConnectMethod
                    End If

                    'Remove the part (including the following space) from the line
                    headerLines(0) = headerLines(0).Substring(methodLinePartSeparatorIndex).Trim
                End If

                Dim supportedMethod As Boolean = False
                If Me.m_Method <> RequestMethod.None AndAlso Me.m_Method <> RequestMethod.Unknown Then
                    supportedMethod = True
                End If

                ' With validate False, the hook runs even when the method is missing or unknown.
                If Not validate OrElse supportedMethod Then
                    parseSucceed = Me.Parse(headerLines, validate)
                End If

                If parseSucceed Then
                    Dim httpVersionPartSeparatorIndex As Integer = headerLines(0).LastIndexOf(" ")
                    Dim urlString As String = ""
                    If httpVersionPartSeparatorIndex > 0 Then
                        Me.m_HttpVersion = headerLines(0).Substring(httpVersionPartSeparatorIndex).Trim
                        urlString = headerLines(0).Substring(0, httpVersionPartSeparatorIndex)
                    Else
                        urlString = headerLines(0)
                    End If

                    If Not Me.BuildUri(urlString) Then
                        ' An unbuildable URI fails the parse only when validating; otherwise the
                        ' parse succeeds with RequestedPath left as Nothing.
                        parseSucceed = Not validate
                    End If
                End If
            End If
        End If
        Me.m_IsValid = parseSucceed
        Return parseSucceed
    End Function

    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' CreateInstance lets a derived class return its own type, so the cast to this base type
        ' holds and the subclass can copy its extra fields after this.
        Dim c As HttpRequestStatus = DirectCast(Me.CreateInstance(), HttpRequestStatus)
        c.m_Method = Me.m_Method
        c.m_MethodString = CStr(Me.m_MethodString.Clone)
        c.m_HttpVersion = CStr(Me.m_HttpVersion.Clone)
        c.m_IsValid = Me.m_IsValid

        ' A Uri never changes, so the clone shares it; UriBuilder would throw for a relative
        ' path such as the "127.0.0.1:443" of a CONNECT.
        c.m_RequestedPath = Me.m_RequestedPath
        Return c
    End Function

    Protected Overridable Function CreateInstance() As Object
        Return New HttpRequestStatus
    End Function
End Class
End Namespace
