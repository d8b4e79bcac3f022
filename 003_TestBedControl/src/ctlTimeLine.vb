''' <summary>
''' A timeline editor: a list of entries, each holding a time fraction and a comma-separated setting
''' whose first three fields are x, y and z, drawn as markers along a line in picGraph. Mouse down
''' selects the entry nearest the cursor and fills the labels, mouse move drags it and mouse up ends
''' the drag, while a double-click adds an entry. The hole links and GenerateDefaults read tee and
''' pin positions from the course CSV, convert them with the coordinate system that myInit loads,
''' and append entries through AddTimeLineEntry. GenCSV and RestoreFromCSV save and reload the list
''' under a KF or TL prefix chosen by the mode, and GenXML writes per-axis key lists. RepeatPrevious
''' stores an outside index in field 4, which UpdateTiming later matches to retime those entries.
''' </summary>
Public Class ctlTimeLine
    ''' <summary>
    ''' Raised only by ReorgTimings, once for each index from 1 upward, with that entry's recomputed
    ''' fraction.
    ''' </summary>
    Event eMoveInx(iInx As Integer, dNewTime As Double)

    ''' <summary>
    ''' A fraction of 0 paints at the left end of the line and 1 at the right end. Fields after
    ''' x,y,z in the setting carry the tags "Smooth", "TEMP" and "Duplicate", which GenXML,
    ''' GenerateDefaults, UpdateTiming and RepeatPrevious look for, and an outside index in field 4.
    ''' </summary>
    Private Class clsTimeLineEntry
        Public dTimeFraction As Double
        Public sSetting As String

        Public Sub New(dNewTimeFraction As Double, sNewSetting As String)
            dTimeFraction = dNewTimeFraction
            sSetting = sNewSetting
        End Sub
    End Class

    ''' <summary>
    ''' Filled by LoadCoordSys; ToLocal reads the X and Y origin and dUnitsperMetre.
    ''' </summary>
    Private Class LocalCoordSys
        Public dOriginX As Double
        Public dOriginY As Double
        Public dOriginZ As Double
        Public dUnitsperMetre As Double
    End Class

    Private _myLocalCoordSys As New LocalCoordSys()

    ''' <summary>
    ''' _iGraphOriginX is the pixel inset at both the left and right ends, so the usable width is
    ''' picGraph.Width minus twice this value; _iGraphOriginY is the pixel row of the line.
    ''' </summary>
    Private _iGraphOriginX As Integer = 10
    Private _iGraphOriginY As Integer = 20

    Private _MyTimeLineEntries As New List(Of clsTimeLineEntry)
    ''' <summary>
    ''' -1 means no entry is being dragged; MouseDown sets it and MouseUp resets it.
    ''' </summary>
    Private _iDraggingInx As Integer = -1
    ''' <summary>
    ''' Mode 1 writes KF lines and re-spaces times by path length when entries are appended; mode 2
    ''' writes TL lines and drops TEMP entries after GenXML.
    ''' </summary>
    Private _iTimeLineMode As Integer = 1

    Private _sCourseFolder As String
    ''' <summary>
    ''' When empty, SelectHoleXYZ prompts for a hole and GenerateDefaults does nothing.
    ''' </summary>
    Private _sCurrentHoleNum As String = ""

    Private Sub ctlTimeLine_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub picGraph_Click(sender As System.Object, e As System.EventArgs) Handles picGraph.Click

    End Sub

    ''' <summary>
    ''' Uses the same pixel-to-fraction mapping as the paint code and returns the entry nearest the
    ''' pointer within 0.01 of the line's width, or -1. Example: Width 220 gives iWidth 200, so
    ''' X=110 maps to 0.5; an entry at 0.505 (off by 0.005) is picked, while one at 0.52 is not.
    ''' Because the test is strict, equal distances keep the earlier index.
    ''' </summary>
    Private Function FindDragInx(X As Integer) As Integer
        If _MyTimeLineEntries Is Nothing Then Return -1
        Dim iWidth As Integer = picGraph.Width - (_iGraphOriginX * 2)
        Dim dFrac As Double = (X - _iGraphOriginX) / iWidth
        Dim dLowestDifference As Double = 0.01
        Dim iLowestInx As Integer = -1
        Dim iInx As Integer = 0

        For Each oEntry In _MyTimeLineEntries
            If Math.Abs(oEntry.dTimeFraction - dFrac) < dLowestDifference Then
                dLowestDifference = Math.Abs(oEntry.dTimeFraction - dFrac)
                iLowestInx = iInx
            End If
            iInx += 1
        Next
        Return iLowestInx
    End Function

    ''' <summary>
    ''' DoubleClick's EventArgs has no position, so the cursor's screen position is converted to
    ''' picGraph client coordinates.
    ''' </summary>
    Private Function getMouseLoc() As Point
        Return picGraph.PointToClient(System.Windows.Forms.Cursor.Position)
    End Function

    Private Sub picGraph_DoubleClick(sender As System.Object, e As System.EventArgs) Handles picGraph.DoubleClick
        ' ADD NEW  STIMING
        Dim iWidth As Integer = picGraph.Width - (_iGraphOriginX * 2)
        Dim loc As Point = getMouseLoc()
        ' Not clamped, so a double-click in the margin gives a fraction outside 0..1.
        ' AddTimeLineEntry raises a negative value to 0 only when the list already holds entries.
        Dim dFrac As Double = (loc.X - _iGraphOriginX) / iWidth

        AddTimeLineEntry(dFrac, "Nx,nY,nZ")

    End Sub

    Private Sub picGraph_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseDown
        ' The same index serves both as the drag target and as the selection shown in the labels
        ' and used by lnkDel.
        _iDraggingInx = FindDragInx(e.X)

        If _iDraggingInx = -1 Then
            lblID.Text = ""
            lblX.Text = ""
            lblY.Text = ""
            lblZ.Text = ""
        Else
            ' The index is kept as label text and lnkDel parses it back. Tag keeps the full
            ' setting string for Label5.
            lblID.Text = _iDraggingInx
            Dim sSettings As String = _MyTimeLineEntries(_iDraggingInx).sSetting
            lblX.Text = getCSVField(0, sSettings, ",")
            lblY.Text = getCSVField(1, sSettings, ",")
            lblZ.Text = getCSVField(2, sSettings, ",")
            lblID.Tag = sSettings
        End If
    End Sub

    Private Sub picGraph_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseMove
        If _MyTimeLineEntries Is Nothing Then Return
        If _iDraggingInx = -1 Then Return

        Dim iWidth As Integer = picGraph.Width - (_iGraphOriginX * 2)

        ' Clamping keeps a dragged marker on the drawn line. Dragging only changes the time and
        ' never the list order, so list order and time order can differ; ReorgTimings and
        ' GenHandles work in list order.
        Dim dFrac As Double = (e.X - _iGraphOriginX) / iWidth
        If dFrac < 0 Then dFrac = 0
        If dFrac > 1 Then dFrac = 1
        _MyTimeLineEntries(_iDraggingInx).dTimeFraction = dFrac
        picGraph.Refresh()
    End Sub

    Private Sub picGraph_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseUp
        ' Only the drag ends here; the labels keep the selection so lnkDel can still delete it.
        _iDraggingInx = -1
    End Sub

    ''' <summary>
    ''' Draws the line with 11 ticks at tenths, then a 6 by 10 box centred on each entry. Example:
    ''' origin 10 and iWidth 200 put tick 3 at x=70, and an entry at 0.25 gets a box at (57,15).
    ''' </summary>
    Private Sub picGraph_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles picGraph.Paint
        Dim g As Graphics = e.Graphics

        Dim loc1 As Point = New Point(_iGraphOriginX, _iGraphOriginY)
        Dim iWidth As Integer = picGraph.Width - (_iGraphOriginX * 2)
        Dim loc2 As Point = New Point(_iGraphOriginX + iWidth, _iGraphOriginY)
        Dim penTick As New Pen(Color.DarkGray, 2)

        g.DrawLine(penTick, loc1, loc2)
        For iTick As Integer = 0 To 10
            ' iTick * iWidth / 10 is a Double, so it is rounded to a whole pixel when the Point is
            ' built.
            Dim locT As Point = New Point(_iGraphOriginX + iTick * iWidth / 10, _iGraphOriginY)
            g.DrawLine(penTick, locT.X, locT.Y - 4, locT.X, locT.Y + 4)
        Next
        penTick.Dispose()
        If _MyTimeLineEntries Is Nothing Then Return

        Dim iEntrywidth As Integer = 6
        Dim iEntryHeight As Integer = 10
        For Each oEntry In _MyTimeLineEntries
            Dim loc As Point = New Point(_iGraphOriginX + oEntry.dTimeFraction * iWidth, _iGraphOriginY)
            Dim rec As Rectangle = New Rectangle(loc.X - iEntrywidth / 2, loc.Y - iEntryHeight / 2, iEntrywidth, iEntryHeight)
            g.FillRectangle(Brushes.Azure, rec)
            g.DrawRectangle(Pens.Black, rec)

        Next
    End Sub

    Private Sub lnkDel_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDel.LinkClicked
        If lblID.Text = "" Then Return
        If MsgBox("Delete Inx:" & lblID.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The Count check stops a parsed index beyond the current end of the list from
            ' reaching RemoveAt.
            Dim inx As Integer = pelritoUtils.ToInt(lblID.Text)
            ' RemoveAt shifts every later entry down one index, so the used index is cleared.
            If inx < _MyTimeLineEntries.Count Then _MyTimeLineEntries.RemoveAt(inx)
            lblID.Text = ""
        End If
        ' Repaints whether or not the delete was confirmed.
        picGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Writes one line per entry in list order as prefix, time and setting. The time is rounded to
    ''' two decimals with the invariant culture, so a reload loses finer timing. Example: mode 1
    ''' with 0.4567 and "1,2,3,Smooth" gives "KF,0.46,1,2,3,Smooth".
    ''' </summary>
    Public Function GenCSV() As String
        Dim sRawResultCSV As String = ""
        Dim sPrefix As String
        If _iTimeLineMode = 1 Then sPrefix = "KF" Else sPrefix = "TL"

        For Each oEntry As ctlTimeLine.clsTimeLineEntry In _MyTimeLineEntries
            Dim sLine As String = sPrefix & "," & oEntry.dTimeFraction.ToString("0.00", CultureInfo.InvariantCulture) & "," & oEntry.sSetting
            sRawResultCSV = sRawResultCSV & sLine & Environment.NewLine
        Next
        Return sRawResultCSV
    End Function

    ''' <summary>
    ''' Clears the list and the selection, then keeps only the lines whose prefix matches the
    ''' current mode, so text that mixes KF and TL lines can feed both modes. Entries are appended
    ''' in file order.
    ''' </summary>
    Public Sub RestoreFromCSV(sCSV As String)
        Dim lsLines As List(Of String) = pelritoUtils.ReadAllLines(sCSV)
        If _MyTimeLineEntries IsNot Nothing Then _MyTimeLineEntries.Clear()
        lblID.Text = ""
        For Each sLine As String In lsLines
            If (_iTimeLineMode = 1 And sLine.StartsWith("KF")) Or (_iTimeLineMode = 2 And sLine.StartsWith("TL")) Then
                Dim dTime As Double = getCSVFieldN(1, sLine, ",")
                Dim sSettings As String = getCSVRemainingFields(2, sLine, ",")
                ' Because the entry goes through AddTimeLineEntry, a stored time above 9 would be
                ' treated as an append, and in mode 1 that re-spaces every time.
                AddTimeLineEntry(dTime, sSettings)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds Bezier-style handles for entry iInx on axis iPart (0, 1 or 2). Each neighbour
    ''' contributes a third of its difference in time and value, and a missing neighbour contributes
    ''' zero. The in handle is the average of the in vector and the negated out vector, and the out
    ''' handle is its mirror, so both lie on one line.
    ''' </summary>
    Private Function GenHandles(iInx As Integer, iPart As Integer) As String
        Dim dInTime As Double = 0
        Dim dInValue As Double = 0
        Dim dOutTime As Double = 0
        Dim dOutValue As Double = 0
        If iInx > 0 Then
            dInTime = (_MyTimeLineEntries(iInx - 1).dTimeFraction - _MyTimeLineEntries(iInx).dTimeFraction) / 3
            dInValue = (getCSVFieldN(iPart, _MyTimeLineEntries(iInx - 1).sSetting, ",") - getCSVFieldN(iPart, _MyTimeLineEntries(iInx).sSetting, ",")) / 3
        End If
        If iInx + 1 < _MyTimeLineEntries.Count Then
            dOutTime = (_MyTimeLineEntries(iInx + 1).dTimeFraction - _MyTimeLineEntries(iInx).dTimeFraction) / 3
            dOutValue = (getCSVFieldN(iPart, _MyTimeLineEntries(iInx + 1).sSetting, ",") - getCSVFieldN(iPart, _MyTimeLineEntries(iInx).sSetting, ",")) / 3
        End If
        ' Example: neighbours at (0.2, 10) and (0.8, 50) around (0.5, 20) give in (-0.1, -3.333)
        ' and out (0.1, 10). Averaging gives in (-0.1, -6.667) and out (0.1, 6.667).
        dInTime = (dInTime - dOutTime) / 2
        dInValue = (dInValue - dOutValue) / 2
        dOutTime = -dInTime
        dOutValue = -dInValue
        ' The result starts with a space so it can follow the type attribute directly. Values use
        ' six decimals and the invariant culture.
        Return " handles=""" & dInTime.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dInValue.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dOutTime.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dOutValue.ToString("0.000000", CultureInfo.InvariantCulture) & """"
    End Function


    ''' <summary>
    ''' Writes keys_x, keys_y and keys_z blocks, each with one key per entry in list order. The key
    ''' value is field 0, 1 or 2 of the setting. Times are written with the invariant culture at
    ''' full precision, not rounded as in GenCSV.
    ''' </summary>
    Public Function GenXML() As String
        Dim sXML As String = ""
        Dim iInx As Integer = 0
        Dim iType As Integer = 1
        Dim sHandles As String = ""

        sXML = sXML & "<keys_x>" & Environment.NewLine
        iInx = 0
        For Each oEntry As ctlTimeLine.clsTimeLineEntry In _MyTimeLineEntries
            iType = 1
            sHandles = ""
            ' The test matches "Smooth" anywhere in the setting. Such keys get type 4 plus
            ' handles; other keys in the x and y blocks get type 1.
            If oEntry.sSetting.Contains("Smooth") Then
                iType = 4
                sHandles = GenHandles(iInx, 0)
            End If

            sXML = sXML & "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & iType & """" & sHandles & ">" & getCSVField(0, oEntry.sSetting, ",") & "</key>" & Environment.NewLine

            iInx += 1
        Next
        sXML = sXML & "</keys_x>" & Environment.NewLine
        sXML = sXML & "<keys_y>" & Environment.NewLine
        iInx = 0
        For Each oEntry As ctlTimeLine.clsTimeLineEntry In _MyTimeLineEntries
            iType = 1
            sHandles = ""
            If oEntry.sSetting.Contains("Smooth") Then
                iType = 4
                sHandles = GenHandles(iInx, 1)
            End If
            sXML = sXML & "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & iType & """" & sHandles & ">" & getCSVField(1, oEntry.sSetting, ",") & "</key>" & Environment.NewLine
            iInx += 1
        Next
        sXML = sXML & "</keys_y>" & Environment.NewLine
        sXML = sXML & "<keys_z>" & Environment.NewLine
        iInx = 0
        For Each oEntry As ctlTimeLine.clsTimeLineEntry In _MyTimeLineEntries
            ' In the z block every key is written as type 4, and handles are added only for Smooth
            ' entries.
            iType = 4
            sHandles = ""
            If oEntry.sSetting.Contains("Smooth") Then
                iType = 4
                sHandles = GenHandles(iInx, 2)
            End If
            sXML = sXML & "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & iType & """" & sHandles & ">" & getCSVField(2, oEntry.sSetting, ",") & "</key>" & Environment.NewLine
            iInx += 1
        Next
        sXML = sXML & "</keys_z>" & Environment.NewLine
        ' Running GenXML in mode 2 removes the TEMP entries from the list itself, after they have
        ' already been written into the XML.
        If _iTimeLineMode = 2 Then
            'Remove temporary entries
            iInx = 0
            While iInx < _MyTimeLineEntries.Count
                If _MyTimeLineEntries(iInx).sSetting.Contains("TEMP") Then
                    _MyTimeLineEntries.RemoveAt(iInx)
                    ' The index steps back after RemoveAt so the entry that moved into this slot
                    ' is checked too. Example: with TEMP entries at 1 and 2, index 1 is checked
                    ' twice.
                    iInx -= 1
                End If
                iInx += 1
            End While
        End If

        Return sXML
    End Function
    ''' <summary>
    ''' Spreads times in proportion to cumulative 3D path length along list order. The first entry
    ''' goes to 0 and the last to 1. For example, legs of 30 and 10 give times 0, 0.75 and 1.
    ''' When every position coincides the times are left as they are.
    ''' eMoveInx is raised for every index except 0.
    ''' </summary>
    Private Sub ReorgTimings()
        Dim dTotalDistance As Double = 0
        ' With no entries or one entry there is no path to measure.
        If _MyTimeLineEntries.Count < 2 Then Return

        For iInx As Integer = 1 To _MyTimeLineEntries.Count - 1
            Dim dFromX As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dFromY As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dFromZ As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dToX As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dToY As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dToZ As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dDistance As Double = pelritoMaths.GetDist3d(dFromX, dFromY, dFromZ, dToX, dToY, dToZ)
            dTotalDistance += dDistance
        Next
        ' A total of zero would otherwise divide by zero below.
        If dTotalDistance = 0 Then Return
        Dim dSoFar As Double = 0
        _MyTimeLineEntries(0).dTimeFraction = 0
        For iInx As Integer = 1 To _MyTimeLineEntries.Count - 1
            Dim dFromX As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dFromY As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dFromZ As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dToX As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dToY As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dToZ As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dDistance As Double = pelritoMaths.GetDist3d(dFromX, dFromY, dFromZ, dToX, dToY, dToZ)
            dSoFar += dDistance
            _MyTimeLineEntries(iInx).dTimeFraction = dSoFar / dTotalDistance
            RaiseEvent eMoveInx(iInx, _MyTimeLineEntries(iInx).dTimeFraction)
        Next
    End Sub

    ''' <summary>
    ''' Any fraction above 9, such as the 999 the link handlers pass, means "append after the last
    ''' entry". It becomes the last entry's time plus 0.1, or 0 for the first entry, and in mode 1
    ''' ReorgTimings then replaces all times. The new entry always goes at the end of the list and
    ''' its index is returned, so the list is not kept sorted by time.
    ''' </summary>
    Public Function AddTimeLineEntry(dTimeFraction As Double, sSettings As String) As Integer
        If _MyTimeLineEntries Is Nothing Then _MyTimeLineEntries = New List(Of clsTimeLineEntry)
        Dim iInx As Integer = 0
        Dim iInsertAfterInx As Integer = -1
        Dim bReorg As Boolean = False

        If dTimeFraction > 9 Then
            If _MyTimeLineEntries.Count > 0 Then
                ' In mode 2 no re-spacing follows, so appending after an entry at 0.95 gives 1.05,
                ' which paints past the end of the line.
                dTimeFraction = _MyTimeLineEntries.Last.dTimeFraction + 0.1
            Else
                dTimeFraction = 0
            End If
            If _iTimeLineMode = 1 Then bReorg = True
        End If
        ' A negative fraction is kept when the list is empty.
        If dTimeFraction < 0 Then
            If _MyTimeLineEntries.Count > 0 Then
                dTimeFraction = 0
            End If
        End If

        Dim iReturnInx As Integer = 0
        If iInsertAfterInx <> -1 Then
            _MyTimeLineEntries.Insert(iInsertAfterInx, New clsTimeLineEntry(dTimeFraction, sSettings))
            iReturnInx = iInsertAfterInx
        Else
            _MyTimeLineEntries.Add(New clsTimeLineEntry(dTimeFraction, sSettings))
            iReturnInx = _MyTimeLineEntries.Count - 1
        End If
        ' Re-spacing must come after the Add so the new entry's distance is counted.
        If bReorg Then ReorgTimings()
        picGraph.Refresh()
        Return iReturnInx
    End Function

    ''' <summary>
    ''' Example: origin X 1000 and 0.5 units per metre map dx 1010 to x 20. Only the two horizontal
    ''' values are converted.
    ''' </summary>
    Private Sub ToLocal(dx As Double, dy As Double, ByRef x As Double, ByRef y As Double)
        x = (dx - _myLocalCoordSys.dOriginX) / _myLocalCoordSys.dUnitsperMetre
        y = (dy - _myLocalCoordSys.dOriginY) / _myLocalCoordSys.dUnitsperMetre
    End Sub

    ''' <summary>
    ''' Reads the settings file in the course folder's data subfolder. Units per metre come from the
    ''' X span divided by 2048; for example OriginX 100 and ExtentX 4196 give 2.
    ''' </summary>
    Private Sub LoadCoordSys()
        Dim sSettingsFile As String = _sCourseFolder & "\data\CourseSettings.TXT"
        _myLocalCoordSys.dOriginX = pelritoUtils.ToDouble(pelritoUtils.GetSetting("OriginX", sSettingsFile, -1))
        _myLocalCoordSys.dOriginY = pelritoUtils.ToDouble(pelritoUtils.GetSetting("OriginY", sSettingsFile, -1))
        _myLocalCoordSys.dOriginZ = pelritoUtils.ToDouble(pelritoUtils.GetSetting("OriginZ", sSettingsFile, -1))
        Dim dMaxX As Double = pelritoUtils.ToDouble(pelritoUtils.GetSetting("ExtentX", sSettingsFile, -1))
        _myLocalCoordSys.dUnitsperMetre = (dMaxX - _myLocalCoordSys.dOriginX) / 2048
    End Sub

    ''' <summary>
    ''' Must run before the hole links, GenerateDefaults and any call that depends on the mode. It
    ''' sets the course folder that GetHoleXYZ reads from and loads the coordinate system that
    ''' ToLocal uses.
    ''' </summary>
    Public Sub myInit(iMode As Integer, sCourseFolder As String)
        _iTimeLineMode = iMode
        _sCourseFolder = sCourseFolder
        If _iTimeLineMode = 2 Then
        End If
        LoadCoordSys()
    End Sub
    ''' <summary>
    ''' A cancelled or blank InputBox gives "", which callers treat as "stop".
    ''' </summary>
    Private Function SelectHole(sPrompt As String) As String
        Dim sHole As String = InputBox(sPrompt, "Hole Selection", "")
        If sHole = "" Then Return ""
        Return sHole
    End Function
    ''' <summary>
    ''' Scans every line of the course CSV, and the last line whose field 0 equals sHole wins.
    ''' Fields 1 and 2 give the tee and fields 3 and 4 give the pin. The result is local "x,y,z"
    ''' text with three decimals, and the z is the fixed value set here. An unknown hole returns "";
    ''' an unrecognised sTeeOrPin converts the (0,0) starting values.
    ''' </summary>
    Private Function GetHoleXYZ(sCourseCSV As String, sHole As String, sTeeOrPin As String) As String
        Dim sHoleCSV As String = ""
        Dim sResult As String = ""
        Dim holes As List(Of String) = ReadAllLines(sCourseCSV)

        For Each sHoleTee As String In holes
            If getCSVField(0, sHoleTee, ",") = sHole Then sHoleCSV = sHoleTee
        Next
        If sHoleCSV = "" Then Return ""
        Dim dTeeLat As Double = getCSVFieldN(1, sHoleCSV, ",")
        Dim dTeeLong As Double = getCSVFieldN(2, sHoleCSV, ",")
        Dim dTeeZ As Double = 55
        Dim dPinLat As Double = getCSVFieldN(3, sHoleCSV, ",")
        Dim dPinLong As Double = getCSVFieldN(4, sHoleCSV, ",")
        Dim dPinZ As Double = 55
        Dim dLat As Double = 0
        Dim dLong As Double = 0
        Dim dZ As Double = 0
        If sTeeOrPin = "TEE" Then
            dLat = dTeeLat
            dLong = dTeeLong
            dZ = dTeeZ
        ElseIf sTeeOrPin = "PIN" Then
            dLat = dPinLat
            dLong = dPinLong
            dZ = dPinZ
        ElseIf sTeeOrPin.StartsWith("PIN-") Then
            ' Example: "PIN-15" split on "-" gives an offset of 15.
            Dim dOffset As Double = getCSVFieldN(1, sTeeOrPin, "-")
            Dim dBearing As Double = pelritoMaths.GetBearing(dTeeLat, dTeeLong, dPinLat, dPinLong)

            ' Starts from the pin on the tee-to-pin bearing, with the offset passed as a negative
            ' distance.
            pelritoMaths.BrgDistCalc2D(dPinLat, dPinLong, dBearing, -1 * dOffset, dLat, dLong)
            dZ = dPinZ
        End If
        Dim dLocalX As Double = 0
        Dim dLocalY As Double = 0

        ToLocal(dLat, dLong, dLocalX, dLocalY)
        sResult = dLocalX.ToString("0.000", CultureInfo.InvariantCulture) & "," & dLocalY.ToString("0.000", CultureInfo.InvariantCulture) & "," & dZ.ToString("0.000", CultureInfo.InvariantCulture)
        Return sResult
    End Function


    ''' <summary>
    ''' Uses the current hole when one is set and otherwise prompts. The default "NA" means the
    ''' caller does not want the hole number back; any other value is replaced with the chosen hole.
    ''' </summary>
    Private Function SelectHoleXYZ(sPrompt As String, sTeeOrPin As String, Optional ByRef sHoleNum As String = "NA") As String
        Dim sHole As String = _sCurrentHoleNum
        If _sCurrentHoleNum = "" Then sHole = SelectHole(sPrompt)

        If sHole = "" Then Return ""

        Dim sHoleCoord As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHole, sTeeOrPin)

        If sHoleNum <> "NA" Then sHoleNum = sHole
        Return sHoleCoord
    End Function

    Private Sub lnkSetStart_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetStart.LinkClicked
        Dim sHoleCoord As String = SelectHoleXYZ("Select Camera Start Tee", "TEE")

        If sHoleCoord = "" Then Return
        ' 999 takes the append path in AddTimeLineEntry.
        AddTimeLineEntry(999, sHoleCoord)

    End Sub
    Private Sub lnkSetFocusStart_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetFocusStart.LinkClicked
        Dim sHoleCoord As String = SelectHoleXYZ("Select initial Focal point", "PIN")

        If sHoleCoord = "" Then Return
        Dim dTimefraction As Double = 1
        ' The focal point goes at the end of the line, or at the start when it would be the first
        ' entry.
        If _MyTimeLineEntries.Count = 0 Then dTimefraction = 0

        AddTimeLineEntry(dTimefraction, sHoleCoord)
    End Sub
    ''' <summary>
    ''' Adds five camera points 20 units from the pin. The first lies toward the tee, and each later
    ''' point turns a further 90 degrees. Times run 0.5, 0.625, 0.75, 0.875 and 1.0. Z starts at the
    ''' pin height and rises 2.5 per step, for example 55, 57.5, 60, 62.5 and 65. The first and last
    ''' points share x and y after four quarter turns.
    ''' </summary>
    Private Sub lnkSetEnd_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetEnd.LinkClicked
        Dim sHoleNum As String = ""
        Dim sPINCoord As String = SelectHoleXYZ("Select Camera End location", "PIN", sHoleNum)
        If sPINCoord = "" Then Return
        Dim sTEECoord As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHoleNum, "TEE")

        Dim dTeeX As Double = getCSVFieldN(0, sTEECoord, ",")
        Dim dTeeY As Double = getCSVFieldN(1, sTEECoord, ",")
        Dim dPinX As Double = getCSVFieldN(0, sPINCoord, ",")
        Dim dPinY As Double = getCSVFieldN(1, sPINCoord, ",")
        Dim dPinZ As Double = 55

        Dim dCamDistance As Double = 20
        ' The tee and pin are already local coordinates, so the bearing is taken in local XY.
        Dim dBrg As Double = pelritoMaths.GetBearing(dPinX, dPinY, dTeeX, dTeeY)
        Dim dCamX, dCamy As Double
        Dim dCamZ As Double = dPinZ
        Dim iTotalSteps As Integer = 4
        Dim dCamStartFrac As Double = 0.5
        Dim dCamIncFrac As Double = (1 - dCamStartFrac) / iTotalSteps
        For iInx As Integer = 0 To iTotalSteps
            pelritoMaths.BrgDistCalc2D(dPinX, dPinY, dBrg, dCamDistance, dCamX, dCamy)
            Dim sCSV = dCamX.ToString("0.000", CultureInfo.InvariantCulture) & "," & dCamy.ToString("0.000", CultureInfo.InvariantCulture) & "," & dCamZ.ToString("0.000", CultureInfo.InvariantCulture)
            AddTimeLineEntry(dCamStartFrac + iInx * dCamIncFrac, sCSV)
            dBrg -= pelritoMaths.asRads(360 / iTotalSteps)
            dCamZ += 10 / iTotalSteps

        Next
    End Sub
    Public Function GetTimeLineEntry(inx As Integer, ByRef dTimeFraction As Double, ByRef sSettings As String) As Boolean
        If _MyTimeLineEntries Is Nothing Then Return False
        If _MyTimeLineEntries.Count = 0 Then Return False
        ' An index past the end is clamped to the last entry. False is returned only when the list
        ' is missing or empty.
        If inx > _MyTimeLineEntries.Count - 1 Then inx = _MyTimeLineEntries.Count - 1
        dTimeFraction = _MyTimeLineEntries(inx).dTimeFraction
        sSettings = _MyTimeLineEntries(inx).sSetting
        Return True

    End Function
    ''' <summary>
    ''' Rebuilds the list for the current hole. Mode 1 adds the tee, a point 50 above the fairway
    ''' midpoint and a start point 40 from the pin toward the tee, then appends nine orbit points 30
    ''' from the pin at eighth-turn steps, so the first and last orbit points coincide. Mode 2 adds
    ''' two midpoint entries 2 above the tee height and then the pin.
    ''' </summary>
    Public Sub GenerateDefaults()
        Dim sHoleNum As String = _sCurrentHoleNum
        If sHoleNum = "" Then Return
        Dim camAltitude As Double = 30
        Dim zOffset As Double = 10
        Dim sTEECoord As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHoleNum, "TEE")
        Dim sPINCoord As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHoleNum, "PIN")
        Dim PINCoord As pelritoMaths.dPT3d = New pelritoMaths.dPT3d(getCSVFieldN(0, sPINCoord, ","), getCSVFieldN(1, sPINCoord, ","), getCSVFieldN(2, sPINCoord, ","))
        Dim TeeCoord As pelritoMaths.dPT3d = New pelritoMaths.dPT3d(getCSVFieldN(0, sTEECoord, ","), getCSVFieldN(1, sTEECoord, ","), getCSVFieldN(2, sTEECoord, ","))
        Dim dBrg As Double = pelritoMaths.GetBearing(PINCoord.X, PINCoord.Y, TeeCoord.X, TeeCoord.Y)
        Dim CamStartCoord As New pelritoMaths.dPT3d(0, 0, 0)
        ' Distance camAltitude + 10 gives 40 with the values above.
        pelritoMaths.BrgDistCalc2D(PINCoord.X, PINCoord.Y, dBrg, camAltitude + 10, CamStartCoord.X, CamStartCoord.Y)
        CamStartCoord.Z = PINCoord.Z

        If _MyTimeLineEntries IsNot Nothing Then _MyTimeLineEntries.Clear()
        lblID.Text = ""
        If _iTimeLineMode = 1 Then
            Dim fairwayMiddle As New pelritoMaths.dPT3d((TeeCoord.X + PINCoord.X) / 2, (TeeCoord.Y + PINCoord.Y) / 2, TeeCoord.Z + 50)
            Dim CamAboveAir As String = fairwayMiddle.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & fairwayMiddle.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & fairwayMiddle.Z.ToString("0.000", CultureInfo.InvariantCulture)
            Dim CamStartCSV As String = CamStartCoord.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & CamStartCoord.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & (CamStartCoord.Z + zOffset).ToString("0.000", CultureInfo.InvariantCulture)
            ' In mode 1 the times 0, 0.4 and 0.7 do not last: each later 999 append runs
            ' ReorgTimings, which re-spaces every entry by path length.
            AddTimeLineEntry(0.0, sTEECoord & ",Smooth")
            AddTimeLineEntry(0.4, CamAboveAir & ",Smooth")
            AddTimeLineEntry(0.7, CamStartCSV & ",Smooth")

            Dim iSteps As Integer = 8
            For iInx As Integer = 0 To iSteps
                Dim dTargX As Double = 0
                Dim dTargY As Double = 0
                pelritoMaths.BrgDistCalc2D(PINCoord.X, PINCoord.Y, dBrg, camAltitude, dTargX, dTargY)
                dBrg += 2 * Math.PI / iSteps

                Dim sCSV As String = dTargX.ToString("0.000", CultureInfo.InvariantCulture) & "," & dTargY.ToString("0.000", CultureInfo.InvariantCulture) & "," & (PINCoord.Z + zOffset).ToString("0.000", CultureInfo.InvariantCulture) & ",Smooth"
                AddTimeLineEntry(999, sCSV)
            Next
        Else
            Dim CamAboveAir As New pelritoMaths.dPT3d((TeeCoord.X + PINCoord.X) / 2, (TeeCoord.Y + PINCoord.Y) / 2, TeeCoord.Z + 2)
            Dim CamAboveAirCSV As String = CamAboveAir.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & CamAboveAir.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & CamAboveAir.Z.ToString("0.000", CultureInfo.InvariantCulture)
            AddTimeLineEntry(0.0, CamAboveAirCSV & ",Smooth")
            AddTimeLineEntry(0.2, CamAboveAirCSV & ",Smooth")
            AddTimeLineEntry(0.25, sPINCoord & ",Smooth")

        End If

    End Sub

    ''' <summary>
    ''' Retimes every entry whose field 4 equals iInx, which is the tag RepeatPrevious writes.
    ''' Entries marked Duplicate sit 0.05 earlier; for example 0.6 gives 0.55.
    ''' </summary>
    Public Sub UpdateTiming(iInx As Integer, dNewTime As Double)
        For Each TL As clsTimeLineEntry In _MyTimeLineEntries
            Dim iTagInx As Integer = getCSVFieldI(4, TL.sSetting, ",")
            If iInx = iTagInx Then
                TL.dTimeFraction = dNewTime
                If TL.sSetting.Contains("Duplicate") Then TL.dTimeFraction -= 0.05
                picGraph.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: "Hole 7" becomes "7", which is matched against field 0 of the course CSV lines.
    ''' </summary>
    Public Sub SetCurrentHole(sHole As String)


        _sCurrentHoleNum = sHole.Replace("Hole ", "")
    End Sub

    ''' <summary>
    ''' Copies fields 0 to 3 of the last entry in list order, then adds the tag index and
    ''' "Duplicate". Returns False only when the list is empty.
    ''' </summary>
    Public Function RepeatPrevious(iTaggedToIndex As Integer) As Boolean
        If _MyTimeLineEntries.Count <= 0 Then Return False
        Dim sLastEntry As String = _MyTimeLineEntries.Last.sSetting
        Dim sNewEntry As String = getCSVField(0, sLastEntry, ",") & "," & getCSVField(1, sLastEntry, ",") & "," & getCSVField(2, sLastEntry, ",") & "," & getCSVField(3, sLastEntry, ",")
        sNewEntry &= "," & iTaggedToIndex.ToString
        sNewEntry &= ",Duplicate"
        ' The 0.95 time is what UpdateTiming replaces later, placing the copy 0.05 before the new
        ' time.
        AddTimeLineEntry(0.95, sNewEntry)
        picGraph.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' Shows the full setting string of the entry last selected by MouseDown.
    ''' </summary>
    Private Sub Label5_Click(sender As System.Object, e As System.EventArgs) Handles Label5.Click
        MsgBox(lblID.Tag)
    End Sub

    Private Sub lnkInfo_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInfo.LinkClicked

    End Sub
End Class
