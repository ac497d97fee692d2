''' <summary>
''' One test for each thing the program does, through FormMain and its dialogs.
''' </summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Sub Start_RestoresTheSettingsAndTheClockTicks()
        ' The only session runs from a minute before the test's start to 150 seconds after it, so
        ' a session is already under way when the form loads.
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A")
        ' A saved left edge of -5000 is off every screen; the form is expected back at the origin
        ' while the saved width of 900 is kept.
        Settings.FormPosX = -5000
        Settings.FormWidth = 900
        Settings.OffsetTime = 3
        Dim form As FormMain = Start()
        ' The caption must end in two spaces followed by the file version of the assembly that
        ' holds FormMain.
        Assert.EndsWith("  " & FileVersionInfo.GetVersionInfo(GetType(FormMain).Assembly.Location).FileVersion, form.Text)
        Assert.Equal(New Point(0, 0), form.Location)
        Assert.Equal(900, form.Width)
        Assert.Equal("+3", form.LabelTimeOffset.Text)
        Dim shown As String = form.LabelClock.Text
        ' Start already waited for the first tick, so a further change of LabelClock within Pump's
        ' five seconds shows that the clock goes on ticking after Load.
        Assert.True(Pump(Function() form.LabelClock.Text <> shown))
    End Sub

    <Fact>
    Sub TimeTable_LoadsTheTitleTheRowsAndTheSidebar()
        ' The file is written in code page 932 with a leading # line, so loading must tell the
        ' encoding and take the title from that line without its #.
        File.WriteAllText("timeTable.csv", "#技術講演会" & vbCrLf & T(-60) & vbTab & T(150) & vbTab & "開会" & vbCrLf, Text.Encoding.GetEncoding(932))
        ' A 100 by 325 image saved beside the timetable as timeTable.png is what the sidebar is
        ' expected to show.
        Using image As New Bitmap(100, 325)
            image.Save("timeTable.png", Imaging.ImageFormat.Png)
        End Using
        Dim form As FormMain = Start()
        Assert.Equal("技術講演会", form.LabelEventTitle.Text)
        Assert.Equal("開会", form.LabelNow.Text)
        Assert.True(form.PictureBoxSideBar.Visible)
        ' GroupBoxNow is expected to take the form's width less 44 and less the sidebar's width.
        Assert.Equal(form.Width - 44 - form.PictureBoxSideBar.Width, form.GroupBoxNow.Width)
        Assert.Equal(Color.GhostWhite, form.LabelReload.ForeColor)
    End Sub

    <Fact>
    Sub Clock_ShowsTheSessionUnderWayAndTheNextTwo()
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A", T(210) & vbTab & T(270) & vbTab & "B", T(330) & vbTab & T(390) & vbTab & "C")
        Dim form As FormMain = Start()
        Assert.Equal("A", form.LabelNow.Text)
        ' The end is 150 seconds away, which shows as 2 whole minutes followed by more text, hence
        ' StartsWith; B, 210 seconds away, shows as "in 3 min " in the same way.
        Assert.StartsWith(Hm(-60) & " - " & Hm(150) & " (2 min ", form.GroupBoxNow.Text)
        Assert.Equal("B", form.LabelNext1.Text)
        Assert.StartsWith(Hm(210) & " - " & Hm(270) & " (in 3 min ", form.GroupBoxNext1.Text)
        Assert.Equal("C", form.LabelNext2.Text)
        ' C is 330 seconds away, but the second next box is checked for exact text, with whole
        ' minutes only and nothing after them.
        Assert.Equal(Hm(330) & " - " & Hm(390) & " (in 5 min)", form.GroupBoxNext2.Text)
        Assert.Equal("0", form.LabelTimeOffset.Text)
        Assert.Equal(Color.White, form.LabelTimeOffset.ForeColor)
        Assert.Equal("Local File", form.LabelReload.Text)
    End Sub

    <Fact>
    Sub Session_PlaysItsStartSoundOnce()
        ' 4000 samples of 16 bits make 8000 bytes, the size PlayedOnce waits for.
        WriteWav("start.wav", 4000, 1000)
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A" & vbTab & "start.wav")
        Start()
        ' Exactly one file of 8000 bytes, and no second file in two more seconds, shows the start
        ' sound played once rather than on every tick.
        Assert.True(PlayedOnce(8000))
    End Sub

    <Fact>
    Sub TimeTableCheck_WarnsOfBadRowsAndStillLoadsThem()
        ' The second row is blank, B starts at 120 before A ends at 150, and C ends at 350 before
        ' it starts at 400.
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A", "   ", T(120) & vbTab & T(300) & vbTab & "B", T(400) & vbTab & T(350) & vbTab & "C")
        Dim form As FormMain = Start()
        ' The blank row raises no box; each of the two bad rows raises one.
        Assert.Equal(2, Boxes.Count)
        Assert.StartsWith("Chehk Start Time: ", Boxes(0))
        Assert.EndsWith(Hm(120) & " - " & Hm(300) & " B", Boxes(0))
        Assert.Equal("Chehk Start and End Time: " & vbCrLf & Hm(400) & " " & Hm(350) & " C", Boxes(1))
        ' Despite the warnings, B is still loaded as the next session.
        Assert.Equal("A", form.LabelNow.Text)
        Assert.Equal("B", form.LabelNext1.Text)
    End Sub

    <Fact>
    Sub Delay_ShiftsEverySession()
        ' A ends 150 seconds from the start; with a 2 minute delay it ends 270 seconds away, shown
        ' as "4 min ", and B starts 330 seconds away, shown as "in 5 min ".
        WriteTimeTable(T(-200) & vbTab & T(150) & vbTab & "A", T(210) & vbTab & T(270) & vbTab & "B")
        Dim form As FormMain = Start()
        ' The handler is armed before the click because the dialog is modal: Click returns only
        ' after the timer has confirmed it.
        WhenShown(Of DialogOffset)(Sub(d)
                                       d.TextBoxOffset.Text = "2"
                                       d.OK_Button.PerformClick()
                                   End Sub)
        Click(form.LabelTimeOffset)
        Assert.True(Pump(Function() form.LabelTimeOffset.Text = "+2"))
        ' A nonzero delay shows with its sign in red, where the delay of 0 showed in white.
        Assert.Equal(Color.Red, form.LabelTimeOffset.ForeColor)
        Assert.StartsWith(Hm(-200, 2) & " - " & Hm(150, 2) & " (4 min ", form.GroupBoxNow.Text)
        Assert.StartsWith(Hm(210, 2) & " - " & Hm(270, 2) & " (in 5 min ", form.GroupBoxNext1.Text)
    End Sub

    <Fact>
    Sub EventCode_DownloadsItsTimetable()
        ' The server answers /TimeKeeper/data/NAME from ServerFolder, so code 1234-5678 is served
        ' from these two files.
        File.WriteAllText(Path.Combine(ServerFolder, "1234-5678.csv"), "#Downloaded" & vbCrLf & T(-60) & vbTab & T(150) & vbTab & "Remote" & vbCrLf)
        Using image As New Bitmap(100, 325)
            image.Save(Path.Combine(ServerFolder, "1234-5678.png"), Imaging.ImageFormat.Png)
        End Using
        WriteTimeTable("#Local", T(-60) & vbTab & T(150) & vbTab & "A")
        Dim form As FormMain = Start()
        EnterCode(form, True, "1234", "5678")
        Assert.StartsWith("#Downloaded", File.ReadAllText("timeTableDL.csv"))
        Assert.Equal("Downloaded", form.LabelEventTitle.Text)
        Assert.True(form.PictureBoxSideBar.Visible)
        Assert.True(Pump(Function() form.LabelNow.Text = "Remote" AndAlso form.LabelReload.Text = "1234-5678"))
        ' Reload reads the settings back from storage, proving the choice was saved rather than
        ' only held in memory.
        Settings.Reload()
        Assert.True(Settings.DownLoad)
        Assert.Equal("1234-5678", Settings.EventCode)
        ' Unticked, the local file is back.
        EnterCode(form, False, "1234", "5678")
        ' The local file's #Local line is expected to be the title again as soon as the dialog
        ' closes.
        Assert.Equal("Local", form.LabelEventTitle.Text)
        Assert.True(Pump(Function() form.LabelReload.Text = "Local File"))
        ' Neither the download nor the return to the local file raised a message box.
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Sub Close_RemembersTheWindowAndTheDelay()
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A")
        Dim form As FormMain = Start()
        form.Location = New Point(30, 40)
        form.Size = New Size(900, 500)
        WhenShown(Of DialogOffset)(Sub(d)
                                       d.TextBoxOffset.Text = "-7"
                                       d.OK_Button.PerformClick()
                                   End Sub)
        Click(form.LabelTimeOffset)
        ' Closing is expected to save the position, size and delay, which Reload then reads back
        ' for the new form.
        form.Close()
        Settings.Reload()
        Dim again As FormMain = Start()
        Assert.Equal(New Point(30, 40), again.Location)
        Assert.Equal(New Size(900, 500), again.Size)
        ' A negative delay shows as "-7", with no plus sign.
        Assert.Equal("-7", again.LabelTimeOffset.Text)
    End Sub

End Class
