''' <summary>
''' What 003 adds for its callers: profile groups, the third flight style; and its blend form.
''' </summary>
Public Class Library003Tests

    Private ReadOnly _sRun As String = NewRunFolder()
    ''' <summary>
    ''' Every test gets its own run folder, so settings written here don't leak into other tests.
    ''' </summary>
    Private ReadOnly _sCourseFile As String = Course(_sRun) & "/data/CourseSettings.TXT"

    <Fact>
    Public Sub ApplyProfileGroupMakesThePutlibTheCurrentSettings()
        ' Four keys, separated by line feeds, form the "Indoor" group.
        IO.File.WriteAllText(Course(_sRun) & "/data/Indoor.putlib", "PROFILEEDGE=5" & vbLf & "PROFILEHEIGHT=200" & vbLf & "PROFILECOLORSKY=-1" & vbLf & "PUTTSPEED=2.5" & vbLf)
        Dim pv As New ctlProfileView
        Dim iSaved As Integer = 0
        AddHandler pv.eProfileOptionsSaved, Sub() iSaved += 1
        ' The Windows-style data path resolves under the run folder, which is the working folder.
        pv.myInit("D:\my UniGen Projects\IDE_World\data")
        pv.ApplyProfileGroup("Indoor")
        ' Each key in the group must be copied as text into the course settings.
        Assert.Equal({"5", "200", "-1", "2.5"}, {"PROFILEEDGE", "PROFILEHEIGHT", "PROFILECOLORSKY", "PUTTSPEED"}.Select(Function(k) pelritoUtils.GetSetting(k, _sCourseFile)))
        ' Sky -1 is ARGB 0xFFFFFFFF, the same integer as Color.White.ToArgb.
        Assert.Equal(Color.White.ToArgb, CType(Field(pv, "_colorSky"), Color).ToArgb)
        Assert.Equal(1, iSaved)
    End Sub

    <Fact>
    Public Sub ThirdFlightStyleLoadsAndSavesItsOwnValues()
        pelritoUtils.SetSetting("PUTFLYMODE", "6", _sCourseFile)
        pelritoUtils.SetSetting("PUTSTARTBEHINDPIN", "4", _sCourseFile)
        Using f As New frmPuttFlyThroughOptions
            f.myInit("D:\my UniGen Projects\IDE_World\data\CourseSettings.txt")
            Assert.Equal(4D, Find(Of NumericUpDown)(f, "numStartBehindPin").Value)
            Find(Of NumericUpDown)(f, "numLatOffsetFromPin").Value = 3
            f.SaveSettings()
        End Using
        ' Saving writes numbers with one decimal, so 4 becomes "4.0" and 3 becomes "3.0"; the mode
        ' read in is kept.
        Assert.Equal({"6", "4.0", "3.0"}, {"PUTFLYMODE", "PUTSTARTBEHINDPIN", "PUTLATOFFSETFROMPIN"}.Select(Function(k) pelritoUtils.GetSetting(k, _sCourseFile)))
    End Sub

    <Fact>
    Public Sub ProfileKeepsItsFactorBeforeAPuttAndDrawsWithoutGrass()
        ' The answerer catches the error box raised when the grass image is missing.
        Using f As New Form With {.Size = New Size(800, 400)}, m As New ModalAnswerer
            Dim pv As New ctlProfileView With {.Size = New Size(400, 200)}
            f.Controls.Add(pv)
            f.Show()
            pv.myInit("D:\my UniGen Projects\IDE_World\data")
            ' Before any putt only the factor is kept; the putt then thins to 16 or fewer.
            pv.SetSmoothing(2)
            IO.File.Delete(Course(_sRun) & "/Resources/Graph Grass.png")
            ' Forty points, each written "i,0,10" and joined with '|'; after smoothing, 10 heights
            ' remain.
            pv.myLoad(String.Join("|", Enumerable.Range(0, 40).Select(Function(i) i & ",0,10")))
            Assert.Equal(10, CType(Field(pv, "_listProfileZ"), List(Of Double)).Count)
            ' The missing image gives exactly one box, beginning "Prob at Stage5".
            Assert.StartsWith("Prob at Stage5", m.Texts.Single)
            ' The flag loaded but the grass did not: the profile still draws.
            Dim pic As PictureBox = Find(Of PictureBox)(pv, "picProfile")
            ' There is no assert: the test fails only if drawing without grass throws.
            pic.DrawToBitmap(New Bitmap(pic.Width, pic.Height), New Rectangle(0, 0, pic.Width, pic.Height))
        End Using
    End Sub

    <Fact>
    Public Sub PuttSpeedArrowsStepByTheShownDecimal()
        Using f As New frmProfileSettings
            f.myInit(_sCourseFile)
            Dim num As NumericUpDown = Find(Of NumericUpDown)(f, "numPuttSpeed")
            num.Value = 1
            num.UpButton()
            ' One up-arrow step from 1 must give 1.1, both as text and as value.
            Assert.Equal("1.1", num.Text)
            Assert.Equal(1.1D, num.Value)
        End Using
    End Sub

    <Fact>
    Public Sub NewTimeLineExportsNothingAndTakesItsFirstPoints()
        Using f As New Form With {.Size = New Size(800, 400)}, m As New ModalAnswerer
            Dim tl As New ctlTimeLine
            f.Controls.Add(tl)
            tl.myInit(1, "D:\my UniGen Projects\IDE_World")
            Dim d As Double, s As String = ""
            Assert.Equal("", tl.GenCSV())
            ' A new timeline gives an empty CSV, and RepeatPrevious(7) returns False.
            Assert.False(tl.RepeatPrevious(7))
            ' Cancelling the hole prompt adds no camera end points.
            m.OnModal = Sub(dlg) dlg.DialogResult = DialogResult.Cancel
            Raise(Find(Of LinkLabel)(tl, "lnkSetEnd"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.False(tl.GetTimeLineEntry(0, d, s))
            ' The first focal point goes at the start.
            tl.SetCurrentHole("1")
            Raise(Find(Of LinkLabel)(tl, "lnkSetFocusStart"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.True(tl.GetTimeLineEntry(0, d, s))
            ' After hole 1 is set, the focal point takes the pin's place 250,200,55 at time 0.
            Assert.Equal("0 250.000,200.000,55.000", d & " " & s)
        End Using
    End Sub

    <Fact>
    Public Sub StartTeeTwiceKeepsItsTimesAndDeletesOnce()
        ' Answer is Yes from the start, so the one delete prompt is accepted.
        Using f As New Form With {.Size = New Size(800, 400)}, m As New ModalAnswerer With {.Answer = DialogResult.Yes}
            Dim tl As New ctlTimeLine
            f.Controls.Add(tl)
            f.Show()
            tl.myInit(1, "D:\my UniGen Projects\IDE_World")
            tl.SetCurrentHole("1")
            Dim lnk As LinkLabel = Find(Of LinkLabel)(tl, "lnkSetStart")
            Raise(lnk, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Raise(lnk, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Dim d As Double, s As String = ""
            tl.GetTimeLineEntry(1, d, s)
            ' A second start click puts its point at time 0.1; the compare uses 9 decimal places.
            Assert.Equal(0.1, d, 9)
            ' Select the second point and delete it; X again deletes nothing more.
            Dim pic As PictureBox = Find(Of PictureBox)(tl, "picGraph")
            Raise(pic, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(10 + 0.1 * (pic.Width - 20)), 20, 0))
            Raise(pic, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 20, 0))
            Dim lnkDel As LinkLabel = Find(Of LinkLabel)(tl, "lnkDel")
            Raise(lnkDel, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Raise(lnkDel, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ' Only one prompt is recorded, so the second delete asked nothing.
            Assert.Equal({"Delete Inx:1"}, m.Texts)
            Assert.True(tl.GetTimeLineEntry(0, d, s))
            ' Entry 0 stays at time 0 after the delete.
            Assert.Equal(0.0, d)
        End Using
    End Sub

    <Fact>
    Public Sub BlendFormBlendsTheTwoDownloadedImages()
        ' The panel is captured inside the callback, because ShowBlendForm returns only once the
        ' blend form has closed.
        Dim panel As BlendPanel = Nothing
        Using m As New ModalAnswerer
            m.OnModal = Sub(f)
                            Find(Of Button)(f, "Button1").PerformClick()
                            panel = Find(Of BlendPanel)(f, "BlendPanel1")
                        End Sub
            ' Call is needed so VB accepts a member call on a New expression as a statement.
            Call New ctlProfileView().ShowBlendForm()
        End Using
        Assert.Equal(0.5F, panel.Blend)
        ' Pixel (0,0) of the first image must be opaque yellow: alpha, red and green 255, blue 0.
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(panel.Image1, Bitmap).GetPixel(0, 0).ToArgb)
    End Sub

End Class
