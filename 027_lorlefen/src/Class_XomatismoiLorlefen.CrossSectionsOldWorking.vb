Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports System.Math
Imports Newtonsoft.Json
Imports System.IO
Imports netDxf

Imports System.Drawing
Imports Seven.Autocad


Imports WindowsInput
Imports WindowsInput.Native
Imports System.Windows.Forms.Application
Imports Path = System.IO.Path

Imports System.Linq
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.BoundaryRepresentation
Imports Autodesk.AutoCAD.Colors
Imports System.Globalization

Partial Public Class Class_XomatismoiLorlefen


    ''' <summary>
    ''' For each section axis, this clips the axis to the common boundary, builds the initial and
    ''' final ground profiles along it, and returns one Diatomi per axis. Axes of zero length, axes
    ''' the clip rejects, and axes clipped to zero length produce no entry, so the result can be
    ''' shorter than listaGrammonDiatomon.
    ''' </summary>
    Public Shared Function calculateDiatomes_Oldworking(arxikiEpifaneia As List(Of xTriangle), telikiEpifaneia As List(Of xTriangle), koinoOrioEpifaneion As List(Of xPoint), listaGrammonDiatomon As List(Of GrammiDiatomis)) As List(Of Diatomi)

        Dim listaDiatomon As New List(Of Diatomi)

        Dim toleranceDist As Double = 0.000000001
        Dim toleranceParam As Double = 0.000000001
        Dim toleranceParallel As Double = 0.0000001

        ' greekToleranceDist is the first step length of the Z walk along the axis, not a
        ' comparison tolerance.
        Dim greekToleranceDist As Double = 0.001

        ' Any missing or empty input, or a boundary with fewer than three points, yields an empty
        ' list instead of an exception.
        If listaGrammonDiatomon Is Nothing OrElse listaGrammonDiatomon.Count = 0 Then Return listaDiatomon
        If arxikiEpifaneia Is Nothing OrElse arxikiEpifaneia.Count = 0 Then Return listaDiatomon
        If telikiEpifaneia Is Nothing OrElse telikiEpifaneia.Count = 0 Then Return listaDiatomon
        If koinoOrioEpifaneion Is Nothing OrElse koinoOrioEpifaneion.Count < 3 Then Return listaDiatomon

        ' Copy of the boundary
        Dim boundaryLocal As New List(Of xPoint)(koinoOrioEpifaneion)

        'boundary polyline must be closed 
        If Abs(boundaryLocal(0).X - boundaryLocal(boundaryLocal.Count - 1).X) > toleranceDist OrElse Abs(boundaryLocal(0).Y - boundaryLocal(boundaryLocal.Count - 1).Y) > toleranceDist Then
            ' Closing is done on the local copy, so the caller's boundary list is left unchanged.
            boundaryLocal.Add(boundaryLocal(0))
        End If

        ' Helper: Add point to profile
        Dim addToProfile As Action(Of List(Of xPoint), Double, Double, Double) =
        Sub(profile, x, y, z)
            profile.Add(New xPoint With {.X = x, .Y = y, .Z = z})
        End Sub

        ' Helper: calculate normal to a triangle and then calculate the value of Z

        Dim calculateZoftriangleByxY As Func(Of xTriangle, Double, Double, Tuple(Of Boolean, Double)) =
Function(tr As xTriangle, x As Double, y As Double) As Tuple(Of Boolean, Double)

    ' Vector A->B and A->C
    Dim ABx As Double = tr.Vertice2.X - tr.Vertice1.X
    Dim ABy As Double = tr.Vertice2.Y - tr.Vertice1.Y
    Dim ABz As Double = tr.Vertice2.Z - tr.Vertice1.Z

    Dim ACx As Double = tr.Vertice3.X - tr.Vertice1.X
    Dim ACy As Double = tr.Vertice3.Y - tr.Vertice1.Y
    Dim ACz As Double = tr.Vertice3.Z - tr.Vertice1.Z

    ' Normal N = AB x AC
    Dim nx As Double = ABy * ACz - ABz * ACy
    Dim ny As Double = ABz * ACx - ABx * ACz
    Dim nz As Double = ABx * ACy - ABy * ACx

    ' nz is twice the signed plan area of the triangle. Near zero the plane is vertical and z
    ' cannot be solved from x and y.
    If Math.Abs(nz) < 0.00000000001 Then
        ' Vertical triangles do not define unique Z as a function of (x, y)
        Return Tuple.Create(False, 0.0)
    End If

    ' Plane equation:
    ' dot(N, (P - V1)) = 0  ->  nx*(x - v1.x) + ny*(y - v1.y) + nz*(z - v1.z) = 0
    ' Solve for z:
    Dim z As Double = tr.Vertice1.Z - (nx * (x - tr.Vertice1.X) + ny * (y - tr.Vertice1.Y)) / nz

    Return Tuple.Create(True, z)
