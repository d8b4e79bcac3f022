Imports TimeLineTestBed

''' <summary>
''' The jobs of the test-bed window 002, each run as a user would: the window opens in a run
''' folder made from sample/ and its buttons are clicked.
''' </summary>
Public Class TestBedJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Field initialisers run in declaration order before New, so the run folder exists and is the
    ''' working folder before Form1 is built; xUnit makes a new instance for each test, so every
    ''' test starts from its own copy of sample/.
    ''' </summary>
    Private ReadOnly _sRun As String = NewRunFolder()
    Private ReadOnly _f As New Form1
    ''' <summary>
    ''' The answerer's WinForms timer ticks only while messages are pumped, by Pump or by a message
    ''' box's own loop; until a test sets Answer, each box is closed with OK.
    ''' </summary>
    Private ReadOnly _modal As New ModalAnswerer

    Public Sub New()
        _f.Show()
        ' The 100 ms pump lets the form's load and first paint finish before any test touches it.
        Pump(100)
    End Sub

    ''' <summary>
    ''' The answerer's timer is stopped before the form is closed and disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _modal.Dispose()
        _f.Close()
        _f.Dispose()
    End Sub

    ''' <summary>
    ''' Find takes the first control of that name anywhere under the form and throws if there is
    ''' none; the pump afterwards lets work queued by the click run.
    ''' </summary>
    Private Sub Click(ByVal sButton As String)
        Find(Of Button)(_f, sButton).PerformClick()
        Pump(100)
    End Sub

    ''' <summary>
    ''' The return value of GetTimeLineEntry is ignored; the time is shown with two decimals, so
    ''' time 1 and "708,741,12" read "1.00:708,741,12".
    ''' </summary>
    Private Function Entry(ByVal sTimeLine As String, ByVal i As Integer) As String
        Dim d As Double, s As String = ""
        Find(Of ctlTimeLine)(_f, sTimeLine).GetTimeLineEntry(i, d, s)
        Return d.ToString("0.00") & ":" & s
    End Function

    <Fact>
    Public Sub StartShowsTheSamplePuttWithItsImages()
        Dim pv As ctlProfileView = Find(Of ctlProfileView)(_f, "MyProfileView")
        Assert.Empty(_modal.Texts)
        ' Forty steps is what the mouse test below relies on: step 20 is half way.
        Assert.Equal(40, CInt(Field(pv, "_iInitialSteps")))
        Dim pic As PictureBox = Find(Of PictureBox)(pv, "picProfile")
        Dim bmp As New Bitmap(pic.Width, pic.Height)
        pic.DrawToBitmap(bmp, New Rectangle(0, 0, pic.Width, pic.Height))
        ' All six images load; the background image covers the sky colour, the ground the bottom.
        Assert.NotNull(Field(pv, "_bmpGrass"))
        ' A pixel two rows from the top must not be plain SkyBlue, so something was drawn over the
        ' sky fill.
        Assert.NotEqual(Color.SkyBlue.ToArgb, bmp.GetPixel(pic.Width \ 2, 2).ToArgb)
        Assert.NotEqual(bmp.GetPixel(pic.Width \ 2, 2).ToArgb, bmp.GetPixel(pic.Width \ 2, pic.Height - 3).ToArgb)
    End Sub

    <Fact>
    Public Sub LoadPutsKeyFramesOnBothTimeLines()
        Click("Button1")
        ' After Load, entry 2 of the first timeline is at time 1.00, and entry 2 of the second at
        ' 0.60.
        Assert.Equal("1.00:708,741,12", Entry("MyTimeLine1", 2))
        Assert.Equal("0.60:636,736,12", Entry("MyTimeLine2", 2))
    End Sub

    <Fact>
    Public Sub SaveWritesBothTimeLinesIntoTheTemplate()
        Click("Button1")
        Click("Button2")
        ' Path.Combine leaves the drive-letter path under the run folder, where the saved track is
        ' read back.
        Dim s As String = IO.File.ReadAllText(IO.Path.Combine(_sRun, "E:/rubbish/DynamicFlyThrough.track"))
        ' The expected text pins both line endings: a bare line feed after the name and the
        ' platform newline after keys_x.
        Assert.Contains("name=""FlyingCam"">" & vbLf & "<keys_x>" & Environment.NewLine & "<key time=""0"" type=""1"">829</key>", s)
        Assert.Contains("name=""FlyingCamFocus"">" & vbLf & "<keys_x>" & Environment.NewLine & "<key time=""0"" type=""1"">826</key>", s)
        ' No text beginning "{FLY" may remain in the written template.
        Assert.DoesNotContain("{FLY", s)
    End Sub

    <Fact>
    Public Sub GenMakesDefaultKeyFramesForHole1FromTheCourse()
        Click("Button3")
        ' Tee 1100,2100 and pin 1500,2400 with origin 1000,2000 and 2 units a metre.
        Assert.Equal("0.00:50.000,50.000,55.000,Smooth", Entry("MyTimeLine1", 0))
        ' The stated inputs give the pin (1500-1000)/2 = 250 and (2400-2000)/2 = 200, and the tee
        ' (1100-1000)/2 = 50 and (2100-2000)/2 = 50.
        Assert.Equal("0.25:250.000,200.000,55.000,Smooth", Entry("MyTimeLine2", 2))
    End Sub

    <Fact>
    Public Sub TimeLineMarkersAreEditedWithTheMouse()
        Click("Button1")
        Dim tl As ctlTimeLine = Find(Of ctlTimeLine)(_f, "MyTimeLine1")
        Dim pic As PictureBox = Find(Of PictureBox)(tl, "picGraph")
        ' This maps a time from 0 to 1 to a pixel with a 10-pixel margin each side; with a width
        ' of 420, 0.5 gives 10 + 0.5 × 400 = 210.
        Dim iAt As Func(Of Double, Integer) = Function(d) CInt(10 + d * (pic.Width - 20))
        ' Click the marker at 0.5: its ID and place show; dragging moves it to 0.7.
        Raise(pic, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, iAt(0.5), 20, 0))
        ' The four labels, read in order, must show marker 1 and its place 969,762,90.
        Assert.Equal({"1", "969", "762", "90"}, {"lblID", "lblX", "lblY", "lblZ"}.Select(Function(s) Find(Of Label)(tl, s).Text))
        Raise(pic, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, iAt(0.7), 20, 0))
        Raise(pic, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, iAt(0.7), 20, 0))
        ' The drag changes only the time of entry 1; its values are kept.
        Assert.Equal("0.70:969,762,90", Entry("MyTimeLine1", 1))
        ' ID shows the setting.
        Raise(Find(Of Label)(tl, "Label5"), "OnClick", EventArgs.Empty)
        ' The setting shown by the message box is what the answerer recorded.
        Assert.Equal("969,762,90", _modal.Texts.Last)
        ' X deletes it once the user says yes.
        _modal.Answer = DialogResult.Yes
        Raise(Find(Of LinkLabel)(tl, "lnkDel"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        ' Answering Yes to the "Delete Inx:1" prompt removes the entry, so the 1.00 entry moves up
        ' to index 1.
        Assert.Equal("Delete Inx:1", _modal.Texts.Last)
        Assert.Equal("1.00:708,741,12", Entry("MyTimeLine1", 1))
        ' X again, with nothing selected since, deletes nothing more.
        Dim iAsked As Integer = _modal.Texts.Count
        Raise(Find(Of LinkLabel)(tl, "lnkDel"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        ' An unchanged count shows that no prompt opened, so nothing was selected after the
        ' delete.
        Assert.Equal(iAsked, _modal.Texts.Count)
        Assert.Equal("1.00:708,741,12", Entry("MyTimeLine1", 1))
        ' A double-click adds a marker where the pointer is.
        Cursor.Position = pic.PointToScreen(New Point(iAt(0.3), 20))
        Raise(pic, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("0.30:Nx,nY,nZ", Entry("MyTimeLine1", 2))
    End Sub

    <Fact>
    Public Sub ProfileSettingsAreLoadedSavedAndRedrawn()
        Dim pv As ctlProfileView = Find(Of ctlProfileView)(_f, "MyProfileView")
        Dim iSaved As Integer = 0
        ' This counts how often the saved event fires; one save must raise it exactly once.
        AddHandler pv.eProfileOptionsSaved, Sub() iSaved += 1
        Click("Button4")
        ' Single fails unless exactly one settings dialog is open.
        Dim dlg As frmProfileSettings = Application.OpenForms.OfType(Of frmProfileSettings).Single
        Assert.Equal(120D, Find(Of NumericUpDown)(dlg, "numHeight").Value)
        Find(Of NumericUpDown)(dlg, "numHeight").Value = 150
        ' The dialog's Button1 writes the height into the course settings file and raises the
        ' saved event.
        Find(Of Button)(dlg, "Button1").PerformClick()
        dlg.Close()
        Assert.Equal("150", pelritoUtils.GetSetting("PROFILEHEIGHT", Course(_sRun) & "/data/CourseSettings.TXT"))
        Assert.Equal(1, iSaved)
        ' The view takes the saved ground colour in place of the sample's rock colour.
        Assert.Equal(Color.Green.ToArgb, CType(Field(pv, "_colorGround"), Color).ToArgb)
    End Sub

    <Fact>
    Public Sub FlightSettingsSaveTheChosenStyleThenAskForARefresh()
        Click("Button6")
        Dim dlg As frmPuttFlyThroughOptions = Application.OpenForms.OfType(Of frmPuttFlyThroughOptions).Single
        Dim cbo As ComboBox = Find(Of ComboBox)(dlg, "cboFlightStyle")
        Assert.Equal(0, cbo.SelectedIndex)
        ' Index 2 is stored as PUTFLYMODE "3" below, one more than the index.
        cbo.SelectedIndex = 2
        Assert.Equal(10D, Find(Of NumericUpDown)(dlg, "numPullBack").Value)
        Find(Of NumericUpDown)(dlg, "numPullBack").Value = 15
        Find(Of Button)(dlg, "Button1").PerformClick()
        dlg.Close()
        Dim sFile As String = Course(_sRun) & "/data/CourseSettings.TXT"
        Assert.Equal("3", pelritoUtils.GetSetting("PUTFLYMODE", sFile))
        Assert.Equal("15", pelritoUtils.GetSetting("PUTPULLBACK", sFile))
        ' Saving shows exactly one message box, reading "fly through refresh".
        Assert.Equal("fly through refresh", _modal.Texts.Single)
    End Sub

    <Fact>
    Public Sub StopWatchShowsTheTimeOf500Redraws()
        Click("Button7")
        ' The box's text is parsed as seconds in the invariant culture; the 0 to 60 range only
        ' checks that it is a sane number.
        Assert.InRange(Double.Parse(_modal.Texts.Single, Globalization.CultureInfo.InvariantCulture), 0.0, 60.0)
    End Sub

    <Fact>
    Public Sub Button8GivesTheWindowTheProfilesSizeWithRoundedCorners()
        Click("Button8")
        Assert.Equal(New Size(1400, 256), _f.Size)
        ' Point (1,1) falls in a rounded corner, so the region leaves it out, while the centre
        ' (700,128) stays inside.
        Assert.False(_f.Region.IsVisible(1, 1))
        Assert.True(_f.Region.IsVisible(700, 128))
    End Sub

    <Fact>
    Public Sub MouseOverTheProfileMovesTheBall()
        Dim pv As ctlProfileView = Find(Of ctlProfileView)(_f, "MyProfileView")
        Dim pic As PictureBox = Find(Of PictureBox)(pv, "picProfile")
        ' In debug the mouse X is the step: step 20 of the putt's 40 is half way.
        Raise(pic, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 20, 5, 0))
        ' With a width of 400, mouse X 20 of 40 steps must put _iX at 200.
        Assert.Equal(pic.Width \ 2, CInt(Field(pv, "_iX")))
    End Sub

    <Fact>
    Public Sub InitJoystickShowsTheStandInStick()
        Dim sJoy As String = IO.Path.Combine(_sRun, "joystick.txt")
        ' The file holds X, Y and the buttons, as the label below shows them.
        IO.File.WriteAllText(sJoy, "0 40000 1")
        ' The variable is process-wide and stays set; tests don't run in parallel, so no other
        ' test sees it mid-run.
        Environment.SetEnvironmentVariable("JOYSTICK_FILE", sJoy)
        Click("Button5")
        Pump(300)
        Dim joy As ctlJoystick = Find(Of ctlJoystick)(_f, "myJoystick")
        Assert.Equal("X: 0" & Environment.NewLine & "Y: 40000" & Environment.NewLine & "Buttons: 1", joy.Controls(0).Text)
        Dim iDir As Integer
        ' Y at 40000 counts as a move, with direction -1.
        Assert.True(joy.hasMoved(iDir))
        Assert.Equal(-1, iDir)
        IO.File.Delete(sJoy)
        ' After the file is deleted, the control shows "No joystick" once 300 ms have been pumped.
        Pump(300)
        Assert.Equal("No joystick", joy.Controls(0).Text)
    End Sub

End Class
