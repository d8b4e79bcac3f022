''' <summary>
''' A user control that keeps an ordered list of timeline entries, each holding a fraction along a
''' horizontal bar and a comma-separated setting whose first three fields are read as X, Y and Z.
''' picGraph draws the bar, its ticks and one marker per entry. Mouse down picks the nearest entry,
''' mouse move drags it within 0..1, and mouse up ends the drag. Every route that adds entries goes
''' through AddTimeLineEntry: clicks, the link handlers, RestoreFromCSV and GenerateDefaults. The
''' list is exported as CSV lines or as keys_x, keys_y and keys_z XML. myInit must run first,
''' because the mode and course folder it sets choose the CSV prefix, whether appended entries are
''' re-spread by path length, and where the coordinate and hole files are read from.
''' </summary>
Public Class ctlTimeLine

    ''' <summary>
    ''' Raised by ReorgTimings for each entry from index 1 onward, after that entry's fraction has
    ''' been recomputed, passing the entry's index and its new fraction.
    ''' </summary>
    Public Event eMoveInx(ByVal iInx As Integer, dNewTime As Double)

    ''' <summary>
    ''' The time fraction is nominally 0..1, but only dragging clamps it to that range. The setting
    ''' is CSV text: X,Y,Z, then optional fields such as "Smooth", and from RepeatPrevious a tag
    ''' index in field 4 followed by "Duplicate".
    ''' </summary>
    Private Class clsTimeLineEntry
        Public dTimeFraction As Double
        Public sSetting As String

        Public Sub New(ByVal dNewTimeFraction As Double, ByVal sNewSetting As String)
            dTimeFraction = dNewTimeFraction
            sSetting = sNewSetting
        End Sub
    End Class

    ''' <summary>
    ''' Filled by LoadCoordSys. ToLocal subtracts the X/Y origin and divides by dUnitsperMetre.
    ''' </summary>
    Private Class LocalCoordSys
        Public dOriginX As Double
        Public dOriginY As Double
        Public dOriginZ As Double
        Public dUnitsperMetre As Double
    End Class

    Private _myLocalCoordSys As New LocalCoordSys

    ''' <summary>
    ''' The left and right pixel margin of the bar, so the usable span is picGraph.Width - 20. With
    ''' a width of 220 the span is 200 px, and X = 110 maps to (110 - 10) / 200 = 0.5.
    ''' </summary>
    Private _iGraphOriginX As Integer = 10
    ''' <summary>
    ''' The pixel row on which the bar, ticks and markers are drawn.
    ''' </summary>
    Private _iGraphOriginY As Integer = 20

    Private _MyTimeLineEntries As New List(Of clsTimeLineEntry)
    ''' <summary>
    ''' Index of the entry being dragged, or -1 when none. MouseDown sets it, MouseMove reads it and
    ''' MouseUp clears it.
    ''' </summary>
    Private _iDraggingInx As Integer = -1
    ''' <summary>
    ''' Mode 1 reads and writes "KF" lines and re-spreads timings when an entry is appended. Mode 2
    ''' reads "TL" lines and drops "TEMP" entries after GenXML.
    ''' </summary>
    Private _iTimeLineMode As Integer = 1

    Private _sCourseFolder As String


    ''' <summary>
    ''' Hole number with any "Hole " prefix removed. When it is empty, SelectHoleXYZ prompts for a
    ''' hole and GenerateDefaults does nothing.
    ''' </summary>
    Private _sCurrentHoleNum As String = ""


    Private Sub ctlTimeLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub picGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGraph.Click

    End Sub

    ''' <summary>
    ''' Maps the pixel X to a fraction the same way Paint places markers. It returns the index of
    ''' the entry nearest that fraction within 0.01, or -1 if none is that close. On a 200 px span,
    ''' 0.01 is 2 px either side of a marker.
    ''' </summary>
    Private Function FindDragInx(ByVal X As Integer) As Integer

        If _MyTimeLineEntries Is Nothing Then Return -1

        Dim dInBoxWidth As Double = picGraph.Width - _iGraphOriginX * 2
        Dim dPlaceInGraph As Double = (X - _iGraphOriginX) / dInBoxWidth

        ' The threshold shrinks to each best distance found. A later entry wins only if it is
        ' strictly closer, so on a tie the first entry in the list is kept.
        Dim dNearness As Double = 0.01
        Dim iReturnInx As Integer = -1
        Dim iCount As Integer
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            If Math.Abs(oEntry.dTimeFraction - dPlaceInGraph) < dNearness Then
                dNearness = Math.Abs(oEntry.dTimeFraction - dPlaceInGraph)
                iReturnInx = iCount
            End If
            iCount += 1
        Next

        Return iReturnInx

    End Function

    Private Function getMouseLoc() As Point
        ' Double-click event args carry no location, so the cursor is converted to picGraph client
        ' coordinates here.
        Return picGraph.PointToClient(Cursor.Position)
    End Function

    ''' <summary>
    ''' Adds an entry at the clicked fraction with the placeholder setting "Nx,nY,nZ". The fraction
    ''' is not clamped to 1; AddTimeLineEntry only lifts negatives to 0, and only when entries
    ''' already exist.
    ''' </summary>
    Private Sub picGraph_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGraph.DoubleClick
        Dim dInBoxWidth As Double = picGraph.Width - _iGraphOriginX * 2

        Dim oPT As Point = getMouseLoc()

        Dim dPlaceInGraph As Double = (oPT.X - _iGraphOriginX) / dInBoxWidth

        AddTimeLineEntry(dPlaceInGraph, "Nx,nY,nZ")
    End Sub

    Private Sub picGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseDown
        ' Selection is by X only; the pixel Y is ignored.
        _iDraggingInx = FindDragInx(e.X)

        If _iDraggingInx = -1 Then
            lblID.Text = ""
            lblX.Text = ""
            lblY.Text = ""
            lblZ.Text = ""
        Else
            ' lblID holds the index as text, which lnkDel later reads back. Its Tag keeps the full
            ' setting for Label5_Click.
            lblID.Text = _iDraggingInx
            Dim sSETING As String = _MyTimeLineEntries(_iDraggingInx).sSetting
            lblX.Text = getCSVField(0, sSETING, ",")
            lblY.Text = getCSVField(1, sSETING, ",")
            lblZ.Text = getCSVField(2, sSETING, ",")
            lblID.Tag = sSETING
        End If
    End Sub

    ''' <summary>
    ''' Entries are never re-sorted while dragging, so list order can differ from bar order. GenXML
    ''' and GenHandles work in list order.
    ''' </summary>
    Private Sub picGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseMove
        If _MyTimeLineEntries IsNot Nothing AndAlso _iDraggingInx <> -1 Then
            Dim dInBoxWidth As Double = picGraph.Width - _iGraphOriginX * 2
            Dim dNewFraction As Double = (e.X - _iGraphOriginX) / dInBoxWidth

            ' The drag clamps to 0..1, so an entry dragged past either margin sticks at the bar's
            ' end.
            If dNewFraction < 0 Then dNewFraction = 0
            If dNewFraction > 1 Then dNewFraction = 1

            _MyTimeLineEntries(_iDraggingInx).dTimeFraction = dNewFraction
            ' Refresh repaints at once, so the marker follows the mouse during the drag.
            picGraph.Refresh()
        End If
    End Sub

    Private Sub picGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseUp
        _iDraggingInx = -1
    End Sub

    ''' <summary>
    ''' Draws the bar from the left margin to the end of the span, then ticks at iCount 0..10
    ''' inclusive, which is 11 ticks. On a 200 px span they fall every 20 px. Double pixel positions
    ''' are turned into integer Point coordinates by implicit conversion.
    ''' </summary>
    Private Sub picGraph_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGraph.Paint
        Dim oGraph As Graphics = e.Graphics

        Dim oOriginPT As Point = New Point(_iGraphOriginX, _iGraphOriginY)
        Dim dInBoxWidth As Double = picGraph.Width - _iGraphOriginX * 2
        Dim oEndPT As Point = New Point(_iGraphOriginX + dInBoxWidth, _iGraphOriginY)
        Dim oPen As New Pen(Color.DarkGray, 2)

        oGraph.DrawLine(oPen, oOriginPT, oEndPT)

        Dim iTimeTickCount As Integer = 10
        For iCount As Integer = 0 To iTimeTickCount
            Dim oTickPT As Point = New Point(_iGraphOriginX + iCount * (dInBoxWidth / iTimeTickCount), _iGraphOriginY)

            oGraph.DrawLine(oPen, oTickPT.X, oTickPT.Y - 4, oTickPT.X, oTickPT.Y + 4)
        Next
        oPen.Dispose()

        If _MyTimeLineEntries IsNot Nothing Then
            Dim iWidth As Integer = 6
            Dim iHeight As Integer = 10

            For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
                Dim oPt As Point = New Point(_iGraphOriginX + oEntry.dTimeFraction * (dInBoxWidth), _iGraphOriginY)
                ' VB's / is floating division, so the 6x10 marker is offset by 3 and 5 px and
                ' centred on the entry's point.
                Dim oRect As New Rectangle(oPt.X - iWidth / 2, oPt.Y - iHeight / 2, iWidth, iHeight)
                oGraph.FillRectangle(Brushes.Azure, oRect)
                oGraph.DrawRectangle(Pens.Black, oRect)
            Next


        End If


    End Sub

    Private Sub lnkDel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDel.LinkClicked
        If lblID.Text <> "" Then
            ' The confirmation shows the index text taken from the last selection.
            Dim iResult As MsgBoxResult = MsgBox("Delete Inx:" & lblID.Text, MsgBoxStyle.YesNo)
            If iResult = MsgBoxResult.Yes Then
                ' The index comes from the last MouseDown selection; it is cleared once used.
                Dim iInx As Integer = ToInt(lblID.Text)
                ' Only the upper bound is checked, because the index always comes from
                ' FindDragInx, which returns -1 or a valid position.
                If iInx < _MyTimeLineEntries.Count Then _MyTimeLineEntries.RemoveAt(iInx)
                lblID.Text = ""
            End If
            ' Repaints even when the user answers No.
            picGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per entry in list order, for example "KF,0.33,1.000,2.000,55.000,Smooth".
    ''' The fraction is kept to two decimals with invariant culture, so 0.333333 comes back as 0.33
    ''' after RestoreFromCSV. Any mode other than 1 writes the "TL" prefix.
    ''' </summary>
    Public Function GenCSV() As String
        Dim sReturn As String = ""
        Dim sKeyFromat As String
        If _iTimeLineMode = 1 Then
            sKeyFromat = "KF"
        Else
            sKeyFromat = "TL"
        End If
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            Dim sThisLine As String = sKeyFromat & "," & oEntry.dTimeFraction.ToString("0.00", CultureInfo.InvariantCulture) & "," & oEntry.sSetting
            sReturn &= sThisLine & Environment.NewLine
        Next
        Return sReturn
    End Function

    ''' <summary>
    ''' Replaces the whole list. Only lines with the current mode's prefix are kept, so a mode other
    ''' than 1 or 2 loads nothing. Field 1 becomes the fraction and fields 2 onward become the
    ''' setting.
    ''' </summary>
    Public Sub RestoreFromCSV(ByVal sCSV As String)
        Dim lsLines As List(Of String) = ReadAllLines(sCSV)

        If _MyTimeLineEntries IsNot Nothing Then
            _MyTimeLineEntries.Clear()
        End If
        lblID.Text = ""

        For Each sLine As String In lsLines
            If (_iTimeLineMode = 1 And sLine.StartsWith("KF")) Or (_iTimeLineMode = 2 And sLine.StartsWith("TL")) Then

                Dim dTimeFvalue As Double = getCSVFieldN(1, sLine, ",")
                Dim sSettingValue As String = getCSVRemainingFields(2, sLine, ",")
                ' Loading goes through AddTimeLineEntry, so a stored fraction above 9 is re-placed
                ' after the last entry, and each added line repaints the graph.
                AddTimeLineEntry(dTimeFvalue, sSettingValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a Bezier-style handle pair for entry iInx on component iPart. Each neighbour
    ''' contributes a third of its time and value difference. The "in" handle is half of (previous
    ''' contribution minus next contribution), and "out" is its mirror. For prev (0.2, 10), this
    ''' (0.5, 40) and next (0.8, 100): in = (-0.1, -10) and out = (0.1, 20), giving handles
    ''' "-0.100000 -15.000000 0.100000 15.000000".
    ''' </summary>
    Private Function GenHandles(ByVal iInx As Integer, ByVal iPart As Integer) As String
        Dim dInValue As Double = 0
        Dim dOutValue As Double = 0
        Dim dInTime As Double = 0
        Dim dOutTime As Double = 0

        ' The first entry has no previous neighbour, so that contribution stays 0 and the handle
        ' is half the outgoing one.
        If iInx > 0 Then
            dInTime = (_MyTimeLineEntries(iInx - 1).dTimeFraction - _MyTimeLineEntries(iInx).dTimeFraction) / 3
            dInValue = (getCSVFieldN(iPart, _MyTimeLineEntries(iInx - 1).sSetting, ",") - getCSVFieldN(iPart, _MyTimeLineEntries(iInx).sSetting, ",")) / 3
        End If

        ' Likewise the last entry uses only its previous neighbour.
        If iInx + 1 < _MyTimeLineEntries.Count Then
            dOutTime = (_MyTimeLineEntries(iInx + 1).dTimeFraction - _MyTimeLineEntries(iInx).dTimeFraction) / 3
            dOutValue = (getCSVFieldN(iPart, _MyTimeLineEntries(iInx + 1).sSetting, ",") - getCSVFieldN(iPart, _MyTimeLineEntries(iInx).sSetting, ",")) / 3
        End If

        dInTime = (dInTime - dOutTime) / 2
        dInValue = (dInValue - dOutValue) / 2

        ' Mirroring the in-handle keeps the curve's tangent continuous through the key.
        dOutTime = -1 * dInTime
        dOutValue = -1 * dInValue

        Return " handles=""" & dInTime.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dInValue.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dOutTime.ToString("0.000000", CultureInfo.InvariantCulture) & " " & dOutValue.ToString("0.000000", CultureInfo.InvariantCulture) & """"
    End Function

    ''' <summary>
    ''' Emits three blocks, one per component, each with one key per entry in list order. A key's
    ''' time is the full-precision fraction, its text is field 0, 1 or 2, and its type is 4 with
    ''' handles when the setting contains "Smooth", otherwise 1.
    ''' </summary>
    Public Function GenXML() As String
        Dim sReturn As String = ""

        Dim iCount As Integer = 0
        Dim itype As Integer = 1
        Dim shandles As String = ""

        'Genrate X component
        sReturn &= "<keys_x>" & Environment.NewLine

        iCount = 0
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            itype = 1
            shandles = ""
            If oEntry.sSetting.Contains("Smooth") Then
                itype = 4
                shandles = GenHandles(iCount, 0)
            End If
            sReturn &= "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & itype & """" & shandles & ">" & getCSVField(0, oEntry.sSetting, ",") & "</key>" & Environment.NewLine
            iCount += 1
        Next
        sReturn &= "</keys_x>" & Environment.NewLine

        'Genrate y component
        sReturn &= "<keys_y>" & Environment.NewLine

        iCount = 0
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            itype = 1
            shandles = ""
            If oEntry.sSetting.Contains("Smooth") Then
                itype = 4
                shandles = GenHandles(iCount, 1)
            End If
            sReturn &= "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & itype & """" & shandles & ">" & getCSVField(1, oEntry.sSetting, ",") & "</key>" & Environment.NewLine
            iCount += 1
        Next
        sReturn &= "</keys_y>" & Environment.NewLine

        'Genrate z component
        sReturn &= "<keys_z>" & Environment.NewLine
        iCount = 0
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            ' In the Z block the type is 4 even for entries without "Smooth", but those entries
            ' get no handles.
            itype = 4
            shandles = ""
            If oEntry.sSetting.Contains("Smooth") Then
                itype = 4
                shandles = GenHandles(iCount, 2)
            End If
            sReturn &= "<key time=""" & oEntry.dTimeFraction.ToString(CultureInfo.InvariantCulture) & """ type=""" & itype & """" & shandles & ">" & getCSVField(2, oEntry.sSetting, ",") & "</key>" & Environment.NewLine
            iCount += 1
        Next
        sReturn &= "</keys_z>" & Environment.NewLine

        'Clean up messages
        If _iTimeLineMode = 2 Then
            ' In mode 2, producing XML also removes "TEMP" entries from the list. Call order
            ' therefore matters: a GenCSV made after GenXML omits them.
            iCount = 0
            Do While iCount < _MyTimeLineEntries.Count
                If _MyTimeLineEntries(iCount).sSetting.Contains("TEMP") Then
                    _MyTimeLineEntries.RemoveAt(iCount)
                    ' RemoveAt shifts later entries down, so the index is stepped back and the
                    ' following increment revisits the same position.
                    iCount -= 1
                End If
                iCount += 1
            Loop
        End If

        Return sReturn
    End Function

    ''' <summary>
    ''' Sets each fraction to the cumulative 3D path length up to that entry divided by the total.
    ''' For example, segment lengths 30 then 10 give 0, 0.75 and 1.0. If all positions coincide the
    ''' total is 0 and the fractions are left as they are.
    ''' </summary>
    Private Sub ReorgTimings()
        Dim dTotaldistance As Double = 0

        ' With fewer than two entries there is no segment, and the fractions are left as they are.
        If _MyTimeLineEntries.Count < 2 Then Exit Sub

        For iInx As Integer = 1 To _MyTimeLineEntries.Count - 1
            Dim dX1 As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dY1 As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dZ1 As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dX2 As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dY2 As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dZ2 As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx).sSetting, ",")
            ' Only fields 0..2 are parsed, so trailing flags such as "Smooth" do not affect the
            ' distances.
            dTotaldistance += GetDist3d(dX1, dY1, dZ1, dX2, dY2, dZ2)

        Next
        If dTotaldistance = 0 Then Exit Sub

        Dim dMovingDistance As Double = 0
        ' The first entry is pinned to 0, and the last ends at exactly 1.
        _MyTimeLineEntries(0).dTimeFraction = 0
        For iInx As Integer = 1 To _MyTimeLineEntries.Count - 1
            Dim dX1 As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dY1 As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dZ1 As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx - 1).sSetting, ",")
            Dim dX2 As Double = getCSVFieldN(0, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dY2 As Double = getCSVFieldN(1, _MyTimeLineEntries(iInx).sSetting, ",")
            Dim dZ2 As Double = getCSVFieldN(2, _MyTimeLineEntries(iInx).sSetting, ",")

            dMovingDistance += GetDist3d(dX1, dY1, dZ1, dX2, dY2, dZ2)

            _MyTimeLineEntries(iInx).dTimeFraction = dMovingDistance / dTotaldistance

            ' The event fires for every entry from index 1, including ones whose fraction did not
            ' change.
            RaiseEvent eMoveInx(iInx, _MyTimeLineEntries(iInx).dTimeFraction)

        Next

    End Sub

    ''' <summary>
    ''' Appends an entry and returns its index, which is always the last position, so list order is
    ''' insertion order. A fraction above 9 means "append": it becomes the last fraction + 0.1, or 0
    ''' for the first entry. In mode 1 it also triggers ReorgTimings, which rewrites every fraction.
    ''' </summary>
    Public Function AddTimeLineEntry(ByVal dTimeFraction As Double, ByVal sSettings As String) As Integer

        If _MyTimeLineEntries Is Nothing Then _MyTimeLineEntries = New List(Of clsTimeLineEntry)

        Dim iInxToInsertAt As Integer = -1
        Dim bReOrgTiming As Boolean = False

        If dTimeFraction > 9 Then
            If _MyTimeLineEntries.Count > 0 Then
                ' For example, a last fraction of 0.6 gives 0.7. In mode 2, repeated appends can
                ' therefore push fractions past 1.
                dTimeFraction = _MyTimeLineEntries.Last.dTimeFraction + 0.1
            Else
                dTimeFraction = 0
            End If
            If _iTimeLineMode = 1 Then
                bReOrgTiming = True
            End If
        End If

        ' A negative fraction is only lifted to 0 when the list is not empty, so a first entry may
        ' keep a negative value.
        If dTimeFraction < 0 And _MyTimeLineEntries.Count > 0 Then dTimeFraction = 0

        Dim iEntryPos As Integer = 0

        If iInxToInsertAt <> -1 Then
            _MyTimeLineEntries.Insert(iInxToInsertAt, New clsTimeLineEntry(dTimeFraction, sSettings))
            iEntryPos = iInxToInsertAt
        Else
            _MyTimeLineEntries.Add(New clsTimeLineEntry(dTimeFraction, sSettings))
            iEntryPos = _MyTimeLineEntries.Count - 1
        End If

        If bReOrgTiming = True Then ReorgTimings()

        picGraph.Refresh()

        Return iEntryPos
    End Function

    ''' <summary>
    ''' Converts world X/Y to local units. With an origin of 1000 and dUnitsperMetre of 0.5, dx =
    ''' 1100 gives 200. If ExtentX equals OriginX the divisor is 0, and Double division yields
    ''' infinity or NaN rather than an error.
    ''' </summary>
    Private Sub ToLocal(ByVal dx As Double, ByVal dy As Double, ByRef x As Double, ByRef y As Double)
        x = (dx - _myLocalCoordSys.dOriginX) / _myLocalCoordSys.dUnitsperMetre
        y = (dy - _myLocalCoordSys.dOriginY) / _myLocalCoordSys.dUnitsperMetre
    End Sub

    ''' <summary>
    ''' Needs _sCourseFolder to be set, which myInit does before calling it. The settings are read
    ''' from data\CourseSettings.TXT under that folder.
    ''' </summary>
    Private Sub LoadCoordSys()
        Dim sCoursefile As String = _sCourseFolder & "\data\CourseSettings.TXT"
        _myLocalCoordSys.dOriginX = ToDouble(pelritoUtils.GetSetting("OriginX", sCoursefile, -1))
        _myLocalCoordSys.dOriginY = ToDouble(pelritoUtils.GetSetting("OriginY", sCoursefile, -1))
        _myLocalCoordSys.dOriginZ = ToDouble(pelritoUtils.GetSetting("OriginZ", sCoursefile, -1))

        Dim dExtentX As Double = ToDouble(pelritoUtils.GetSetting("ExtentX", sCoursefile, -1))
        ' The scale is the X extent minus the origin, over 2048. An origin of 0 with an extent of
        ' 4096 gives 2.
        _myLocalCoordSys.dUnitsperMetre = (dExtentX - _myLocalCoordSys.dOriginX) / 2048
    End Sub

    ''' <summary>
    ''' The mode and folder must be stored before LoadCoordSys runs, because the settings path is
    ''' built from the folder.
    ''' </summary>
    Public Sub myInit(ByVal iMode As Integer, ByVal sCourseFolder As String)
        _iTimeLineMode = iMode
        _sCourseFolder = sCourseFolder
        Select Case _iTimeLineMode

        End Select
        LoadCoordSys()
    End Sub

    ''' <summary>
    ''' An empty answer, including a cancelled box, returns "" so callers stop.
    ''' </summary>
    Private Function SelectHole(ByVal sPrompt As String) As String
        Dim sHole As String = InputBox(sPrompt, "Hole Selection")
        If sHole = "" Then Return ""
        SelectHole = sHole
    End Function

    ''' <summary>
    ''' Finds the hole's row in the course CSV; if several rows share the hole number, the last one
    ''' wins. Fields 1-2 are the tee X/Y and fields 3-4 the pin X/Y, and both heights are fixed at
    ''' 55. Only X/Y pass through ToLocal. The result is "x,y,z" to three decimals, or "" if the
    ''' hole is not found.
    ''' </summary>
    Private Function GetHoleXYZ(ByVal sCourseCSV As String, ByVal sHole As String, ByVal sTeeOrPin As String) As String
        Dim sLineToUse As String = ""
        Dim lsAllLines As List(Of String) = ReadAllLines(sCourseCSV)
        For Each sLine As String In lsAllLines
            If getCSVField(0, sLine, ",") = sHole Then
                sLineToUse = sLine
            End If
        Next

        If sLineToUse = "" Then Return ""

        Dim dTeeX As Double = getCSVFieldN(1, sLineToUse, ",")
        Dim dTeeY As Double = getCSVFieldN(2, sLineToUse, ",")
        Dim dTeeZ As Double = 55
        Dim dPinX As Double = getCSVFieldN(3, sLineToUse, ",")
        Dim dPinY As Double = getCSVFieldN(4, sLineToUse, ",")
        Dim dPinZ As Double = 55
        Dim dReturnX As Double = 0
        Dim dReturnY As Double = 0
        Dim dReturnZ As Double = 0
        If sTeeOrPin = "TEE" Then
            dReturnX = dTeeX
            dReturnY = dTeeY
            dReturnZ = dTeeZ
        ElseIf sTeeOrPin = "PIN" Then
            dReturnX = dPinX
            dReturnY = dPinY
            dReturnZ = dPinZ
        ElseIf sTeeOrPin.StartsWith("PIN-") Then
            Dim dPinExclude As Double = getCSVFieldN(1, sTeeOrPin, "-")
            Dim dMainBrg As Double = GetBearing(dTeeX, dTeeY, dPinX, dPinY)
            BrgDistCalc2D(dPinX, dPinY, dMainBrg, dPinExclude * -1, dReturnX, dReturnY)
            dReturnZ = dPinZ
        End If

        Dim dReturnL_X As Double = 0
        Dim dReturnL_Y As Double = 0

        ToLocal(dReturnX, dReturnY, dReturnL_X, dReturnL_Y)

        Return dReturnL_X.ToString("0.000", CultureInfo.InvariantCulture) & "," & dReturnL_Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & dReturnZ.ToString("0.000", CultureInfo.InvariantCulture)

    End Function

    ''' <summary>
    ''' Uses the current hole if one is set, and only prompts otherwise. The "NA" default means the
    ''' caller does not want the hole back. Any other value, such as lnkSetEnd's "", is overwritten
    ''' with the hole used.
    ''' </summary>
    Private Function SelectHoleXYZ(ByVal sPrompt As String, ByVal sTeeOrPin As String, Optional ByRef sHoleNum As String = "NA") As String
        Dim sHole As String = _sCurrentHoleNum
        If _sCurrentHoleNum = "" Then sHole = SelectHole(sPrompt)
        If sHole = "" Then Return ""

        Dim sResult As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHole, sTeeOrPin)

        If sHoleNum <> "NA" Then sHoleNum = sHole
        Return sResult
    End Function

    Private Sub lnkSetStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetStart.LinkClicked
        Dim sResult As String = SelectHoleXYZ("Select Camera Start Tee", "TEE")
        If sResult <> "" Then
            ' Passing 999 uses the append rule, so in mode 1 all timings are re-spread by path
            ' length.
            AddTimeLineEntry(999, sResult)
        End If
    End Sub

    Private Sub lnkSetFocusStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetFocusStart.LinkClicked
        Dim sResult As String = SelectHoleXYZ("Select initial Focal point", "PIN")
        If sResult <> "" Then

            Dim dFocusFrac As Double = 1
            ' The focus goes at the end of the bar unless it is the first entry.
            If _MyTimeLineEntries.Count = 0 Then dFocusFrac = 0

            AddTimeLineEntry(dFocusFrac, sResult)
        End If
    End Sub


    ''' <summary>
    ''' Adds five camera keys for the chosen hole at fractions 0.5, 0.625, 0.75, 0.875 and 1.0,
    ''' since 0.5 / 4 = 0.125 per slot. Each key is placed by BrgDistCalc2D 20 units from the pin,
    ''' starting on the pin-to-tee bearing. The bearing is stepped by asRads(90) after each key, and
    ''' the height rises 2.5 per key, from 55 to 65.
    ''' </summary>
    Private Sub lnkSetEnd_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetEnd.LinkClicked
        Dim sHoleNum As String = ""
        Dim sToPinXY As String = SelectHoleXYZ("Select Camera End location", "PIN", sHoleNum)
        If sToPinXY = "" Then Exit Sub

        ' sHoleNum was filled by SelectHoleXYZ, so the tee comes from the same hole. Both points
        ' are already in local coordinates.
        Dim sTEEXYZ As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHoleNum, "TEE")
        Dim dTeeX As Double = getCSVFieldN(0, sTEEXYZ, ",")
        Dim dTeeY As Double = getCSVFieldN(1, sTEEXYZ, ",")

        Dim dTopinX As Double = getCSVFieldN(0, sToPinXY, ",")
        Dim dTopinY As Double = getCSVFieldN(1, sToPinXY, ",")

        Dim dEndHeight As Double = 55
        Dim dEndCloseness As Double = 20

        Dim dEndBearing As Double = GetBearing(dTopinX, dTopinY, dTeeX, dTeeY)

        Dim dEndLocX As Double
        Dim dEndLocY As Double
        Dim dEndLocZ As Double = dEndHeight

        Dim iKeyframecount As Integer = 4
        Dim dStartAt As Double = 0.5
        Dim dTotalDuration As Double = 1 - dStartAt
        Dim dTimeslot As Double = dTotalDuration / iKeyframecount

        ' The loop runs 0..4 inclusive, so it adds five keys, not iKeyframecount.
        For iInx As Integer = 0 To iKeyframecount
            BrgDistCalc2D(dTopinX, dTopinY, dEndBearing, dEndCloseness, dEndLocX, dEndLocY)
            Dim sSettings As String = dEndLocX.ToString("0.000", CultureInfo.InvariantCulture) & "," & dEndLocY.ToString("0.000", CultureInfo.InvariantCulture) & "," & dEndLocZ.ToString("0.000", CultureInfo.InvariantCulture)
            AddTimeLineEntry(dStartAt + iInx * dTimeslot, sSettings)

            'Update loc
            dEndBearing -= asRads(360 / iKeyframecount)
            dEndLocZ += 10 / iKeyframecount

        Next

    End Sub

    ''' <summary>
    ''' Returns False for an empty list. An index past the end is clamped to the last entry, but a
    ''' negative index is not checked.
    ''' </summary>
    Public Function GetTimeLineEntry(ByVal inx As Integer, ByRef dTimeFraction As Double, ByRef sSettings As String) As Boolean
        If _MyTimeLineEntries Is Nothing Then Return False
        If _MyTimeLineEntries.Count = 0 Then Return False
        If inx > _MyTimeLineEntries.Count - 1 Then inx = _MyTimeLineEntries.Count - 1

        dTimeFraction = _MyTimeLineEntries(inx).dTimeFraction
        sSettings = _MyTimeLineEntries(inx).sSetting
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the list for the current hole, with the pin as oStartF and the tee as oEndF. oEndT
    ''' lies 40 units from the pin on the pin-to-tee bearing, at the pin's height. Every generated
    ''' setting ends in ",Smooth", so GenXML writes handles for each key.
    ''' </summary>
    Public Sub GenerateDefaults()
        Dim sHole As String = _sCurrentHoleNum
        If sHole = "" Then Exit Sub

        Dim dDefaultViewerHeight As Double = 30
        Dim dDefaultViewerDist As Double = 10

        Dim sTeeXYZ As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHole, "TEE")
        Dim sPinXYZ As String = GetHoleXYZ(_sCourseFolder & "\RAWDATA\LiveData\HolesAndTees.CSV", sHole, "PIN")
        Dim oStartF As dPT3d = New dPT3d(getCSVFieldN(0, sPinXYZ, ","), getCSVFieldN(1, sPinXYZ, ","), getCSVFieldN(2, sPinXYZ, ","))
        Dim oEndF As dPT3d = New dPT3d(getCSVFieldN(0, sTeeXYZ, ","), getCSVFieldN(1, sTeeXYZ, ","), getCSVFieldN(2, sTeeXYZ, ","))
        Dim dMainBearing As Double = GetBearing(oStartF.X, oStartF.Y, oEndF.X, oEndF.Y)
        Dim oEndT As dPT3d = New dPT3d(0, 0, 0)
        BrgDistCalc2D(oStartF.X, oStartF.Y, dMainBearing, dDefaultViewerHeight + 10, oEndT.X, oEndT.Y)

        oEndT.Z = oStartF.Z

        'Clear current data
        If _MyTimeLineEntries IsNot Nothing Then _MyTimeLineEntries.Clear()
        lblID.Text = ""

        If _iTimeLineMode = 1 Then
            'Create start of timeline
            Dim oCentrePT As dPT3d = New dPT3d((oEndF.X + oStartF.X) / 2, (oEndF.Y + oStartF.Y) / 2, oEndF.Z + 50)
            Dim sCENTREPT As String = oCentrePT.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & oCentrePT.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & oCentrePT.Z.ToString("0.000", CultureInfo.InvariantCulture)
            Dim sYAWPT As String = oEndT.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & oEndT.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & (oEndT.Z + dDefaultViewerDist).ToString("0.000", CultureInfo.InvariantCulture)

            AddTimeLineEntry(0, sTeeXYZ & ",Smooth")
            AddTimeLineEntry(0.4, sCENTREPT & ",Smooth")
            AddTimeLineEntry(0.7, sYAWPT & ",Smooth")

            ' The loop runs 0..8, adding nine orbit points 30 units from the pin, stepped 2π/8
            ' apart. The ninth point repeats the first direction. Each one is added with 999, so
            ' in mode 1 ReorgTimings replaces the 0.4 and 0.7 set above with path-length
            ' fractions.
            Dim idefaultPaths As Integer = 8

            For iPath As Integer = 0 To idefaultPaths
                Dim dToX As Double = 0
                Dim dToY As Double = 0
                BrgDistCalc2D(oStartF.X, oStartF.Y, dMainBearing, dDefaultViewerHeight, dToX, dToY)
                dMainBearing += (2 * Math.PI) / idefaultPaths

                Dim sThisPT As String = dToX.ToString("0.000", CultureInfo.InvariantCulture) & "," & dToY.ToString("0.000", CultureInfo.InvariantCulture) & "," & (oStartF.Z + dDefaultViewerDist).ToString("0.000", CultureInfo.InvariantCulture) & ",Smooth"
                AddTimeLineEntry(999, sThisPT)
            Next

            Exit Sub
        End If

        'Viewer mode is a picture so only two set points required
        Dim oCentrePT2 As dPT3d = New dPT3d((oEndF.X + oStartF.X) / 2, (oEndF.Y + oStartF.Y) / 2, oEndF.Z + 2)
        Dim sCENTREPT2 As String = oCentrePT2.X.ToString("0.000", CultureInfo.InvariantCulture) & "," & oCentrePT2.Y.ToString("0.000", CultureInfo.InvariantCulture) & "," & oCentrePT2.Z.ToString("0.000", CultureInfo.InvariantCulture)

        AddTimeLineEntry(0, sCENTREPT2 & ",Smooth")
        AddTimeLineEntry(0.2, sCENTREPT2 & ",Smooth")
        AddTimeLineEntry(0.25, sPinXYZ & ",Smooth")
    End Sub

    ''' <summary>
    ''' Matches entries whose field 4, the tag written by RepeatPrevious, equals iInx, and gives
    ''' them the new time. Entries marked "Duplicate" are set 0.05 earlier, so a time of 0.75
    ''' becomes 0.7.
    ''' </summary>
    Public Sub UpdateTiming(ByVal iInx As Integer, ByVal dNewTime As Double)
        For Each oEntry As clsTimeLineEntry In _MyTimeLineEntries
            Dim iPointnum As Integer = getCSVFieldI(4, oEntry.sSetting, ",")
            If iInx = iPointnum Then
                oEntry.dTimeFraction = dNewTime
                If oEntry.sSetting.Contains("Duplicate") Then oEntry.dTimeFraction -= 0.05
                picGraph.Refresh()
            End If
        Next

    End Sub

    Public Sub SetCurrentHole(ByVal sHole As String)
        ' For example, "Hole 7" becomes "7". A value without the prefix is kept as it is.
        _sCurrentHoleNum = sHole.Replace("Hole ", "")
    End Sub

    ''' <summary>
    ''' Appends a copy of the last entry's first four fields plus a tag and "Duplicate", at fraction
    ''' 0.95. For example, "1.000,2.000,55.000,Smooth" tagged 3 becomes
    ''' "1.000,2.000,55.000,Smooth,3,Duplicate". UpdateTiming later matches entries on that tag.
    ''' </summary>
    Public Function RepeatPrevious(ByVal iTaggedToIndex As Integer) As Boolean
        If _MyTimeLineEntries.Count <= 0 Then Return False

        Dim sPrev As String = _MyTimeLineEntries.Last.sSetting
        Dim sNewSetting As String = getCSVField(0, sPrev, ",") & "," & getCSVField(1, sPrev, ",") & "," & getCSVField(2, sPrev, ",") & "," & getCSVField(3, sPrev, ",")
        sNewSetting &= "," & iTaggedToIndex.ToString()
        sNewSetting &= ",Duplicate"
        AddTimeLineEntry(0.95, sNewSetting)

        picGraph.Refresh()

        Return True
    End Function

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' Shows the full setting that MouseDown stored on lblID.Tag.
        MsgBox(lblID.Tag)
    End Sub

    Private Sub lnkInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInfo.LinkClicked

    End Sub
End Class
