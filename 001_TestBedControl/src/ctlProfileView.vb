' Draws a side-on height profile of a putt in a picture box and moves a ball image along it as the
' putt plays. myLoad parses heights from a putt definition, thins them, loads image resources and
' settings, and then Analysis fixes the vertical range. The paint handler renders two cached
' bitmaps, one of the unplayed surface and one marked as played. It shows the played bitmap left
' of the ball position and the unplayed one to its right. myRefresh turns a step index into that
' ball position, and setting changes clear _bBMPSvalid so the next paint redraws both bitmaps.
' myInit must run before myLoad, because the resource and settings paths come from it.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports TestBedControl.frmPuttFlythroughOptions
Imports TestBedControl.frmProfileSettings
Imports System.IO
Imports System.Runtime.InteropServices

Public Class ctlProfileView

    ''' <summary>
    ''' Ball position in control pixels, set by myRefresh and read by the paint handler as the split
    ''' between the played and unplayed bitmaps.
    ''' </summary>
    Private _iX As Integer
    Dim _ilastX As Integer = 9999
    ''' <summary>
    ''' Heights of the profile samples, left to right, after thinning by Simplfy.
    ''' </summary>
    Dim _listProfileZ As New List(Of Double)
    ''' <summary>
    ''' Pixel positions of the profile samples, without any band offset, rebuilt by each
    ''' HighlightProfile call and used by FindProfileY and the flag placement.
    ''' </summary>
    Dim _ProfilePix As New List(Of Point)
    ''' <summary>
    ''' Vertical height range mapped onto the control's height; Analysis widens it and pads it, and
    ''' callers reset it to 999/-999 before that.
    ''' </summary>
    Dim _dMin As Double = 10
    Dim _dMax As Double = 20
    Dim _sDataFolder As String
    Dim _sResourcesFolder As String = ""
    Dim _colorSky As Color = Color.Black
    Dim _colorBack As Color = Color.Black
    Dim _colorGround As Color = Color.Black
    Dim _colorPlayed As Color = Color.Black
    ''' <summary>
    ''' Sample count before thinning, so myRefresh steps are in original sample units; it stays -1
    ''' until myLoad runs, and myRefresh does nothing until then.
    ''' </summary>
    Dim _iInitialSteps As Integer = -1
    ''' <summary>
    ''' Cached renders at control size: one without and one with the played marking; the Resize
    ''' handler recreates both.
    ''' </summary>
    Dim _bmpBufferEmpty As Bitmap = Nothing
    Dim _bmpBufferFilled As Bitmap = Nothing
    ''' <summary>
    ''' False whenever scale, settings or size change, and the next paint then redraws both buffers.
    ''' </summary>
    Dim _bBMPSvalid As Boolean
    Dim _fVScale As Single = 1.0
    Dim _fSmoothFactor As Single = 1.0
    Dim _sOriginalPuttDefinition As String = ""
    Dim _bmpBall As Bitmap = Nothing
    Dim _bmpFlag As Bitmap = Nothing
    Dim _bmpSoil As Bitmap = Nothing
    Dim _bmpGrass As Bitmap = Nothing
    ''' <summary>
    ''' 1 draws plain solid fills; 2 draws the textured, image-based profile and loads its resource
    ''' images in myLoad.
    ''' </summary>
    Dim _iDisplayMode As Integer = 2
    Dim _imgBk As Image
    Dim _imgGloss As Image
    ''' <summary>
    ''' Rightmost x the ball may reach, set when the flag is drawn and used by myRefresh as an upper
    ''' clamp.
    ''' </summary>
    Dim _iFlagX As Integer
    Dim _cTopGreen As Color
    Dim _cLowerGreen As Color
    Dim _iTopHeight As Integer
    Dim _iLowerHeight As Integer
    Dim _iBallHeight As Integer
    Dim _iFlagOffset As Integer
    Private Sub picProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picProfile.Click

    End Sub


    ''' <summary>
    ''' Draws a band of width iWidth along the surface, shifted down by iOffset, first with the
    ''' grass texture and then with colour c over it. Height z maps to y = (height-1) - (z - _dMin)
    ''' * scale and sample i to x = i * width / (count-1). For example, with height 121, range 8..14
    ''' and _fVScale 1 the scale is 20, so z = 11 gives y = 60.
    ''' </summary>
    Private Sub HighlightProfile(ByVal g As Graphics, ByVal iDrawTo As Integer,
                          ByVal c As Color, iWidth As Integer, iOffset As Integer)

        Dim points As New List(Of Point)
        Dim ixImage As Integer
        Dim iyImage As Integer
        Dim iyFirstImage As Integer
        Dim ixPointImage As Integer
        Dim iyPointImage As Integer

        iyImage = picProfile.Height - 1
        ixImage = picProfile.Width
        Dim dRange As Double = _dMax - _dMin
        Dim dyScale As Double = iyImage / dRange
        Dim ds As Double = ixImage / (_listProfileZ.Count - 1)

        ' Without the grass image nothing is drawn and _ProfilePix keeps its previous points.
        If _bmpGrass Is Nothing Then
            Return
        End If

        Dim tb As New TextureBrush(_bmpGrass)

        dyScale *= _fVScale

        If iDrawTo > _listProfileZ.Count Then
            iDrawTo = _listProfileZ.Count
        End If

        iyFirstImage = iyImage - ((_listProfileZ(0) - _dMin) * dyScale)
        ' The extra points at x = -10 and width+10 carry the end heights past both edges, so the
        ' curve leaves no gap at the sides.
        points.Add(New Point(-10, iyFirstImage + iOffset))

        _ProfilePix.Clear()

        For i = 0 To iDrawTo - 1
            iyPointImage = iyImage - ((_listProfileZ(i) - _dMin) * dyScale)
            ixPointImage = i * ds

            points.Add(New Point(ixPointImage, iyPointImage + iOffset))
            ' Stored without iOffset, so the ball and flag sit on the true surface line, not on
            ' the shifted band.
            _ProfilePix.Add(New Point(ixPointImage, iyPointImage))
        Next

        points.Add(New Point(ixImage + 10, iyPointImage + iOffset))

        g.DrawCurve(New Pen(tb, iWidth), points.ToArray)
        g.DrawCurve(New Pen(c, iWidth), points.ToArray)

    End Sub


    ''' <summary>
    ''' Fills the area under the profile as a closed curve that runs from the bottom-left corner,
    ''' along the surface, to the bottom-right corner. It uses the same height-to-pixel mapping as
    ''' HighlightProfile.
    ''' </summary>
    Private Sub FillProfile(ByVal g As Graphics, ByVal iDrawTo As Integer,
                          ByVal c As Color, ByVal bSolid As Boolean)


        Dim points As New List(Of Point)
        Dim ixImage As Integer
        Dim iyImage As Integer
        Dim iyFirstImage As Integer
        Dim ixPointImage As Integer
        Dim iyPointImage As Integer

        iyImage = picProfile.Height - 1
        ixImage = picProfile.Width
        Dim dRange As Double = _dMax - _dMin
        Dim dyScale As Double = iyImage / dRange
        Dim ds As Double = ixImage / (_listProfileZ.Count - 1)

        Dim sb As New SolidBrush(c)
        ' This returns whenever the soil image is missing, even for a solid fill, so mode 1 also
        ' draws no ground without it.
        If _bmpSoil Is Nothing Then
            Return
        End If

        Dim tb As New TextureBrush(_bmpSoil)

        dyScale *= _fVScale

        If iDrawTo > _listProfileZ.Count Then
            iDrawTo = _listProfileZ.Count
        End If

        points.Add(New Point(0, iyImage))

        iyFirstImage = iyImage - ((_listProfileZ(0) - _dMin) * dyScale)
        points.Add(New Point(-10, iyFirstImage))

        For i = 0 To iDrawTo - 1
            iyPointImage = iyImage - ((_listProfileZ(i) - _dMin) * dyScale)
            ixPointImage = i * ds

            points.Add(New Point(ixPointImage, iyPointImage))
        Next

        points.Add(New Point(ixImage + 10, iyPointImage))
        points.Add(New Point(ixImage, iyImage))

        If bSolid Then
            g.FillClosedCurve(sb, points.ToArray)
        Else
            ' The texture goes down first and the fill with c is laid over it, so a translucent c
            ' tints the soil.
            g.FillClosedCurve(tb, points.ToArray)
            g.FillClosedCurve(New SolidBrush(c), points.ToArray)
        End If

    End Sub

    Dim _bDebug As Boolean = False
    ''' <summary>
    ''' In debug mode the mouse x is passed to myRefresh as a step index, so the ball can be
    ''' scrubbed by hand.
    ''' </summary>
    Private Sub picProfile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picProfile.MouseMove
        If _bDebug Then
            myRefresh(e.X)
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 render: a sky-coloured background and a solid ground of colour c.
    ''' </summary>
    Private Sub PaintGraphOntoBitmap(ByVal bmp As Bitmap, ByVal c As Color)
        Dim g As Drawing.Graphics

        g = Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        g.Clear(_colorSky)

        FillProfile(g, _listProfileZ.Count, c, True)
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Mode 2 render: background image, tinted soil, the lower and then the upper grass band, and
    ''' the flag at the last sample, with the gloss image on top. Each band is offset by half its
    ''' width, so it hangs below the surface line. iSurface = 1 adds a white line as wide as the
    ''' ball, which marks the played bitmap.
    ''' </summary>
    Private Sub PaintNewGraphOntoBitmap(ByVal bmp As Bitmap, ByVal c As Color,
                                        ByVal iSurface As Integer)
        Dim g As Drawing.Graphics

        g = Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        g.Clear(_colorSky)
        
        If _imgBk IsNot Nothing Then
            Dim rectd As New Rectangle(0, 0, picProfile.Width, picProfile.Height)
            g.DrawImage(_imgBk, rectd, 0, 0,
                               _imgBk.Width, _imgBk.Height,
                               GraphicsUnit.Pixel)
        End If
        
        FillProfile(g, _listProfileZ.Count, c, False)

        HighlightProfile(g, _listProfileZ.Count, _cLowerGreen, _iLowerHeight, _iLowerHeight / 2)
        HighlightProfile(g, _listProfileZ.Count, _cTopGreen, _iTopHeight, _iTopHeight / 2)

        If iSurface = 1 Then
            HighlightProfile(g, _listProfileZ.Count, Color.White, _iBallHeight, 0)
        End If

        If _bmpFlag IsNot Nothing AndAlso _ProfilePix.Count > 0 Then
            ' _iFlagX stops the ball one flag width left of the last point; the flag itself is
            ' drawn a further flag width plus 6 pixels to the left.
            _iFlagX = _ProfilePix(_ProfilePix.Count - 1).X - _bmpFlag.Width
            g.DrawImage(_bmpFlag, New Point(_iFlagX - _bmpFlag.Width - 6,
                                            _ProfilePix(_ProfilePix.Count - 1).Y - (_bmpFlag.Height + _iFlagOffset)))

        End If

        If _imgGloss IsNot Nothing Then
            Dim fOpacity As Single = 0.5
            Dim rect As New Rectangle(0, 0, picProfile.Width, picProfile.Height)
            Dim cm As New ColorMatrix
            Dim ia As New ImageAttributes

            ' Matrix33 scales alpha, so 1 - 0.5 draws the gloss image at half opacity.
            cm.Matrix33 = 1 - fOpacity
            ia.SetColorMatrix(cm)

            g.DrawImage(_imgGloss, rect, 0, 0,
                               _imgGloss.Width, _imgGloss.Height,
                               GraphicsUnit.Pixel, ia)
        End If

        g.Dispose()


    End Sub
    Private Sub picProfile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picProfile.Paint

        ' The buffers are redrawn only here and only when they are marked invalid; any other
        ' display mode leaves them unmarked and undrawn.
        If _bBMPSvalid = False Then
            If _iDisplayMode = 1 Then
                PaintGraphOntoBitmap(_bmpBufferEmpty, _colorGround)
                PaintGraphOntoBitmap(_bmpBufferFilled, _colorPlayed)
                _bBMPSvalid = True
            ElseIf _iDisplayMode = 2 Then
                PaintNewGraphOntoBitmap(_bmpBufferEmpty, _colorGround, 0)
                PaintNewGraphOntoBitmap(_bmpBufferFilled, _colorGround, 1)
                _bBMPSvalid = True
            End If
        End If

        ' The unplayed bitmap covers the area right of _iX and the played bitmap the area left of
        ' it, so the played marking grows as the ball moves.
        e.Graphics.DrawImage(_bmpBufferEmpty, New Rectangle(_iX, 0, _bmpBufferFilled.Width, _bmpBufferFilled.Height),
                             New Rectangle(_iX, 0, _bmpBufferFilled.Width, _bmpBufferFilled.Height), GraphicsUnit.Pixel)

        e.Graphics.DrawImage(_bmpBufferFilled, New Rectangle(0, 0, _iX, _bmpBufferFilled.Height),
                             New Rectangle(0, 0, _iX, _bmpBufferFilled.Height), GraphicsUnit.Pixel)

        If _bmpBall IsNot Nothing Then
            ' The ball is centred on _iX with its bottom 2 pixels above the surface height found
            ' at that x.
            e.Graphics.DrawImage(_bmpBall, New Point(_iX - (_bmpBall.Width / 2), (FindProfileY(_iX) - (_bmpBall.Height + 2))))
        End If

    End Sub


    ''' <summary>
    ''' Linearly interpolates the surface y at pixel x from _ProfilePix. For example, with points
    ''' (100,60) and (200,40), x = 150 gives proportion 0.5 and y = 60 - 10 = 50. Left of the first
    ''' point it returns the first y, right of the last point the last y, and with two points or
    ''' fewer it returns 0.
    ''' </summary>
    Private Function FindProfileY(ByVal iX As Integer)
        Dim i As Integer
        Dim ix1, ix2 As Integer
        Dim iy1, iy2 As Integer
        Dim dProportionX As Double
        Dim dDiffY As Double
        Dim dResult As Double

        If _ProfilePix.Count <= 2 Then
            Return 0
        End If
        For i = 0 To _ProfilePix.Count - 1
            If iX <= _ProfilePix.Item(i).X Then
                If i = 0 Then
                    Return _ProfilePix.Item(0).Y
                End If
                ix1 = _ProfilePix.Item(i - 1).X
                ix2 = _ProfilePix.Item(i).X
                iy1 = _ProfilePix.Item(i - 1).Y
                iy2 = _ProfilePix.Item(i).Y
                dProportionX = (iX - ix1) / (ix2 - ix1)
                dDiffY = iy2 - iy1
                dResult = _ProfilePix.Item(i - 1).Y + (dDiffY * dProportionX)


                Return dResult
            End If
        Next

        Return _ProfilePix.Item(_ProfilePix.Count - 1).Y

    End Function
    ''' <summary>
    ''' Maps step iX onto pixels as iX * width / _iInitialSteps; with 50 steps and width 400, step
    ''' 10 gives 80. It needs myLoad to have run and the buffers to exist.
    ''' </summary>
    Public Sub myRefresh(ByVal iX As Integer)
        If _iInitialSteps <= 0 Then
            Return
        End If
        If _bmpBufferEmpty Is Nothing Then
            Return
        End If

        _iX = (iX * picProfile.Width) / _iInitialSteps

        ' The last step snaps to the full width, because the formula alone would stop one step
        ' short.
        If iX >= _iInitialSteps - 1 Then
            _iX = picProfile.Width
        End If

        If _bmpBall IsNot Nothing Then
            ' These clamps keep the whole ball inside the left edge and stop it at the flag.
            If _iX < _bmpBall.Width / 2 Then
                _iX = _bmpBall.Width / 2
            End If
        End If

        If _bmpFlag IsNot Nothing Then
            If _iX > _iFlagX Then
                _iX = _iFlagX
            End If
        End If

        Me.picProfile.Refresh()
    End Sub

    ''' <summary>
    ''' Widens _dMin/_dMax to cover every height and enforces a span of at least 0.1. It then pads
    ''' 20% of the span on each side: 10..12 becomes 9.6..12.4.
    ''' </summary>
    Private Sub Analysis()
        Dim dZ As Double
        Dim dFreeSpace As Double
        Dim dDistFromTop As Double
        Dim dFinalY As Double

        For Each dZ In _listProfileZ
            If dZ < _dMin Then
                _dMin = dZ
            End If
            If dZ > _dMax Then
                _dMax = dZ
            End If
        Next

        If _dMax < _dMin + 0.1 Then
            _dMax = _dMin + 0.1
        End If

        dFreeSpace = (_dMax - _dMin) * 0.1

        _dMin -= (dFreeSpace * 2)
        _dMax += (dFreeSpace * 2)

        Dim iImageHeight As Integer
        iImageHeight = Me.picProfile.Height - 1

        dFinalY = _listProfileZ(_listProfileZ.Count - 1)

        ' Converts the flag height from pixels to height units at the current scale, and raises
        ' the top by one unit when the flag would reach past it above the final sample.
        If _bmpFlag IsNot Nothing Then
            Dim dRange As Double = _dMax - _dMin, dVertScale As Double = iImageHeight / dRange
            dVertScale *= _fVScale
            dDistFromTop = _bmpFlag.Height / dVertScale

            If dFinalY + dDistFromTop > _dMax Then
                _dMax += 1
            End If
        End If



    End Sub

    ''' <summary>
    ''' Removing at i moves the next item into i, and the step then skips it, so only the items at
    ''' original even indexes remain: 10 items become items 0, 2, 4, 6 and 8.
    ''' </summary>
    Private Sub Simplfy()
        Dim i As Integer
        i = 1
        Do While i < _listProfileZ.Count
            _listProfileZ.RemoveAt(i)
            i += 1
        Loop

    End Sub

    ''' <summary>
    ''' Reads a setting from the given file; an empty value is written back to the file with the
    ''' default, so the first run fills in the file.
    ''' </summary>
    Private Function GetSettingWithDefault(ByVal strSetting As String, ByVal strSettingFile As String, ByVal sDefault As String)
        Dim s As String
        Dim iLine As Integer = -1

        s = GetSetting(strSetting, strSettingFile, iLine)
        If s = "" Then
            s = sDefault
            SetSetting(strSetting, s, strSettingFile)
        End If

        Return s
    End Function
    ''' <summary>
    ''' Many keys here are only read so that their defaults get written; only the colour values are
    ''' stored. Colours are kept as ARGB integers in text form.
    ''' </summary>
    Private Sub LoadSettings()
        Dim s As String = _sDataFolder & "\CourseSettings.txt"

        GetSettingWithDefault("PROFILEEDGE", s, "40")
        GetSettingWithDefault("PROFILEBOTTOM", s, "40")
        GetSettingWithDefault("PROFILEHEIGHT", s, "120")
        _colorBack = Color.FromArgb(ToInt(GetSettingWithDefault("PROFILECOLORBACK", s, Color.Ivory.ToArgb)))

        _colorSky = Color.FromArgb(ToInt(GetSettingWithDefault("PROFILECOLORSKY", s, Color.SkyBlue.ToArgb)))
        _colorGround = Color.FromArgb(ToInt(GetSettingWithDefault("PROFILECOLORGROUND", s, Color.Green.ToArgb)))
        _colorPlayed = Color.FromArgb(ToInt(GetSettingWithDefault("PROFILECOLORPLAYED", s, Color.DarkGreen.ToArgb)))

        GetSettingWithDefault("PUTFLYMODE", s, "1")
        GetSettingWithDefault("PUTEXTENDFACTOR", s, "0.5")
        GetSettingWithDefault("PUTLATERALDIST", s, "10")
        GetSettingWithDefault("PUTFLYPASTOVERLAP", s, "20")
        GetSettingWithDefault("PUTINITIALCAMERAHGT", s, "2")
        GetSettingWithDefault("PUTFINALSEGMENTRAISE", s, "3")
        GetSettingWithDefault("PUTSTARTBEHIND", s, "1")
        GetSettingWithDefault("PUTPULLBACK", s, "10")
        GetSettingWithDefault("PUTPULLSIDE", s, "5")
        GetSettingWithDefault("PUTINITIALCAMERAHGT2", s, "2")
        GetSettingWithDefault("PUTFINALSEGMENTRAISE2", s, "3")
        GetSettingWithDefault("PUTTWHITELINEHGT", s, "0.01")
        GetSettingWithDefault("PUTTSPEED", s, "1")

        Me.BackColor = _colorBack

    End Sub
    ''' <summary>
    ''' Resources are taken from a "Resources" folder beside the data folder, e.g. C:\X\Data gives
    ''' C:\X\Resources.
    ''' </summary>
    Public Sub myInit(ByVal sDataFolder As String)
        _sDataFolder = sDataFolder
        _sResourcesFolder = Path.GetDirectoryName(_sDataFolder) & "\Resources"
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Placeholder profile shown before any putt loads: 21 heights rising from 10 to 12, with 0.2
    ''' added at odd indexes (i = 1 gives 10.3).
    ''' </summary>
    Private Sub myRandormInit()
        Dim i As Integer
        Dim inc As Double
        _dMin = 999
        _dMax = -999
        For i = 0 To 20
            If isOdd(i) Then
                inc = 0.2
            Else
                inc = 0
            End If
            _listProfileZ.Add(10 + (i / 10) + inc)
        Next

        Analysis()

    End Sub
    Private Sub ctlProfileView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Each "|"-separated part holds comma-separated fields, and its third field is taken as the
    ''' height.
    ''' </summary>
    Public Sub myLoad(ByVal sPuttDefinition As String)
        Dim i As Integer
        Dim dZ As Double
        Dim sPart() As String
        Dim sParts() As String

        ' An empty definition (no putt loaded yet) keeps the profile already shown.
        If sPuttDefinition = "" Then Return
        _listProfileZ.Clear()
        _dMin = 999
        _dMax = -999
        _sOriginalPuttDefinition = sPuttDefinition

        sParts = sPuttDefinition.Split("|")

        For i = 0 To sParts.Length - 1
            sPart = sParts(i).Split(",")

            If sPart.Length > 1 Then
                dZ = ToDouble(sPart(2))
                _listProfileZ.Add(dZ)
            End If

        Next

        _iInitialSteps = _listProfileZ.Count

        ' Halves the samples until at most 32 / _fSmoothFactor remain; with factor 1, 100 samples
        ' become 50 and then 25.
        While _listProfileZ.Count > 32 / _fSmoothFactor
            Simplfy()
        End While
        If _iDisplayMode = 2 Then
            Dim iStage As Integer = 0
            ' iStage names the resource that failed in the message, and images loaded before the
            ' failure stay in use.
            Try
                _bmpBall = New Bitmap(File.OpenRead(_sResourcesFolder & "\graph ball.png"))
                iStage = 1
                _bmpFlag = New Bitmap(File.OpenRead(_sResourcesFolder & "\graph flag.png"))
                iStage = 2
                _imgBk = New Bitmap(File.OpenRead(_sResourcesFolder & "\Graph Background.png"))
                iStage = 3
                _imgGloss = New Bitmap(File.OpenRead(_sResourcesFolder & "\Graph Foreground.png"))
                iStage = 4
                _bmpSoil = New Bitmap(File.OpenRead(_sResourcesFolder & "\Graph Soil.png"))
                iStage = 5
                _bmpGrass = New Bitmap(File.OpenRead(_sResourcesFolder & "\Graph Grass.png"))
                iStage = 6
            Catch ex As Exception
                MessageBox.Show("Prob at Stage" & iStage & "=" & ex.Message)
            End Try

        End If

        Dim s As String = _sResourcesFolder & "\ProfileSettings.txt"
        ' Colours are stored as "A, R, G, B" text; the rock colour replaces _colorGround, which
        ' tints the soil in both buffers.
        Dim sGreen As String = GetSettingWithDefault("ProfileUpperGrassColor", s, "80, 0, 255, 0")
        Dim sDirt As String = GetSettingWithDefault("ProfileLowerGrassColor", s, "80, 16, 128, 16")
        Dim sRock As String = GetSettingWithDefault("ProfileRockColor", s, "80, 128, 128, 16")
        _cTopGreen = Color.FromArgb(getCSVFieldI(0, sGreen, ","), getCSVFieldI(1, sGreen, ","), getCSVFieldI(2, sGreen, ","), getCSVFieldI(3, sGreen, ","))
        _cLowerGreen = Color.FromArgb(getCSVFieldI(0, sDirt, ","), getCSVFieldI(1, sDirt, ","), getCSVFieldI(2, sDirt, ","), getCSVFieldI(3, sDirt, ","))
        _iTopHeight = ToInt(GetSettingWithDefault("ProfileUpperGrassHeight", s, "10"))
        _iLowerHeight = ToInt(GetSettingWithDefault("ProfileLowerGrassHeight", s, "30"))
        _iBallHeight = ToInt(GetSettingWithDefault("ProfileBallWidth", s, "6"))
        _iFlagOffset = ToInt(GetSettingWithDefault("FlagYOffset", s, "16"))
        _colorGround = Color.FromArgb(getCSVFieldI(0, sRock, ","),
                                      getCSVFieldI(1, sRock, ","),
                                      getCSVFieldI(2, sRock, ","),
                                      getCSVFieldI(3, sRock, ","))

        Analysis()
        _bBMPSvalid = False
        picProfile.Refresh()



    End Sub
    Public Event eFlyThrouhOptionsSaved()
    Public Event eProfileOptionsSaved()

    ''' <summary>
    ''' Reloads course settings, forces a redraw and passes the change on to the host.
    ''' </summary>
    Private Sub ProfileSettingsChanged()
        LoadSettings()
        _bBMPSvalid = False
        picProfile.Refresh()

        RaiseEvent eProfileOptionsSaved()
    End Sub

    ''' <summary>
    ''' The settings form opens modeless and topmost, and its change event is wired before it is
    ''' shown.
    ''' </summary>
    Public Sub ShowSettings()

        Dim f As New frmProfileSettings
        AddHandler f.eProfileSettingsChanged, AddressOf ProfileSettingsChanged
        f.myInit(_sDataFolder & "\CourseSettings.txt")
        With f
            .TopMost = True
            pelritoUtils.RestoreWindowLocation(f, _sDataFolder & "\CourseSettings.txt")
            .Show()
        End With
    End Sub

    Private Sub FlyThrouhOptionsSaved()

        RaiseEvent eFlyThrouhOptionsSaved()

    End Sub

    ''' <summary>
    ''' The dialog is shown again for as long as it closes with Tag set to "Reopen".
    ''' </summary>
    Private Sub ShowAsModal(ByVal f As Form)
        Do
            f.Tag = ""
            f.ShowDialog()
        Loop While f.Tag = "Reopen"
    End Sub

    ''' <summary>
    ''' The options form opens modeless; its save event is passed on through eFlyThrouhOptionsSaved.
    ''' </summary>
    Public Sub ShowPuttFlythroughOptions()

        Dim f As New frmPuttFlyThroughOptions
        AddHandler f.eFlyThrouhOptionsSaved, AddressOf FlyThrouhOptionsSaved
        f.myInit(_sDataFolder & "\CourseSettings.txt")
        With f
            .TopMost = True
            pelritoUtils.RestoreWindowLocation(f, _sDataFolder & "\CourseSettings.txt")
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Returns the ball to the start, which the left clamp in myRefresh keeps at half a ball width.
    ''' </summary>
    Public Sub ResetProfile()
        myRefresh(0)
    End Sub

    ''' <summary>
    ''' Only the drawing scale changes, and _dMin/_dMax are not recomputed.
    ''' </summary>
    Public Sub SetVertScale(ByVal fVScale As Single)
        _fVScale = fVScale
        _bBMPSvalid = False
        picProfile.Refresh()
    End Sub

    ''' <summary>
    ''' Parses the stored definition again, so thinning starts from the full sample set at the new
    ''' factor.
    ''' </summary>
    Public Sub SetSmoothing(ByVal fSmoothFactor As Single)
        _fSmoothFactor = fSmoothFactor
        myLoad(_sOriginalPuttDefinition)
    End Sub

    Public Sub New()

        InitializeComponent()
        ' The placeholder profile fills the view before myLoad is called.
        myRandormInit()
    End Sub

    ''' <summary>
    ''' Paint and myRefresh draw from these buffers, so they must match the control size; the old
    ''' bitmaps are disposed first.
    ''' </summary>
    Private Sub picProfile_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picProfile.Resize

        If _bmpBufferEmpty Is Nothing = False Then
            _bmpBufferEmpty.Dispose()
            _bmpBufferEmpty = Nothing
        End If

        If _bmpBufferFilled Is Nothing = False Then
            _bmpBufferFilled.Dispose()
            _bmpBufferFilled = Nothing
        End If

        _bmpBufferEmpty = New Bitmap(picProfile.Width, picProfile.Height)
        _bmpBufferFilled = New Bitmap(picProfile.Width, picProfile.Height)

        _bBMPSvalid = False

    End Sub

    ''' <summary>
    ''' Turns on the mouse-move scrubbing of the ball.
    ''' </summary>
    Public Sub SetDebug(ByVal bOn As Boolean)
        _bDebug = bOn
    End Sub


    Public Sub ShowBlendForm()
        Dim f As New frmMergeImages
        f.ShowDialog()

    End Sub
End Class
