''' <summary>
''' Form1 creates this window and keeps it; nothing shows or uses it, so it is a plain form.
''' </summary>
Public Class VideoDownloaderForm
    Inherits Form
End Class
