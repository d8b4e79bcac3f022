''' <summary>
''' ctlSyvaTro on a form, joined to the SyvaTro stand-in (node stubs/syvatro/server.js on a free
''' loopback port, sent shot files through its stdin). Each test runs in a temp run folder whose
''' D:\...\data\SyvaTro holds a copy of the sample SyvaTro.TXT; run with MONO_IOMAP=all on Mono.
''' </summary>
Public Class SyvaTroTests
    Implements IDisposable

    ''' <summary>
    ''' The repository root supplies the sample SyvaTro.TXT that is copied into the run folder and
    ''' the node server script with its shot files.
    ''' </summary>
    Private ReadOnly _sRoot As String
    Private ReadOnly _sOldDir As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Each instance gets a unique folder; it becomes the current directory, so the control's D:\
    ''' and c:\ paths resolve inside it (SyvaTroLive.XML ends up under _sRun\c:\temp\pinpoint).
    ''' </summary>
    Private ReadOnly _sRun As String = IO.Path.Combine(IO.Path.GetTempPath(), "syvatro-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _sData As String
    Private ReadOnly _sSettings As String
    Private ReadOnly _iPort As Integer
    Private ReadOnly _sbServer As New Text.StringBuilder
    Private _pServer As Process
    Private _frm As Form
    Private _ctl As ctlSyvaTro
    Private _iShot As Integer = 0

    Public Sub New()
        _sRoot = RepoRoot()
        _sData = IO.Path.Combine(_sRun, "D:", "my UniGen Projects", "unigineApp", "data", "SyvaTro")
        _sSettings = IO.Path.Combine(_sData, "SyvaTro.TXT")
        IO.Directory.CreateDirectory(_sData)
        IO.File.Copy(IO.Path.Combine(_sRoot, "sample", "D", "my UniGen Projects", "unigineApp", "data", "SyvaTro", "SyvaTro.TXT"), _sSettings)
        ' Port 0 lets the system choose a free loopback port; the listener is stopped at once so
        ' the node server can bind that port.
        Dim lis As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lis.Start()
        _iPort = CType(lis.LocalEndpoint, Net.IPEndPoint).Port
        lis.Stop()
        ' Written before the control exists, so its Load reads this server address, tee
        ' 1000,2000,5, bearing 90 and active hole 10.
        pelritoUtils.SetSetting("SERVER", "ws://127.0.0.1:" & _iPort, _sSettings)
        pelritoUtils.SetSetting("TEEXYZ", "1000,2000,5", _sSettings)
        pelritoUtils.SetSetting("TEEBRG", "90", _sSettings)
        pelritoUtils.SetSetting("ACTIVEHOLE", "10", _sSettings)
        ' Set last, once every path above has been built as an absolute path.
        Environment.CurrentDirectory = _sRun
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped first, then the message loop runs for 200 ms so the control
        ' handles the closed connection before its form is closed.
        StopServer()
        Pump(200)
        If _frm IsNot Nothing Then _frm.Close() : _frm.Dispose()
        Environment.CurrentDirectory = _sOldDir
        Try
            ' Deletion errors are swallowed, because a file that is still open should not fail an
            ' otherwise passing test.
            IO.Directory.Delete(_sRun, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StartServer()
        ' The script path is quoted because the repository root may contain spaces; the port is
        ' the script's only argument.
        Dim psi As New ProcessStartInfo("node", """" & IO.Path.Combine(_sRoot, "stubs", "syvatro", "server.js") & """ " & _iPort)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        _pServer = Process.Start(psi)
        ' Output lines arrive on another thread, so every access to _sbServer, here and in
        ' ServerLog, takes the same lock.
        AddHandler _pServer.OutputDataReceived, Sub(s, e)
                                                    SyncLock _sbServer
                                                        _sbServer.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
        _pServer.BeginOutputReadLine()
        ' The server prints "listening" once it is bound; waiting for it keeps the control from
        ' connecting before the port is open.
        WaitFor(Function() ServerLog().Contains("listening"), "stand-in started")
    End Sub

    Private Sub StopServer()
        ' Returns at once if the server never started or has already exited, so both a test and
        ' Dispose can call this.
        If _pServer Is Nothing OrElse _pServer.HasExited Then Return
        _pServer.Kill()
        _pServer.WaitForExit()
    End Sub

    Private Function ServerLog() As String
        SyncLock _sbServer
            Return _sbServer.ToString()
        End SyncLock
    End Function

    ''' <summary>Puts the control on a form and shows it; its Load connects and subscribes.</summary>
    Private Sub OpenControl(Optional ByVal iBeatMs As Integer = 0)
        _frm = New Form()
        _ctl = New ctlSyvaTro()
        ' A shorter heartbeat lets the five and ten silent "seconds" pass quickly.
        If iBeatMs > 0 Then Beat().Interval = iBeatMs
        _frm.Controls.Add(_ctl)
        _frm.Show()
    End Sub

    Private Function Beat() As Windows.Forms.Timer
        ' TimerBeat is a non-public instance property, so it is read through reflection.
        Return CType(GetType(ctlSyvaTro).GetProperty("TimerBeat", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(_ctl), Windows.Forms.Timer)
    End Function

    Private Function Ctl(ByVal sName As String) As Control
        ' Searches nested controls too; an unknown name throws, because element 0 of an empty
        ' array does not exist.
        Return _ctl.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>Writes the lines as a shot file and has the stand-in broadcast it.</summary>
    Private Sub SendShot(ByVal ParamArray aryLines() As String)
        ' Numbers each shot file, so a test that sends several shots never overwrites an earlier
        ' one.
        _iShot += 1
        Dim sFile As String = IO.Path.Combine(_sRun, "shot" & _iShot & ".jsonl")
        IO.File.WriteAllLines(sFile, aryLines)
        SendFile(sFile)
    End Sub

    Private Sub SendFile(ByVal sFile As String)
        ' The node server reads one file path per line on its stdin; the flush hands the path over
        ' immediately.
        _pServer.StandardInput.WriteLine(sFile)
        _pServer.StandardInput.Flush()
    End Sub

    Private Sub Instruct(ByVal sText As String)
        ' The control picks up instructions such as INIT, PLAY: and CARRY: from Instruction.TXT in
        ' the data folder.
        IO.File.WriteAllText(IO.Path.Combine(_sData, "Instruction.TXT"), sText)
    End Sub

    ''' <summary>
    ''' The control runs on this thread, so its timers and socket events only fire while DoEvents
    ''' runs the message loop; Sleep alone would let nothing happen.
    ''' </summary>
    Private Sub Pump(ByVal iMs As Integer)
        Dim t As DateTime = DateTime.Now.AddMilliseconds(iMs)
        Do While DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Polls every 10 ms for up to 8 s by default; the final assert names what did not arrive.
    ''' </summary>
    Private Sub WaitFor(ByVal fCond As Func(Of Boolean), ByVal sWhat As String, Optional ByVal iMs As Integer = 8000)
        Dim t As DateTime = DateTime.Now.AddMilliseconds(iMs)
        Do Until fCond() OrElse DateTime.Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(fCond(), "timed out waiting for: " & sWhat)
    End Sub

    Private Function DataFile(ByVal sName As String) As String
        Return IO.Path.Combine(_sData, sName)
    End Function

    Private Function TrajectoryFiles() As String()
        ' Trajectory files are .TXT files whose names begin with a digit (13.TXT, 0B.TXT), which
        ' excludes SyvaTro.TXT and Instruction.TXT.
        Return IO.Directory.GetFiles(_sData, "*.TXT").Where(Function(f) Char.IsDigit(IO.Path.GetFileName(f)(0))).ToArray()
    End Function

    Private Shared Function Launch(ByVal sId As String) As String
        Return "{""Type"":""LaunchData"",""Payload"":{""Id"":""" & sId & """,""HoleNumber"":10,""BallSpeed"":60.0}}"
    End Function

    ''' <summary>A three-sample trajectory, 100 m downrange, 20 m up, 4 m right; carry 100 m.</summary>
    Private Shared Function Traj(ByVal sId As String, Optional ByVal sHole As String = "10") As String
        ' sHole is inserted without quotes, so a caller can pass a number or a whole quoted JSON
        ' string.
        Return "{""Type"":""LiveTrajectory"",""Payload"":{""Id"":""" & sId & """,""HoleNumber"":" & sHole & ",""BallSpeed"":60.0,""Measurement"":{""Carry"":100.0}," &
            """Trajectory"":[{""Time"":0.0,""Position"":[0.0,0.0,0.0]},{""Time"":1.0,""Position"":[50.0,20.0,2.0]},{""Time"":2.0,""Position"":[100.0,0.0,4.0]}]}}"
    End Function

    <Fact>
    Public Sub ListensAfterTheAckAndTurnsGreen()
        StartServer()
        OpenControl()
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        WaitFor(Function() Ctl("btnListen").BackColor = Color.Green, "green")
        Assert.Contains("subscribed", ServerLog())
    End Sub

    <Fact>
    Public Sub ShotShowsReadoutsAndWritesTrajectoryLiveXmlAndHistory()
        StartServer()
        OpenControl()
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        SendFile(IO.Path.Combine(_sRoot, "stubs", "syvatro", "shots", "hole10.jsonl"))
        ' Waiting for 13.TXT as well as the carry readout means every trajectory file has been
        ' written before they are counted.
        WaitFor(Function() Ctl("lblCarry").Text = "220" AndAlso IO.File.Exists(DataFile("13.TXT")), "the landed shot")
        Assert.Equal("153", Ctl("lblLaunchSpeed").Text)
        Assert.Equal("102", Ctl("lblApex").Text)
        Assert.Equal("220", Ctl("lblDist").Text)
        Assert.Equal("0", Ctl("lblHeight").Text)
        Assert.Equal(14, TrajectoryFiles().Length)
        ' Tee 1000,2000,5 facing east (90): 198.93 m downrange, 5.51 m right (south), 3.45 m up.
        Dim aryLines() As String = IO.File.ReadAllLines(DataFile("13.TXT"))
        Assert.StartsWith("0,0.000,1000.000,2000.000,5.000|", aryLines(0))
        ' Facing east, 198.93 m downrange adds to X (1000 to 1198.930), 5.51 m to the right is
        ' south and takes it from Y (2000 to 1994.490), and 3.45 m up gives Z 5 + 3.45 = 8.450.
        Assert.Contains("|115,5.750,1198.930,1994.490,8.450|", aryLines(0))
        Assert.Equal("153,", aryLines(1))
        Dim sXml As String = IO.File.ReadAllText(IO.Path.Combine(_sRun, "c:", "temp", "pinpoint", "SyvaTroLive.XML"))
        Assert.Contains("<HOLE>10</HOLE>", sXml)
        Assert.Contains("<DIST>220</DIST>", sXml)
        Assert.Contains("<LAUNCH>153</LAUNCH>", sXml)
        Dim sMsg As String = IO.File.ReadAllText(DataFile("History/10/H10-0001.msg"))
        Assert.EndsWith(",{""ShotOrigin"":""1000 2000 5"",""ShotOrientation"":""90"",}", sMsg)
        Assert.Contains("""Carry"":201.5", sMsg)
    End Sub

    <Fact>
    Public Sub ShotForAnotherHoleIsStoredNotDrawnAndIgnoredOnReplay()
        StartServer()
        OpenControl()
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        SendFile(IO.Path.Combine(_sRoot, "stubs", "syvatro", "shots", "hole2.jsonl"))
        WaitFor(Function() IO.File.Exists(DataFile("History/2/H2-0001.msg")) AndAlso IO.File.ReadAllText(DataFile("History/2/H2-0001.msg")).Contains("Carry"), "hole 2 stored")
        ' Hole 2 is not ACTIVEHOLE 10, so the shot is stored in History/2 but no trajectory is
        ' drawn.
        Assert.Empty(TrajectoryFiles())
        Assert.Equal("Drive Dist", Ctl("lblDist").Text)
        ' The operator names hole 2 in the Active Hole box and replays the stored shot.
        Ctl("txtHole").Text = "2"
        Instruct("PLAY:H2-0001.msg")
        WaitFor(Function() Ctl("txtProgress").Text = "Ignore:2", "Ignore shown")
        Assert.Empty(TrajectoryFiles())
    End Sub

    <Fact>
    Public Sub NewShotIdClearsTheFilesAndReadouts()
        StartServer()
        OpenControl()
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        SendShot(Launch("A1"), Traj("A1"), Traj("A1"))
        ' The trajectory's carry of 100 m is 109 yards (100 / 0.9144 = 109.4), and its two samples
        ' after launch give two trajectory files.
        WaitFor(Function() Ctl("lblCarry").Text = "109" AndAlso TrajectoryFiles().Length = 2, "shot A1")
        ' The launch message's BallSpeed ends its object: 60 m/s is 134 mph.
        Assert.Equal("134", Ctl("lblLaunchSpeed").Text)
        ' A launch with a new Id starts a new shot and clears the previous shot's files and
        ' readouts.
        SendShot(Launch("A2"))
        WaitFor(Function() TrajectoryFiles().Length = 0, "files cleared")
        ' The settings file, SyvaTro.TXT, is kept.
        Assert.Equal("10", pelritoUtils.GetSetting("ACTIVEHOLE", _sSettings))
        WaitFor(Function() Ctl("lblDist").Text = "" AndAlso Ctl("lblCarry").Text = "" AndAlso Ctl("txtProgress").Text = "", "readouts cleared")
    End Sub

    <Fact>
    Public Sub LogAllWritesEachMessageKindToItsOwnMsgFile()
        StartServer()
        OpenControl(50)
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        ' Setting Checked from code takes effect just as a click would, before the shot is sent.
        CType(Ctl("chkLogAll"), CheckBox).Checked = True
        SendShot(Launch("L1"), Traj("L1"), "{""Type"":""LiveApex"",""Payload"":{""Id"":""L1"",""HoleNumber"":10,""MaxHeight"":20.0,""Time"":1.0}}",
                 "{""Type"":""Status"",""Payload"":{""Battery"":80}}")
        ' The Ack comes back for the resubscribe after five silent beats.
        For Each sKind As String In {"Launch", "Traj", "Apex", "Unk", "Ack"}
            WaitFor(Function() IO.Directory.GetFiles(_sData, sKind & "*.MSG").Length > 0, sKind & " logged")
        Next
    End Sub

    <Fact>
    Public Sub SilenceRenamesHistoryAndResubscribesThenAlarms()
        StartServer()
        OpenControl(50)
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        SendShot(Launch("S1"), Traj("S1"))
        ' With a 50 ms beat, the silence after the shot passes quickly; the history .msg file is
        ' then renamed to the next Shot n.history.
        WaitFor(Function() IO.File.Exists(DataFile("History/10/Shot 1.history")), "renamed to Shot 1.history")
        Assert.Empty(IO.Directory.GetFiles(DataFile("History/10"), "*.msg"))
        ' A second "subscribed" line in the server log shows the control subscribed again after
        ' the silence.
        WaitFor(Function() Text.RegularExpressions.Regex.Matches(ServerLog(), "subscribed").Count >= 2, "resubscribed")
        Assert.Equal(Color.Green, Ctl("btnListen").BackColor)
        StopServer()
        ' With the server gone, nothing answers the resubscribe, and the button turns red.
        WaitFor(Function() Ctl("btnListen").BackColor = Color.Red, "red alarm")
    End Sub

    <Fact>
    Public Sub PlayReplaysHistoryFromItsSavedTeeWithBallLetters()
        StartServer()
        OpenControl(50)
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        SendShot(Launch("P1"), Traj("P1"))
        WaitFor(Function() IO.File.Exists(DataFile("History/10/Shot 1.history")), "Shot 1")
        SendShot(Launch("P2"), Traj("P2"))
        WaitFor(Function() IO.File.Exists(DataFile("History/10/Shot 2.history")), "Shot 2")
        ' The tee is moved to 0,0,0 and INIT reloads the settings, so the current tee differs from
        ' the one saved with the history.
        pelritoUtils.SetSetting("TEEXYZ", "0,0,0", _sSettings)
        Instruct("INIT")
        WaitFor(Function() Ctl("txtXYZ").Text = "0,0,0", "new tee")
        CType(Ctl("chkUseHistory"), CheckBox).Checked = True
        Instruct("PLAY:Shot 1.history")
        WaitFor(Function() IO.File.Exists(DataFile("0.TXT")), "replayed")
        ' With chkUseHistory checked, the replay uses the tee stored in the history (1000,2000,5),
        ' not the current one.
        Assert.Equal("1000,2000,5", Ctl("txtXYZ").Text)
        Assert.StartsWith("0,0.000,1000.000,2000.000,5.000|", IO.File.ReadAllText(DataFile("0.TXT")))
        Instruct("PLAY:Shot 1.history,Shot 2.history")
        ' Two histories played together: the file with the B suffix is expected, next to 0.TXT.
        WaitFor(Function() IO.File.Exists(DataFile("0B.TXT")), "first ball lettered B")
        Assert.True(IO.File.Exists(DataFile("0.TXT")))
    End Sub

    <Fact>
    Public Sub CarryFromTheEngineShowsInYards()
        ' No server is started: the engine's carry arrives only through Instruction.TXT, and 150 m
        ' is shown as 164 yards (150 / 0.9144 = 164.0).
        OpenControl()
        Instruct("CARRY:150")
        WaitFor(Function() Ctl("lblUnigenCarry").Text = "164", "engine carry")
    End Sub

    <Fact>
    Public Sub InitConnectsOnceTheServerIsUp()
        OpenControl()
        ' Without a server, the control is still at "Listen" after half a second.
        Pump(500)
        Assert.Equal("Listen", Ctl("btnListen").Text)
        StartServer()
        Instruct("INIT")
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening after INIT")
        ' The server goes away and comes back; INIT opens a new connection.
        StopServer()
        ' The pause lets the control see the dropped connection; the log is then cleared, so the
        ' wait below only counts the new subscribe.
        Pump(1500)
        SyncLock _sbServer
            _sbServer.Clear()
        End SyncLock
        StartServer()
        Instruct("INIT")
        WaitFor(Function() ServerLog().Contains("subscribed"), "subscribed again after INIT")
    End Sub

    <Fact>
    Public Sub MessageWithAPathInItsIdOrHoleIsNotStored()
        StartServer()
        OpenControl()
        WaitFor(Function() Ctl("btnListen").Text = "Listening", "Listening")
        ' The \\ pairs are JSON escapes, so the parsed Id and hole hold single backslashes; only
        ' the third message, with Id ok2 and hole 2, has neither.
        SendShot(Traj("..\\..\\..\\evil"), Traj("ok1", """2\\..\\..\\..\\evil"""), Traj("ok2", "2"))
        WaitFor(Function() IO.File.Exists(DataFile("History/2/ok2.msg")), "the plain message stored")
        ' The search covers the whole run folder, so a .msg file written anywhere outside
        ' History/2 also fails the test.
        Assert.Equal({"ok2.msg"}, IO.Directory.GetFiles(_sRun, "*.msg", IO.SearchOption.AllDirectories).Select(Function(f) IO.Path.GetFileName(f)))
    End Sub

End Class