End Function

        ' Helper: find the Z of a surface at (x, y) from the triangle that contains the point
        Dim findZonSurface = Function(epifaneia As List(Of xTriangle), x As Double, y As Double, ByRef z As Double) As Boolean

            For Each tri In epifaneia
                ' InsideTriangle check (barycentric)
                Dim v0x = tri.Vertice2.X - tri.Vertice1.X
                Dim v0y = tri.Vertice2.Y - tri.Vertice1.Y
                Dim v1x = tri.Vertice3.X - tri.Vertice1.X
                Dim v1y = tri.Vertice3.Y - tri.Vertice1.Y
                Dim v2x = x - tri.Vertice1.X
                Dim v2y = y - tri.Vertice1.Y

                Dim dot00 = v0x * v0x + v0y * v0y
                Dim dot01 = v0x * v1x + v0y * v1y
                Dim dot02 = v0x * v2x + v0y * v2y
                Dim dot11 = v1x * v1x + v1y * v1y
                Dim dot12 = v1x * v2x + v1y * v2y

                Dim det = dot00 * dot11 - dot01 * dot01
                ' det equals the squared plan area of the parallelogram on AB and AC. Triangles
                ' whose XY projection is degenerate are skipped before the division.
                If Abs(det) < toleranceParallel Then Continue For

                Dim invDenom = 1.0 / det
                Dim b1 = (dot11 * dot02 - dot01 * dot12) * invDenom
                Dim b2 = (dot00 * dot12 - dot01 * dot02) * invDenom

                ' The barycentric test allows toleranceDist of slack. A point on an edge shared by
                ' two triangles therefore matches both, and the first triangle in list order
                ' supplies Z.
                If b1 >= -toleranceDist AndAlso b2 >= -toleranceDist AndAlso b1 + b2 <= 1.0 + toleranceDist Then
                    Dim res = calculateZoftriangleByxY(tri, x, y)
                    If res.Item1 Then
                        z = res.Item2
                        Return True
                    End If
                End If
            Next

            ' When no triangle covers the point the result is False; callers then fall back to Z =
            ' 0.0.
            Return False

        End Function

        ' Helper: walk from a point along the axis direction until the surface is met and return its Z
        Dim findZalongAxis = Function(epifaneia As List(Of xTriangle), origin As xPoint, dirX As Double, dirY As Double, maxDist As Double, ByRef z As Double) As Boolean

            Dim apostasi As Double = 0.0
            Dim vima As Double = greekToleranceDist
            Do While apostasi <= maxDist
                If findZonSurface(epifaneia, origin.X + dirX * apostasi, origin.Y + dirY * apostasi, z) Then Return True
                apostasi += vima
                ' The step doubles after each probe, so probe distances are 0, 0.001, 0.003, 0.007
                ' … = 0.001·(2^n − 1). A 100-unit clipped axis gets only 17 probes, so the Z
                ' returned can come from a point well inside the axis instead of from the end
                ' point itself.
                vima *= 2.0
            Loop

            Return False

        End Function

        ' Helper: point in local axis coordinates (X = distance along the axis from the center, Y = elevation)
        Dim xonAxonas = Function(center As xPoint, uX As Double, uY As Double, px As Double, py As Double, pz As Double) As xPoint
                            Dim a As Double = px - center.X
                            Dim b As Double = py - center.Y
                            ' X is the signed distance from centerPoint along the unit axis
                            ' direction, so points on the leftPoint side of the center get
                            ' negative X.
                            Dim proj As Double = a * uX + b * uY
                            Return New xPoint With {.X = proj, .Y = pz, .Z = 0.0}
                        End Function

        Dim calculateProfileArea As Func(Of List(Of xPoint), List(Of xPoint), Tuple(Of Double, Double)) =
        Function(profileI As List(Of xPoint), profileF As List(Of xPoint)) As Tuple(Of Double, Double)

            ' 1. Extract sorted, deduplicated X ordinates from both profiles
            Dim allX As New SortedSet(Of Double)

            For Each pt In profileI
                allX.Add(pt.X)
            Next
            For Each pt In profileF
                allX.Add(pt.X)
            Next

            ' With fewer than two distinct X ordinates there is no strip to integrate, so both
            ' areas are zero.
            If allX.Count < 2 Then Return Tuple.Create(0.0, 0.0)

            Dim xOrdinates As List(Of Double) = New List(Of Double)(allX)

            ' 2. Local lambda: linearly interpolate Y along a sorted profile at a 
            '    given X ordinate.  Profile must be sorted in ascending X.
            '    Clamps to the first / last Y outside the profile's X range.

            ' Sort profiles by X ascending
            profileI.Sort(Function(a, b) a.X.CompareTo(b.X))
            profileF.Sort(Function(a, b) a.X.CompareTo(b.X))

            Const eps As Double = 0.000000000001

            Dim interpolateY As Func(Of List(Of xPoint), Double, Double) =
        Function(ls As List(Of xPoint), xq As Double) As Double

            ' Outside a profile's X range its end Y is held constant, so a shorter profile is
            ' still compared against its end height across the whole range.
            If xq <= ls(0).X + eps Then Return ls(0).Y
            If xq >= ls(ls.Count - 1).X - eps Then Return ls(ls.Count - 1).Y

            For i As Integer = 0 To ls.Count - 2
                Dim xi As Double = ls(i).X
                Dim xj As Double = ls(i + 1).X
                If xq >= xi - eps AndAlso xq <= xj + eps Then
                    Dim dx As Double = xj - xi
                    ' Two points with the same X (a vertical step) give dx ≈ 0, so t = 0 and the Y
                    ' of the first point of the pair in sorted order is returned.
                    Dim t As Double = If(Math.Abs(dx) < eps, 0.0, (xq - xi) / dx)
                    If t < 0.0 Then t = 0.0
                    If t > 1.0 Then t = 1.0
                    Return ls(i).Y + t * (ls(i + 1).Y - ls(i).Y)
                End If
            Next

            Return ls(ls.Count - 1).Y
            End Function

            ' 3. Fill and cut areas between the two profiles
            Dim areaIn As Double = 0.0
            Dim areaOut As Double = 0.0

            ' Each strip between consecutive distinct X ordinates is integrated as a trapezoid.
            ' When the sign of dH changes inside the strip, it is split at the crossing.
            For s As Integer = 0 To xOrdinates.Count - 2
                Dim x0 As Double = xOrdinates(s)
                Dim x1 As Double = xOrdinates(s + 1)
                Dim hH As Double = x1 - x0

                Dim yI0 As Double = interpolateY(profileI, x0)
                Dim yI1 As Double = interpolateY(profileI, x1)
                Dim yF0 As Double = interpolateY(profileF, x0)
                Dim yF1 As Double = interpolateY(profileF, x1)

                ' A positive difference means the final surface lies above the initial one and
                ' counts as fill (areaIn, stored as embadonEpixosis). A negative difference counts
                ' as cut (areaOut, stored as embadonOrygmatos).
                Dim dH0 As Double = yF0 - yI0
                Dim dH1 As Double = yF1 - yI1

                ' A strip where both differences are zero enters this branch and adds nothing.
                If dH0 >= 0.0 AndAlso dH1 >= 0.0 Then
                    areaIn += 0.5 * (dH0 + dH1) * hH
                ElseIf dH0 <= 0.0 AndAlso dH1 <= 0.0 Then
                    areaOut += 0.5 * (Math.Abs(dH0) + Math.Abs(dH1)) * hH
                Else
                    Dim dHdiff As Double = dH1 - dH0
                    Dim tZ As Double

                    If Math.Abs(dHdiff) < eps Then
                        tZ = 0.5
                    Else
                        ' This is the zero crossing of the height difference inside the strip.
                        ' Example: dH0 = 2, dH1 = −1 and width 3 give tZ = 2/3, x_c = x0 + 2, fill
                        ' 0.5·2·2 = 2 and cut 0.5·1·1 = 0.5.
                        tZ = -dH0 / dHdiff
                    End If

                    ' Clamping keeps x_c inside the strip if rounding pushes tZ slightly past 0 or
                    ' 1.
                    If tZ < 0.0 Then tZ = 0.0
                    If tZ > 1.0 Then tZ = 1.0

                    Dim x_c As Double = x0 + tZ * (x1 - x0)

                    If dH0 > 0.0 Then
                        areaIn += 0.5 * (dH0 + 0.0) * (x_c - x0)
                        areaOut += 0.5 * (Math.Abs(dH1) + 0.0) * (x1 - x_c)
                    Else
                        areaOut += 0.5 * (Math.Abs(dH0) + 0.0) * (x_c - x0)
                        areaIn += 0.5 * (dH1 + 0.0) * (x1 - x_c)
                    End If
                End If
            Next

            Return Tuple.Create(areaIn, areaOut)

        End Function

        ' Main loop: for each diatomi axis
        For Each grammi In listaGrammonDiatomon

            'axis direction
            Dim dx As Double = grammi.rightPoint.X - grammi.leftPoint.X
            Dim dy As Double = grammi.rightPoint.Y - grammi.leftPoint.Y
            Dim lineLenXY As Double = Math.Sqrt(dx * dx + dy * dy)
            ' Zero-length axes are skipped before the division by their length.
            If lineLenXY < toleranceDist Then Continue For
            ' dx and dy now form the unit direction of the unclipped axis. It steers the Z walks
            ' and the projection into local coordinates.
            dx /= lineLenXY : dy /= lineLenXY  ' direction unit

            'default clipped points in case there is no intersections with boundary polyline
            Dim clippedP1 As New xPoint : Dim clippedP2 As New xPoint
            If Not ClipSegmentRespectingEndpoints(grammi.leftPoint, grammi.rightPoint, boundaryLocal, clippedP1, clippedP2) Then
                Continue For
            End If

            ' Segment vector of the clipped points (may differ from original due to edge clipping)
            Dim clipDx As Double = clippedP2.X - clippedP1.X
            Dim clipDy As Double = clippedP2.Y - clippedP1.Y
            Dim clipLen As Double = Math.Sqrt(clipDx * clipDx + clipDy * clipDy)
            If clipLen < toleranceDist Then Continue For

            Dim arxikaSimeiaDipli As New List(Of xPoint)

            ' Start point of the initial profile at the clipped start of the axis
            Dim initialPointZ As Double
            ' The walk starts at clippedP1 and heads toward the far end. When no triangle is met
            ' within clipLen, the point gets Z = 0.0 instead of being dropped, so every profile
            ' always has both end points.
            Dim hasInitialZ As Boolean = findZalongAxis(arxikiEpifaneia, clippedP1, dx, dy, clipLen, initialPointZ)
            addToProfile(arxikaSimeiaDipli, clippedP1.X, clippedP1.Y, If(hasInitialZ, initialPointZ, 0.0))

            'find intersections(if exist!!) of the axis with all edges of the triangles of the initial surface
            Dim arxikesToxes As New List(Of Tuple(Of Double, Double, Double, Double))
            For Each arxikoTrigono In arxikiEpifaneia

                ' Build edges from XY vertices
                Dim edges(2) As Tuple(Of xPoint, xPoint)
                edges(0) = Tuple.Create(arxikoTrigono.Vertice1, arxikoTrigono.Vertice2)
                edges(1) = Tuple.Create(arxikoTrigono.Vertice2, arxikoTrigono.Vertice3)
                edges(2) = Tuple.Create(arxikoTrigono.Vertice3, arxikoTrigono.Vertice1)

                For ivl = 0 To 2
                    Dim eP1 = edges(ivl).Item1
                    Dim eP2 = edges(ivl).Item2

                    ' 2D cross product (z-component) for intersection of segment with line
                    Dim eD1 = eP2.X - eP1.X
                    Dim eD2 = eP2.Y - eP1.Y
                    Dim cross12 = clipDx * eD2 - clipDy * eD1
                    ' An edge parallel to the clipped axis, including one lying on it, gives no
                    ' crossing here.
                    If Abs(cross12) < 0.000000000001 Then Continue For

                    Dim rw = eP1.X - clippedP1.X
                    Dim rh = eP1.Y - clippedP1.Y
                    ' These solve clippedP1 + t1·clip = eP1 + t2·edge with 2D cross products. t1
                    ' is the fraction along the clipped axis and t2 the fraction along the
                    ' triangle edge.
                    Dim t1 = (rw * eD2 - rh * eD1) / cross12
                    Dim t2 = (rw * clipDy - rh * clipDx) / cross12

                    ' t1 stays strictly inside (0, 1), so crossings exactly at the clipped ends
                    ' are left to the findZalongAxis points. t2 allows 1e-12 slack, so crossings
                    ' at triangle vertices are kept. An edge shared by two triangles is tested
                    ' once per triangle, so its crossing is listed twice with the same t1. The
                    ' duplicate X does no harm in the area step because the ordinates go through a
                    ' SortedSet.
                    If t1 > toleranceParam AndAlso t1 < 1.0 - toleranceParam AndAlso t2 >= -0.000000000001 AndAlso t2 <= 1.000000000001 Then
                        Dim sI As New xPoint
                        sI.X = clippedP1.X + clipDx * t1
                        sI.Y = clippedP1.Y + clipDy * t1
                        ' Z is interpolated linearly along the 3D edge at t2, which matches the
                        ' triangle's plane along that edge.
                        sI.Z = eP1.Z + t2 * (eP2.Z - eP1.Z)

                        arxikesToxes.Add(Tuple.Create(t1, sI.X, sI.Y, sI.Z))
                    End If
                Next
            Next

            ' Sort intersections along direction
            arxikesToxes.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))

            ' The initial profile order is clippedP1, then the crossings by ascending t1, then
            ' clippedP2.
            For Each tox In arxikesToxes
                addToProfile(arxikaSimeiaDipli, tox.Item2, tox.Item3, tox.Item4)
            Next

            ' End point of the initial profile at the clipped end of the axis
            Dim initialPointFound As Boolean
            initialPointFound = findZalongAxis(arxikiEpifaneia, clippedP2, -dx, -dy, clipLen, initialPointZ)
            addToProfile(arxikaSimeiaDipli, clippedP2.X, clippedP2.Y, If(initialPointFound, initialPointZ, 0.0))

            'Find transversal profile of the final formation
            'add first point at the clipped end of the axis
            Dim telikaSimeiaDipli As New List(Of xPoint)

            Dim finalPointZ As Double
            Dim finalPointFound As Boolean
            finalPointFound = findZalongAxis(telikiEpifaneia, clippedP2, -dx, -dy, clipLen, finalPointZ)
            addToProfile(telikaSimeiaDipli, clippedP2.X, clippedP2.Y, If(finalPointFound, finalPointZ, 0.0))

            'find intersections(if exist!!) of the axis with all edges of the triangles of the final surface
            Dim telikesToxes As New List(Of Tuple(Of Double, Double, Double, Double))
            For Each telikoTrigono In telikiEpifaneia

                'triangles edges and storing the edges to an array
                Dim finalEdge(2) As Tuple(Of xPoint, xPoint)
                finalEdge(0) = Tuple.Create(telikoTrigono.Vertice1, telikoTrigono.Vertice2)
                finalEdge(1) = Tuple.Create(telikoTrigono.Vertice2, telikoTrigono.Vertice3)
                finalEdge(2) = Tuple.Create(telikoTrigono.Vertice3, telikoTrigono.Vertice1)
                'checking each of the 3 edges of the triangle of the final formation for intersections with the diatomi axis
                For telikiDiadromi = 0 To 2
                    Dim finalLeftPoint As xPoint = finalEdge(telikiDiadromi).Item1
                    Dim finalRightPoint As xPoint = finalEdge(telikiDiadromi).Item2
                    Dim finalDx As Double = finalRightPoint.X - finalLeftPoint.X
                    Dim finalDy As Double = finalRightPoint.Y - finalLeftPoint.Y
                    Dim finalCross As Double = clipDx * finalDy - clipDy * finalDx
                    If Abs(finalCross) < 0.000000000001 Then
                        'there is no intersection because the edge of the triangle of the formation is parallel to the diatomi 
                        Continue For
                    End If
                    'vector from the start of the clipped axis to the start of the edge
                    Dim finalWx As Double = finalLeftPoint.X - clippedP1.X
                    Dim finalHy As Double = finalLeftPoint.Y - clippedP1.Y
                    Dim t1 As Double = (finalWx * finalDy - finalHy * finalDx) / finalCross
                    Dim t2 As Double = (finalWx * clipDy - finalHy * clipDx) / finalCross

                    If t1 > toleranceParam AndAlso t1 < 1.0 - toleranceParam AndAlso t2 >= -0.000000000001 AndAlso t2 <= 1.000000000001 Then
                        'intersection point with the edge as 2d point
                        Dim finalIP As New xPoint
                        finalIP.X = clippedP1.X + clipDx * t1
                        finalIP.Y = clippedP1.Y + clipDy * t1
                        'Z of intersection point
                        finalIP.Z = finalLeftPoint.Z + t2 * (finalRightPoint.Z - finalLeftPoint.Z)

                        telikesToxes.Add(Tuple.Create(t1, finalIP.X, finalIP.Y, finalIP.Z))
                    End If
                Next
            Next

            ' ------------------------------------------------------------------------------------
            ' Sort INTERSECTIONES along direction
            telikesToxes.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))

            'add the intersections in reverse order, from the end to the start of the axis
            For i As Integer = telikesToxes.Count - 1 To 0 Step -1
                Dim tox As Tuple(Of Double, Double, Double, Double) = telikesToxes(i)
                addToProfile(telikaSimeiaDipli, tox.Item2, tox.Item3, tox.Item4)
            Next

            'add final point
            Dim telikoSimeioZ As Double
            Dim telikoSimeioFound As Boolean
            telikoSimeioFound = findZalongAxis(telikiEpifaneia, clippedP1, dx, dy, clipLen, telikoSimeioZ)
            addToProfile(telikaSimeiaDipli, clippedP1.X, clippedP1.Y, If(telikoSimeioFound, telikoSimeioZ, 0.0))

            ' Σημεία περιγράμματος της διατομής

            Dim afinalPerigramma As New List(Of xPoint)

            'Points of the initial and final profile in the local axis coordinates
            Dim afinalPerigrammaX As New List(Of xPoint)
            Dim afinalPerigrammaY As New List(Of xPoint)


            'add the Points of the initial profile
            For Each simeioInitialProfile In arxikaSimeiaDipli
                Dim xsimeio = xonAxonas(grammi.centerPoint, dx, dy, simeioInitialProfile.X, simeioInitialProfile.Y, simeioInitialProfile.Z)
                afinalPerigrammaX.Add(xsimeio)
                afinalPerigramma.Add(xsimeio)
            Next

            'add the Points of the final profile
            For Each simeioFinalProfile In telikaSimeiaDipli
                Dim xsimeio = xonAxonas(grammi.centerPoint, dx, dy, simeioFinalProfile.X, simeioFinalProfile.Y, simeioFinalProfile.Z)
                afinalPerigrammaY.Add(xsimeio)
                afinalPerigramma.Add(xsimeio)
            Next

            ' Self-close the outline: closing edge from last → first
            If afinalPerigramma.Count > 0 Then
                Dim pz = afinalPerigramma(0)
                Dim pl = afinalPerigramma(afinalPerigramma.Count - 1)
                If Abs(pz.X - pl.X) > 0.000000001 OrElse Abs(pz.Y - pl.Y) > 0.000000001 Then
                    afinalPerigramma.Add(pz)
                End If
            End If


            ' Sorted copies by X for the area calculation
            Dim profilArxikoSorted As New List(Of xPoint)(afinalPerigrammaX)
            Dim profilTelikoSorted As New List(Of xPoint)(afinalPerigrammaY)
            profilArxikoSorted.Sort(Function(a, b) a.X.CompareTo(b.X))
            profilTelikoSorted.Sort(Function(a, b) a.X.CompareTo(b.X))

            Dim areaTa As Tuple(Of Double, Double) = calculateProfileArea(profilArxikoSorted, profilTelikoSorted)
            Dim embadonEpixosis As Double = areaTa.Item1
            Dim embadonOrygmatos As Double = areaTa.Item2


            Dim platosDiatomis As Double = 0.0
            Dim ipsosDiatomis As Double = 0.0

            Dim axonasMinX As Double = 0.0
            Dim axonasMaxX As Double = 0.0
            Dim axonasMinY As Double = 0.0
            Dim axonasMaxY As Double = 0.0

            ' This is always true. Each profile gets its two end points unconditionally, so the
            ' outline holds at least four points.
            If afinalPerigramma.Count > 0 Then
                axonasMinX = afinalPerigramma.Item(0).X
                axonasMaxX = afinalPerigramma.Item(0).X
                axonasMinY = afinalPerigramma.Item(0).Y
                axonasMaxY = afinalPerigramma.Item(0).Y
                For i As Integer = 1 To afinalPerigramma.Count - 1
                    If afinalPerigramma.Item(i).X < axonasMinX Then axonasMinX = afinalPerigramma.Item(i).X
                    If afinalPerigramma.Item(i).X > axonasMaxX Then axonasMaxX = afinalPerigramma.Item(i).X
                    If afinalPerigramma.Item(i).Y < axonasMinY Then axonasMinY = afinalPerigramma.Item(i).Y
                    If afinalPerigramma.Item(i).Y > axonasMaxY Then axonasMaxY = afinalPerigramma.Item(i).Y
                Next

                ' Width is the extent along the axis and height is the elevation range, both taken
                ' from the local outline.
                platosDiatomis = Abs(axonasMaxX - axonasMinX)  ' πλάτος διατομής
                ipsosDiatomis = Abs(axonasMaxY - axonasMinY)      ' ύψος διατομής

            End If

            ' Find the maximum number of characters of the Y coordinates (without sign)
            ' This determines the layout of the diatomi dimensions on the drawing
            Dim maxDigitsBeforeDecimal As Integer = 0
            For Each point As xPoint In afinalPerigramma
                ' This counts every character of the value formatted with three decimals, minus
                ' sign dropped, including the point and the decimals. Example: −123.4567 becomes
                ' "123.457", length 7.
                Dim yStr As String = point.Y.ToString("0.000", CultureInfo.InvariantCulture)
                yStr = yStr.Replace("-", "")  ' Remove minus sign if present
                Dim digitsBefore As Integer = yStr.Length
                If digitsBefore > maxDigitsBeforeDecimal Then
                    maxDigitsBeforeDecimal = digitsBefore
                End If
            Next

            'find the Y min and Y max of the ceiling and floor of the section to drawn the horizontal lines of the ceiling and floor

            Dim floorToRoundDown = Function(value As Double) Math.Floor(value / 5) * 5
            Dim ceilingToRoundUp = Function(value As Double) Math.Ceiling(value / 5) * 5

            Dim axonasZminFloor = floorToRoundDown(axonasMinY)
            Dim axonasZmaxCeiling = ceilingToRoundUp(axonasMaxY)

            Dim axonasXminFloor = floorToRoundDown(axonasMinX)
            Dim axonasXmaxCeiling = ceilingToRoundUp(axonasMaxX)


            Dim newDiatomi As New Diatomi

            newDiatomi.ArithmisDiatomis = grammi.ArithmisDiatomis
            newDiatomi.xiliometrikiThesi = grammi.xiliometrikiThesi
            ' The plain lists hold world X, Y and Z in traversal order. The Modified lists hold
            ' local coordinates, with X along the axis and Y as elevation.
            newDiatomi.pointsArxikisEpifaneias = arxikaSimeiaDipli
            newDiatomi.pointstelikisEpifaneias = telikaSimeiaDipli
            newDiatomi.pointsArxikisEpifaneiasModified = afinalPerigrammaX
            newDiatomi.pointstelikisEpifaneiasModified = afinalPerigrammaY
            newDiatomi.PerigrammaDiatomis = afinalPerigramma


            newDiatomi.embadonEpixosis = embadonEpixosis
            newDiatomi.embadonOrygmatos = embadonOrygmatos

            newDiatomi.platosDiatomis = platosDiatomis
            newDiatomi.ipsosDiatomis = ipsosDiatomis

            newDiatomi.maxPlithosPsifionIpsometrou = maxDigitsBeforeDecimal
            newDiatomi.ZminFloor = axonasZminFloor
            newDiatomi.ZmaxCeiling = axonasZmaxCeiling
            newDiatomi.XminFloor = axonasXminFloor
            newDiatomi.XmaxCeiling = axonasXmaxCeiling

            listaDiatomon.Add(newDiatomi)


        Next


        Return listaDiatomon


    End Function

End Class
