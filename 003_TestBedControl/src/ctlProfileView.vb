' Draws a side-on height profile of a putt inside picProfile and moves a ball along it as the putt
' plays. myLoad turns a '|'-separated putt definition into a list of heights, thins it, loads
' images and colours, and calls Analysis to set the vertical range. The paint handler renders an
' unplayed and a played buffer bitmap once per invalidation, then joins them at the ball's pixel
' column _iX. myRefresh maps a step index to _iX and repaints. Settings come from text files
' through pelritoUtils, with defaults written for missing keys, and the settings forms report back
' through ProfileSettingsChanged.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Imaging

Public Class ctlProfileView
    ''' <summary>
    ''' Pixel column where the played buffer ends and the ball sits; set by myRefresh and kept
    ''' between half the ball width and _iFlagX.
    ''' </summary>
    Dim _iX As Integer
    Dim _ilastX As Integer = 9999

    ''' <summary>
    ''' Heights along the putt, one per kept section, in the definition's own units; thinned by
    ''' Simplfy until at most 32 / _fSmoothFactor remain.
    ''' </summary>
    Dim _listProfileZ As List(Of Double) = New List(Of Double)
    ''' <summary>
    ''' Pixel positions of the profile points without any band offset, rebuilt by every
    ''' HighlightProfile call and used by FindProfileY and to place the flag.
    ''' </summary>
    Dim _ProfilePix As List(Of Point) = New List(Of Point)

    ''' <summary>
    ''' Vertical range mapped onto the picture height; Analysis only widens it from its current
    ''' values, so callers reset it to 999 / -999 first.
    ''' </summary>
    Dim _dMin As Double = 10.0
    Dim _dMax As Double = 20.0

    Dim _sDataFolder As String
    Dim _sResourcesFolder As String = ""


    Dim _colorSky As Color = Color.Black
    Dim _colorBack As Color = Color.Black
    Dim _colorGround As Color = Color.Black
    Dim _colorPlayed As Color = Color.Black

    ''' <summary>
    ''' Point count before thinning; myRefresh divides by it, and while it is -1 myRefresh does
    ''' nothing.
    ''' </summary>
    Dim _iInitialSteps As Integer = -1


    ''' <summary>
    ''' Two buffers sized to picProfile by the Resize handler; _bBMPSvalid False means the next
    ''' paint must redraw them.
    ''' </summary>
    Dim _bmpBufferEmpty As Bitmap = Nothing
    Dim _bmpBufferFilled As Bitmap = Nothing
    Dim _bBMPSvalid As Boolean

    ''' <summary>
    ''' Multiplier on the vertical scale, so values above 1 exaggerate slopes; used by Analysis,
    ''' FillProfile and HighlightProfile.
    ''' </summary>
    Dim _fVScale As Single = 1.0

    Dim _fSmoothFactor As Single = 1

    Dim _sOriginalPuttDefinition As String = ""

    Dim _bmpBall As Bitmap = Nothing
    Dim _bmpFlag As Bitmap = Nothing
    Dim _bmpSoil As Bitmap = Nothing
    Dim _bmpGrass As Bitmap = Nothing

    ''' <summary>
    ''' 1 draws plain solid fills in the ground and played colours; 2 draws the textured style with
    ''' background, grass bands, flag and gloss.
    ''' </summary>
    Dim _iDisplayMode As Integer = 2

    Dim _imgBk As Image
    Dim _imgGloss As Image

    ''' <summary>
    ''' Set only while the buffers are rebuilt; myRefresh never moves the ball right of it.
    ''' </summary>
    Dim _iFlagX As Integer

    Dim _cTopGreen As Color
    Dim _cLowerGreen As Color

    Dim _iTopHeight As Integer
    Dim _iLowerHeight As Integer
    Dim _iBallHeight As Integer
    Dim _iFlagOffset As Integer

    Public Event eFlyThrouhOptionsSaved()
    Public Event eProfileOptionsSaved()

    Dim _bDebug As Boolean = False

    Private Sub picProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picProfile.Click

    End Sub

    ''' <summary>
    ''' Strokes the profile with a pen iWidth wide, first in the grass texture, then in colour c
    ''' over it, so a translucent c tints the texture. With iOffset = iWidth / 2 the stroke moves
    ''' down so its top edge lies on the surface line.
    ''' </summary>
    Private Sub HighlightProfile(ByVal g As System.Drawing.Graphics, ByVal iDrawTo As Integer, ByVal c As Color, ByVal iWidth As Integer, ByVal iOffset As Integer)

        Dim listPoints As List(Of System.Drawing.Point) = New List(Of System.Drawing.Point)
        Dim iHeight As Integer = picProfile.Height - 1
        Dim iWidth2 As Integer = picProfile.Width

        Dim dRange As Double = _dMax - _dMin
        Dim dScalefactorV As Double = iHeight / dRange
        ' Points are spread evenly, the first at column 0 and the last at the right edge.
        Dim dScalefactorH As Double = iWidth2 / (_listProfileZ.Count - 1)

        If _bmpGrass Is Nothing Then Exit Sub

        Dim tb As New System.Drawing.TextureBrush(_bmpGrass)

        dScalefactorV *= _fVScale

        If iDrawTo > _listProfileZ.Count Then iDrawTo = _listProfileZ.Count

        Dim iX As Integer
        Dim iY As Integer = CInt(iHeight - ((_listProfileZ(0)) - _dMin) * dScalefactorV)


        ' Extra points 10 pixels outside each edge at the end heights keep the curve's ends off
        ' the picture, so the band does not stop short at the borders.
        listPoints.Add(New Point(-10, iY + iOffset))
        _ProfilePix.Clear()

        For i As Integer = 0 To iDrawTo - 1
            ' With a picture 100 high (iHeight 99), _dMin 9, _dMax 11 and _fVScale 1 the scale is
            ' 49.5 pixels per unit, so a height of 10.5 lands at 99 - 74.25, rounded to 25.
            iY = CInt(iHeight - ((_listProfileZ(i)) - _dMin) * dScalefactorV)
            iX = CInt(i * dScalefactorH)
            listPoints.Add(New Point(iX, iY + iOffset))
            ' Stored without iOffset so FindProfileY and the flag follow the actual surface line.
            _ProfilePix.Add(New Point(iX, iY))
        Next i

        listPoints.Add(New Point(iWidth2 + 10, iY + iOffset))

        g.DrawCurve(New System.Drawing.Pen(tb, iWidth), listPoints.ToArray)
        g.DrawCurve(New System.Drawing.Pen(c, iWidth), listPoints.ToArray)

    End Sub

    ''' <summary>
    ''' Fills the ground as one closed curve: bottom-left corner, an off-picture point at the first
    ''' height, the profile, an off-picture point at the last height, bottom-right corner. bSolid
    ''' uses only c; otherwise soil texture is painted and c is laid over it.
    ''' </summary>
    Private Sub FillProfile(ByVal g As System.Drawing.Graphics, ByVal iDrawTo As Integer, ByVal c As Color, ByVal bSolid As Boolean)
        Dim listPoints As List(Of System.Drawing.Point) = New List(Of System.Drawing.Point)
        Dim iHeight As Integer = picProfile.Height - 1
        Dim iWidth As Integer = picProfile.Width

        Dim dRange As Double = _dMax - _dMin

        Dim dScalefactorV As Double = iHeight / dRange
        Dim dScalefactorH As Double = iWidth / (_listProfileZ.Count - 1)
        Dim sb As New System.Drawing.SolidBrush(c)
        Dim tb As System.Drawing.TextureBrush

        ' Returns without drawing when no soil image is loaded, in solid mode too.
        If _bmpSoil Is Nothing Then Exit Sub

        tb = New System.Drawing.TextureBrush(_bmpSoil)
        
        dScalefactorV *= _fVScale

        If iDrawTo > _listProfileZ.Count Then iDrawTo = _listProfileZ.Count

        listPoints.Add(New Point(0, iHeight))

        Dim iX As Integer
        Dim iY As Integer = CInt(iHeight - ((_listProfileZ(0)) - _dMin) * dScalefactorV)


        listPoints.Add(New Point(-10, iY))

        For i As Integer = 0 To iDrawTo - 1
            iY = CInt(iHeight - ((_listProfileZ(i)) - _dMin) * dScalefactorV)
            iX = CInt(i * dScalefactorH)
            listPoints.Add(New Point(iX, iY))
        Next i

        listPoints.Add(New Point(iWidth + 10, iY))
        listPoints.Add(New Point(iWidth, iHeight))

        If bSolid = True Then
            g.FillClosedCurve(sb, listPoints.ToArray)
        Else
            g.FillClosedCurve(tb, listPoints.ToArray)
            g.FillClosedCurve(New System.Drawing.SolidBrush(c), listPoints.ToArray)
        End If

    End Sub

    ''' <summary>
    ''' In debug mode the mouse X is passed to myRefresh as if it were a step index.
    ''' </summary>
    Private Sub picProfile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picProfile.MouseMove
        If _bDebug = True Then
            myRefresh(e.X)
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 rendering: sky colour, then a solid ground fill in c over the whole profile.
    ''' </summary>
    Private Sub PaintGraphOntoBitmap(ByVal bmp As System.Drawing.Bitmap, ByVal c As Color)

        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        g.Clear(_colorSky)

        FillProfile(g, _listProfileZ.Count, c, True)

        g.Dispose()
    End Sub

   

    ''' <summary>
    ''' Mode 2 rendering, back to front: sky, stretched background, tinted soil, the wider lower
    ''' grass band, the narrower upper band over it, the white ball line when iSurface is 1, the
    ''' flag, then the gloss. Each layer covers the earlier ones, so reordering the calls changes
    ''' the look.
    ''' </summary>
    Private Sub PaintNewGraphOntoBitmap(ByVal bmp As System.Drawing.Bitmap, ByVal c As Color, ByVal iSurface As Integer)

        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(bmp)

        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        g.Clear(_colorSky)

        If _imgBk Is Nothing = False Then
            Dim srcRect As Rectangle = New Rectangle(0, 0, picProfile.Width, picProfile.Height)
            g.DrawImage(_imgBk, srcRect, 0, 0, _imgBk.Width, _imgBk.Height, GraphicsUnit.Pixel)
        End If

        FillProfile(g, _listProfileZ.Count, c, False)
        HighlightProfile(g, _listProfileZ.Count, _cLowerGreen, _iLowerHeight, _iLowerHeight / 2)
        HighlightProfile(g, _listProfileZ.Count, _cTopGreen, _iTopHeight, _iTopHeight / 2)

        If iSurface = 1 Then
            HighlightProfile(g, _listProfileZ.Count, Color.White, _iBallHeight, 0)
        End If

        If _bmpFlag Is Nothing = False AndAlso _ProfilePix.Count > 0 Then
            ' _iFlagX is one flag width left of the last profile point; the image is drawn a
            ' further flag width plus 6 pixels left, raised by its height plus _iFlagOffset.
            _iFlagX = _ProfilePix(_ProfilePix.Count - 1).X - _bmpFlag.Width
            g.DrawImage(_bmpFlag, New System.Drawing.Point(_iFlagX - (_bmpFlag.Width + 6), _ProfilePix(_ProfilePix.Count - 1).Y - (_bmpFlag.Height + _iFlagOffset)))
        End If

        If _imgGloss Is Nothing = False Then
            ' Matrix33 scales the alpha channel, so 1 - 0.5 draws the gloss at half its own
            ' opacity.
            Dim Alpha As Single = 0.5F
            Dim imgRect As Rectangle = New Rectangle(0, 0, picProfile.Width, picProfile.Height)
            Dim matrix As ColorMatrix = New ColorMatrix()
            Dim attributes As ImageAttributes = New ImageAttributes()
            'set gradient
            matrix.Matrix33 = 1.0F - Alpha

            'set gradient to ImageAttribute
            attributes.SetColorMatrix(matrix)

            'draw gloss
            g.DrawImage(_imgGloss, imgRect, 0, 0, _imgGloss.Width, _imgGloss.Height, GraphicsUnit.Pixel, attributes)
        End If


        g.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds both buffers only when invalidated, then shows the unplayed buffer right of _iX and
    ''' the played one left of it. In mode 2 both use the ground colour and differ only by the white
    ''' ball line, which so appears only on the played part.
    ''' </summary>
    Private Sub picProfile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picProfile.Paint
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

        e.Graphics.DrawImage(_bmpBufferEmpty, New Rectangle(_iX, 0, _bmpBufferFilled.Width, _bmpBufferFilled.Height), New Rectangle(_iX, 0, _bmpBufferFilled.Width, _bmpBufferFilled.Height), GraphicsUnit.Pixel)
        e.Graphics.DrawImage(_bmpBufferFilled, New Rectangle(0, 0, _iX, _bmpBufferFilled.Height), New Rectangle(0, 0, _iX, _bmpBufferFilled.Height), GraphicsUnit.Pixel)

        If _bmpBall Is Nothing = False Then
            ' The ball is centred on _iX with its bottom 2 pixels above the profile line found by
            ' FindProfileY.
            e.Graphics.DrawImage(_bmpBall, New System.Drawing.Point(CInt(_iX - (_bmpBall.Width / 2)), FindProfileY(_iX) - (_bmpBall.Height + 2)))
        End If

    End Sub

    ''' <summary>
    ''' Linear interpolation: finds the first point at or right of iX and blends from the one
    ''' before. For points (100, 40) and (150, 60) and iX 120 the scale is 0.4 and the result 48.
    ''' Left of the first point gives its Y, right of the last gives the last Y, and two or fewer
    ''' points give 0.
    ''' </summary>
    Private Function FindProfileY(ByVal iX As Integer)
        ' return the y value of the profile corresponding to this pixel
        If _ProfilePix.Count <= 2 Then Return 0

        For i As Integer = 0 To _ProfilePix.Count - 1
            If iX <= _ProfilePix(i).X Then
                If i = 0 Then
                    Return _ProfilePix(0).Y
                End If

                Dim x1 As Integer = _ProfilePix(i - 1).X         'the first point in the current segment
                Dim x2 As Integer = _ProfilePix(i).X     'the second point in the current segment

                Dim y1 As Integer = _ProfilePix(i - 1).Y             'th eY value of the first point in the current segment
                Dim y2 As Integer = _ProfilePix(i).Y     'the Y value of the second point in the current segment
                Dim dScale As Double = ((iX - x1) / (x2 - x1))   'how far are we between x1 and x2?
                Dim dYRange As Double = CDbl(y2) - CDbl(y1)              'how far apart are the Y values
                Dim dResult As Double = _ProfilePix(i - 1).Y + (dYRange * dScale)
                Return dResult

            End If
        Next i

        Return _ProfilePix(_ProfilePix.Count - 1).Y

    End Function



    ''' <summary>
    ''' iX is a step index in the unthinned putt. With a 400-pixel picture and 50 steps, step 10
    ''' maps to column 80, and step 49 or above is forced to the full width. The column is then
    ''' clamped to at least half a ball width and at most _iFlagX.
    ''' </summary>
    Public Sub myRefresh(ByVal iX As Integer)

        If _iInitialSteps <= 0 Then Exit Sub
        If _bmpBufferEmpty Is Nothing = True Then Exit Sub

        _iX = CInt((iX * picProfile.Width) / _iInitialSteps)

        If iX < _iInitialSteps - 1 Then
        Else
            _iX = picProfile.Width
        End If

        If _bmpBall Is Nothing = False Then
            If _iX < _bmpBall.Width / 2 Then _iX = _bmpBall.Width / 2
        End If
        If _bmpFlag Is Nothing = False Then
            If _iX > _iFlagX Then _iX = _iFlagX
        End If

        picProfile.Refresh()

    End Sub

    ''' <summary>
    ''' Widens the range to cover every height, enforces a span of at least 0.1, then adds 20
    ''' percent of the span above and below. Heights 10 to 10.05 become 10 to 10.1, then 9.98 to
    ''' 10.12. If the flag, converted from pixels to height units, would rise past _dMax from the
    ''' last point, _dMax gets one more unit.
    ''' </summary>
    Private Sub Analysis()

        For Each d As Double In _listProfileZ
            If d < _dMin Then _dMin = d
            If d > _dMax Then _dMax = d
        Next

        If _dMax < _dMin + 0.1 Then
            ' minimum of 100 millimeres
            _dMax = _dMin + 0.1
        End If


        Dim dMargin As Double = (_dMax - _dMin) * 0.1
        _dMin -= dMargin * 2
        _dMax += dMargin * 2

        Dim iPicHeight As Integer = picProfile.Height - 1
        ' The list must hold at least one height here.
        Dim dZAtEnd As Double = _listProfileZ(_listProfileZ.Count - 1)

        If _bmpFlag Is Nothing = False Then
            Dim dProfileRange As Double = _dMax - _dMin
            Dim dScalefactorV As Double = iPicHeight / dProfileRange
            dScalefactorV *= _fVScale

            Dim dFlagBottom As Double = _bmpFlag.Height / dScalefactorV
            If dZAtEnd + dFlagBottom > _dMax Then
                _dMax += 1
            End If


        End If


    End Sub

    ''' <summary>
    ''' Removes every second point, keeping the first: a0..a9 become a0, a2, a4, a6, a8. Each
    ''' removal shifts the rest left, so stepping i by one skips the next survivor.
    ''' </summary>
    Private Sub Simplfy()
        Dim i As Integer = 1
        While i < _listProfileZ.Count
            _listProfileZ.RemoveAt(i)
            i += 1
        End While

    End Sub


    ''' <summary>
    ''' Reads a key; when it is missing or empty, writes sDefault into the file and returns it, so
    ''' each call also seeds the file.
    ''' </summary>
    Private Function GetSettingWithDefault(ByVal strSetting As String, ByVal strSettingFile As String, ByVal sDefault As String)
        Dim iLine As Integer = -1
        Dim sVal As String = pelritoUtils.GetSetting(strSetting, strSettingFile, iLine)

        If sVal = "" Then
            sVal = sDefault
            pelritoUtils.SetSetting(strSetting, sVal, strSettingFile)
        End If

        Return sVal

    End Function

    Private Sub LoadSettings()

        Dim sPath As String = _sDataFolder & "\CourseSettings.txt"

        ' Here and for the PUT keys below the value is discarded; these calls only write missing
        ' defaults into the course settings file.
        GetSettingWithDefault("PROFILEEDGE", sPath, "40")
        GetSettingWithDefault("PROFILEBOTTOM", sPath, "40")
        GetSettingWithDefault("PROFILEHEIGHT", sPath, "120")

        ' Colours are stored as ARGB integers; the integer default is written as text.
        _colorBack = Color.FromArgb(pelritoUtils.ToInt(GetSettingWithDefault("PROFILECOLORBACK", sPath, Color.Ivory.ToArgb)))
        _colorSky = Color.FromArgb(pelritoUtils.ToInt(GetSettingWithDefault("PROFILECOLORSKY", sPath, Color.SkyBlue.ToArgb)))
        _colorGround = Color.FromArgb(pelritoUtils.ToInt(GetSettingWithDefault("PROFILECOLORGROUND", sPath, Color.Green.ToArgb)))
        _colorPlayed = Color.FromArgb(pelritoUtils.ToInt(GetSettingWithDefault("PROFILECOLORPLAYED", sPath, Color.DarkGreen.ToArgb)))

        GetSettingWithDefault("PUTFLYMODE", sPath, "1")
        GetSettingWithDefault("PUTEXTENDFACTOR", sPath, "0.5")
        GetSettingWithDefault("PUTLATERALDIST", sPath, "10")
        GetSettingWithDefault("PUTFLYPASTOVERLAP", sPath, "20")
        GetSettingWithDefault("PUTINITIALCAMERAHGT", sPath, "2")
        GetSettingWithDefault("PUTFINALSEGMENTRAISE", sPath, "3")
        GetSettingWithDefault("PUTSTARTBEHIND", sPath, "1")
        GetSettingWithDefault("PUTPULLBACK", sPath, "10")
        GetSettingWithDefault("PUTPULLSIDE", sPath, "5")
        GetSettingWithDefault("PUTINITIALCAMERAHGT2", sPath, "2")
        GetSettingWithDefault("PUTFINALSEGMENTRAISE2", sPath, "3")
        GetSettingWithDefault("PUTTWHITELINEHGT", sPath, "0.01")
        GetSettingWithDefault("PUTTSPEED", sPath, "1")

        BackColor = _colorBack
    End Sub

    ''' <summary>
    ''' Must run before myLoad and the settings forms, which build paths from _sDataFolder.
    ''' Resources sits under the directory GetDirectoryName returns for the data folder path.
    ''' </summary>
    Public Sub myInit(ByVal sDataFolder As String)
        _sDataFolder = sDataFolder
        _sResourcesFolder = IO.Path.GetDirectoryName(NativePath(_sDataFolder)) & "\Resources"

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Placeholder profile before any putt loads: 21 heights rising from 10 to 12, with 0.2 added
    ''' on odd steps for a zigzag. _iInitialSteps stays -1, so myRefresh ignores calls until myLoad
    ''' runs.
    ''' </summary>
    Private Sub myRandormInit()
        _dMin = 999
        _dMax = -999

        For i As Integer = 0 To 20
            Dim d As Double
            If pelritoUtils.isOdd(i) = True Then
                d = 0.2
            Else
                d = 0
            End If
            _listProfileZ.Add(10 + i / 10 + d)
        Next i
        Analysis()
    End Sub


    Private Sub ctlProfileView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Public Sub myLoad(ByVal sPuttDefinition As String)
        ' convert the putt definition into _profile
        ' An empty definition (no putt loaded yet) keeps the profile already shown.
        If sPuttDefinition = "" Then Return

        ' Inverted extremes let Analysis, which only widens the range, start from the new heights.
        _listProfileZ.Clear()
        _dMin = 999
        _dMax = -999

        _sOriginalPuttDefinition = sPuttDefinition

        ' Each section with more than one field contributes its third field as a height; a
        ' one-field section, such as the empty text after a trailing '|', is skipped.
        Dim Sections As String() = sPuttDefinition.Split("|")
        For Each saSection As String In Sections
            '15,-18.0316752692852,11.9987366646252,-18.0316752692852,11.9987366646252,100%,0.0625,6.910526,100%,
            Dim SectionElements As String() = saSection.Split(",")
            If SectionElements.Length > 1 Then
                Dim dStartZ As Double = pelritoUtils.ToDouble(SectionElements(2))
                _listProfileZ.Add(dStartZ)
            End If
        Next


        ' Recorded before thinning, so myRefresh step indices stay in original section units. With
        ' smoothing 1, 100 points are halved to 50 and then 25.
        _iInitialSteps = _listProfileZ.Count
        While _listProfileZ.Count > 32 / _fSmoothFactor

            Simplfy()
        End While

        If _iDisplayMode = 2 Then
            ' iStage counts the images loaded so the message shows where loading stopped; images
            ' after a failure keep their earlier value.
            Dim iStage = 0
            Try

                _bmpBall = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\graph ball.png"))
                iStage = 1
                _bmpFlag = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\graph flag.png"))
                iStage = 2
                _imgBk = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\Graph Background.png"))
                iStage = 3
                _imgGloss = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\Graph Foreground.png"))
                iStage = 4
                _bmpSoil = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\Graph Soil.png"))
                iStage = 5
                _bmpGrass = New Bitmap(IO.File.OpenRead(_sResourcesFolder & "\Graph Grass.png"))
                iStage = 6
            Catch ex As Exception
                MessageBox.Show("Prob at Stage" & iStage & "=" & ex.Message)
            End Try
        End If


        Dim sFile As String = _sResourcesFolder & "\ProfileSettings.txt"

        ' Colours are four comma-separated numbers in alpha, red, green, blue order; the rock
        ' colour replaces the _colorGround set by LoadSettings.
        Dim sTopGreen As String = GetSettingWithDefault("ProfileUpperGrassColor", sFile, "80, 0, 255, 0")
        Dim sLowerGreen As String = GetSettingWithDefault("ProfileLowerGrassColor", sFile, "80, 16, 128, 16")
        Dim sSoil As String = GetSettingWithDefault("ProfileRockColor", sFile, "80, 128, 128, 16")

        _cTopGreen = Color.FromArgb(pelritoUtils.getCSVFieldI(0, sTopGreen, ","), pelritoUtils.getCSVFieldI(1, sTopGreen, ","), pelritoUtils.getCSVFieldI(2, sTopGreen, ","), pelritoUtils.getCSVFieldI(3, sTopGreen, ","))
        _cLowerGreen = Color.FromArgb(pelritoUtils.getCSVFieldI(0, sLowerGreen, ","), pelritoUtils.getCSVFieldI(1, sLowerGreen, ","), pelritoUtils.getCSVFieldI(2, sLowerGreen, ","), pelritoUtils.getCSVFieldI(3, sLowerGreen, ","))
        _iTopHeight = pelritoUtils.ToInt(GetSettingWithDefault("ProfileUpperGrassHeight", sFile, "10"))
        _iLowerHeight = pelritoUtils.ToInt(GetSettingWithDefault("ProfileLowerGrassHeight", sFile, "30"))
        _iBallHeight = pelritoUtils.ToInt(GetSettingWithDefault("ProfileBallWidth", sFile, "6"))
        _iFlagOffset = pelritoUtils.ToInt(GetSettingWithDefault("FlagYOffset", sFile, "16"))
        _colorGround = Color.FromArgb(pelritoUtils.getCSVFieldI(0, sSoil, ","), pelritoUtils.getCSVFieldI(1, sSoil, ","), pelritoUtils.getCSVFieldI(2, sSoil, ","), pelritoUtils.getCSVFieldI(3, sSoil, ","))

        ' Runs after the images load because the flag check needs the flag height.
        Analysis()
        _bBMPSvalid = False

        picProfile.Refresh()
    End Sub

    ''' <summary>
    ''' LoadSettings sets _colorGround back to the course-settings value, replacing the rock colour
    ''' from myLoad until myLoad runs again.
    ''' </summary>
    Private Sub ProfileSettingsChanged()
        LoadSettings()
        _bBMPSvalid = False
        picProfile.Refresh()
        RaiseEvent eProfileOptionsSaved()

    End Sub

    ''' <summary>
    ''' Opens the settings form without blocking; its change event routes back through
    ''' ProfileSettingsChanged.
    ''' </summary>
    Public Sub ShowSettings()
        Dim f As New frmProfileSettings
        AddHandler f.eProfileSettingsChanged, AddressOf ProfileSettingsChanged

        f.myInit(_sDataFolder & "\CourseSettings.txt")
        f.TopMost = True
        pelritoUtils.RestoreWindowLocation(f, _sDataFolder & "\CourseSettings.txt")
        f.Show()

    End Sub

    ''' <summary>
    ''' Uses the settings form without showing it to apply a named group to the course settings
    ''' file, then reloads and repaints as after a manual change.
    ''' </summary>
    Public Sub ApplyProfileGroup(ByVal sGroup As String)
        Dim f As New frmProfileSettings
        f.myInit(_sDataFolder & "\CourseSettings.txt")
        f.ApplyProfileGroup(sGroup)
        f.Close()
        ProfileSettingsChanged()
    End Sub

    Private Sub FlyThrouhOptionsSaved()
        RaiseEvent eFlyThrouhOptionsSaved()
    End Sub

    Private Sub ShowAsModal(ByVal f As Form)
        ' when some forms close, they do it by starting a new copy
        ' so it can be a bit fiddly to track what is displayed
        Do
            ' Clearing Tag before each show means the loop repeats only when the form sets
            ' "Reopen" again.
            f.Tag = ""
            f.ShowDialog()
        Loop While f.Tag = "Reopen"

    End Sub

    ''' <summary>
    ''' Modeless like ShowSettings; a save is passed on as eFlyThrouhOptionsSaved.
    ''' </summary>
    Public Sub ShowPuttFlythroughOptions()
        Dim f As New frmPuttFlyThroughOptions
        AddHandler f.eFlyThrouhOptionsSaved, AddressOf FlyThrouhOptionsSaved
        f.myInit(_sDataFolder & "\CourseSettings.txt")
        f.TopMost = True
        pelritoUtils.RestoreWindowLocation(f, _sDataFolder & "\CourseSettings.txt")
        f.Show()
    End Sub

    Public Sub ResetProfile()
        myRefresh(0)
    End Sub

    ''' <summary>
    ''' Only the buffers are redrawn; Analysis is not rerun, so its flag headroom reflects the scale
    ''' at the last load.
    ''' </summary>
    Public Sub SetVertScale(ByVal fVScale As Single)
        _fVScale = fVScale
        _bBMPSvalid = False
        picProfile.Refresh()
    End Sub

    ''' <summary>
    ''' Thinning discards points, so the stored definition is parsed again; before any putt is
    ''' loaded myLoad returns at once.
    ''' </summary>
    Public Sub SetSmoothing(ByVal fSmoothFactor As Single)
        _fSmoothFactor = fSmoothFactor
        myLoad(_sOriginalPuttDefinition)
    End Sub

    ''' <summary>
    ''' myRandormInit runs after InitializeComponent because Analysis reads picProfile.Height.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myRandormInit()
    End Sub

    ''' <summary>
    ''' The buffers exist only from the first resize on, and myRefresh returns early until then;
    ''' resizing marks them stale so the next paint redraws at the new size.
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

    ' debug
    Public Sub SetDebug(ByVal bOn As Boolean)
        _bDebug = bOn
    End Sub

    Public Sub ShowBlendForm()
        ' show the blend images test form
        Dim f As New frmMergeImages
        f.ShowDialog()
    End Sub


End Class
