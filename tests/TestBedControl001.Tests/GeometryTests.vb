''' <summary>
''' pelritoMaths' geometry as callers of the library use it: WKT, bearings, grids, chainage,
''' offset lines, point in polygon over a .JFL file and its index, and geometry fields.
''' </summary>
Public Class GeometryTests

    Private Shared Function Pts(ByVal sWKT As String) As List(Of dPT3d)
        Dim l As New List(Of dPT3d)
        WKTtoPTS(sWKT, l)
        Return l
    End Function

    Private Shared Sub AssertXY(ByVal dX As Double, ByVal dY As Double, ByVal p As dPT3d)
        Assert.Equal(dX, p.X, 6)
        Assert.Equal(dY, p.Y, 6)
    End Sub

    <Fact>
    Public Sub WKTPointsLinesAndPolygonsParseAndWrite()
        Assert.Equal("1.000,2.000,3.000", WKTtoPT("POINT(1 2 3)").asXYZ)
        ' Lines and polygons give their first vertex; other text gives Nothing, or 0,0,0 as a point.
        Assert.Equal("4.000,5.000,0.000", WKTtoPT("LINESTRING(4 5,6 7)").asXYZ)
        Assert.Null(WKTtoPT("CIRCLE(1 2)"))
        Assert.Equal("0.000,0.000,0.000", New dPT3d("CIRCLE(1 2)").asXYZ)
        Dim l As New List(Of dPT3d) From {New dPT3d}
        Assert.Equal(0, WKTtoPTS("POINT(1 2)", l))
        Assert.Empty(l)
        Assert.Equal(2, WKTtoPTS("POLYGON(0 0,1.5 2 7)", l))
        Assert.Equal("0.000,0.000,0.000,1.500,2.000,7.000", l(0).asXYZ & "," & l(1).asXYZ)
        Assert.Equal("POINT(1.500 2.000 7.000)", l(1).asWKT)
        Assert.Equal("POLYGON(0.000 0.000 0.000,1.500 2.000 7.000)", PolyLinetoWKT(l, True))
        Assert.Equal("LINESTRING(0.000 0.000,1.500 2.000)", To2D(PolyLinetoWKT(l, False)))
        Assert.Equal("POINT(1.500 2.000)", To2D("POINT(1.5 2 7)"))
    End Sub

    <Fact>
    Public Sub BearingIsClockwiseFromNorthAndDistancesArePlainOr3d()
        Assert.Equal(3 * Math.PI / 4, GetBearing(0, 0, 1, -1), 9)
        Assert.Equal(5 * Math.PI / 4, GetBearing(0, 0, -1, -1), 9)
        Assert.Equal(7 * Math.PI / 4, GetBearing(0, 0, -1, 1), 9)
        Assert.Equal(Math.PI / 4, GetBearing(0, 0, 1, 1), 9)
        Assert.Equal(Math.PI, GetBearing(2, 2, 2, 0), 9)
        Assert.Equal(3 * Math.PI / 2, GetBearing(2, 2, 0, 2), 9)
        Assert.Equal(0.0, GetBearing(2, 2, 2, 2))
        Assert.Equal(5.0, GetDist(1, 1, 4, 5), 9)
        Assert.Equal(3.0, GetDist3d(0, 0, 0, 1, 2, -2), 9)
        Assert.Equal(Math.PI / 2, asRads(90), 9)
        Assert.Equal(180.0, asDegs(Math.PI), 9)
        Dim dE As Double = 3, dN As Double = 4
        BrgDistCalc2D(dE, dN, Math.PI / 2, 10, dE, dN)
        AssertXY(13, 4, New dPT3d(dE, dN, 0))
        ' Pixel rows grow downward, so bearing 0 goes to a smaller Y.
        pixBrgDistCalc2D(3, 4, 0, 10, dE, dN)
        AssertXY(3, -6, New dPT3d(dE, dN, 0))
        AssertXY(1, 0, RotatePoint(New dPT3d(0, 1, 0), New dPT3d, Math.PI / 2))
    End Sub

    <Fact>
    Public Sub GridsAndCirclesAreTracedAsOneLine()
        ' Ring 0 collapses onto the centre; ring 1 (radius 5) starts north and is east at 90 degrees.
        Dim c As List(Of dPT3d) = Pts(ConvertGeomtoGridCircles("LINESTRING(10 20,0 0)", 2, 5))
        Assert.Equal(1 + 2 * 73, c.Count)
        Assert.True(c.Take(74).All(Function(p) GetDist(p.X, p.Y, 10, 20) < 0.000001))
        AssertXY(10, 25, c(74))
        AssertXY(15, 20, c(74 + 18))
        AssertXY(10, 25, c.Last)
        ' A lone point runs north; iCentred 1 centres 4 columns of 5 on it: X from -10 to 10.
        Dim g As List(Of dPT3d) = Pts(ConvertGeomtoGrid("LINESTRING(0 0)", 2, 4, 5, 1))
        Assert.Equal(3 + 5 * 4 + 1 + 2 * 3, g.Count)
        AssertXY(0, 100, g(1))
        Assert.Equal(-10.0, g.Min(Function(p) p.X), 6)
        Assert.Equal(10.0, g.Max(Function(p) p.X), 6)
        Assert.Equal(10.0, g.Skip(3).Max(Function(p) p.Y), 6)
        Assert.Equal("POINT(1 2)", ConvertGeomtoGrid("POINT(1 2)", 2, 4, 5, 1))
    End Sub

    <Fact>
    Public Sub ChainageAndOffsetAlongSegmentsAndLines()
        Dim dChn As Double, dOff As Double
        CalcChainageBetween2points(New dPT3d(3, 4, 0), New dPT3d(0, 0, 0), New dPT3d(0, 10, 0), dChn, dOff)
        Assert.Equal(4.0, dChn, 9)
        Assert.Equal(3.0, dOff, 9)
        Dim l As List(Of dPT3d) = Pts("LINESTRING(0 0,0 10,10 10)")
        ' Projected: the smallest offset wins and keeps its sign (left is negative).
        Assert.True(CalcChainageDownLine(l, New dPT3d(5, 8, 0), dChn, dOff))
        Assert.Equal(15.0, dChn, 9)
        Assert.Equal(2.0, dOff, 9)
        Assert.True(CalcChainageDownLine(l, New dPT3d(-3, 4, 0), dChn, dOff))
        Assert.Equal(-3.0, dOff, 9)
        ' Outside the bend no segment takes it: nearest vertex, unsigned distance.
        Assert.True(CalcChainageDownLine(l, New dPT3d(-2, 12, 0), dChn, dOff))
        Assert.Equal(10.0, dChn, 9)
        Assert.Equal(Math.Sqrt(8), dOff, 9)
        Assert.False(CalcChainageDownLine(l, New dPT3d(50000, 0, 0), dChn, dOff))
        ' Before the start the first vertex is the nearest.
        Assert.True(CalcChainageDownLine(l, New dPT3d(-1, -3, 0), dChn, dOff))
        Assert.Equal(0.0, dChn, 9)
        Assert.Equal(Math.Sqrt(10), dOff, 9)
        ' The inverse, extrapolating past either end.
        AssertXY(5, 8, CalcXYDownLine(l, 15, 2))
        AssertXY(15, 10, CalcXYDownLine(l, 25, 0))
        AssertXY(0, -5, CalcXYDownLine(l, -5, 0))
        Assert.Same(l(2), FindClosestNode(l, New dPT3d(9, 9, 0)))
    End Sub

    <Fact>
    Public Sub OffsetLinesJoinInsideBendsOnly()
        Dim l As List(Of dPT3d) = Pts("LINESTRING(0 0,0 10,10 10)")
        Dim n As New List(Of dPT3d) From {New dPT3d}
        ' Right of travel is inside this bend: the segments cross at (2,8) and are joined there.
        Assert.True(ApplyOffset(l, 2, n))
        Assert.Equal("LINESTRING(2.000 0.000,2.000 8.000,10.000 8.000)", To2D(PolyLinetoWKT(n, False)))
        ' Outside the bend they do not meet and keep both ends.
        Assert.True(ApplyOffset(l, -2, n))
        Assert.Equal("LINESTRING(-2.000 0.000,-2.000 10.000,0.000 12.000,10.000 12.000)", To2D(PolyLinetoWKT(n, False)))
        Assert.False(ApplyOffset(l.Take(1).ToList, 2, n))
        Assert.Empty(n)
    End Sub

    <Fact>
    Public Sub PointInPolygonOverAJFLFileAndItsIndex()
        ' A run folder's D: drive, as the program names its files (D:\GIS\...).
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "geom" & Guid.NewGuid.ToString("N"))
        Dim sOldDir As String = Environment.CurrentDirectory
        IO.Directory.CreateDirectory(IO.Path.Combine(sDir, "D:", "GIS"))
        Environment.CurrentDirectory = sDir
        Try
            Dim sA As String = "{""ID"":""A"",""_GEOM"":""POLYGON(0 0,10 0,10 10,0 10)"",""_EXTENTS"":""RECTANGLE(0 0,10 10)""}"
            Dim sB As String = "{""ID"":""B"",""_GEOM"":""POLYGON(0 0,10 0,10 10,0 10)""}"
            Dim sC As String = "{""ID"":""C"",""_GEOM"":""LINESTRING(0 0,10 0,10 10,0 10)""}"
            IO.File.WriteAllLines(IO.Path.Combine(sDir, "D:", "GIS", "ZONE.JFL"), {sA, sB, sC})
            ' Index: name, X and Y of one corner, X and Y of the other, field 4 the smaller Y.
            IO.File.WriteAllText(IO.Path.Combine(sDir, "D:", "GIS", "ZONES.INX"), "ZONE,0,10,6,0" & Environment.NewLine)
            Dim sJFL As String = "D:\GIS\ZONE.JFL"
            Dim sINX As String = "D:\GIS\ZONES.INX"
            Dim nl As String = Environment.NewLine
            ' Lines are never tested; the edge point fails the strict extents but passes the polygon.
            Assert.Equal(sA & nl & sB & nl, PointInPolygon(sJFL, New dPT3d(5, 5, 0)))
            Assert.Equal(sB & nl, PointInPolygon(sJFL, New dPT3d(0, 5, 0)))
            Assert.Equal("", PointInPolygon(sJFL, New dPT3d(20, 5, 0)))
            ' The file is closed again: it can be opened for writing alone.
            Using New IO.FileStream(IO.Path.Combine(sDir, "D:", "GIS", "ZONE.JFL"), IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            End Using
            Assert.Equal("", PointInPolygon(sJFL & ".none", New dPT3d(5, 5, 0)))
            ' Inside the bounding box but not the triangle.
            Assert.False(PointInActualPolygon(New dPT3d(8, 8, 0), Pts("POLYGON(0 0,10 0,0 10)")))
            Assert.Equal(sA & nl & sB & nl & nl, PointInPolygonGroup(sINX, New dPT3d(5, 5, 0)))
            ' In the polygons but outside the index box.
            Assert.Equal("", PointInPolygonGroup(sINX, New dPT3d(8, 5, 0)))
            Assert.Equal("", PointInPolygonGroup(sINX & ".none", New dPT3d(5, 5, 0)))
        Finally
            Environment.CurrentDirectory = sOldDir
            IO.Directory.Delete(sDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub GeometryFieldsAreaLengthExtentsAndCentroid()
        Dim sq As List(Of dPT3d) = Pts("POLYGON(0 0,1 0,1 1,0 1)")
        Assert.Equal(1.0, CalcTotalArea(sq), 9)
        sq.Reverse()
        Assert.Equal(-1.0, CalcTotalArea(sq), 9)
        Assert.Equal(1.0, CalcTotalAreaFromWkt("POLYGON(0 1,1 1,1 0,0 0,0 1)"), 9)
        Assert.Equal(40.0, CalcTotalLengthFromWkt("POLYGON(0 0,10 0,10 10,0 10)"), 9)
        Assert.Equal(30.0, CalcTotalLengthFromWkt("LINESTRING(0 0,10 0,10 10,0 10)"), 9)
        Dim l As List(Of dPT3d) = Pts("LINESTRING(4 1,0 5,2 -3)")
        Dim r As dRECT3d = GetNodeListRectangle(l)
        Assert.Equal("0.000,-3.000,0.000,4.000,5.000,0.000", r.asXYZ)
        Assert.Equal("4.000,1.000,0.000", l(0).asXYZ)
        Dim u As dRECT3d = GetRectUnion(r, New dRECT3d(New dPT3d(-1, 0, 0), New dPT3d(9, 2, 0)))
        Assert.Equal("-1.000,-3.000,0.000,9.000,5.000,0.000", u.asXYZ)
        Assert.Equal("0.000,-3.000,0.000,4.000,5.000,0.000", r.asXYZ)
        ' Polygons: box minima/maxima and vertex average; lines: end vertices and half-length point.
        Dim sTri As String = "POLYGON(0 0,10 0,0 10)", sLine As String = "LINESTRING(0 0,0 10,10 10)"
        Assert.Equal("0.000", CalulateGeometryField("Extent 1 Easting", sTri, "x"))
        Assert.Equal("10.000", CalulateGeometryField("EndNorthing", sTri, "x"))
        Assert.Equal("3.333", CalulateGeometryField("Centroid Easting", sTri, "x"))
        Assert.Equal("3.333", CalulateGeometryField("CentralNorthing", sTri, "x"))
        Assert.Equal("10.000", CalulateGeometryField("EndEasting", sLine, "x"))
        Assert.Equal("0.000", CalulateGeometryField("StartNorthing", sLine, "x"))
        Assert.Equal("10.000", CalulateGeometryField("CentralNorthing", sLine, "x"))
        Assert.Equal("7.000", CalulateGeometryField("CentralEasting", "POINT(7 8)", "x"))
        Assert.Equal("8.000", CalulateGeometryField("Extent 2 Northing", "POINT(7 8)", "x"))
        Assert.Equal("8.000", CalulateGeometryField("CentralNorthing", "POINT(7 8)", "x"))
        Assert.Equal("x", CalulateGeometryField("Area", sTri, "x"))
    End Sub

End Class
