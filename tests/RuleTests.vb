''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Sub GetCode_TellsEachEncodingOfATimetable()
        Dim title As String = "#技術講演会" & vbCrLf & "開会"
        ' ASCII-only bytes must give the very same ASCII encoding instance.
        Assert.Same(Text.Encoding.ASCII, FormMain.GetCode(Text.Encoding.ASCII.GetBytes("#Event")))
        Assert.Same(Text.Encoding.UTF8, FormMain.GetCode(Text.Encoding.UTF8.GetBytes(title)))
        ' The same Japanese title encoded in each of these code pages must be told apart by its
        ' code page.
        For Each page As Integer In {932, 51932, 50220}
            Assert.Equal(page, FormMain.GetCode(Text.Encoding.GetEncoding(page).GetBytes(title)).CodePage)
        Next
        Assert.Same(Text.Encoding.Unicode, FormMain.GetCode(Text.Encoding.Unicode.GetBytes("#Event")))
        ' The bytes 1, 2 and 3 match no encoding, so Nothing comes back.
        Assert.Null(FormMain.GetCode({1, 2, 3}))
    End Sub

    <Fact>
    Sub BetweenSessions_ThePreviousOneStaysAndItsEndSoundPlaysOnce()
        ' 3000 samples make 6000 bytes; in the timetable row, the empty fourth column gives A no
        ' start sound and end.wav is its end sound.
        WriteWav("end.wav", 3000, 2000)
        WriteTimeTable(T(-200) & vbTab & T(-100) & vbTab & "A" & vbTab & vbTab & "end.wav", T(150) & vbTab & T(200) & vbTab & "B", T(330) & vbTab & T(390) & vbTab & "C")
        Dim form As FormMain = Start()
        Assert.Equal("A", form.LabelNow.Text)
        ' A ended 100 seconds ago but still shows, with its times and no remaining minutes.
        Assert.Equal(Hm(-200) & " - " & Hm(-100), form.GroupBoxNow.Text)
        Assert.Equal("B", form.LabelNext1.Text)
        Assert.StartsWith(Hm(150) & " - " & Hm(200) & " (in 2 min ", form.GroupBoxNext1.Text)
        Assert.Equal(Hm(330) & " - " & Hm(390) & " (in 5 min)", form.GroupBoxNext2.Text)
        Assert.True(PlayedOnce(6000))
    End Sub

    <Fact>
    Sub AfterTheLastSessionOrWithNoFile_TheBoxesClear()
        ' A ends 2 seconds after the start, so the now box must empty within Pump's five seconds.
        WriteTimeTable(T(-60) & vbTab & T(2) & vbTab & "A")
        Dim form As FormMain = Start()
        Assert.Equal("A", form.LabelNow.Text)
        Assert.True(Pump(Function() form.LabelNow.Text & form.GroupBoxNow.Text = ""))
        File.Delete("timeTable.csv")
        ' With no timetable file, the reload label turns red and the title and every box stay
        ' empty.
        Dim empty As FormMain = Start()
        Assert.Equal(Color.Red, empty.LabelReload.ForeColor)
        Assert.Equal("", empty.LabelEventTitle.Text & empty.GroupBoxNow.Text & empty.GroupBoxNext1.Text & empty.GroupBoxNext2.Text)
    End Sub

    <Fact>
    Sub Sounds_QueuedTogetherPlayOneAfterAnotherInOrder()
        WriteWav("a.wav", 4000, 1000)
        WriteWav("b.wav", 2000, -1000)
        ' Both files are queued before the first finishes, so the second call only enqueues and
        ' the one thread plays a.wav (8000 bytes, in sound.raw) before b.wav (4000 bytes, in
        ' sound.raw.0001).
        Dim sounds As New CPlaySound()
        sounds.SetSoundQ("a.wav")
        sounds.SetSoundQ("b.wav")
        Assert.True(Pump(Function() Played("sound.raw", 8000) AndAlso Played("sound.raw.0001", 4000)))
    End Sub

    <Fact>
    Sub Delay_TextThatIsNotANumberOrCancelKeepsTheDelay()
        Settings.OffsetTime = 4
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A")
        Dim form As FormMain = Start()
        Dim offered As String = ""
        ' The dialog must offer the saved delay of 4, and text that is not a number must leave it
        ' unchanged.
        WhenShown(Of DialogOffset)(Sub(d)
                                       offered = d.TextBoxOffset.Text
                                       d.TextBoxOffset.Text = "abc"
                                       d.OK_Button.PerformClick()
                                   End Sub)
        Click(form.LabelTimeOffset)
        WhenShown(Of DialogOffset)(Sub(d)
                                       d.TextBoxOffset.Text = "9"
                                       d.Cancel_Button.PerformClick()
                                   End Sub)
        Click(form.LabelTimeOffset)
        ' Pending ticks get a second to run before the label is checked.
        Pump(Function() False, 1)
        Assert.Equal("4", offered)
        Assert.Equal("+4", form.LabelTimeOffset.Text)
    End Sub

    <Fact>
    Sub EventCode_WithAWrongCheckDigitIsRefusedAndTheDialogStays()
        ' For 1234567 the check digit is 8, so 1234-5679 below, ending in 9, fails the check.
        Assert.Equal(8, New DialogReload().cd8("1234567"))
        Assert.Equal(0, New DialogReload().cd8("1234565"))
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A")
        Dim form As FormMain = Start()
        Dim stayed As Boolean = False
        WhenShown(Of DialogReload)(Sub(d)
                                       d.CheckBoxDownLoad.Checked = True
                                       d.TextBoxCode1.Text = "1234"
                                       d.TextBoxCode2.Text = "5679"
                                       d.OK_Button.PerformClick()
                                       ' After OK with a wrong code the dialog is still visible;
                                       ' Cancel then closes it so that Click can return.
                                       stayed = d.Visible
                                       d.Cancel_Button.PerformClick()
                                   End Sub)
        Click(form.LabelReload)
        Assert.True(stayed)
        Assert.Equal({"イベントコードが間違っています。"}, Boxes)
        ' The refused code saves nothing, so DownLoad stays False and the local session stays
        ' shown.
        Assert.False(Settings.DownLoad)
        Assert.Equal("A", form.LabelNow.Text)
    End Sub

    <Fact>
    Sub EventCode_ThatTheServerLacksShowsTheDownloadFailure()
        WriteTimeTable(T(-60) & vbTab & T(150) & vbTab & "A")
        Dim form As FormMain = Start()
        ' 0000-0000 passes the dialog's check, as only the download failure box appears, but the
        ' server has no such file and answers 404.
        EnterCode(form, True, "0000", "0000")
        Assert.Equal({"スケジュールのダウンロードに失敗しました。" & vbCrLf & "ダウンロードコードを確認してください。"}, Boxes)
        Assert.Equal(Color.Red, form.LabelReload.ForeColor)
    End Sub

End Class
