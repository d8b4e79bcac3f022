''' <summary>
''' What callers of the library use: ctlTimeLine's CSV, entries and timing tags, ctlProfileView's
''' scale, smoothing and reset, and the blend test form.
''' </summary>
Public Class LibraryTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own run folder and form;
    ''' Dispose closes the form afterwards.
    ''' </summary>
    Private ReadOnly _sRun As String = NewRunFolder()
    Private ReadOnly _f As New Form With {.Size = New Size(800, 400)}

    Public Sub Dispose() Implements IDisposable.Dispose
        _f.Close()
        _f.Dispose()
    End Sub

    ''' <summary>
    ''' Every timeline in a test sits on the same form and is initialised with the same project
    ''' path; only the mode differs.
    ''' </summary>
    Private Function NewTimeLine(ByVal iMode As Integer) As ctlTimeLine
        Dim tl As New ctlTimeLine
        _f.Controls.Add(tl)
        tl.myInit(iMode, "D:\my UniGen Projects\IDE_World")
        Return tl
    End Function

    <Fact>
    Public Sub TimeLineRoundTripsThroughCSVInItsMode()
        Dim tl1 As ctlTimeLine = NewTimeLine(1), tl2 As ctlTimeLine = NewTimeLine(2)
        ' Before any entry the exports are empty.
        Assert.Equal("", tl2.GenCSV())
        Assert.DoesNotContain("<key ", tl2.GenXML())
        tl2.AddTimeLineEntry(0.4567, "1,2,3,Smooth")
        Dim sFile As String = IO.Path.Combine(_sRun, "tl.csv")
        IO.File.WriteAllText(sFile, tl2.GenCSV())
        ' 0.4567 is written as 0.46: the time is rounded to two decimals and the line starts with
        ' TL in mode 2.
        Assert.Equal("TL,0.46,1,2,3,Smooth" & Environment.NewLine, IO.File.ReadAllText(sFile))
        tl2.RestoreFromCSV(sFile)
        ' Both controls read the same file; only tl2's mode accepts the TL line.
        tl1.RestoreFromCSV(sFile)
        Dim d As Double, s As String = ""
        ' An index past the end gives the last entry.
        Assert.True(tl2.GetTimeLineEntry(5, d, s))
        Assert.Equal("0.46 1,2,3,Smooth", d & " " & s)
        ' Mode 1 reads only KF lines.
        Assert.False(tl1.GetTimeLineEntry(0, d, s))
    End Sub

    <Fact>
    Public Sub TimeLineWritesPointDecimalsUnderACommaCulture()
        Dim ci As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim tl As ctlTimeLine = NewTimeLine(2)
            tl.SetCurrentHole("1")
            tl.GenerateDefaults()
            ' Under de-DE the decimal separator is a comma, yet the times and coordinates must
            ' come out with points, or they would split into extra CSV fields.
            Assert.Equal("TL,0.00,150.000,125.000,57.000,Smooth|TL,0.20,150.000,125.000,57.000,Smooth|TL,0.25,250.000,200.000,55.000,Smooth|",
                         tl.GenCSV().Replace(Environment.NewLine, "|"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = ci
        End Try
    End Sub

    <Fact>
    Public Sub TimeLineLinksOnANewControl()
        Dim tl As ctlTimeLine = NewTimeLine(1)
        Dim d As Double, s As String = ""
        ' Any modal dialog shown inside this block is answered with Cancel through the OnModal
        ' callback.
        Using m As New ModalAnswerer With {.OnModal = Sub(f) f.DialogResult = DialogResult.Cancel}
            ' Cancelling the hole prompt adds no camera end points.
            Raise(Find(Of LinkLabel)(tl, "lnkSetEnd"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        End Using
        Assert.False(tl.GetTimeLineEntry(0, d, s))
        ' The first focal point goes at the start.
        tl.SetCurrentHole("1")
        Raise(Find(Of LinkLabel)(tl, "lnkSetFocusStart"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.True(tl.GetTimeLineEntry(0, d, s))
        Assert.Equal("0 250.000,200.000,55.000", d & " " & s)
        ' The start tee set twice: no distance to spread the times over, so they stay.
        Dim tl2 As ctlTimeLine = NewTimeLine(1)
        tl2.SetCurrentHole("1")
        Raise(Find(Of LinkLabel)(tl2, "lnkSetStart"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Raise(Find(Of LinkLabel)(tl2, "lnkSetStart"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        tl2.GetTimeLineEntry(1, d, s)
        Assert.Equal(0.1, d, 9)
    End Sub

    <Fact>
    Public Sub UpdateTimingMovesTheEntriesTaggedByRepeatPrevious()
        Dim tl As ctlTimeLine = NewTimeLine(2)
        tl.AddTimeLineEntry(0, "1,2,3,Smooth")
        tl.AddTimeLineEntry(0.2, "4,5,6,Smooth,7")
        ' RepeatPrevious(7) copies the entry tagged 7 and appends ",Duplicate"; UpdateTiming(7,
        ' 0.5) then moves the tagged entry to 0.5, and the asserts below expect the copy at 0.45.
        tl.RepeatPrevious(7)
        tl.UpdateTiming(7, 0.5)
        Dim d As Double, s As String = ""
        tl.GetTimeLineEntry(1, d, s)
        Assert.Equal(0.5, d, 6)
        tl.GetTimeLineEntry(2, d, s)
        Assert.Equal("4,5,6,Smooth,7,Duplicate", s)
        Assert.Equal(0.45, d, 6)
    End Sub

    <Fact>
    Public Sub ProfileScalesSmoothsAndResets()
        Dim pv As New ctlProfileView With {.Size = New Size(400, 200)}
        _f.Controls.Add(pv)
        _f.Show()
        pv.myInit("D:\my UniGen Projects\IDE_World\data")
        ' Before any putt only the factor is kept.
        pv.SetSmoothing(1)
        ' 40 samples with heights 10.00 to 10.39, written with the invariant culture so the
        ' decimal point survives any thread culture; smoothing 1 gives 20 profile points and
        ' smoothing 2 gives 10.
        pv.myLoad(String.Join("|", Enumerable.Range(0, 40).Select(Function(i) i & ",0," & (10 + i / 100).ToString(Globalization.CultureInfo.InvariantCulture))))
        Assert.Equal(20, CType(Field(pv, "_listProfileZ"), List(Of Double)).Count)
        pv.SetSmoothing(2)
        Assert.Equal(10, CType(Field(pv, "_listProfileZ"), List(Of Double)).Count)
        pv.SetVertScale(2)
        Assert.Equal(2.0F, CSng(Field(pv, "_fVScale")))
        pv.myRefresh(20)
        pv.ResetProfile()
        ' Back at the start, held clear of the edge by half the ball's width.
        Assert.Equal(6, CInt(Field(pv, "_iX")))
    End Sub

    <Fact>
    Public Sub BlendFormBlendsTheTwoDownloadedImages()
        Dim panel As BlendPanel = Nothing
        Using m As New ModalAnswerer
            m.OnModal = Sub(f)
                            Find(Of Button)(f, "Button1").PerformClick()
                            panel = Find(Of BlendPanel)(f, "BlendPanel1")
                        End Sub
            ' The panel is captured inside the callback, while the dialog is still open and after
            ' Button1 has been clicked.
            Call New ctlProfileView().ShowBlendForm()
        End Using
        Assert.Equal(0.5F, panel.Blend)
        ' The top-left pixel of Image1 is expected to be opaque, with red and green at 255 and
        ' blue at 0.
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(panel.Image1, Bitmap).GetPixel(0, 0).ToArgb)
    End Sub

End Class
