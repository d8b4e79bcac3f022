''' <summary>
''' What 003 adds for its callers: profile groups, the third flight style; and its blend form.
''' </summary>
Public Class Library003Tests

    Private ReadOnly _sRun As String = NewRunFolder()
    Private ReadOnly _sCourseFile As String = Course(_sRun) & "/data/CourseSettings.TXT"

    <Fact>
    Public Sub ApplyProfileGroupMakesThePutlibTheCurrentSettings()
        IO.File.WriteAllText(Course(_sRun) & "/data/Indoor.putlib", "PROFILEEDGE=5" & vbLf & "PROFILEHEIGHT=200" & vbLf & "PROFILECOLORSKY=-1" & vbLf & "PUTTSPEED=2.5" & vbLf)
        Dim pv As New ctlProfileView
        Dim iSaved As Integer = 0
        AddHandler pv.eProfileOptionsSaved, Sub() iSaved += 1
        pv.myInit("D:\my UniGen Projects\IDE_World\data")
        pv.ApplyProfileGroup("Indoor")
        Assert.Equal({"5", "200", "-1", "2.5"}, {"PROFILEEDGE", "PROFILEHEIGHT", "PROFILECOLORSKY", "PUTTSPEED"}.Select(Function(k) pelritoUtils.GetSetting(k, _sCourseFile)))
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
        Assert.Equal({"6", "4.0", "3.0"}, {"PUTFLYMODE", "PUTSTARTBEHINDPIN", "PUTLATOFFSETFROMPIN"}.Select(Function(k) pelritoUtils.GetSetting(k, _sCourseFile)))
    End Sub

    <Fact>
    Public Sub BlendFormBlendsTheTwoDownloadedImages()
        Dim panel As BlendPanel = Nothing
        Using m As New ModalAnswerer
            m.OnModal = Sub(f)
                            Find(Of Button)(f, "Button1").PerformClick()
                            panel = Find(Of BlendPanel)(f, "BlendPanel1")
                        End Sub
            Call New ctlProfileView().ShowBlendForm()
        End Using
        Assert.Equal(0.5F, panel.Blend)
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(panel.Image1, Bitmap).GetPixel(0, 0).ToArgb)
    End Sub

End Class
