''' <summary>
''' The Help window that the menu bar's Help button opens: how the program is used.
''' </summary>
Public Class Help
    Inherits Form

    Friend WithEvents TextBoxHelp As New TextBox
    Friend WithEvents ButtonClose As New Button

    Public Sub New()
        Text = "Help"
        ClientSize = New Size(480, 300)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        TextBoxHelp.Multiline = True
        TextBoxHelp.ReadOnly = True
        TextBoxHelp.ScrollBars = ScrollBars.Vertical
        ' The box spans x 12 to 468 of the 480-wide client area, so there is a 12-pixel margin on
        ' each side; change the width and ClientSize together.
        TextBoxHelp.SetBounds(12, 12, 456, 240)
        TextBoxHelp.Text = "Browse: type an address in the address box and press Go or Enter. Back and Forward move through the pages you visited." & vbCrLf & vbCrLf &
            "Download Now: when a page plays a video, it appears under Download Now with its name and size. Click it and choose a folder; the video joins Current Downloads and is downloaded in turn." & vbCrLf & vbCrLf &
            "Conversions: with Downloads, Convert Downloaded Videos on, each downloaded video is converted to the format chosen under Conversions and saved in the converted videos folder. The iTunes menu can copy the results to your iTunes folder." & vbCrLf & vbCrLf &
            "My Videos: the Downloads tab lists your downloaded videos, which you can play or convert; the Conversions tab lists the converted ones."
        ButtonClose.Text = "Close"
        ' With DialogResult set, a click closes the window when it is shown with ShowDialog, and
        ' no Click handler is needed.
        ButtonClose.DialogResult = DialogResult.OK
        ' 393 + 75 = 468 and 263 + 25 = 288, so the button lines up with the box's right edge and
        ' sits 12 pixels above the bottom of the 300-high area.
        ButtonClose.SetBounds(393, 263, 75, 25)
        Controls.Add(TextBoxHelp)
        Controls.Add(ButtonClose)
        ' The text box does not accept returns, so pressing Enter closes the window even while the
        ' text box has focus.
        AcceptButton = ButtonClose
    End Sub
End Class
