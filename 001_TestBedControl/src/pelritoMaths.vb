''' <summary>
''' Planar geometry helpers for points, polylines and polygons held as lists of dPT3d and exchanged
''' as WKT text. Parsing goes WKTtoPTS or WKTtoPT into dPT3d lists, the shared routines compute on
''' those lists, and PTtoWKT or PolyLinetoWKT turn the results back into three-decimal WKT.
''' Directions are bearings in radians, clockwise from north: BrgDistCalc2D adds sin to X and cos to
''' Y, and GetBearing returns the matching angle in [0, 2π). Most results depend only on X and Y,
''' with Z carried along or set to 0. Two routines also scan line-based feature files to find which
''' polygons hold a point.
''' </summary>
Public Class pelritoMaths
    Public Class dPT
        Public X As Double
        Public Y As Double
        Public Sub New(Xin As Double, Yin As Double)
            X = Xin
            Y = Yin
        End Sub
        Public Sub New()
            X = 0
            Y = 0
        End Sub
    End Class

    Public Class dPT3d
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Sub New(Xin As Double, Yin As Double, Zin As Double)
            X = Xin
            Y = Yin
            Z = Zin
        End Sub
        Public Sub New()
            X = 0
            Y = 0
            Z = 0
        End Sub
        Public Function asXY() As String
            Return X.ToString("0.000") & "," & Y.ToString("0.000")
        End Function
        Public Function asXYZ() As String
            Return Me.asXY & "," & Z.ToString("0.000")
        End Function
        Public Function asWKT() As String
            Return PTtoWKT(Me)
        End Function
        Public Sub clone(dPtCopy As dPT3d)
            X = dPtCopy.X
            Y = dPtCopy.Y
            Z = dPtCopy.Z
        End Sub
        ''' <summary>
        ''' Copies the three coordinates, so later changes to the source point do not affect this
        ''' one.
        ''' </summary>
        Public Sub New(dPtCopy As dPT3d)
            clone(dPtCopy)
        End Sub
        ''' <summary>
        ''' Takes the first vertex of POINT, LINESTRING or POLYGON text; for any other prefix
        ''' WKTtoPT returns Nothing and the point stays at the origin.
        ''' </summary>
        Public Sub New(sWKT As String)
            Dim dpt As dPT3d
            dpt = WKTtoPT(sWKT)
            If dpt IsNot Nothing Then
                X = dpt.X
                Y = dpt.Y
                Z = dpt.Z
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Both corners are copied on construction, so the GetNodeListRectangle and GetRectUnion
    ''' routines can widen them without touching the caller's points.
    ''' </summary>
    Public Class dRECT3d
        Public pLL As dPT3d
        Public pUR As dPT3d
        Public Sub New(pLL As dPT3d, pUR As dPT3d)
            Me.pLL = New dPT3d(pLL.X, pLL.Y, pLL.Z)
            Me.pUR = New dPT3d(pUR.X, pUR.Y, pUR.Z)
        End Sub
        Public Function asXYZ() As String
            Return pLL.asXYZ & "," & pUR.asXYZ
        End Function
    End Class

    ''' <summary>
    ''' Moves hdist from (e1, n1) along bearing radha, with 0 as north and π/2 as east; the output
    ''' may be the same variables as the input because the sums are computed before assignment.
    ''' </summary>
    Public Shared Sub BrgDistCalc2D(e1 As Double, n1 As Double, radha As Double, hdist As Double, ByRef nE As Double, ByRef nN As Double)
        nE = e1 + Math.Sin(radha) * hdist
        nN = n1 + Math.Cos(radha) * hdist
    End Sub

    ''' <summary>
    ''' Same as BrgDistCalc2D but Y is subtracted, for pixel grids where Y grows downward: bearing 0
    ''' from (100,100) over 10 gives (100,90).
    ''' </summary>
    Public Shared Sub pixBrgDistCalc2D(e1 As Integer, n1 As Integer, radha As Double, hdist As Double, ByRef nE As Double, ByRef nN As Double)
        nE = e1 + Math.Sin(radha) * hdist
        nN = n1 - Math.Cos(radha) * hdist
    End Sub

    Public Shared Function asRads(dDegs As Double) As Double
        Return dDegs / (180 / Math.PI)
    End Function
    Public Shared Function asDegs(dRads As Double) As Double
        Return dRads * (180 / Math.PI)
    End Function

    ''' <summary>
    ''' For lines and polygons, only the text up to the first comma after the first "(" is read, so
    ''' the result is the first vertex; Z is field 2.
    ''' </summary>
    Public Shared Function WKTtoPT(sGeom As String) As dPT3d
        Dim d As New dPT3d
        If sGeom.StartsWith("POINT") Then
            sGeom = sGeom.Replace("POINT(", "")
            sGeom = sGeom.Replace(")", "")
            d.X = getCSVFieldN(0, sGeom, " ")
            d.Y = getCSVFieldN(1, sGeom, " ")
            d.Z = getCSVFieldN(2, sGeom, " ")
            Return d
        ElseIf sGeom.StartsWith("LINESTRING") Or sGeom.StartsWith("POLYGON") Then
            Dim n As Integer = sGeom.IndexOf("(")
            sGeom = sGeom.Substring(n + 1)
            sGeom = getCSVField(0, sGeom, ",")
            d.X = getCSVFieldN(0, sGeom, " ")
            d.Y = getCSVFieldN(1, sGeom, " ")
            d.Z = getCSVFieldN(2, sGeom, " ")
            Return d
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears dptArray first, so a rejected prefix or empty body always leaves it empty and returns
    ''' 0. Each comma-separated vertex is split on single spaces; Z is read only when a third field
    ''' exists. Example "LINESTRING(0 0,3 4 5)" gives two points, the second with Z 5, and returns
    ''' 2.
    ''' </summary>
    Public Shared Function WKTtoPTS(sGeom As String, dptArray As List(Of dPT3d)) As Integer
        dptArray.Clear()
        If Not (sGeom.StartsWith("POLY") Or sGeom.StartsWith("LINE")) Then Return 0
        sGeom = sGeom.Replace("LINESTRING(", "")
        sGeom = sGeom.Replace("POLYGON(", "")
        sGeom = sGeom.Replace(")", "")
        If sGeom = "" Then Return 0
        Dim sect As String() = sGeom.Split(","c)
        For n As Integer = 0 To sect.Length - 1
            Dim d As New dPT3d
            Dim sf As String() = sect(n).Split(" "c)
            d.X = ToDouble(sf(0))
            d.Y = ToDouble(sf(1))
            If sf.Length >= 3 Then d.Z = ToDouble(sf(2))
            dptArray.Add(d)
        Next
        Return dptArray.Count
    End Function

    ''' <summary>
    ''' Always writes Z, so a 2D point comes out with a 0.000 third ordinate.
    ''' </summary>
    Public Shared Function PTtoWKT(pt As dPT3d) As String
        Return "POINT(" & pt.X.ToString("0.000") & " " & pt.Y.ToString("0.000") & " " & pt.Z.ToString("0.000") & ")"
    End Function
    ''' <summary>
    ''' Each vertex ends with a comma and the last one is trimmed; an empty list yields
    ''' "LINESTRING()".
    ''' </summary>
    Public Shared Function PolyLinetoWKT(pts As List(Of dPT3d), bIsPolyGon As Boolean) As String
        Dim s As String = "LINESTRING("
        If bIsPolyGon = True Then s = "POLYGON("
        For Each p As dPT3d In pts
            s &= p.X.ToString("0.000") & " " & p.Y.ToString("0.000") & " " & p.Z.ToString("0.000") & ","
        Next
        s = s.TrimEnd(","c)
        s &= ")"
        Return s
    End Function

    ''' <summary>
    ''' Plain Euclidean distance in the plane; callers pass only X and Y, so heights never change
    ''' lengths.
    ''' </summary>
    Public Shared Function GetDist(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double = x1 - x2
        Dim dy As Double = y1 - y2
        Return Math.Sqrt(dx * dx + dy * dy)
    End Function

    Public Shared Function GetDist3d(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double) As Double
        Dim dx As Double = x1 - x2
        Dim dy As Double = y1 - y2
        Dim dz As Double = z1 - z2
        Return Math.Sqrt(dx * dx + dy * dy + dz * dz)
    End Function

    ''' <summary>
    ''' Axis-aligned cases return first so that dx / dy is never evaluated with dy = 0; coincident
    ''' points give 0.
    ''' </summary>
    Public Shared Function GetBearing(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        Try
            If dx = 0 Then
                If dy = 0 Then Return 0
                If dy > 0 Then Return (0)
                If dy < 0 Then Return (Math.PI)
            End If
            If dy = 0 Then
                If dx > 0 Then Return (Math.PI / 2)
                If dx < 0 Then Return (Math.PI * 3 / 2)
            End If

            ' Atan gives the acute angle from the north-south axis, and the quadrant tests below
            ' turn it into a full bearing. Example dx = 1, dy = -1: b = π/4, then π - π/4 = 3π/4
            ' (135°).
            Dim b As Double = Math.Abs(Math.Atan(dx / dy))
            If dx > 0 Then
                If dy < 0 Then b = Math.PI - b
            End If

            If dx < 0 Then
                If dy < 0 Then b = Math.PI + b
                If dy > 0 Then b = Math.PI * 2 - b
            End If
            Return b
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Shoelace sum including the edge from the last vertex back to the first, so the result is
    ''' signed: positive for counter-clockwise order. Square (0,0),(1,0),(1,1),(0,1) gives 0 + 0.5 +
    ''' 0.5 + 0 = 1. A repeated closing vertex only adds a zero term.
    ''' </summary>
    Public Shared Function CalcTotalArea(pts As List(Of dPT3d)) As Double
        Dim ar As Double = 0
        Dim inp As Integer
        Dim npts As Integer = pts.Count
        If npts < 2 Then Return 0
        For inp = 1 To npts - 1
            Dim section As Double = (pts(inp - 1).X * pts(inp).Y - pts(inp - 1).Y * pts(inp).X) / 2
            ar += section
        Next inp
        Dim lastsection As Double = (pts(npts - 1).X * pts(0).Y - pts(npts - 1).Y * pts(0).X) / 2
        ar += lastsection
        Return ar
    End Function

    Public Shared Function CalcTotalAreaFromWkt(sGEOM As String) As Double
        Dim pts As New List(Of dPT3d)
        WKTtoPTS(sGEOM, pts)
        ' Abs drops the orientation sign; text that is not a line or polygon parses to no points
        ' and gives 0.
        Return Math.Abs(CalcTotalArea(pts))
    End Function

    Public Shared Function CalcTotalLengthFromWkt(sGEOM As String) As Double
        Dim pts As New List(Of dPT3d)
        Dim bisclosed As Boolean
        If sGEOM.StartsWith("POLYGON") Then bisclosed = True
        WKTtoPTS(sGEOM, pts)
        ' A polygon gets its closing edge added; a linestring is measured open.
        Return CalcTotalLength(pts, bisclosed)
    End Function

    Public Shared Function CalcTotalLength(pts As List(Of dPT3d), bClosed As Boolean) As Double
        Dim d As Double = 0
        Dim np As Integer = pts.Count
        If np < 2 Then Return 0
        Dim ip As Integer
        For ip = 1 To np - 1
            d += GetDist(pts(ip - 1).X, pts(ip - 1).Y, pts(ip).X, pts(ip).Y)
        Next ip
        If bClosed Then d += GetDist(pts(np - 1).X, pts(np - 1).Y, pts(0).X, pts(0).Y)
        Return d
    End Function

    ''' <summary>
    ''' Uses the first vertex as centre and emits rings of radius 0, dSpacing, …, (iRings - 1) *
    ''' dSpacing. Each ring is 73 points, from 0° to 360° inclusive in 5° steps, so it closes on
    ''' itself. All rings form one LINESTRING, so consecutive rings are joined by a short northward
    ''' segment, and the radius-0 ring is 73 copies of the centre.
    ''' </summary>
    Public Shared Function ConvertGeomtoGridCircles(sInitialGeom As String, iRings As Integer, dSpacing As Double) As String
        Dim dInpts As New List(Of dPT3d)
        WKTtoPTS(sInitialGeom, dInpts)
        Dim pta As New dPT3d(dInpts(0))
        Dim pts As New List(Of dPT3d)
        dInpts.Clear()
        pts.Add(New dPT3d(pta))
        For n As Integer = 0 To iRings - 1
            Dim d As Double = dSpacing * n
            For deg As Integer = 0 To 360 Step 5
                Dim dnpt As New dPT3d(0, 0, 0)
                BrgDistCalc2D(pta.X, pta.Y, asRads(deg), d, dnpt.X, dnpt.Y)
                pts.Add(New dPT3d(dnpt))
            Next
        Next
        Return PolyLinetoWKT(pts, False)
    End Function

    ''' <summary>
    ''' Builds a rectangular grid as one continuous LINESTRING drawn from the first segment of the
    ''' input. The first vertex is the corner and the segment bearing is the row direction. Columns
    ''' step to the left of that direction, at bearing - π/2, for a total width of dSpacing * iCols.
    ''' </summary>
    Public Shared Function ConvertGeomtoGrid(sInitialGeom As String, iRows As Integer, iCols As Integer, dSpacing As Double, iCentred As Integer) As String
        Dim dInPts As New List(Of dPT3d)
        Dim dOutlines As New List(Of dPT3d)
        Dim n As Integer = WKTtoPTS(sInitialGeom, dInPts)
        ' Unparseable input is returned unchanged.
        If n = 0 Then Return sInitialGeom
        If n = 1 Then
            ' With one vertex, a point 100 units north is added, so the grid faces north.
            dInPts.Add(New dPT3d(dInPts.First.X, dInPts.First.Y + 100, dInPts.First.Z))
        End If
        Dim dDir As Double = GetBearing(dInPts(0).X, dInPts(0).Y, dInPts(1).X, dInPts(1).Y)
        Dim dW As Double = dSpacing * iCols
        Dim dBL As New dPT3d(0, 0, 0)
        Dim dStart As New dPT3d(dInPts(0))
        ' The baseline is drawn out and back so the path returns to the corner before the grid
        ' lines.
        dOutlines.Add(New dPT3d(dInPts(0)))
        dOutlines.Add(New dPT3d(dInPts(1)))
        dOutlines.Add(New dPT3d(dInPts(0)))
        ' iCentred 1 shifts the start right by half the width so the grid straddles the input
        ' line, 2 shifts it by the full width so the grid lies on the right-hand side, and 3 swaps
        ' rows and columns. Example: dDir 0, start (0,0), spacing 10, two columns, mode 1: start
        ' becomes (10,0) and the columns fall at X 10, 0 and -10.
        If iCentred = 1 Then
            BrgDistCalc2D(dStart.X, dStart.Y, dDir + Math.PI / 2, dW / 2, dStart.X, dStart.Y)
        ElseIf iCentred = 2 Then
            BrgDistCalc2D(dStart.X, dStart.Y, dDir + Math.PI / 2, dW, dStart.X, dStart.Y)
        ElseIf iCentred = 3 Then
            Dim iT As Integer = iRows
            iRows = iCols
            iCols = iT
            dW = dSpacing * iCols
        End If
        Dim dCPX As Double = 0
        Dim dcpy As Double = 0
        ' Each of the iCols + 1 column lines runs from its base along dDir for iRows * dSpacing
        ' and then jumps back to the base, so the single path can move on to the next column.
        For n = 0 To iCols
            BrgDistCalc2D(dStart.X, dStart.Y, dDir - Math.PI / 2, dSpacing * n, dBL.X, dBL.Y)
            dCPX = 0
            dcpy = 0
            For r As Integer = 0 To iRows
                BrgDistCalc2D(dBL.X, dBL.Y, dDir, r * dSpacing, dCPX, dcpy)
                dOutlines.Add(New dPT3d(dCPX, dcpy, 0))
            Next
            dOutlines.Add(New dPT3d(dBL.X, dBL.Y, 0))
        Next
        dOutlines.Add(New dPT3d(dStart.X, dStart.Y, 0))
        ' Row lines start at row 1 because row 0 is already covered by the column bases. Each one
        ' is drawn across the width and back to the first column.
        For r As Integer = 1 To iRows

            Dim ax As Double = 0
            Dim ay As Double = 0
            Dim bx As Double = 0
            Dim by As Double = 0
            BrgDistCalc2D(dStart.X, dStart.Y, dDir, dSpacing * r, ax, ay)
            dOutlines.Add(New dPT3d(ax, ay, 0))
            BrgDistCalc2D(ax, ay, dDir - Math.PI / 2, dW, bx, by)
            dOutlines.Add(New dPT3d(bx, by, 0))
            dOutlines.Add(New dPT3d(ax, ay, 0))
        Next

        Return PolyLinetoWKT(dOutlines, False)
    End Function

    ''' <summary>
    ''' Starts from the first and last nodes and widens over every node, so the result is right
    ''' whatever order those two come in. Only X and Y are updated, and an empty list gives a zero
    ''' rectangle.
    ''' </summary>
    Public Shared Function GetNodeListRectangle(myNodes As List(Of dPT3d)) As dRECT3d
        If myNodes.Count < 1 Then Return New dRECT3d(New dPT3d(0, 0, 0), New dPT3d(0, 0, 0))
        Dim rect As New dRECT3d(myNodes.First, myNodes.Last)
        For Each pt As dPT3d In myNodes
            If pt.X < rect.pLL.X Then rect.pLL.X = pt.X
            If pt.Y < rect.pLL.Y Then rect.pLL.Y = pt.Y
            If pt.X > rect.pUR.X Then rect.pUR.X = pt.X
            If pt.Y > rect.pUR.Y Then rect.pUR.Y = pt.Y
        Next
        Return rect
    End Function

    Public Shared Function GetRectUnion(r1 As dRECT3d, r2 As dRECT3d) As dRECT3d
        ' Works on a copy, so r1 keeps its values.
        Dim r As New dRECT3d(r1.pLL, r1.pUR)
        If r2.pLL.X < r.pLL.X Then r.pLL.X = r2.pLL.X
        If r2.pLL.Y < r.pLL.Y Then r.pLL.Y = r2.pLL.Y
        If r2.pUR.X > r.pUR.X Then r.pUR.X = r2.pUR.X
        If r2.pUR.Y > r.pUR.Y Then r.pUR.Y = r2.pUR.Y
        Return r
    End Function

    ''' <summary>
    ''' The point half way along the open length of the polyline, with no sideways offset.
    ''' </summary>
    Public Shared Function PolyLineMidPoint(pts As List(Of dPT3d)) As dPT3d
        Dim dLen As Double = CalcTotalLength(pts, False)
        Return CalcXYDownLine(pts, dLen / 2, 0)
    End Function

    ''' <summary>
    ''' Intersects the two infinite lines through the point pairs and writes X and Y into pipt,
    ''' leaving Z as it is. With A and B at π/2 the sine factors are 1, so p3, p4 and p5, p6 are
    ''' unit direction vectors. g1 is the cosine of the angle between the lines, and ds and dt are
    ''' the distances along each line to the crossing.
    ''' </summary>
    Public Shared Function int2l(pl1a As dPT3d, pl1b As dPT3d, pl2a As dPT3d, pl2b As dPT3d, pipt As dPT3d) As Boolean
        Dim ldseps As Double = 0.00001
        Dim A As Double = Math.PI / 2
        Dim B As Double = Math.PI / 2
        Dim p1, p2, p3, p4, p5, p6, ds, dt As Double
        Dim j1x, j1y, j2x, j2y As Double
        Dim g1, g2, g3 As Double

        '* Get the azimuth of each line
        p1 = GetBearing(pl1a.X, pl1a.Y, pl1b.X, pl1b.Y)
        p2 = GetBearing(pl2a.X, pl2a.Y, pl2b.X, pl2b.Y)
        '* Get direction cosines for line 1
        p3 = Math.Sin(A) * Math.Sin(p1)
        p4 = Math.Sin(A) * Math.Cos(p1)
        '* Get direction cosines for line 2
        p5 = Math.Sin(B) * Math.Sin(p2)
        p6 = Math.Sin(B) * Math.Cos(p2)
        '* Solve for line intersection, bug out if the lines are parallel
        g1 = p3 * p5 + p4 * p6
        g2 = p3 * (pl2a.X - pl1a.X) + p4 * (pl2a.Y - pl1a.Y)
        g3 = p5 * (pl1a.X - pl2a.X) + p6 * (pl1a.Y - pl2a.Y)
        ' 1 - g1² is the squared sine of the angle between the lines, so lines closer than about
        ' 0.18° to parallel return False and pipt is left untouched.
        If (1 - g1 * g1) < ldseps Then Return False
        ds = (g1 * g3 + g2) / (1 - g1 * g1)
        dt = (g1 * g2 + g3) / (1 - g1 * g1)
        j1x = pl1a.X + p3 * ds
        j1y = pl1a.Y + p4 * ds
        j2x = pl2a.X + p5 * dt
        j2y = pl2a.Y + p6 * dt

        '* Get the average of the two line interceptions
        '* these ought to be the same point
        pipt.X = (j1x + j2x) * 0.5
        pipt.Y = (j1y + j2y) * 0.5
        Return True
    End Function

    ''' <summary>
    ''' Only a bounding-box test with 0.001 tolerance. It is enough here because callers pass a
    ''' point already on the line through p1 and p2.
    ''' </summary>
    Public Shared Function is_between(t As dPT3d, p1 As dPT3d, p2 As dPT3d) As Boolean
        Dim f As Double = 0.001
        If t.X < Math.Min(p1.X, p2.X) - f Then Return False
        If t.X > Math.Max(p1.X, p2.X) + f Then Return False
        If t.Y < Math.Min(p1.Y, p2.Y) - f Then Return False
        If t.Y > Math.Max(p1.Y, p2.Y) + f Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Turns the line-line crossing from int2l into a segment-segment crossing by requiring the
    ''' point to lie within both segments' extents.
    ''' </summary>
    Public Shared Function real_intersect(pl1a As dPT3d, pl1b As dPT3d, pl2a As dPT3d, pl2b As dPT3d, pipt As dPT3d) As Boolean
        If int2l(pl1a, pl1b, pl2a, pl2b, pipt) = False Then Return False
        If is_between(pipt, pl2a, pl2b) = False Then Return False
        If is_between(pipt, pl1a, pl1b) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ray casting: a segment from the point to 10,000,000 units north is tested against every
    ''' edge, including the closing edge, and an odd count of crossings means inside. The
    ''' bounding-box test returns False early for points outside the polygon's extents. A repeated
    ''' closing vertex makes a zero-length edge whose bearing is 0, which int2l rejects as parallel
    ''' to the ray.
    ''' </summary>
    Public Shared Function PointInActualPolygon(dPT As dPT3d, pts As List(Of dPT3d)) As Boolean
        Dim dPtTemp As New dPT3d(dPT)
        Dim dPT2 As New dPT3d(dPT.X, dPT.Y + 10000000, dPT.Z)
        Dim pt1 As New dPT3d, pt2 As New dPT3d, pipt As New dPT3d
        Dim bInPolygon As Boolean = False
        Dim numcuts As Integer

        Dim dRet As dRECT3d = GetNodeListRectangle(pts)
        If dPT.X < dRet.pLL.X Then Return False
        If dPT.X > dRet.pUR.X Then Return False
        If dPT.Y < dRet.pLL.Y Then Return False
        If dPT.Y > dRet.pUR.Y Then Return False

        numcuts = 0
        For n As Integer = 1 To pts.Count - 1
            pt1 = pts(n - 1)
            pt2 = pts(n)
            If real_intersect(dPtTemp, dPT2, pt1, pt2, pipt) = True Then numcuts += 1
        Next n
        pt1 = pts(pts.Count - 1)
        pt2 = pts(0)
        If real_intersect(dPtTemp, dPT2, pt1, pt2, pipt) = True Then numcuts += 1
        If isOdd(numcuts) Then bInPolygon = True

        Return bInPolygon
    End Function

    ''' <summary>
    ''' Reads the file one line at a time. Each line is expected to carry _EXTENTS and _GEOM fields,
    ''' and every line whose polygon contains the point is returned, each followed by a newline. A
    ''' missing file gives "".
    ''' </summary>
    Public Shared Function PointInPolygon(sJFL As String, dPT As dPT3d) As String
        Dim sRes As String = ""
        sJFL = NativePath(sJFL)
        If Not IO.File.Exists(sJFL) Then Return ""
        Dim objReader As New IO.StreamReader(sJFL)
        Do
            Dim sLine As String = objReader.ReadLine()
            If sLine Is Nothing Then Exit Do
            Dim sEXTENTS As String = ExtractJSONfield("_EXTENTS", sLine)
            Dim sGeom As String = ExtractJSONfield("_GEOM", sLine)
            Dim bTEST As Boolean = False
            If sEXTENTS <> "" Then
                ' Renaming RECTANGLE lets WKTtoPTS parse the extents. The first and last points
                ' are then used as lower-left and upper-right corners in a strict interior test.
                sEXTENTS = sEXTENTS.Replace("RECTANGLE", "LINESTRING")
                Dim dpts As New List(Of dPT3d)
                WKTtoPTS(sEXTENTS, dpts)
                If dPT.X > dpts.First.X And dPT.X < dpts.Last.X Then
                    If dPT.Y > dpts.First.Y And dPT.Y < dpts.Last.Y Then
                        bTEST = True
                    End If
                End If
            Else
                ' With no extents, only geometries starting with POLY are tested.
                If sGeom.StartsWith("POLY") Then bTEST = True
            End If
            If bTEST = True Then
                Dim cpts As New List(Of dPT3d)
                WKTtoPTS(sGeom, cpts)
                If PointInActualPolygon(dPT, cpts) = True Then sRes &= sLine & Environment.NewLine
            End If

        Loop
        objReader.Close()
        Return sRes
    End Function

    ''' <summary>
    ''' Reads an index of lines with the form name,x1,y1,x2,y2. X must lie strictly between fields 1
    ''' and 3, and Y strictly between field 4 and field 2. For each matching line, the file name.JFL
    ''' in the index's folder is searched with PointInPolygon and the matches are gathered.
    ''' </summary>
    Public Shared Function PointInPolygonGroup(sINX As String, dPT As dPT3d) As String
        Dim sRes As String = ""
        sINX = NativePath(sINX)
        If Not IO.File.Exists(sINX) Then Return ""

        Dim inx As List(Of String) = ReadAllLines(sINX)
        For Each s As String In inx
            Dim sName As String = getCSVField(0, s, ",")
            Dim dBL As New dPT3d(getCSVFieldN(1, s, ","), getCSVFieldN(2, s, ","), 0)
            Dim dUR As New dPT3d(getCSVFieldN(3, s, ","), getCSVFieldN(4, s, ","), 0)
            If dPT.X > dBL.X And dPT.X < dUR.X Then
                If dPT.Y > dUR.Y And dPT.Y < dBL.Y Then
                    Dim sInPolygon As String = PointInPolygon(IO.Path.GetDirectoryName(sINX) & "\" & sName & ".JFL", dPT)
                    If sInPolygon <> "" Then sRes &= sInPolygon & Environment.NewLine
                End If
            End If
        Next

        Return sRes
    End Function

    ''' <summary>
    ''' Projects p onto the direction from p1 to p2: dChn is the distance along it and dOffset the
    ''' distance across it, positive to the right. Example p1 (0,0), p2 (0,10), p (3,4): bearing 0,
    ''' so dChn 4 and dOffset 3.
    ''' </summary>
    Public Shared Sub CalcChainageBetween2points(p As dPT3d, p1 As dPT3d, p2 As dPT3d, ByRef dChn As Double, ByRef dOffset As Double)
        Dim dx As Double = p.X - p1.X
        Dim dy As Double = p.Y - p1.Y
        Dim dBrg As Double = GetBearing(p1.X, p1.Y, p2.X, p2.Y)
        Dim dSin As Double = Math.Sin(dBrg)
        Dim dCos As Double = Math.Cos(dBrg)
        dChn = dx * dSin + dy * dCos
        dOffset = dx * dCos - dy * dSin
    End Sub

    ''' <summary>
    ''' Takes the segment whose perpendicular foot falls within it and has the smallest offset, and
    ''' returns the chainage up to the foot plus that signed offset. The 9999.9 start works as a
    ''' not-found marker, so offsets of that size are never taken.
    ''' </summary>
    Public Shared Function CalcChainageDownLine(pts As List(Of dPT3d), pt As dPT3d, ByRef dChn As Double, ByRef dOff As Double) As Boolean
        Dim dBestChn As Double
        Dim mindist As Double = 9999.9
        Dim n As Integer
        Dim dTotalDist As Double = 0
        For n = 0 To pts.Count - 2
            CalcChainageBetween2points(pt, pts(n), pts(n + 1), dChn, dOff)
            Dim section As Double = GetDist(pts(n).X, pts(n).Y, pts(n + 1).X, pts(n + 1).Y)
            If (dChn >= 0) And (dChn < section) Then
                If Math.Abs(dOff) < Math.Abs(mindist) Then
                    dBestChn = dTotalDist + dChn
                    mindist = dOff
                End If
            End If
            dTotalDist += section
        Next n

        'no p/j found so find minimum chainage
        If mindist > 9999 Then
            dTotalDist = 0
            Dim imc As Integer = -1
            Dim d As Double
            For n = 0 To pts.Count - 1
                d = GetDist(pt.X, pt.Y, pts(n).X, pts(n).Y)
                If d < mindist Then
                    mindist = d
                    imc = n
                End If
            Next
            If imc < 0 Then Return False
            For n = 1 To imc
                Dim section As Double = GetDist(pts(n - 1).X, pts(n - 1).Y, pts(n).X, pts(n).Y)
                dTotalDist += section
            Next n
            dBestChn = dTotalDist
            mindist = GetDist(pt.X, pt.Y, pts(imc).X, pts(imc).Y)
        End If
        dChn = dBestChn
        dOff = mindist
        Return True
    End Function

    ''' <summary>
    ''' Inverse of CalcChainageDownLine: walks to the segment holding dChn, moves the remaining
    ''' distance along it, then moves dOff to the right. Example (0,0),(0,10),(10,10) with chainage
    ''' 15 and offset 2: segment 1, 5 east gives (5,10), and the right of east is south, so (5,8).
    ''' At least two points are needed.
    ''' </summary>
    Public Shared Function CalcXYDownLine(pts As List(Of dPT3d), dChn As Double, dOff As Double) As dPT3d
        Dim dpt As New dPT3d(0, 0, 0)
        Dim dTotalDist As Double = 0
        Dim dBaseLen As Double = 0
        Dim n As Integer
        For n = 0 To pts.Count - 2
            dBaseLen = GetDist(pts(n).X, pts(n).Y, pts(n + 1).X, pts(n + 1).Y)
            If (dTotalDist + dBaseLen) > dChn Then
                Exit For
            Else
                dTotalDist += dBaseLen
            End If
        Next
        ' A loop that runs to the end leaves n at pts.Count - 1; this clamps it to the last
        ' segment's start and takes that segment back off the distance.
        If n > (pts.Count - 2) Then n = (pts.Count - 2) : dTotalDist -= dBaseLen
        dpt.X = pts(n).X
        dpt.Y = pts(n).Y

        ' Past the end this distance exceeds the last segment, so the point is extended along it;
        ' a negative dChn extends backwards from the first vertex.
        Dim ddist As Double = dChn - dTotalDist
        Dim dBrg As Double = GetBearing(pts(n).X, pts(n).Y, pts(n + 1).X, pts(n + 1).Y)
        BrgDistCalc2D(dpt.X, dpt.Y, dBrg, ddist, dpt.X, dpt.Y)
        BrgDistCalc2D(dpt.X, dpt.Y, dBrg + Math.PI / 2, dOff, dpt.X, dpt.Y)
        Return dpt
    End Function

    ''' <summary>
    ''' Returns the list's own instance of the nearest node, so changing it changes the list. Ties
    ''' keep the earlier node, and an empty list gives a new origin point.
    ''' </summary>
    Public Shared Function FindClosestNode(pts As List(Of dPT3d), pt As dPT3d) As dPT3d
        Dim minDist As Double = 99999999
        Dim n As Integer
        Dim dist As Double
        Dim minpt As New dPT3d(0, 0, 0)
        For n = 0 To pts.Count - 1
            dist = GetDist(pt.X, pt.Y, pts(n).X, pts(n).Y)
            If dist < minDist Then
                minDist = dist
                minpt = pts(n)
            End If
        Next
        Return minpt
    End Function

    ''' <summary>
    ''' Plain vertex average, not an area centroid, so a repeated closing vertex counts twice. An
    ''' empty list gives the origin.
    ''' </summary>
    Public Shared Function PolyCentre(pts As List(Of dPT3d)) As dPT3d
        Dim pt As New dPT3d(0, 0, 0)
        If pts.Count = 0 Then Return pt
        For Each p As dPT3d In pts
            pt.X += p.X
            pt.Y += p.Y
            pt.Z += p.Z
        Next
        pt.X /= pts.Count
        pt.Y /= pts.Count
        pt.Z /= pts.Count
        Return pt
    End Function

    ''' <summary>
    ''' Rewrites the geometry without Z. Points go through the dPT3d string constructor; other types
    ''' keep the keyword before "(" and list X Y pairs.
    ''' </summary>
    Public Shared Function To2D(sGEOM As String) As String
        Dim sNew As String = ""
        If sGEOM.StartsWith("POINT") Then
            Dim dpt As New dPT3d(sGEOM)
            sNew = "POINT(" & dpt.X.ToString("0.000") & " " & dpt.Y.ToString("0.000") & ")"
            Return sNew
        End If
        Dim pts As New List(Of dPT3d)
        WKTtoPTS(sGEOM, pts)
        sNew = getCSVField(0, sGEOM, "(")
        sNew &= "("
        For Each p As dPT3d In pts
            sNew &= p.X.ToString("0.000") & " " & p.Y.ToString("0.000") & ","
        Next
        sNew = sNew.Trim(","c) & ")"
        Return sNew
    End Function

    ''' <summary>
    ''' Offsets each segment to the right by dOffset (negative goes left), adding two new nodes per
    ''' segment. Where consecutive offset segments cross, their inner ends are replaced by the
    ''' crossing point. Where they do not cross, both ends stay, joined by a straight step. Fewer
    ''' than two nodes gives False.
    ''' </summary>
    Public Shared Function ApplyOffset(nodes As List(Of dPT3d), dOffset As Double, newnodes As List(Of dPT3d)) As Boolean
        newnodes.Clear()
        Dim n As Integer = 1
        If nodes.Count < 2 Then Return False
        Dim p1, p2 As New dPT3d
        For n = 1 To nodes.Count - 1
            p1 = nodes(n - 1)
            p2 = nodes(n)
            Dim dBrg As Double = GetBearing(p1.X, p1.Y, p2.X, p2.Y)
            Dim pty1 As New dPT3d
            Dim pty2 As New dPT3d
            BrgDistCalc2D(p1.X, p1.Y, dBrg + Math.PI / 2, dOffset, pty1.X, pty1.Y)
            BrgDistCalc2D(p2.X, p2.Y, dBrg + Math.PI / 2, dOffset, pty2.X, pty2.Y)
            newnodes.Add(pty1)
            newnodes.Add(pty2)
        Next

        ' Example (0,0),(0,10),(10,10) offset 1: the segments become (1,0)-(1,10) and
        ' (0,9)-(10,9), which cross at (1,9), so the list ends as (1,0),(1,9),(10,9). Each merge
        ' shortens the list by one, which the loop bound rereads.
        Dim p1a As New dPT3d, p2b As New dPT3d
        n = 1
        While n <= newnodes.Count - 3
            p1 = newnodes(n - 1)
            p2 = newnodes(n)
            p1a = newnodes(n + 1)
            p2b = newnodes(n + 2)
            Dim pout As New dPT3d
            If real_intersect(p1, p2, p1a, p2b, pout) = True Then
                newnodes.RemoveAt(n + 1)
                newnodes.RemoveAt(n)
                newnodes.Insert(n, pout)
            End If
            n += 1
        End While
        Return True
    End Function

    ''' <summary>
    ''' Rotates clockwise about ptOrigin for positive dRad, matching the bearing convention: (0,1)
    ''' about the origin by π/2 becomes (1,0). Z is copied from pt unrotated.
    ''' </summary>
    Public Shared Function RotatePoint(pt As dPT3d, ptOrigin As dPT3d, dRad As Double) As dPT3d
        Dim dPTN As New dPT3d(pt.X - ptOrigin.X, pt.Y - ptOrigin.Y, pt.Z - ptOrigin.Z)
        Dim dPTO As New dPT3d() With {.X = Math.Cos(dRad) * dPTN.X + Math.Sin(dRad) * dPTN.Y, .Y = Math.Cos(dRad) * dPTN.Y - Math.Sin(dRad) * dPTN.X}
        dPTO.X += ptOrigin.X
        dPTO.Y += ptOrigin.Y
        dPTO.Z = pt.Z
        Return dPTO
    End Function

    ''' <summary>
    ''' -1 stands for no value yet; an empty list or an unknown sFunc returns -1.
    ''' </summary>
    Private Shared Function GetSingleGeomExtentParam(dPTs As List(Of dPT3d), sFunc As String) As Double
        GetSingleGeomExtentParam = -1
        For Each p As dPT3d In dPTs
            Select Case sFunc
                Case "MINX"
                    If GetSingleGeomExtentParam = -1 Or p.X < GetSingleGeomExtentParam Then GetSingleGeomExtentParam = p.X
                Case "MINY"
                    If GetSingleGeomExtentParam = -1 Or p.Y < GetSingleGeomExtentParam Then GetSingleGeomExtentParam = p.Y
                Case "MAXX"
                    If GetSingleGeomExtentParam = -1 Or p.X > GetSingleGeomExtentParam Then GetSingleGeomExtentParam = p.X
                Case "MAXY"
                    If GetSingleGeomExtentParam = -1 Or p.Y > GetSingleGeomExtentParam Then GetSingleGeomExtentParam = p.Y
            End Select
        Next
    End Function

    ''' <summary>
    ''' Computes a named coordinate field from a geometry and returns it with three decimals, or
    ''' returns sCurrentValue when the name matches no case. dptFirst starts as the first vertex.
    ''' </summary>
    Public Shared Function CalulateGeometryField(sFieldName As String, sGEOM As String, sCurrentValue As String) As String
        CalulateGeometryField = sCurrentValue
        Dim dptFirst As New dPT3d(sGEOM)
        Dim pts As New List(Of dPT3d)
        Dim bPolygon As Boolean = False
        If sFieldName.Contains("Start") Or sFieldName.Contains("End") Or sFieldName.Contains("Central") Or
                                sFieldName.Contains("Extent 1") Or sFieldName.Contains("Extent 2") Or sFieldName.Contains("Centroid") Then
            ' For geometry that is neither polygon nor linestring, any Easting or Northing name
            ' collapses to the point fields, so a point answers every start, end and centre
            ' request with its own coordinates.
            If sGEOM.Contains("POLYGON") Or sGEOM.Contains("LINESTRING") Then
                If sGEOM.Contains("POLYGON") Then
                    bPolygon = True
                End If
            Else
                If sFieldName.Contains("Easting") Then sFieldName = "PointEasting"
                If sFieldName.Contains("Northing") Then sFieldName = "PointNorthing"
            End If
        End If

        Select Case sFieldName
            Case "PointEasting"
                CalulateGeometryField = dptFirst.X.ToString("0.000")
            Case "PointNorthing"
                CalulateGeometryField = dptFirst.Y.ToString("0.000")
            ' Polygons answer Start and Extent names with their minimum and End names with their
            ' maximum. Linestrings use their first and last vertices.
            Case "StartEasting", "Extent 1 Easting"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    CalulateGeometryField = GetSingleGeomExtentParam(pts, "MINX").ToString("0.000")
                Else
                    CalulateGeometryField = pts.First.X.ToString("0.000")
                End If
            Case "StartNorthing", "Extent 1 Northing"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    CalulateGeometryField = GetSingleGeomExtentParam(pts, "MINY").ToString("0.000")
                Else
                    CalulateGeometryField = pts.First.Y.ToString("0.000")
                End If
            Case "EndEasting", "Extent 2 Easting"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    CalulateGeometryField = GetSingleGeomExtentParam(pts, "MAXX").ToString("0.000")
                Else
                    CalulateGeometryField = pts.Last.X.ToString("0.000")
                End If
            Case "EndNorthing", "Extent 2 Northing"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    CalulateGeometryField = GetSingleGeomExtentParam(pts, "MAXY").ToString("0.000")
                Else
                    CalulateGeometryField = pts.Last.Y.ToString("0.000")
                End If
            ' Polygons use the vertex average and linestrings the point half way along their
            ' length: "LINESTRING(0 0,10 0)" gives "5.000".
            Case "CentralEasting", "Centroid Easting"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    dptFirst = PolyCentre(pts)
                Else
                    dptFirst = PolyLineMidPoint(pts)
                End If
                CalulateGeometryField = dptFirst.X.ToString("0.000")
            Case "CentralNorthing", "Centroid Northing"
                WKTtoPTS(sGEOM, pts)
                If bPolygon = True Then
                    dptFirst = PolyCentre(pts)
                Else
                    dptFirst = PolyLineMidPoint(pts)
                End If
                CalulateGeometryField = dptFirst.Y.ToString("0.000")
        End Select
    End Function
End Class
