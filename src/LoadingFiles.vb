''' <summary>
''' Form whose Load handler has an empty body, so loading adds nothing.
''' </summary>
Public Class LoadingFiles

    Private Sub LoadingFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
