''' <summary>
''' Creates the given directory when it is missing and names a text file after the current local
''' time as year-month-day hours;minutes;seconds.txt. AddLog has an empty body, so no message is
''' written.
''' </summary>
Public Class LogToFile
    Private FileName As String
    Private Path As String

    Public Sub New(ByVal directory As String)
        If My.Computer.FileSystem.DirectoryExists(directory) = True Then
        Else
            My.Computer.FileSystem.CreateDirectory(directory)
        End If
        Path = directory
        Dim NowTime As DateTime = DateTime.Now
        FileName = NowTime.Year.ToString + "-" + NowTime.Month.ToString + "-" + NowTime.Day.ToString + " "
        ' Numbers are not zero padded, so 9 minutes appears as "9", not "09".
        FileName = FileName + NowTime.TimeOfDay.Hours.ToString + ";" + NowTime.TimeOfDay.Minutes.ToString + ";" + NowTime.TimeOfDay.Seconds.ToString + ".txt"
    End Sub

    Public Sub AddLog(ByVal msg As String)

    End Sub
End Class
