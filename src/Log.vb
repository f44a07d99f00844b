''' <summary>
''' Form that keeps one log entry per request GUID, mirrored row for row in ListView1 under the URL,
''' Status and Method columns. AddLogLine passes each communication event to AddItemToList. That
''' method replaces the entry with the same request GUID or appends a new one, then has
''' ListViewUpdateItem draw the row. A row is red when there is an exception and yellow when the
''' request or response is missing or invalid. Selecting a row shows the rebuilt request and
''' response, or their raw bytes, and the exception text.
''' </summary>
Public Class Log

    Public ReadOnly ExceptionLogEntryColor As Color = Color.Red
    Public ReadOnly IncompleteLogEntryColor As Color = Color.Yellow

    ''' <summary>
    ''' Kept in the same order as ListView1's rows; an index into one is used as an index into the
    ''' other by both updates and selection.
    ''' </summary>
    Private list As New List(Of HTTPLogEntry)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ListView1.Columns.Add("URL", 300)
        ListView1.Columns.Add("Status", 80)
        ListView1.Columns.Add("Method", 100)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hides the form instead of closing it, so the entries stay and the form can be shown
        ' again.
        Me.Visible = False
    End Sub

    Public Sub AddLogLine(ByVal item As Proxy.HttpListener.HttpCommunicationEventArgs)
        AddItemToList(item)
    End Sub

    ''' <summary>
    ''' An event with neither a request nor an exception is dropped. An event whose request GUID is
    ''' already listed replaces that entry in place; otherwise a new entry is appended.
    ''' </summary>
    Private Sub AddItemToList(ByVal item As Proxy.HttpListener.HttpCommunicationEventArgs)
        Dim addNewItem As Boolean = False

        If Not item.Request Is Nothing Then
            addNewItem = True
            'Search existing entry and update it.
            Dim i As Integer
            For i = 0 To Me.list.Count - 1
                Dim logEntry As HTTPLogEntry = Me.list(i)
                If Not logEntry.request Is Nothing AndAlso logEntry.request.GUID = item.Request.GUID Then
                    'Require update
                    Dim xcpt As Exception = item.Exception
                    ' Keeps an earlier exception when the new event has none, so a row that turned
                    ' red stays red.
                    If xcpt Is Nothing Then
                        xcpt = logEntry.exception
                    End If
                    ' Entries are structures, so the element is replaced whole. The constructor
                    ' stores Clone results, not the event's own objects.
                    Me.list(i) = New HTTPLogEntry(xcpt, item.Request, item.Response)
                    Me.ListViewUpdateItem(Me.list(i), i)
                    addNewItem = False
                    Exit For
                End If
            Next i
        ElseIf Not item.Exception Is Nothing Then
            'Add only exception
            addNewItem = True
        End If

        'If the entry wasn't updated, add it as new one.
        If addNewItem Then
            Me.list.Add(New HTTPLogEntry(item.Exception, item.Request, item.Response))
            ' Passing -1 tells ListViewUpdateItem to append a row; the new entry is last in the
            ' list, so it lines up with the appended row.
            Me.ListViewUpdateItem(Me.list(Me.list.Count - 1), -1)
        End If
    End Sub

    ''' <summary>
    ''' An index of -1 appends a row; an index inside ListView1's items rewrites that row; any other
    ''' index does nothing. The rewrite branch reads item.request without a null check, which holds
    ''' because updates come only for entries found by request GUID.
    ''' </summary>
    Private Sub ListViewUpdateItem(ByVal item As HTTPLogEntry, ByVal index As Integer)
        Dim address As String = ""
        Dim itemBackColor As Color = Color.Empty
        If index = -1 Then
            'Entry should be added
            If Not item.request Is Nothing Then
                If Not item.exception Is Nothing Then
                    itemBackColor = Me.ExceptionLogEntryColor
                    address = item.exception.Message
                Else
                    If item.request.IsValid Then
                        address = item.request.Url.ToString
                    End If

                    ' For example, a valid request with no response yet is colored yellow and
                    ' shows the status "Unknown".
                    If Not item.request.IsValid OrElse item.response Is Nothing OrElse Not item.response.IsValid Then
                        'At least one of the HTTP part is invalid.
                        itemBackColor = Me.IncompleteLogEntryColor
                    End If
                End If
            ElseIf Not item.exception Is Nothing Then
                itemBackColor = Me.ExceptionLogEntryColor
                address = item.exception.Message
            End If

            Dim lvItem As New ListViewItem(address)
            lvItem.SubItems.Add(Me.GetStatus(item))
            lvItem.SubItems.Add(If(item.request Is Nothing OrElse item.request.MethodString Is Nothing, "", item.request.MethodString))

            ' An empty color means no exception and no invalid part, so the row keeps the list's
            ' default color.
            If Not itemBackColor.IsEmpty Then lvItem.BackColor = itemBackColor

            ' Items.Add returns the new item, and scrolling to its index keeps the newest row in
            ' view.
            Me.ListView1.EnsureVisible(Me.ListView1.Items.Add(lvItem).Index)
        ElseIf index >= 0 And index < Me.ListView1.Items.Count Then
            'Update existing entry
            If Not item.exception Is Nothing Then
                itemBackColor = Me.ExceptionLogEntryColor
                address = item.exception.Message
            Else
                If item.request.IsValid Then
                    address = item.request.Url.ToString
                End If

                If Not item.request.IsValid OrElse item.response Is Nothing OrElse Not item.response.IsValid Then
                    'At least one of the HTTP part is invalid.
                    itemBackColor = Me.IncompleteLogEntryColor
                Else
                    ' Setting the list's own back color explicitly lets a row that was yellow turn
                    ' plain once both parts are valid.
                    itemBackColor = Me.ListView1.BackColor
                End If
            End If

            Me.ListView1.Items(index).BackColor = itemBackColor
            Me.ListView1.Items(index).SubItems(1).Text = Me.GetStatus(item)

            ' The address stays "" for an invalid request, so the URL cell is blanked.
            Me.ListView1.Items(index).SubItems(0).Text = address
        End If
    End Sub

    ''' <summary>
    ''' Returns "Unknown" unless both parts exist; otherwise it joins the two validity flags, e.g. a
    ''' valid request with an invalid response gives "Valid/Invalid".
    ''' </summary>
    Private Function GetStatus(ByVal pair As HTTPLogEntry) As String
        Dim status As String = "Unknown"
        If Not pair.request Is Nothing And Not pair.response Is Nothing Then
            Dim requestStatus As String = "Invalid"
            If pair.request.IsValid Then
                requestStatus = "Valid"
            End If

            Dim responseStatus As String = "Invalid"
            If pair.response.IsValid Then
                responseStatus = "Valid"
            End If

            status = String.Concat(requestStatus, "/", responseStatus)
        End If

        Return status
    End Function

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If Me.ListView1.SelectedIndices.Count > 0 Then
            ' Only the first selected row is shown, and its row index is used directly as the list
            ' index.
            Dim index As Integer = Me.ListView1.SelectedIndices(0)
            Me.TextRequest.Clear()
            Me.TextResponse.Clear()

            Dim request As Proxy.HttpRequest = Me.list(index).request
            Dim response As Proxy.HttpResponse = Me.list(index).response
            Dim xcpt As Exception = Me.list(index).exception

            If Not request Is Nothing Then
                ' A valid request is rebuilt as its method line, header fields, a blank line and
                ' the body. Decoding with ASCII turns any byte above 127 into "?".
                If request.IsValid AndAlso Not request.MethodString Is Nothing AndAlso Not request.RequestedPath Is Nothing AndAlso Not request.HttpVersion Is Nothing Then
                    'Request is valid, rebuild request
                    Me.TextRequest.Text = Me.TextRequest.Text & request.MethodString & " " & request.RequestedPath.ToString & " " & request.HttpVersion & vbCrLf
                    Dim field As KeyValuePair(Of String, String)
                    For Each field In request.HeaderFields
                        Me.TextRequest.Text = Me.TextRequest.Text & field.Key & ": " & field.Value & vbCrLf
                    Next
                    Me.TextRequest.Text = Me.TextRequest.Text & vbCrLf
                    If Not request.MessageBody Is Nothing Then
                        Me.TextRequest.Text = Me.TextRequest.Text & System.Text.Encoding.ASCII.GetString(request.MessageBody)
                    End If
                ElseIf Not request.Buffer Is Nothing Then
                    'Something wrong, show raw data
                    Me.TextRequest.Text = System.Text.Encoding.ASCII.GetString(request.Buffer)
                End If
            End If

            If Not response Is Nothing Then
                If response.IsValid AndAlso Not response.HeaderFields Is Nothing AndAlso Not response.HttpVersion Is Nothing AndAlso Not response.StatusDescription Is Nothing Then
                    'Response is valid
                    Me.TextResponse.Text = Me.TextResponse.Text & "HTTP/" & response.HttpVersion & " " & response.StatusCode.ToString & " " & response.StatusDescription & vbCrLf
                    Dim field As KeyValuePair(Of String, String)
                    For Each field In response.HeaderFields
                        Me.TextResponse.Text = Me.TextResponse.Text & field.Key & ": " & field.Value & vbCrLf
                    Next
                ElseIf Not response.Buffer Is Nothing Then
                    'Something wrong, show raw data
                    Me.TextResponse.Text = System.Text.Encoding.ASCII.GetString(response.Buffer)
                End If
            End If

            If Not xcpt Is Nothing Then
                'Show exception
                Me.TextException.Text = xcpt.ToString
            Else
                'Clear exception textbox
                Me.TextException.Clear()
            End If
        End If
    End Sub

    Public Structure LogLine
        Public url As String
        Public httpStatus As String
        Public contentLength As Integer
        Public contentType As String
    End Structure

    ''' <summary>
    ''' Snapshot of one request's exchange; because it is a value type, list entries are replaced
    ''' rather than edited in place.
    ''' </summary>
    Public Structure HTTPLogEntry
        Public request As Proxy.HttpRequest
        Public response As Proxy.HttpResponse
        Public exception As Exception

        ''' <summary>
        ''' Request and response are stored through Clone, so later changes to the caller's objects
        ''' do not change this entry.
        ''' </summary>
        Public Sub New(ByVal xcpt As Exception, ByVal req As Proxy.HttpRequest, ByVal resp As Proxy.HttpResponse)

            Me.exception = xcpt
            Me.request = Nothing
            If Not req Is Nothing Then Me.request = DirectCast(req.Clone, Proxy.HttpRequest)
            Me.response = Nothing
            If Not resp Is Nothing Then Me.response = DirectCast(resp.Clone, Proxy.HttpResponse)
        End Sub
    End Structure

End Class
