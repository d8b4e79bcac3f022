''' <summary>
''' Test form that drives two timeline controls, a profile view and a joystick from buttons. On load
''' it stretches itself across the primary screen, gives both timelines the same project folder and
''' hole, and loads a sample putt CSV into the profile view. The buttons add fixed timeline entries,
''' fill default entries, or join both timelines' XML into a fly-through track template and write it
''' out. Others open the profile view's dialogs, time repeated redraws, or turn the form into a
''' borderless rounded window holding only the profile view.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        MyTimeLine1.AddTimeLineEntry(0, "829,380,8")
        MyTimeLine1.AddTimeLineEntry(0.5, "969,762,90")
        MyTimeLine1.AddTimeLineEntry(1.0, "708,741,12")
        MyTimeLine1.Refresh()


        ' The first two entries carry the same values, so this timeline stays at that value from 0
        ' to 0.5 before moving to the third entry at 0.6.
        MyTimeLine2.AddTimeLineEntry(0, "826,645,40")
        MyTimeLine2.AddTimeLineEntry(0.5, "826,645,40")
        MyTimeLine2.AddTimeLineEntry(0.6, "636,736,12")
        MyTimeLine2.Refresh()


    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' set up unigen layout
        Me.Left = 20
        ' The form starts 20 pixels in from the left, and the width leaves a 20 pixel margin on
        ' each side of the working area.
        Width = Screen.PrimaryScreen.WorkingArea.Width - 40

        ' Both timelines share one project folder and differ only in the first argument, 1 or 2.
        MyTimeLine1.myInit(1, "D:\my UniGen Projects\IDE_World")
        MyTimeLine2.myInit(2, "D:\my UniGen Projects\IDE_World")

        MyTimeLine1.SetCurrentHole("Hole 1")
        MyTimeLine2.SetCurrentHole("Hole 1")

        MyProfileView.myInit("D:\my UniGen Projects\IDE_World\data")

        Dim s As String = IO.File.ReadAllText("D:\my UniGen Projects\IDE_World\RAWDATA\LiveData\putts\Hole 10\SAMPLE(1).csv")
        ' Line breaks become "|", so myLoad receives the whole CSV as a single line with its rows
        ' split by that character.
        s = s.Replace(Environment.NewLine, "|")
        MyProfileView.myLoad(s)
        MyProfileView.SetDebug(True)

    End Sub

    Private Sub MyTimeLine1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyTimeLine1.Load

    End Sub

    Private Sub MyTimeLine2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyTimeLine2.Load

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim defTemplate As String = pelritoUtils.ReadCompleteFile("D:\my UniGen Projects\Beta1\Resources\FlyThrough.track")

        ' The first timeline's XML fills the camera-array placeholder and the second timeline's
        ' fills the focus-array placeholder; a placeholder missing from the template leaves that
        ' XML unused.
        defTemplate = defTemplate.Replace("{FLYCAMARRAY}", MyTimeLine1.GenXML)
        defTemplate = defTemplate.Replace("{FLYCAMFOCUSARRAY}", MyTimeLine2.GenXML)

        pelritoUtils.WriteCompleteFile("e:\rubbish\\DynamicFlyThrough.track", defTemplate)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        MyTimeLine1.GenerateDefaults()
        MyTimeLine2.GenerateDefaults()

    End Sub

    Private Sub MyProfileView_eFlyThrouhOptionsSaved() Handles MyProfileView.eFlyThrouhOptionsSaved

        MsgBox("fly through refresh")

    End Sub

    Private Sub MyProfileView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyProfileView.Load

       
    End Sub

    Private Sub MyProfileView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

       
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        MyProfileView.ShowSettings()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        myJoystick.myInit(True)


    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        MyProfileView.ShowPuttFlythroughOptions()


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' speed test
        Dim dtStart As DateTime = Now
        ' Elapsed time comes from two readings of Now around 500 refreshes, each passed its loop
        ' count from 1 to 500.
        For t As Integer = 1 To 500
            MyProfileView.myRefresh(t)
        Next
        Dim secs As Double = Now.Subtract(dtStart).TotalSeconds

        MsgBox(secs.ToString("0.000000"))

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        ' Without a border the client area starts at the form's origin, so the region built below
        ' lines up with the view placed at 0,0.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        MyProfileView.Anchor = AnchorStyles.None

        MyProfileView.Height = 256
        MyProfileView.Width = 1400

        ' The form takes the view's 1400 by 256 size, so the path below traces the view's outline.
        Me.Height = MyProfileView.Height
        Me.Width = MyProfileView.Width

        MyProfileView.Top = 0
        MyProfileView.Left = 0

        MyProfileView.BringToFront()


        Dim radius As Integer = 28
        Dim gp As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()

        Dim imgWidth As Integer = Me.Width
        Dim imgHeight As Integer = Me.Height

        gp.StartFigure()
        gp.AddArc(New Rectangle(0, 0, radius, radius), 180, 90)
        ' Each corner arc sits in a 28 by 28 box; with a width of 1400 the top edge runs from x 28
        ' to 1372.
        gp.AddLine(radius, 0, imgWidth - radius, 0)
        gp.AddArc(New Rectangle(imgWidth - radius, 0, radius, radius), -90, 90)
        gp.AddLine(imgWidth, radius, imgWidth, imgHeight - radius)
        gp.AddArc(New Rectangle(imgWidth - radius, imgHeight - radius, radius, radius), 0, 90)
        gp.AddLine(imgWidth - radius, imgHeight, radius, imgHeight)
        gp.AddArc(New Rectangle(0, imgHeight - radius, radius, radius), 90, 90)
        gp.CloseFigure()

        Dim reg As Region = New System.Drawing.Region(gp)
        gp.Dispose()

        ' Only the area inside the path is drawn or takes clicks. The region it replaces is freed.
        Dim oldReg As Region = Me.Region
        Me.Region = reg
        If oldReg IsNot Nothing Then oldReg.Dispose()

        Me.BackColor = Color.Red

    End Sub


End Class
