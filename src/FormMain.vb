' Shows a clock window that reads a tab-separated schedule and, on every timer tick, displays the
' event in progress (or the one just ended) plus the next one or two events with countdowns. Load
' restores window geometry, the minute offset and the event code from My.Settings, checks the
' window lands on a screen, then loads events. The offset and the DownLoad setting decide which
' file is read and how its times shift, and changing either through a dialog rebuilds the list.
' Per-event played flags limit each start and end sound to one call per load. GetCode guesses the
' file's text encoding from its raw bytes before the lines are read.
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text

Public Class FormMain

    ''' <summary>
    ''' Kept in file order and rebuilt on every LoadEventData, which also resets the sound flags.
    ''' ShowEvent assumes ascending, non-overlapping times; ChkEventData only warns when they are
    ''' not.
    ''' </summary>
    Dim EventDatas As New List(Of CEventData)
    ''' <summary>
    ''' Minutes added to every start and end time at load, so a new value takes effect only after a
    ''' reload. It is written back to settings on close.
    ''' </summary>
    Dim offsetTime As Integer = 0
    ''' <summary>
    ''' An empty code means the local file; otherwise it names the files to download and is shown in
    ''' LabelReload.
    ''' </summary>
    Dim eventCode As String

    Dim PlaySound As New CPlaySound
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ver As FileVersionInfo = FileVersionInfo.GetVersionInfo( _
        System.Reflection.Assembly.GetExecutingAssembly().Location)

        Me.Text += "  " + ver.FileVersion
        ' LoadScreenPos must run first: ChkWindowPos tests the restored location, and
        ' LoadEventData reads offsetTime and sizes the boxes from Me.Width.
        Call LoadScreenPos()
        Call ChkWindowPos()
        Call LoadEventData()
        TimerClock.Start()
    End Sub


    Private Sub TimerClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClock.Tick

        LabelClock.Text = Now.ToString
        Call ShowEvent()

    End Sub

    Private Sub ShowEvent()

        '▼▼▼オフセット時刻表示(ONにした場合は常に表示)
        LabelTimeOffset.Text = offsetTime.ToString("+##;-##;0")
        If offsetTime <> 0 Then
            LabelTimeOffset.ForeColor = Color.Red
        Else
            LabelTimeOffset.ForeColor = Color.White
        End If

        'スケジュール表示
        If My.Settings.DownLoad = True Then
            LabelReload.Text = eventCode
        Else
            LabelReload.Text = "Local File"
        End If

        '▲▲▲オフセット時刻表示

        Dim timeStr As String
        Dim eventTime As Date
        ' Parsing a time-only string gives a Date on the default day, matching the CDate values
        ' parsed from the file, so all comparisons are by time of day alone.
        Dim nowTime As Date = CType(Now.Hour.ToString + ":" + Now.Minute.ToString + ":" + Now.Second.ToString, Date)
        Dim idx As Integer


        ' The loop stops at the first event that is current or still ahead; if none is, idx ends
        ' equal to Count.
        For idx = 0 To EventDatas.Count - 1
            ' Both ends are inclusive, so at exactly EndTime the event is still shown as current.
            If (EventDatas(idx).StartTime <= nowTime) And (nowTime <= EventDatas(idx).EndTime) Then
                'Now表示
                ' Date.MinValue is midnight of day one, so adding the remaining TimeSpan gives a Date
                ' whose Hour, Minute and Second read as the duration. For example, 1:05:30 left
                ' shows as 65 min 30 sec. This only holds for gaps under 24 hours.
                eventTime = Date.MinValue.Add(EventDatas(idx).EndTime - nowTime)
                timeStr = EventDatas(idx).StartTime.ToString("HH:mm") + " - " + EventDatas(idx).EndTime.ToString("HH:mm") + " (" + (eventTime.Hour * 60 + eventTime.Minute).ToString + " min " + eventTime.Second.ToString + " sec)"
                ' The text holds the remaining seconds and so changes every tick;
                ' StartSoundPlayed, not this comparison, is what keeps the start sound to a single
                ' call.
                If Me.GroupBoxNow.Text <> timeStr Then
                    LabelNow.Text = EventDatas(idx).EventName
                    Me.GroupBoxNow.Text = timeStr
                    'Play Start Sound
                    If Not EventDatas(idx).StartSoundPlayed Then
                        ' Rows with fewer than four columns load with the flag already True, so no
                        ' sound is passed here.
                        PlaySound.SetSoundQ(EventDatas(idx).StartSound)
                        EventDatas(idx).StartSoundPlayed = True
                    End If
                End If

                '次表示
                If EventDatas.Count > idx + 1 Then
                    ' Countdown to the following start, e.g. now 10:00:00 and start 10:15:30 gives
                    ' "in 15 min 30 sec".
                    eventTime = Date.MinValue.Add(EventDatas(idx + 1).StartTime - nowTime)
                    timeStr = EventDatas(idx + 1).StartTime.ToString("HH:mm") + " - " + EventDatas(idx + 1).EndTime.ToString("HH:mm") + " (in " + (eventTime.Hour * 60 + eventTime.Minute).ToString + " min " + eventTime.Second.ToString + " sec)"
                    If GroupBoxNext1.Text <> timeStr Then
                        LabelNext1.Text = EventDatas(idx + 1).EventName
                        Me.GroupBoxNext1.Text = timeStr
                    End If
                Else
                    If GroupBoxNext1.Text <> "" Then
                        LabelNext1.Text = ""
                        Me.GroupBoxNext1.Text = ""
                    End If
                End If

                ' The second upcoming event shows whole minutes only.
                If EventDatas.Count > idx + 2 Then
                    eventTime = Date.MinValue.Add(EventDatas(idx + 2).StartTime - nowTime)
                    timeStr = EventDatas(idx + 2).StartTime.ToString("HH:mm") + " - " + EventDatas(idx + 2).EndTime.ToString("HH:mm") + " (in " + (eventTime.Hour * 60 + eventTime.Minute).ToString + " min)"
                    If GroupBoxNext2.Text <> timeStr Then
                        LabelNext2.Text = EventDatas(idx + 2).EventName
                        Me.GroupBoxNext2.Text = timeStr
                    End If

                Else
                    If GroupBoxNext2.Text <> "" Then
                        LabelNext2.Text = ""
                        Me.GroupBoxNext2.Text = ""
                    End If
                End If

                Exit For
            ElseIf nowTime <= EventDatas(idx).StartTime Then
                ' Reached when now falls in a gap: the previous event, already ended, stays in the
                ' Now box without a countdown and its end sound is passed once; before the first
                ' event (idx 0) the Now box is cleared.
                If 0 <= idx - 1 Then
                    timeStr = EventDatas(idx - 1).StartTime.ToString("HH:mm") + " - " + EventDatas(idx - 1).EndTime.ToString("HH:mm")
                    If (Me.GroupBoxNow.Text <> timeStr) Then

                        LabelNow.Text = EventDatas(idx - 1).EventName
                        Me.GroupBoxNow.Text = timeStr
                        If Not EventDatas(idx - 1).EndSoundPlayed Then
                            PlaySound.SetSoundQ(EventDatas(idx - 1).EndSound)
                            EventDatas(idx - 1).EndSoundPlayed = True
                        End If

                    End If
                Else
                    If (Me.GroupBoxNow.Text <> "") Then
                        LabelNow.Text = ""
                        Me.GroupBoxNow.Text = ""
                    End If

                End If

                ' In this branch event idx has not started, so it fills Next1 and idx + 1 fills
                ' Next2.
                eventTime = Date.MinValue.Add(EventDatas(idx).StartTime - nowTime)
                timeStr = EventDatas(idx).StartTime.ToString("HH:mm") + " - " + EventDatas(idx).EndTime.ToString("HH:mm") + " (in " + (eventTime.Hour * 60 + eventTime.Minute).ToString + " min " + eventTime.Second.ToString + " sec)"
                If Me.GroupBoxNext1.Text <> timeStr Then
                    LabelNext1.Text = EventDatas(idx).EventName
                    Me.GroupBoxNext1.Text = timeStr
                End If

                If EventDatas.Count > idx + 1 Then
                    eventTime = Date.MinValue.Add(EventDatas(idx + 1).StartTime - nowTime)
                    timeStr = EventDatas(idx + 1).StartTime.ToString("HH:mm") + " - " + EventDatas(idx + 1).EndTime.ToString("HH:mm") + " (in " + (eventTime.Hour * 60 + eventTime.Minute).ToString + " min)"
                    If GroupBoxNext2.Text <> timeStr Then
                        LabelNext2.Text = EventDatas(idx + 1).EventName
                        Me.GroupBoxNext2.Text = timeStr
                    End If

                Else
                    If GroupBoxNext2.Text <> "" Then
                        LabelNext2.Text = ""
                        Me.GroupBoxNext2.Text = ""
                    End If
                End If

                Exit For
            End If

        Next

        ' True after the last event has ended and also for an empty list, where the For leaves idx
        ' at 0; all three boxes are cleared. An end sound is only passed from the gap branch, so
        ' the last event's end sound is never passed here.
        If idx = EventDatas.Count Then
            If GroupBoxNow.Text <> "" Then
                LabelNow.Text = ""
                Me.GroupBoxNow.Text = ""
            End If
            If GroupBoxNext1.Text <> "" Then
                LabelNext1.Text = ""
                Me.GroupBoxNext1.Text = ""
            End If
            If GroupBoxNext2.Text <> "" Then
                LabelNext2.Text = ""
                Me.GroupBoxNext2.Text = ""
            End If
        End If


    End Sub

    ''' <summary>
    ''' Cancel changes nothing. OK with an empty code switches to the local file; a code is saved
    ''' and downloaded; in both cases the list is reloaded.
    ''' </summary>
    Private Sub LabelReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelReload.Click
        DialogReload.eventCode = eventCode

        If DialogReload.ShowDialog() = Windows.Forms.DialogResult.OK Then
            eventCode = DialogReload.eventCode
            If eventCode = "" Then
                My.Settings.DownLoad = False
            Else
                My.Settings.DownLoad = True
                My.Settings.EventCode = eventCode
                ' Runs before LoadEventData so the reload reads the newly downloaded file; if the
                ' download fails, whatever timeTableDL.csv already exists is read.
                Call GetTimeTableFile()
            End If
            My.Settings.Save()
            LoadEventData()
        End If

    End Sub


    ''' <summary>
    ''' Clears the list and all display text, picks the CSV from the DownLoad setting, shows a
    ''' same-named PNG if present, then parses lines into events and validates them.
    ''' </summary>
    Private Sub LoadEventData()
        Dim Line As String
        Dim items() As String

        'initialize
        EventDatas.Clear()
        LabelEventTitle.Text = ""
        LabelNow.Text = ""
        GroupBoxNow.Text = ""
        LabelNext1.Text = ""
        GroupBoxNext1.Text = ""
        LabelNext2.Text = ""
        GroupBoxNext2.Text = ""

        'read csv
        Dim fileName As String
        Dim fileNamePic As String
        If My.Settings.DownLoad = True Then
            fileName = "timeTableDL.csv"
        Else
            fileName = "timeTable.csv"
        End If

        ' Replaces the four-character extension, e.g. timeTable.csv becomes timeTable.png; both
        ' names are relative to the working directory.
        fileNamePic = fileName.Substring(0, fileName.Length - 4) + ".png"

        Dim boxWidth As Integer
        If File.Exists(fileNamePic) Then
            Me.PictureBoxSideBar.Load(fileNamePic)
            Me.PictureBoxSideBar.Visible = True
            ' The boxes are narrowed to leave room for the sidebar; widths are set only here, at
            ' load.
            boxWidth = Me.Width - 44 - Me.PictureBoxSideBar.Width
        Else
            Me.PictureBoxSideBar.Visible = False
            boxWidth = Me.Width - 38
        End If
        'change width
        Me.GroupBoxNow.Width = boxWidth
        Me.GroupBoxNext1.Width = boxWidth
        Me.GroupBoxNext2.Width = boxWidth


        Dim newEvent As CEventData
        If File.Exists(fileName) Then

            Dim buffer As Byte()
            Dim Code As Encoding

            'ファイルを開く
            Dim fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)

            'ファイルの内容を読み込む
            buffer = New Byte(CInt(fs.Length - 1)) {}
            ' The whole file is read once just for encoding detection, then reopened as text. An
            ' empty file gives a zero-length buffer, which GetCode reports as ASCII.
            fs.Read(buffer, 0, buffer.Length)
            'ファイルを閉じる
            fs.Close()

            '文字コード取得
            Code = GetCode(buffer)
            If Code Is Nothing Then
                ' Nothing comes back for binary-looking data or a tie between candidates; UTF-8 is
                ' the fallback for both.
                Code = System.Text.Encoding.UTF8
            End If

            ' This StreamReader constructor also honours a byte order mark, which takes precedence
            ' over the detected encoding.
            Dim sr As New StreamReader(fileName, Code)
            While sr.Peek() > -1
                Line = sr.ReadLine()
                If Line.Length > 0 Then
                    If Line.Substring(0, 1) = "$" Then
                        'not used
                    End If
                    If Line.Substring(0, 1) = "#" Then
                        ' Each title line overwrites the previous one, so the last one in the file
                        ' wins.
                        LabelEventTitle.Text = Line.Substring(1)
                    Else
                        items = Line.Split(ControlChars.Tab)
                        ' A row without a start, an end and a name, such as a line of spaces, is skipped.
                        If items.Length < 3 OrElse Not IsDate(items(0)) OrElse Not IsDate(items(1)) Then Continue While
                        newEvent = New CEventData()
                        ' Example: with offset +5, a start of 09:30 is stored as 09:35.
                        newEvent.StartTime = CDate(items(0)).AddMinutes(offsetTime)
                        newEvent.EndTime = CDate(items(1)).AddMinutes(offsetTime)
                        newEvent.EventName = items(2)
                        ' An empty fourth column still counts as present and leaves the flag
                        ' False.
                        If items.Count >= 4 Then
                            newEvent.StartSound = items(3)
                            newEvent.StartSoundPlayed = False
                        Else
                            newEvent.StartSoundPlayed = True
                        End If

                        If items.Count >= 5 Then
                            newEvent.EndSound = items(4)
                            newEvent.EndSoundPlayed = False
                        Else
                            newEvent.EndSoundPlayed = True
                        End If

                        EventDatas.Add(newEvent)
                    End If
                End If
            End While
            sr.Close()
            ' The label colour signals whether the schedule file was found; with no file the list
            ' stays empty and ShowEvent clears every box.
            LabelReload.ForeColor = Color.GhostWhite

            ' Runs once the whole file is parsed; its result is not used.
            Call ChkEventData()
        Else
            LabelReload.ForeColor = Color.Red
        End If


    End Sub

    ''' <summary>
    ''' Shows one message per event whose end precedes its start and one per event starting before
    ''' the previous one ends. It neither reorders nor removes events and returns True in every
    ''' case.
    ''' </summary>
    Private Function ChkEventData() As Boolean
        Dim idx As Integer
        For idx = 0 To EventDatas.Count - 1
            If EventDatas(idx).EndTime < EventDatas(idx).StartTime Then
                MsgBox("Chehk Start and End Time: " + vbCrLf + EventDatas(idx).StartTime.ToString("HH:mm") + " " + EventDatas(idx).EndTime.ToString("HH:mm") + " " + EventDatas(idx).EventName)
            End If
            If idx > 0 Then
                If EventDatas(idx).StartTime < EventDatas(idx - 1).EndTime Then
                    MsgBox("Chehk Start Time: " + vbCrLf + EventDatas(idx - 1).StartTime.ToString("HH:mm") + " - " + EventDatas(idx - 1).EndTime.ToString("HH:mm") + " " + EventDatas(idx - 1).EventName + vbCrLf + EventDatas(idx).StartTime.ToString("HH:mm") + " - " + EventDatas(idx).EndTime.ToString("HH:mm") + " " + EventDatas(idx).EventName)
                End If
            End If
        Next
        Return True
    End Function

    Private Sub LabelTimeOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelTimeOffset.Click
        DialogOffset.offsetTime = offsetTime

        If DialogOffset.ShowDialog() = Windows.Forms.DialogResult.OK Then
            offsetTime = DialogOffset.offsetTime
            ' Reloading re-applies the new offset to the times read from the file and resets every
            ' sound flag.
            LoadEventData()
        End If

    End Sub


    Private Sub FormMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Call SaveScreenPos()
    End Sub

    ''' <summary>
    ''' When maximized, the size and location stored are those of the maximized window.
    ''' </summary>
    Private Sub SaveScreenPos()
        My.Settings.FormHight = Me.Size.Height
        My.Settings.FormWidth = Me.Size.Width
        My.Settings.FormPosX = Me.Location.X
        My.Settings.FormPosY = Me.Location.Y

        If Me.WindowState = FormWindowState.Maximized Then
            My.Settings.MaxScreen = True
        Else
            My.Settings.MaxScreen = False
        End If

        ' The offset is persisted only here, when the form closes.
        My.Settings.OffsetTime = offsetTime
        My.Settings.Save()

    End Sub

    Private Sub LoadScreenPos()

        Me.Size = New Size(My.Settings.FormWidth, My.Settings.FormHight)
        Me.Location = New Point(My.Settings.FormPosX, My.Settings.FormPosY)

        If My.Settings.MaxScreen = True Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

        offsetTime = My.Settings.OffsetTime
        eventCode = My.Settings.EventCode
    End Sub

    ''' <summary>
    ''' Checks whether the window's top-left corner lies inside any screen's bounds, edges included;
    ''' if not, as after a monitor is removed, the window is moved to the origin in normal state.
    ''' </summary>
    Private Sub ChkWindowPos()
        Dim scrH As Integer
        Dim scrW As Integer
        Dim scrX As Integer
        Dim scrY As Integer

        Dim i As Integer
        For i = 0 To Screen.AllScreens.Count - 1

            scrX = Screen.AllScreens(i).Bounds.X
            scrY = Screen.AllScreens(i).Bounds.Y
            scrW = Screen.AllScreens(i).Bounds.Width
            scrH = Screen.AllScreens(i).Bounds.Height

            If scrX <= Me.Location.X And Me.Location.X <= scrX + scrW And scrY <= Me.Location.Y And Me.Location.Y <= scrY + scrH Then
                Exit For
            End If
        Next
        ' Equal to the count only when the loop finished without Exit For, meaning no screen
        ' matched.
        If i = Screen.AllScreens.Count Then
            Me.Location = New Point(0, 0)
            WindowState = FormWindowState.Normal
        End If

    End Sub

    ''' <summary>
    ''' Does nothing without a network connection. The CSV and PNG for the event code are saved over
    ''' timeTableDL.csv and timeTableDL.png in the working directory; a PNG failure is silent.
    ''' </summary>
    Private Sub GetTimeTableFile()
        Dim dn As WebClient

        If NetworkInterface.GetIsNetworkAvailable() = False Then
            MsgBox("インターネットに接続できません。" + vbCrLf + "スケジュールダウンロード時はインターネットに接続してください。", MsgBoxStyle.Information)
            Exit Sub
        End If

        dn = New System.Net.WebClient()
        Try
            'ファイルのダウンロード CSV
            dn.DownloadFile("http://www.sytenix.example/TimeKeeper/data/" + eventCode + ".csv", "timeTableDL.csv")

        Catch ex As Exception
            ' A failed CSV download only shows a message; the PNG is still attempted.
            MsgBox("スケジュールのダウンロードに失敗しました。" + vbCrLf + "ダウンロードコードを確認してください。", MsgBoxStyle.Critical)
        End Try

        Try
            'ファイルのダウンロード PNG
            dn.DownloadFile("http://www.sytenix.example/TimeKeeper/data/" + eventCode + ".png", "timeTableDL.png")
        Catch ex As Exception
        End Try
        dn.Dispose()
    End Sub

    ''' <summary>
    ''' Tests in order for UTF-16, binary, 7-bit ASCII and escape sequences, then scores the
    ''' multi-byte families by counting bytes in matching sequences and returns the highest scorer,
    ''' or Nothing.
    ''' </summary>
    Public Shared Function GetCode(ByVal bytes() As Byte) As Encoding
        Dim Length As Integer = bytes.Length
        Dim b1, b2, b3, b4 As Byte
        Dim IsBinary As Boolean = False

        'UTF-16かを調べる

        Dim i As Integer
        For i = 0 To Length - 1
            b1 = bytes(i)
            '制御文字コード（TAB、CR、LF、FF区切り以外のC0とC1）
            If b1 <= &H6 OrElse b1 = &H7F OrElse b1 = &HFF Then
                IsBinary = True
                'UTF-16と思われるコードは、この時点で返す
                If b1 = 0 AndAlso i < Length - 1 AndAlso bytes(i + 1) <= &H7F Then
                    Return System.Text.Encoding.Unicode
                End If
            End If
        Next
        ' Binary content with no such zero pattern gives Nothing, so the caller falls back to
        ' UTF-8.
        If IsBinary Then
            Return Nothing
        End If

        Dim isInt7 As Boolean = True
        ' Data with no byte at 0x80 or above and no ESC is ASCII; an empty array also lands here.
        For i = 0 To Length - 1
            b1 = bytes(i)
            If b1 = &H1B OrElse &H80 <= b1 Then
                isInt7 = False
                Exit For
            End If
        Next
        If isInt7 Then
            Return Encoding.ASCII
        End If

        ' Each recognised ESC sequence maps to the same code page, returned at the first match.
        For i = 0 To Length - 3
            b1 = bytes(i)
            b2 = bytes(i + 1)
            b3 = bytes(i + 2)

            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H24 AndAlso b3 = &H42 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso (b3 = &H42 OrElse b3 = &H4A) Then
                    Return Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso b3 = &H49 Then
                    Return Encoding.GetEncoding(50220)
                ElseIf i < Length - 3 Then
                    b4 = bytes(i + 3)
                    If b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                        Return Encoding.GetEncoding(50220)
                    ElseIf i < Length - 5 AndAlso b2 = &H26 AndAlso b3 = &H40 AndAlso b4 = &H1B AndAlso bytes(i + 4) = &H24 AndAlso bytes(i + 5) = &H42 Then
                        Return Encoding.GetEncoding(50220)
                    End If
                End If
            End If
        Next

        'ISO-2022-JP系排除

        'Shift_JISとEUC-JPを調べる
        Dim sjisC As Integer = 0
        ' Each counter adds the bytes of every pair or triple fitting its pattern, and a match
        ' advances i past the bytes it used.
        Dim eucC As Integer = 0
        Dim utf8C As Integer = 0

        ' Shift_JISっぽい2バイトを数える
        For i = 0 To Length - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)

            ' Example: 82 A0 adds 2 here and matches neither other pattern, so Shift_JIS wins.
            If (b1 >= &H81 AndAlso b1 <= &H9F) OrElse (b1 >= &HE0 AndAlso b1 <= &HFC) Then
                If (b2 >= &H40 AndAlso b2 <= &H7E) OrElse (b2 >= &H80 AndAlso b2 <= &HFC) Then
                    sjisC += 2
                    i += 1
                End If
            End If
        Next

        ' EUCっぽい2バイトを数える
        For i = 0 To Length - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            ' Pairs in A1-FE, 8E with A1-DF, and 8F plus two bytes in A1-FE count as EUC-JP.
            If b1 >= &HA1 AndAlso b1 <= &HFE AndAlso b2 >= &HA1 AndAlso b2 <= &HFE Then
                eucC += 2
                i += 1
            ElseIf b1 = &H8E AndAlso b2 >= &HA1 AndAlso b2 <= &HDF Then
                eucC += 2
                i += 1
            ElseIf i < Length - 2 Then
                b3 = bytes(i + 2)
                If b1 = &H8F AndAlso (b2 >= &HA1 AndAlso b2 <= &HFE) AndAlso (b3 >= &HA1 AndAlso b3 <= &HFE) Then
                    eucC += 3
                    i += 2
                End If
            End If
        Next

        ' UTF-8っぽい3バイトを数える
        For i = 0 To Length - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            ' Example: E3 81 82 scores 3 for UTF-8 but only 2 as Shift_JIS (E3 81) and 0 as
            ' EUC-JP, so UTF-8 is returned.
            If (b1 >= &HC0 AndAlso b1 <= &HDF) AndAlso (b2 >= &H80 AndAlso b2 <= &HBF) Then
                utf8C += 2
                i += 1
            ElseIf i < Length - 2 Then
                b3 = bytes(i + 2)
                If (b1 >= &HE0 AndAlso b1 <= &HEF) AndAlso (b2 >= &H80 AndAlso b2 <= &HBF) AndAlso (b3 >= &H80 AndAlso b3 <= &HBF) Then
                    utf8C += 3
                    i += 2
                End If
            End If
        Next

        ' 多いをコード（同数の場合は判定不能）
        If eucC > sjisC AndAlso eucC > utf8C Then
            Return System.Text.Encoding.GetEncoding(51932)
        ElseIf sjisC > eucC AndAlso sjisC > utf8C Then
            Return System.Text.Encoding.GetEncoding(932)
        ElseIf utf8C > eucC AndAlso utf8C > sjisC Then
            Return System.Text.Encoding.UTF8
        End If

        Return Nothing
    End Function

End Class
