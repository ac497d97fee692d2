Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests that run FormMain: each runs in a new working folder, with the settings of a
''' first start, away from midnight (the timetable holds times of day only).
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Friend ReadOnly Settings As Global.TimeKeeper3.My.MySettings = Global.TimeKeeper3.My.MySettings.Default
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly Boxes As New List(Of String)
    Protected t0 As Date
    Dim oldFolder As String = Environment.CurrentDirectory
    Dim boxTimer As Timer

    ' The timetable server stand-in, reached through a proxy as the README's http_proxy does.
    Protected Shared ReadOnly ServerFolder As String = StartServer()

    Private Shared Function StartServer() As String
        Dim dataFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dataFolder)
        Dim server As New Threading.Thread(Sub() TimetableServer.Serve(18765, dataFolder))
        server.IsBackground = True
        server.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:18765")
        Return dataFolder
    End Function

    Sub New()
        ' The sound card stand-in, before anything in this process opens ALSA.
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asound.conf"))
        Dim fromMidnight As Double = Now.TimeOfDay.TotalSeconds
        If fromMidnight < 600 Or fromMidnight > 86400 - 600 Then
            Threading.Thread.Sleep(CInt(((86400 + 600 - fromMidnight) Mod 86400) * 1000))
        End If
        t0 = Now
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        Settings.DownLoad = False
        Settings.EventCode = ""
        Settings.OffsetTime = 0
        Settings.FormPosX = 0
        Settings.FormPosY = 0
        Settings.FormWidth = 800
        Settings.FormHight = 480
        Settings.MaxScreen = False
        ' Every message box is answered, and its text kept in Boxes.
        boxTimer = WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      Boxes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                      f.Close()
                  End Sub, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        boxTimer.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        Application.DoEvents()
        Environment.CurrentDirectory = oldFolder
    End Sub

    ''' <summary>The time of day secs seconds from the test's start, as the timetable writes it.</summary>
    Protected Function T(ByVal secs As Integer) As String
        Return t0.AddSeconds(secs).ToString("HH:mm:ss")
    End Function

    ''' <summary>HH:mm of T(secs) moved by the delay, as the boxes show it.</summary>
    Protected Function Hm(ByVal secs As Integer, Optional ByVal delay As Integer = 0) As String
        Return CDate(T(secs)).AddMinutes(delay).ToString("HH:mm")
    End Function

    Protected Sub WriteTimeTable(ByVal ParamArray lines() As String)
        File.WriteAllLines("timeTable.csv", lines)
    End Sub

    ''' <summary>A WAV file of 16-bit samples at 8000 Hz, all of one value.</summary>
    Protected Shared Sub WriteWav(ByVal name As String, ByVal samples As Integer, ByVal value As Short)
        Using w As New BinaryWriter(File.Create(name))
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
            w.Write(36 + samples * 2)
            w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16)
            w.Write(CShort(1))
            w.Write(CShort(1))
            w.Write(8000)
            w.Write(16000)
            w.Write(CShort(2))
            w.Write(CShort(16))
            w.Write(Text.Encoding.ASCII.GetBytes("data"))
            w.Write(samples * 2)
            For i As Integer = 1 To samples
                w.Write(value)
            Next
        End Using
    End Sub

    ''' <summary>Clicks the Time Table label and confirms the dialog with this choice and code.</summary>
    Protected Shared Sub EnterCode(ByVal form As FormMain, ByVal download As Boolean, ByVal code1 As String, ByVal code2 As String)
        WhenShown(Of DialogReload)(Sub(d)
                                       d.CheckBoxDownLoad.Checked = download
                                       d.TextBoxCode1.Text = code1
                                       d.TextBoxCode2.Text = code2
                                       d.OK_Button.PerformClick()
                                   End Sub)
        Click(form.LabelReload)
    End Sub

    ''' <summary>Shows a new FormMain, so that its Load runs, and lets the clock tick once.</summary>
    Protected Function Start() As FormMain
        Dim form As New FormMain()
        form.Show()
        Pump(Function() form.LabelClock.Text <> "YYYY/MM/DD HH:MM:SS")
        Return form
    End Function

    ''' <summary>Runs the message loop until done holds or the seconds pass.</summary>
    Protected Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 5) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' True once the sound card stand-in holds this many bytes in the file. Mono closes a played
    ''' sound's device, and so writes out its last samples, only when the garbage collector runs.
    ''' </summary>
    Protected Shared Function Played(ByVal name As String, ByVal bytes As Integer) As Boolean
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Return File.Exists(name) AndAlso New FileInfo(name).Length = bytes
    End Function

    ''' <summary>True when one sound of this many bytes was played, and no other in two more seconds.</summary>
    Protected Shared Function PlayedOnce(ByVal bytes As Integer) As Boolean
        Dim heard As Boolean = Pump(Function() Played("sound.raw", bytes))
        Pump(Function() False, 2)
        Return heard AndAlso Directory.GetFiles(".", "sound.raw*").Length = 1
    End Function

    Protected Shared Sub Click(ByVal label As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(label, {EventArgs.Empty})
    End Sub

    ''' <summary>Acts on a form that opens later (a modal dialog or a message box), from a timer.</summary>
    Protected Shared Function WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form), Optional ByVal always As Boolean = False) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Visible AndAlso match(f) Then
                        If Not always Then timer.Stop()
                        act(f)
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    Protected Shared Sub WhenShown(Of TForm As Form)(ByVal act As Action(Of TForm))
        WhenShown(Function(f) TypeOf f Is TForm, Sub(f) act(DirectCast(f, TForm)))
    End Sub

End Class
