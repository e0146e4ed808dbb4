Imports System.IO
Imports lorlefen
Imports netDxf
Imports DtmPoint = lorlefen.Class_DtmLorlefen.DtmPoint
Imports DtmTriangle = lorlefen.Class_DtmLorlefen.DtmTriangle

''' <summary>The terrain jobs: TIN as 3DFACEs, contours, contour labels, and the point filters they rest on.</summary>
Public Class DtmTests

    ''' <summary>
    ''' The local metres of the synthetic data are added to this origin, so the expected grid
    ''' coordinates elsewhere are written as X0 or Y0 plus an offset.
    ''' </summary>
    Private Const X0 As Double = 475000, Y0 As Double = 4203000

    ''' <summary>A 7 x 7 survey on a 10 m grid over uneven ground, jittered inside; P(i, j) is grid point (i, j).</summary>
    Private Shared Function P(i As Integer, j As Integer) As DtmPoint
        ' Points on the border rows and columns (i or j of 0 or 6) get no jitter. This keeps the
        ' boundary edges straight, so border points lie exactly on them.
        Dim inner = If(i Mod 6 = 0 OrElse j Mod 6 = 0, 0, 1)
        ' Inner jitter is at most ±1.2 m on each axis, so the grid order is kept. Example: (1, 1)
        ' gives (7 + 3) Mod 5 − 2 = −2, so x = 10 − 1.2 = 8.8, and (3 + 5) Mod 7 − 3 = −2, so y =
        ' 10 − 0.8 = 9.2.
        Dim x = i * 10 + inner * ((i * 7 + j * 3) Mod 5 - 2) * 0.6
        Dim y = j * 10 + inner * ((i * 3 + j * 5) Mod 7 - 3) * 0.4
        ' Ids run 1 to 49 in the order i * 7 + j + 1. Z is a tilted plane plus a sine bump of up
        ' to ±3 m, so the ground is uneven.
        Return New DtmPoint With {.id = CStr(i * 7 + j + 1), .X = X0 + x, .Y = Y0 + y,
                                  .Z = 100 + 0.08 * x + 0.05 * y + 3 * Math.Sin(x / 15) * Math.Cos(y / 20)}
    End Function

    Private Shared Function Survey() As List(Of DtmPoint)
        ' i is the outer loop and j the inner, so P(i, j) sits at index i * 7 + j, one less than
        ' its id.
        Return (From i In Enumerable.Range(0, 7) From j In Enumerable.Range(0, 7) Select P(i, j)).ToList()
    End Function

    ''' <summary>
    ''' ij holds flat (i, j) pairs; an odd count makes ij(k + 1) go out of range.
    ''' </summary>
    Private Shared Function Line(ParamArray ij As Integer()) As Class_DtmLorlefen.DtmBreakLine
        Dim bl As New Class_DtmLorlefen.DtmBreakLine
        For k = 0 To ij.Length - 1 Step 2
            bl.KorifesBreakLine.Add(P(ij(k), ij(k + 1)))
        Next
        Return bl
    End Function

    Private Shared Function BreakLines() As List(Of Class_DtmLorlefen.DtmBreakLine)
        ' The lower line runs through j 1 to 3 and the upper through j 4 to 5, so the two never
        ' cross each other.
        Return New List(Of Class_DtmLorlefen.DtmBreakLine) From {Line(1, 1, 3, 2, 5, 3), Line(1, 5, 3, 4, 5, 5)}
    End Function

    ''' <summary>A closed convex octagon through survey points; the four grid corners lie outside it.</summary>
    Private Shared Function Boundary() As List(Of DtmPoint)
        ' The first point is repeated at the end to close the ring. The crossing tests rely on
        ' this closed form.
        Return New List(Of DtmPoint) From {P(1, 0), P(5, 0), P(6, 1), P(6, 5), P(5, 6), P(1, 6), P(0, 5), P(0, 1), P(1, 0)}
    End Function

    Private Shared Function Area(a As DtmPoint, b As DtmPoint, c As DtmPoint) As Double
        ' Half the cross product: positive when a, b, c turn counterclockwise. The contour test
        ' uses the sign for its barycentric weights.
        Return ((b.X - a.X) * (c.Y - a.Y) - (c.X - a.X) * (b.Y - a.Y)) / 2
    End Function

    Private Shared Function Same(a As DtmPoint, b As DtmPoint) As Boolean
        ' Compares plan position only; Z is ignored.
        Return Math.Abs(a.X - b.X) < 0.000001 AndAlso Math.Abs(a.Y - b.Y) < 0.000001
    End Function

    Private Shared Function TempDxf() As String
        ' A fresh GUID name keeps tests that write DXFs from sharing a file.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
    End Function

    Private Shared Function Tin() As List(Of DtmTriangle)
        Dim triangles As New List(Of DtmTriangle)
        ' CalculateTrinaglesNew fills the list it is given and reports success; every test that
        ' uses Tin needs a successful run.
        Assert.True(Class_DtmLorlefen.CalculateTrinaglesNew(triangles, BreakLines(), Boundary(), Survey()))
        Return triangles
    End Function

    <Fact>
    Public Sub TinKeepsTheBreaklinesFillsTheBoundaryAndIsWrittenAs3dFaces()
        Dim triangles = Tin()

        ' Every survey point inside the boundary is a vertex, and every triangle lies inside it.
        Dim inside = Survey(), nIn, nOut As Integer
        Class_DtmLorlefen.CalaculatePointsInsideAndOutsideBoundLine(inside, Boundary(), nIn, nOut)
        ' 45 is 49 minus the four grid corners, so points lying on the boundary edges count as
        ' inside.
        Assert.Equal(45, nIn)
        Dim bound = Boundary()
        ' Fan triangulation of the convex ring from its first point: k runs 1 to 7 for the 9
        ' entries, and the last triangle ends on the repeated first point. The TIN's total area
        ' must equal the boundary's, so it has no gaps and no overlaps.
        Assert.Equal(Enumerable.Range(1, bound.Count - 2).Sum(Function(k) Area(bound(0), bound(k), bound(k + 1))), triangles.Sum(Function(t) Math.Abs(Area(t.Vertice1, t.Vertice2, t.Vertice3))), 4)
        ' This relies on the call above leaving only the inside points in the list; each of them
        ' must be a vertex of some triangle.
        Assert.All(inside, Sub(q) Assert.Contains(triangles, Function(t) Same(t.Vertice1, q) OrElse Same(t.Vertice2, q) OrElse Same(t.Vertice3, q)))
        Dim centroids = triangles.Select(Function(t) New DtmPoint With {.X = (t.Vertice1.X + t.Vertice2.X + t.Vertice3.X) / 3, .Y = (t.Vertice1.Y + t.Vertice2.Y + t.Vertice3.Y) / 3}).ToList()
        ' A triangle spilling over the boundary would put its centroid outside, so nOut must be 0.
        ' nIn and nOut are reused by reference.
        Class_DtmLorlefen.CalaculatePointsInsideAndOutsideBoundLine(centroids, Boundary(), nIn, nOut)
        Assert.Equal(0, nOut)
        For Each bl In BreakLines()
            For k = 0 To bl.KorifesBreakLine.Count - 2
                Dim a = bl.KorifesBreakLine(k), b = bl.KorifesBreakLine(k + 1)
                ' Each breakline segment must be an edge: some triangle has both of its ends among
                ' its vertices.
                Assert.Contains(triangles, Function(t) {t.Vertice1, t.Vertice2, t.Vertice3}.Count(Function(v) Same(v, a) OrElse Same(v, b)) = 2)
            Next
        Next

        Dim file = TempDxf()
        ' One 3DFACE per triangle, in the same order.
        Assert.True(Class_DxfToCad.createDxfFileTrianglesForDtm(triangles, file))
        Dim faces = DxfDocument.Load(file).Faces3d.ToList()
        Assert.Equal(triangles.Count, faces.Count)
        For k = 0 To faces.Count - 1
            Assert.Equal(triangles(k).Vertice2.Z, faces(k).SecondVertex.Z)
            ' The fourth vertex repeats the first, which closes a triangular 3DFACE.
            Assert.Equal(faces(k).FirstVertex, faces(k).FourthVertex)
        Next
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FewerThanThreePointsGiveNoTin()
        ' The list starts with a stale triangle, so the check below shows that a refused run
        ' clears it.
        Dim triangles As New List(Of DtmTriangle) From {New DtmTriangle}
        Dim two = Survey().Take(2).ToList()
        Assert.False(Class_DtmLorlefen.CalculateTrinaglesNew(triangles, New List(Of Class_DtmLorlefen.DtmBreakLine), New List(Of DtmPoint), two))
        Assert.Empty(triangles)
        ' A boundary that leaves fewer than three points inside refuses as well.
        Dim tiny As New List(Of DtmPoint) From {P(0, 0), P(1, 0), P(0, 1)}
        ' The open triangle around grid points (0,0), (1,0) and (0,1) contains none of the
        ' remaining points, because skipping 10 removes the whole i = 0 row and (1,0) to (1,2).
        ' Nothing is accepted as the breakline list.
        Assert.False(Class_DtmLorlefen.CalculateTrinaglesNew(triangles, Nothing, tiny, Survey().Skip(10).ToList()))
    End Sub

    <Fact>
    Public Sub BreaklineOffTheSurveyOrCrossingAnotherIsRefused()
        Dim off = Line(1, 1, 3, 2)
        ' Local (33, 33) is not a survey point (grid point (3, 3) sits at x 28.8), so this
        ' breakline has a vertex off the survey.
        off.KorifesBreakLine.Add(New DtmPoint With {.X = X0 + 33, .Y = Y0 + 33})
        Dim triangles As New List(Of DtmTriangle)
        Assert.False(Class_DtmLorlefen.CalculateTrinaglesNew(triangles, New List(Of Class_DtmLorlefen.DtmBreakLine) From {off}, Nothing, Survey()))
        ' The line at i = 2 from j = 1 to 4 crosses the lower breakline between (1,1) and (3,2).
        ' The line at i = 0 lies left of both breaklines, which start at i = 1.
        Assert.True(Class_DtmLorlefen.checkIfBrakeLinesAreCrossing(BreakLines(), Line(2, 1, 2, 4)))
        Assert.False(Class_DtmLorlefen.checkIfBrakeLinesAreCrossing(BreakLines(), Line(0, 2, 0, 4)))
    End Sub

    ''' <summary>The CAD as the contour form sees it: it takes the DXF to insert.</summary>
    Public Class InsertingCad
        ''' <summary>
        ''' Records each DXF path the form hands over, for reading back.
        ''' </summary>
        Public Inserted As New List(Of String)
        Private connected As Boolean
        Public Sub LoadDxfTodWG_File(path As String)
            ' As a connector, it reaches the CAD only after connect2Cad.
            If Not connected Then Throw New NullReferenceException()
            Inserted.Add(path)
        End Sub
        Public Function connect2Cad() As Boolean
            connected = True
            Return True
        End Function
    End Class

    ''' <summary>Runs body while a timer closes the program's message windows, as a user's OK does.</summary>
    Private Shared Sub AnsweringMessages(body As Action)
        ' The Tick handler runs only while the UI thread pumps messages, as a modal message's loop
        ' does. It closes each Form_Lorlefen_msg3 so the click returns.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' ToList copies the forms first, because closing one changes
                                   ' OpenForms while it is being enumerated.
                                   For Each f In Application.OpenForms.OfType(Of Form_Lorlefen_msg3)().ToList()
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            body()
        End Using
    End Sub

    <Fact>
    Public Sub ContoursFromThe3dFaceSurfaceLieOnItAndIndexContoursHaveTheirOwnLayer()
        Dim file = TempDxf()
        Assert.True(Class_DxfToCad.createDxfFileTrianglesForDtm(Tin(), file))
        Dim surface As New List(Of DtmTriangle)
        ' The contours are computed from the surface read back from the DXF, not from the
        ' in-memory TIN.
        Assert.True(Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfDtmTriangle(surface, file))

        Dim cad As New InsertingCad
        ' The form reaches the CAD through this shared hook, which is reset to Nothing afterwards.
        Module_global.cadCommands = cad
        Using form As New Form_IsoipsisNew With {.surface3d = surface}
            form.Show()
            form.NUD_isodiastasi.Value = 0.5D
            ' This second spinner is 0 here, while the smoothed-contour tests below set it to 1.
            form.NUDeksomalinsiGrammis.Value = 0
            AnsweringMessages(Sub() form.Button1.PerformClick())
        End Using
        Module_global.cadCommands = Nothing

        ' The form leaves its result in the shared listOfIsoipsis.
        Dim contours = Class_DtmLorlefen.listOfIsoipsis
        Dim zs = surface.SelectMany(Function(t) {t.Vertice1.Z, t.Vertice2.Z, t.Vertice3.Z})
        ' Every half metre strictly between the lowest and highest point (the lowest, 100.5, is only touched).
        Dim levels = Enumerable.Range(200, 40).Select(Function(k) k / 2.0).Where(Function(z) z > zs.Min() AndAlso z < zs.Max())
        ' Distinct contour levels in ascending order must equal the expected levels: none missing,
        ' none extra.
        Assert.Equal(levels, contours.Select(Function(c) c.elevation).Distinct().OrderBy(Function(z) z))
        For Each c In contours
            For Each v In c.Vertices
                ' The TIN's height under each vertex is the contour's level.
                Dim t = surface.First(Function(s) Math.Abs(Area(s.Vertice1, s.Vertice2, s.Vertice3)) + 0.000001 >=
                                          Math.Abs(Area(v, s.Vertice2, s.Vertice3)) + Math.Abs(Area(s.Vertice1, v, s.Vertice3)) + Math.Abs(Area(s.Vertice1, s.Vertice2, v)))
                Dim whole = Area(t.Vertice1, t.Vertice2, t.Vertice3)
                ' Barycentric interpolation: each signed sub-area over the signed whole is a
                ' weight, and the weights sum to 1. A v at Vertice1 gives weight 1 to Vertice1.Z.
                Dim z = (Area(v, t.Vertice2, t.Vertice3) * t.Vertice1.Z + Area(t.Vertice1, v, t.Vertice3) * t.Vertice2.Z + Area(t.Vertice1, t.Vertice2, v) * t.Vertice3.Z) / whole
                Assert.Equal(c.elevation, z, 6)
            Next
        Next

        Dim inserted = Assert.Single(cad.Inserted)
        Dim lines = DxfDocument.Load(inserted).LwPolylines.ToList()
        Assert.Equal(contours.Count, lines.Count)
        Assert.Contains(lines, Function(l) l.Layer.Name = "isoipsis")
        For Each l In lines
            ' Index contours fall every 2.5 m: 102.5 / 2.5 = 41 goes on "isoipsis", while 103 /
            ' 2.5 = 41.2 goes on "isoipsis diso".
            Dim index = Math.Abs(l.Elevation / 2.5 - Math.Round(l.Elevation / 2.5)) < 0.0000001
            Assert.Equal(If(index, "isoipsis", "isoipsis diso"), l.Layer.Name)
        Next
        IO.File.Delete(file)
        IO.File.Delete(inserted)
    End Sub

    Private Shared Function Tri(a As DtmPoint, b As DtmPoint, c As DtmPoint) As DtmTriangle
        Return New DtmTriangle With {.Vertice1 = a, .Vertice2 = b, .Vertice3 = c}
    End Function

    <Fact>
    Public Sub ContourAlongSurveyPointsOnItsLevelIsOneLine()
        ' The plane z = 100 + x / 10 on a 10 m grid: the points at x = 10 lie on level 101.
        Dim g = Function(i As Integer, j As Integer) New DtmPoint With {.X = i * 10, .Y = j * 10, .Z = 100 + i}
        Dim tris As New List(Of DtmTriangle)
        For i = 0 To 1
            For j = 0 To 1
                ' Each 10 m cell of the 2 x 2 grid is split along its diagonal, giving 8 triangles
                ' over x and y from 0 to 20.
                tris.Add(Tri(g(i, j), g(i + 1, j), g(i + 1, j + 1)))
                tris.Add(Tri(g(i, j), g(i + 1, j + 1), g(i, j + 1)))
            Next
        Next
        Dim contours As List(Of Class_DtmLorlefen.Isoipsis) = Nothing
        ' contours starts as Nothing and is filled through the first argument; the interval is 0.5
        ' and smoothing is 0.
        Class_DtmLorlefen.calculateIsoipsis(contours, tris, 0.5, 0)

        ' Level 101 passes exactly through the three x = 10 points. It must come out as one line,
        ' not as pieces or duplicates per triangle.
        Dim line = Assert.Single(contours, Function(c) c.elevation = 101)
        Assert.Equal({0.0, 10, 20}, line.Vertices.Select(Function(v) v.Y).OrderBy(Function(y) y))
    End Sub

    <Fact>
    Public Sub SmoothedClosedContourCutsAllItsCorners()
        ' A pyramid with its apex 2 m above a 20 m square: level 101 is a closed ring through the
        ' midpoints of the four slanted edges.
        Dim top As New DtmPoint With {.X = 10, .Y = 10, .Z = 102}
        Dim c = {New DtmPoint With {.X = 0, .Y = 0, .Z = 100}, New DtmPoint With {.X = 20, .Y = 0, .Z = 100},
                 New DtmPoint With {.X = 20, .Y = 20, .Z = 100}, New DtmPoint With {.X = 0, .Y = 20, .Z = 100}}
        ' Four triangles, each joining one square edge to the apex.
        Dim tris = Enumerable.Range(0, 4).Select(Function(k) Tri(c(k), c((k + 1) Mod 4), top)).ToList()
        Dim contours As List(Of Class_DtmLorlefen.Isoipsis) = Nothing
        ' Interval 1 and smoothing 1.
        Class_DtmLorlefen.calculateIsoipsis(contours, tris, 1, 1)

        Dim ring = Assert.Single(contours, Function(l) l.elevation = 101)
        ' Without smoothing, the ring's corners would be these midpoints: for example, halfway
        ' from (0,0) at z 100 to the apex at z 102 is (5,5) at z 101.
        Dim corners = {New DtmPoint With {.X = 5, .Y = 5}, New DtmPoint With {.X = 15, .Y = 5}, New DtmPoint With {.X = 15, .Y = 15}, New DtmPoint With {.X = 5, .Y = 15}}
        Assert.DoesNotContain(ring.Vertices, Function(v) corners.Any(Function(k) Same(v, k)))
    End Sub

    <Fact>
    Public Sub OlderContourFormLayersIndexContoursApart()
        Dim cad As New InsertingCad
        Module_global.cadCommands = cad
        Using form As New isoipsis
            ' The older form takes scPoint objects; the same list serves as both its survey and
            ' its contour points.
            form.polyic_ktimatologiou1 = Survey().Select(Function(q) New dt_dl4.scEntities.scPoint With {.x = q.X, .y = q.Y, .z = q.Z}).ToList()
            form.pointsForContours = form.polyic_ktimatologiou1
            form.Show()
            form.NUD_isodiastasi.Value = 0.5D
            form.NUDeksomalinsiGrammis.Value = 0
            AnsweringMessages(Sub() form.Button1.PerformClick())
        End Using
        Module_global.cadCommands = Nothing

        Dim lines = DxfDocument.Load(Assert.Single(cad.Inserted)).LwPolylines.ToList()
        Assert.NotEmpty(lines)
        For Each l In lines
            ' Each contour level is a multiple of 0.5, so the remainder is 0: for example, 101.5
            ' gives 0.
            Assert.Equal(0.0, Math.IEEERemainder(l.Elevation, 0.5), 6)
            ' 102.5 is 41 × 2.5, giving remainder 0 and the index layer; 103 leaves 0.5 and goes
            ' on the text layer.
            Dim index = Math.Abs(Math.IEEERemainder(l.Elevation, 2.5)) < 0.00001
            Assert.Equal(If(index, "Lorlefen Isoiptosis Grammes", "Lorlefen Isoiptosis Keimeno"), l.Layer.Name)
        Next
        IO.File.Delete(cad.Inserted(0))
    End Sub

    <Fact>
    Public Sub OlderContourFormKeepsTheEndsOfASmoothedOpenContour()
        ' The plane z = 100 + x / 20 on a 10 m grid: each contour is a straight north-south line,
        ' its two ends on the same x.
        Dim cad As New InsertingCad
        Module_global.cadCommands = cad
        Using form As New isoipsis
            ' A 5 x 3 grid: x 0 to 40 and y 0 to 20, with z from 100 to 102.
            form.polyic_ktimatologiou1 = (From i In Enumerable.Range(0, 5) From j In Enumerable.Range(0, 3)
                                          Select New dt_dl4.scEntities.scPoint With {.x = X0 + i * 10, .y = Y0 + j * 10, .z = 100 + i / 2}).ToList()
            form.pointsForContours = form.polyic_ktimatologiou1
            form.Show()
            form.NUD_isodiastasi.Value = 0.5D
            form.NUDeksomalinsiGrammis.Value = 1
            AnsweringMessages(Sub() form.Button1.PerformClick())
        End Using
        Module_global.cadCommands = Nothing

        Dim lines = DxfDocument.Load(Assert.Single(cad.Inserted)).LwPolylines.ToList()
        Assert.NotEmpty(lines)
        For Each l In lines
            ' Smoothing must not pull a contour's ends off the strip's edges at Y0 and Y0 + 20.
            Assert.Equal({Y0, Y0 + 20}, {l.Vertexes.First().Position.Y, l.Vertexes.Last().Position.Y}.OrderBy(Function(y) y))
        Next
        IO.File.Delete(cad.Inserted(0))
    End Sub

    ''' <summary>Contours of the plane z = 100 + x / 10: vertical lines every 10 m.</summary>
    Private Shared Function PlaneContours() As List(Of Class_DxfToCad.LWPolyline)
        ' For k from 1 to 9: a vertical line at x = 10k, 100 m long, at elevation 100 + k.
        Return Enumerable.Range(1, 9).Select(Function(k) New Class_DxfToCad.LWPolyline With {
            .elevation = 100 + k,
            .korifes = New List(Of Class_DxfToCad.dxfLorlefenPoint) From {
                New Class_DxfToCad.dxfLorlefenPoint With {.x = X0 + 10 * k, .y = Y0},
                New Class_DxfToCad.dxfLorlefenPoint With {.x = X0 + 10 * k, .y = Y0 + 100}}}).ToList()
    End Function

    <Fact>
    Public Sub ContourLabelsSitWhereTheCrossingLineMeetsEachContour()
        Using form As New Form_anagrafi_ispometron_NEW
            Dim labels As New List(Of Form_anagrafi_ispometron_NEW.IsoLabel)
            ' The crossing line is a flat x, y array: (5,20), (45,40), (95,40). Its first leg has
            ' slope 0.5, so contour 103 at x 30 is met at y = 20 + 0.5 × 25 = 32.5.
            form.getIsoipsisLabels(labels, PlaneContours(), {X0 + 5, Y0 + 20, X0 + 45, Y0 + 40, X0 + 95, Y0 + 40})
            ' Labels are two-decimal strings in the order the crossing line meets the contours.
            Assert.Equal({"101.00", "102.00", "103.00", "104.00", "105.00", "106.00", "107.00", "108.00", "109.00"}, labels.Select(Function(l) l.elevation))
            Assert.Equal(X0 + 30, labels(2).x, 6)
            Assert.Equal(Y0 + 32.5, labels(2).y, 6)
            ' Labels lie along the vertical contours, at ±90 degrees.
            Assert.All(labels, Sub(l) Assert.Equal(90.0, Math.Abs(l.rotation), 6))

            Dim file = TempDxf()
            Assert.True(Class_DxfToCad.DrawTextIsoipson(file, labels.Select(Function(l) l.elevation).ToList(), labels.Select(Function(l) l.rotation).ToList(),
                                                        labels.Select(Function(l) l.x).ToList(), labels.Select(Function(l) l.y).ToList(), form.NudTextHeight.Value))
            Dim texts = DxfDocument.Load(file).Texts.ToList()
            Assert.Equal(labels.Select(Function(l) l.elevation), texts.Select(Function(t) t.Value))
            Assert.Equal(0.6, texts(0).Height, 6)
            IO.File.Delete(file)

            ' A picked point labels the nearest contour within 0.5 drawing units, else none.
            Dim elevation As String = Nothing, rotation As Double
            ' X0 + 40.3 lies 0.3 from contour 104 at x 40. X0 + 45 lies 5 from both 104 and 105,
            ' so nothing is labelled.
            Assert.True(form.getElavationTextAndRotation(PlaneContours(), X0 + 40.3, Y0 + 50, elevation, rotation))
            Assert.Equal("104.00", elevation)
            Assert.False(form.getElavationTextAndRotation(PlaneContours(), X0 + 45, Y0 + 50, elevation, rotation))
        End Using
    End Sub

    <Fact>
    Public Sub SelectedPointsFormFiltersByHeightAndSpacing()
        Dim points = Survey()
        Dim near = points.First(Function(q) q.Z > 101.5 AndAlso q.Z < 103.5)
        ' This extra point lies 0.3 m from a point inside the height window, closer than the 0.5
        ' spacing, so the filter must drop it.
        points.Add(New DtmPoint With {.X = near.X + 0.3, .Y = near.Y, .Z = near.Z})
        Class_DtmLorlefen.TempPointsForDtm = points
        Class_DtmLorlefen.selectedPointsForDtm = New List(Of DtmPoint)(points)
        Using form As New Form_DtmSelectedPoints
            form.Show()
            form.NumericUpDown_Zmin.Value = 101D
            form.NumericUpDown_Zmax.Value = 104D
            form.Nud_dist.Value = 0.5D
            form.Button1.PerformClick()
        End Using
        ' The expected points are the original 49 with Z from 101 to 104 inclusive, in their
        ' order; the extra point, at index 49, is left out.
        Dim kept = points.Take(49).Where(Function(q) q.Z >= 101 AndAlso q.Z <= 104).ToList()
        Assert.Equal(kept, Class_DtmLorlefen.selectedPointsForDtm)
        ' The form also stores its upper height limit in the shared Zmax_selectionRedactor.
        Assert.Equal(104D, Module_global.Zmax_selectionRedactor)
    End Sub

End Class
