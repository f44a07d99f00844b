Imports VDC
Imports DevComponents.DotNetBar.Rendering

Public Class OptionsTests
    ''' <summary>Clicks through the menu bar as the mouse does, e.g. Application, Colorscheme, Blue.</summary>
    Private Shared Sub ClickMenu(ByVal form As Form1, ByVal ParamArray path As String())
        ' Bar7 must hold exactly one MenuStrip, or Single throws. Each caption must also match
        ' exactly one item's Text at its level, literal quote characters included.
        Dim items As ToolStripItemCollection = form.Bar7.Controls.OfType(Of MenuStrip)().Single().Items
        Dim item As ToolStripItem = Nothing
        For Each caption As String In path
            item = items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = caption)
            ' Only a ToolStripMenuItem opens a new level. If a caption names any other kind of
            ' item partway along the path, the next caption is looked up in the same collection.
            If TypeOf item Is ToolStripMenuItem Then items = CType(item, ToolStripMenuItem).DropDownItems
        Next
        ' Only the last item on the path is clicked, as a mouse would after opening each parent.
        ' An empty path leaves item as Nothing and fails here.
        item.PerformClick()
    End Sub

    <Fact>
    Public Sub EachOptionIsSavedAndKeptForTheNextStart()
        Dim settings = VDC.My.MySettings.Default
        MainWindow.Use(Sub(form)
            ' The box is cleared first so that the click is expected to end at Yes whatever was
            ' saved before. The iTunes entry below shows that each click toggles the stored
            ' Yes/No.
            form.CheckBoxItem2.Checked = False
            ClickMenu(form, "Downloads", "Convert Downloaded Videos")
            Assert.Equal("Yes", settings.AutoConversion)
            form.CheckBoxItem1.Checked = False
            ClickMenu(form, "iTunes", "Update iTunes Music Library Automatically")
            Assert.Equal("Yes", settings.iTunesUpdate)
            ClickMenu(form, "iTunes", "Update iTunes Music Library Automatically")
            Assert.Equal("No", settings.iTunesUpdate)

            ClickMenu(form, "Application", "Colorscheme", "Blue")
            Assert.Equal("Blue", settings.Color)
            Assert.Equal(eOffice2007ColorScheme.Blue, form.RibbonControl1.Office2007ColorTable)
            ClickMenu(form, "Application", "Colorscheme", "Silver")
            Assert.Equal("Silver", settings.Color)
            Assert.Equal(eOffice2007ColorScheme.Silver, form.RibbonControl1.Office2007ColorTable)
            Assert.False(form.CheckBoxItem6.Checked)

            ClickMenu(form, "Conversions", "Conversion Format", "FLV")
            ' The format is stored as a digit string, not a caption. FLV becomes "4", which the
            ' second start below reads back as combo index 4.
            Assert.Equal("4", settings.DefaultFormat)

            ' Each Change or Locate entry asks for a folder, saves it and shows it.
            Dim asked As New List(Of String)
            ' Seeding a known value lets the NotEqual check prove that the folder from the dialog
            ' was written.
            settings.VideoFolder = "before"
            ' The next dialog is answered with OK, and its title is recorded for the check at the
            ' end of this block.
            Gui.AnswerNextDialog("OK", Sub(dialog) asked.Add(dialog.Text))
            form.ComboBoxItem3.SelectedIndex = 0
            ' Picking entry 0 runs the prompt. Afterwards the form is expected to have moved the
            ' selection to entry 1 and to show the chosen folder in ComboItem17.
            Assert.Equal(1, form.ComboBoxItem3.SelectedIndex)
            Assert.NotEqual("before", settings.VideoFolder)
            Assert.Equal(settings.VideoFolder, form.ComboItem17.Text)
            settings.ConversionFolder = "before"
            Gui.AnswerNextDialog("OK", Sub(dialog) asked.Add(dialog.Text))
            form.ComboBoxItem2.SelectedIndex = 0
            Assert.NotEqual("before", settings.ConversionFolder)
            Assert.Equal(settings.ConversionFolder, form.ComboItem15.Text)
            settings.iTunesFolder = "before"
            Gui.AnswerNextDialog("OK", Sub(dialog) asked.Add(dialog.Text))
            ClickMenu(form, "iTunes", "iTunes ""Automatically Add to iTunes"" folder", "Locate")
            Assert.Equal(1, form.ComboBoxItem5.SelectedIndex)
            Assert.NotEqual("before", settings.iTunesFolder)
            Assert.Equal(settings.iTunesFolder, form.ComboItem22.Text)
            ' Exactly three dialogs were raised, one per entry, and each was a folder browser.
            Assert.Equal({"Browse For Folder", "Browse For Folder", "Browse For Folder"}, asked)
        End Sub)
        ' Folders chosen earlier are kept at the next start while they exist.
        Dim chosen As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "vdc-chosen-" & Guid.NewGuid().ToString("N"))).FullName
        settings.VideoFolder = chosen
        settings.ConversionFolder = chosen
        settings.Save()
        ' Values are captured after Save and compared after Reload, so the check covers the stored
        ' copy rather than only the in-memory one.
        Dim saved = {settings.AutoConversion, settings.Color, settings.DefaultFormat, settings.ConversionFolder, settings.iTunesUpdate}
        settings.Reload()
        Assert.Equal(saved, {settings.AutoConversion, settings.Color, settings.DefaultFormat, settings.ConversionFolder, settings.iTunesUpdate})
        MainWindow.Use(Sub(form)
            ' This second window is a fresh start that has to read the saved options back into its
            ' controls.
            Assert.True(form.CheckBoxItem8.Checked)
            Assert.Equal(4, form.ComboBoxItem1.SelectedIndex)
            Assert.Equal(chosen, form.ComboItem17.Text)
            Assert.Equal(chosen, form.ComboItem15.Text)
        End Sub)
        ' The next start makes the default folders again.
        settings.VideoFolder = ""
        settings.ConversionFolder = ""
        settings.Save()
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpWindowAndExitQuits()
        MainWindow.Use(Sub(form)
            Dim title As String = Nothing
            ' Help is expected to raise a dialog, which is answered with Close while its title is
            ' kept.
            Gui.AnswerNextDialog("Close", Sub(dialog) title = dialog.Text)
            ClickMenu(form, "Help")
            Assert.Equal("Help", title)
            ClickMenu(form, "Application", "Exit")
            ' Waits until the window is hidden, so that the port check below runs after shutdown.
            Gui.WaitFor(Function() Not form.Visible)
        End Sub)
        Assert.Throws(Of Net.Sockets.SocketException)(Function() New Net.Sockets.TcpClient("127.0.0.1", 10101))
    End Sub
End Class
