' Builds one cross-section record for each section line by cutting two triangulated surfaces,
' arxikiEpifaneia and telikiEpifaneia, along that line inside a shared boundary polygon. For each
' line, the line is clipped to the polygon and elevations are sampled on both surfaces at the
' entry point, the exit point and every crossing with a triangle edge. The samples are projected
' to station/elevation pairs, joined into one closed outline, and fill and cut areas are
' integrated between the two profiles with trapezoids. Extents, a digit count and limits rounded
' to multiples of 5 are then derived. A line that cannot be computed still yields a zero-filled
' record, so a non-empty input gives one output per line, in input order.
Imports System.Math
Imports netDxf
Imports netDxf.Tables
Imports netDxf.Objects

Partial Public Class Class_XomatismoiLorlefen


    ''' <summary>
    ''' Returns an empty list for a null or empty line list. Otherwise every GrammiDiatomis produces
    ''' exactly one Diatomi, either fully computed or zero-filled by makeDiatomi. The surfaces and
    ''' the boundary are read but never modified, because the boundary is copied before it is
    ''' closed.
    ''' </summary>
    Public Shared Function calculateDiatomes(
        arxikiEpifaneia As List(Of xTriangle),
        telikiEpifaneia As List(Of xTriangle),
        koinoOrioEpifaneion As List(Of xPoint),
        listaGrammonDiatomon As List(Of GrammiDiatomis)) As List(Of Diatomi)

        Dim listaDiatomon As New List(Of Diatomi)
        ' Both tolerances are in the same units as the input coordinates. coordEpsilon also
        ' configures the shared SurfaceLookup, so changing it changes duplicate detection as well.
        Dim coordEpsilon As Double = 1.0E-9
        Dim paramEpsilon As Double = 1.0E-9

        ' -- Empty diatomi for a grammi diatomis that cannot be calculated --
        Dim makeDiatomi = Function(g As GrammiDiatomis) As Diatomi
                              ' Every list is created empty rather than left as Nothing, so code
                              ' that iterates a failed record's points needs no null checks.
                              Dim emptyDiatomi As New Diatomi
                              emptyDiatomi.ArithmisDiatomis = g.ArithmisDiatomis
                              emptyDiatomi.xiliometrikiThesi = g.xiliometrikiThesi
                              emptyDiatomi.pointsArxikisEpifaneias = New List(Of xPoint)
                              emptyDiatomi.pointstelikisEpifaneias = New List(Of xPoint)
                              emptyDiatomi.pointsArxikisEpifaneiasModified = New List(Of xPoint)
                              emptyDiatomi.pointstelikisEpifaneiasModified = New List(Of xPoint)
                              emptyDiatomi.PerigrammaDiatomis = New List(Of xPoint)
                              emptyDiatomi.embadonEpixosis = 0
                              emptyDiatomi.embadonOrygmatos = 0
                              emptyDiatomi.platosDiatomis = 0
                              emptyDiatomi.ipsosDiatomis = 0
                              emptyDiatomi.maxPlithosPsifionIpsometrou = 0
                              emptyDiatomi.ZminFloor = 0
                              emptyDiatomi.ZmaxCeiling = 0
                              emptyDiatomi.XminFloor = 0
                              emptyDiatomi.XmaxCeiling = 0
                              Return emptyDiatomi
                          End Function

        ' -- Validation --
        If listaGrammonDiatomon Is Nothing OrElse listaGrammonDiatomon.Count = 0 Then
            ' No lines means no records, even when the surfaces are also missing.
            Return listaDiatomon
        End If

        ' With either surface empty or fewer than three boundary points, no section can be cut, so
        ' each line still gets a zero-filled record and the output stays aligned with the input.
        If arxikiEpifaneia Is Nothing OrElse arxikiEpifaneia.Count = 0 OrElse
           telikiEpifaneia Is Nothing OrElse telikiEpifaneia.Count = 0 OrElse
           koinoOrioEpifaneion Is Nothing OrElse koinoOrioEpifaneion.Count < 3 Then

            For Each homog As GrammiDiatomis In listaGrammonDiatomon
                listaDiatomon.Add(makeDiatomi(homog))
            Next
            Return listaDiatomon
        End If

        ' -- List with the common boundary as polygon --
        Dim profilaTomis As New List(Of xPoint)(koinoOrioEpifaneion)
        ' Closes the polygon when its first and last points differ by more than coordEpsilon in X
        ' or Y. For example, a square given as 4 corners becomes 5 points. Only the local copy
        ' profilaTomis is extended.
        If Abs(profilaTomis(0).X - profilaTomis(profilaTomis.Count - 1).X) > coordEpsilon OrElse
           Abs(profilaTomis(0).Y - profilaTomis(profilaTomis.Count - 1).Y) > coordEpsilon Then
            profilaTomis.Add(profilaTomis(0))
        End If

        ' -- Local Functions --

        Dim surfaceLookups As SurfaceLookup = SurfaceTools(coordEpsilon)
        ' All four point lists below go through this one SurfaceLookup instance, so they share the
        ' same duplicate tolerance.
        Dim xm_pointAddDetectingDoubles As Action(Of List(Of xPoint), Double, Double, Double) = AddressOf surfaceLookups.AddPointDetectingDoubles

        ' Returns True when an elevation was found and writes it through zValue. Every caller
        ' substitutes 0.0 for the elevation when it returns False.
        Dim localFunctionIntersectTriangleAndLine =
            Function(surface As List(Of xTriangle), startPoint As xPoint, dirX As Double, dirY As Double,
                     maxLength As Double, ByRef zValue As Double) As Boolean
                Return surfaceLookups.ElevationOnOrNextToSurface(surface, startPoint, dirX, dirY, maxLength, zValue)
            End Function

        ' Projection of a point on the grammi diatomis: X = distance along the line, Y = elevation
        Dim functionTransfromXY =
            Function(center As xPoint, uX As Double, uY As Double, px As Double, py As Double, pz As Double) As xPoint
                ' Because (uX, uY) is a unit vector, the dot product is the signed distance along
                ' the line from center. For example, with center (10,0), u=(1,0) and point
                ' (13,4,7), the result is (3,7,0): the lateral offset of 4 is discarded and Z
                ' becomes Y.
                Dim deltaX As Double = px - center.X
                Dim deltaY As Double = py - center.Y
                Dim apostasi As Double = deltaX * uX + deltaY * uY
                Return New xPoint With {.X = apostasi, .Y = pz, .Z = 0}
            End Function

        ' Fill (Item1) and cut (Item2) areas between the two profiles
        Dim localFunctionCountIntersections =
            Function(profileI As List(Of xPoint), profileF As List(Of xPoint)) As Tuple(Of Double, Double)
                Dim result As Tuple(Of Double, Double)
                ' Merging both profiles into a SortedSet gives the integration breakpoints in
                ' ascending order, with exact duplicate stations stored once.
                Dim allX As New SortedSet(Of Double)
                For Each pointI As xPoint In profileI
                    allX.Add(pointI.X)
                Next
                For Each pointF As xPoint In profileF
                    allX.Add(pointF.X)
                Next

                ' Fewer than two distinct stations means zero width, so both areas are reported as
                ' 0.
                If allX.Count < 2 Then
                    result = Tuple.Create(0.0, 0.0)
                Else
                    Dim xValues As New List(Of Double)(allX)
                    ' These sorts reorder the caller's lists in place, which is why the caller
                    ' passes sorted copies.
                    profileI.Sort(Function(a, b) a.X.CompareTo(b.X))
                    profileF.Sort(Function(a, b) a.X.CompareTo(b.X))

                    Dim interpolateY =
                        Function(ls As List(Of xPoint), xq As Double) As Double
                            ' Stations outside the profile's range take the nearest end elevation.
                            ' Inside the range, the elevation is interpolated linearly, and a
                            ' zero-length segment returns its left Y. For example, with
                            ' (0,1),(10,3) and xq=5, the ratio is 0.5 and the result is 2.
                            If xq <= ls(0).X + 1.0E-12 Then Return ls(0).Y
                            If xq >= ls(ls.Count - 1).X - 1.0E-12 Then Return ls(ls.Count - 1).Y
                            For segmentIndex As Integer = 0 To ls.Count - 2
                                Dim x0 As Double = ls(segmentIndex).X
                                Dim x1 As Double = ls(segmentIndex + 1).X
                                If xq >= x0 - 1.0E-12 AndAlso xq <= x1 + 1.0E-12 Then
                                    Dim segmentLength As Double = x1 - x0
                                    Dim ratio As Double = If(Abs(segmentLength) < 1.0E-18, 0.0, (xq - x0) / segmentLength)
                                    If ratio < 0 Then ratio = 0
                                    If ratio > 1 Then ratio = 1
                                    Return ls(segmentIndex).Y + ratio * (ls(segmentIndex + 1).Y - ls(segmentIndex).Y)
                                End If
                            Next
                            Return ls(ls.Count - 1).Y
                        End Function

                    Dim embadonEpixosisSum As Double = 0
                    Dim embadonOrygmatosSum As Double = 0

                    ' Each interval between consecutive breakpoints is one trapezoid of the
                    ' difference telikiEpifaneia minus arxikiEpifaneia. A positive difference adds
                    ' to Item1 and a negative one adds to Item2.
                    For i As Integer = 0 To xValues.Count - 2
                        Dim xStart As Double = xValues(i)
                        Dim xEnd As Double = xValues(i + 1)
                        Dim yArxikiStart As Double = interpolateY(profileI, xStart)
                        Dim yArxikiEnd As Double = interpolateY(profileI, xEnd)
                        Dim yTelikiStart As Double = interpolateY(profileF, xStart)
                        Dim yTelikiEnd As Double = interpolateY(profileF, xEnd)
                        Dim diffStart As Double = yTelikiStart - yArxikiStart
                        Dim diffEnd As Double = yTelikiEnd - yArxikiEnd
                        Dim width As Double = xEnd - xStart

                        ' A zero difference at one end satisfies both of the first two tests. It
                        ' falls into the first branch, which then adds only the non-negative part.
                        If diffStart >= 0 AndAlso diffEnd >= 0 Then
                            embadonEpixosisSum += 0.5 * (diffStart + diffEnd) * width
                        ElseIf diffStart <= 0 AndAlso diffEnd <= 0 Then
                            embadonOrygmatosSum += 0.5 * (Abs(diffStart) + Abs(diffEnd)) * width
                        Else
                            ' The profiles cross inside the interval
                            Dim diffChange As Double = diffEnd - diffStart
                            ' The sign change is located by linear interpolation of the
                            ' difference. For example, diffStart=2 and diffEnd=-1 over a width of
                            ' 3 give crossRatio 2/3 and xCross=xStart+2. That adds 0.5*2*2=2 to
                            ' Item1 and 0.5*1*1=0.5 to Item2.
                            Dim crossRatio As Double = If(Abs(diffChange) < 1.0E-18, 0.5, -diffStart / diffChange)
                            If crossRatio < 0 Then crossRatio = 0
                            If crossRatio > 1 Then crossRatio = 1
                            Dim xCross As Double = xStart + crossRatio * (xEnd - xStart)
                            If diffStart > 0 Then
                                embadonEpixosisSum += 0.5 * (diffStart + 0) * (xCross - xStart)
                                embadonOrygmatosSum += 0.5 * (Abs(diffEnd) + 0) * (xEnd - xCross)
                            Else
                                embadonOrygmatosSum += 0.5 * (Abs(diffStart) + 0) * (xCross - xStart)
                                embadonEpixosisSum += 0.5 * (diffEnd + 0) * (xEnd - xCross)
                            End If
                        End If
                    Next
                    result = Tuple.Create(embadonEpixosisSum, embadonOrygmatosSum)
                End If
                Return result
            End Function


        ' -- Diatomes Loop --
        For Each grammiDiatomis As GrammiDiatomis In listaGrammonDiatomon

            ' Direction from leftPoint to rightPoint. Once normalised, it is reused for the
            ' surface searches and for the station projection.
            Dim dirX0 As Double = grammiDiatomis.rightPoint.X - grammiDiatomis.leftPoint.X
            Dim dirY0 As Double = grammiDiatomis.rightPoint.Y - grammiDiatomis.leftPoint.Y
            Dim len0 As Double = Sqrt(dirX0 * dirX0 + dirY0 * dirY0)

            ' Coincident end points have no direction, so the line gets a zero-filled record.
            If len0 < coordEpsilon Then
                listaDiatomon.Add(makeDiatomi(grammiDiatomis))
                Continue For
            End If

            dirX0 /= len0
            dirY0 /= len0

            ' -- Clip the segment to the diatomi polygon. --

            ' The segment is clipped so that it starts and ends
            ' on the edge of the common boundary polygon.
            Dim clippedEntry0 As xPoint = Nothing
            Dim clippedExit0 As xPoint = Nothing

            ' On success, clippedEntry0 and clippedExit0 are filled through ByRef. A False result,
            ' for example for a line that misses the polygon, gives a zero-filled record.
            If Not ClipSegmentRespectingEndpoints(
               grammiDiatomis.leftPoint, grammiDiatomis.rightPoint,
               profilaTomis, clippedEntry0, clippedExit0) Then

                listaDiatomon.Add(makeDiatomi(grammiDiatomis))
                Continue For
            End If

            ' -- Use the clipped points to get entry and exit points.
            Dim dxEntryToExit As Double = clippedExit0.X - clippedEntry0.X
            Dim dyEntryToExit As Double = clippedExit0.Y - clippedEntry0.Y
            Dim lengthEntryToExit As Double = Sqrt(dxEntryToExit * dxEntryToExit +
                                                   dyEntryToExit * dyEntryToExit)

            ' A clip that touches the polygon at a single point leaves nothing to sample.
            If lengthEntryToExit < coordEpsilon Then
                listaDiatomon.Add(makeDiatomi(grammiDiatomis))
                Continue For
            End If


            Dim pointsArxikis As New List(Of xPoint)

            ' Find entry
            Dim entryZArxikis As Double
            ' The entry elevation is searched from the entry point toward the exit, limited to the
            ' clipped length. When none is found, 0.0 is stored as the elevation instead of
            ' dropping the point.
            Dim entryIsFinite As Boolean =
                localFunctionIntersectTriangleAndLine(
                arxikiEpifaneia, clippedEntry0, dirX0, dirY0,
                lengthEntryToExit, entryZArxikis)

            Dim entryParam As Double = If(entryIsFinite, entryZArxikis, 0.0)
            xm_pointAddDetectingDoubles(pointsArxikis, clippedEntry0.X, clippedEntry0.Y, entryParam)


            ' -- Add intermediate points of arxiki epifaneia
            Dim rawProfileSegments As New List(Of Tuple(Of Double, Double, Double, Double))
            ' Every triangle edge is tested in plan view against the clipped segment. Adjacent
            ' triangles share edges, so the same crossing is typically found more than once, which
            ' is one reason points go through AddPointDetectingDoubles rather than List.Add.
            For Each triangle As xTriangle In arxikiEpifaneia

                Dim triangleSides(2) As Tuple(Of xPoint, xPoint)
                triangleSides(0) = Tuple.Create(triangle.Vertice1, triangle.Vertice2)
                triangleSides(1) = Tuple.Create(triangle.Vertice2, triangle.Vertice3)
                triangleSides(2) = Tuple.Create(triangle.Vertice3, triangle.Vertice1)

                For triangleSideIndex As Integer = 0 To 2
                    Dim point0OfSide As xPoint = triangleSides(triangleSideIndex).Item1
                    Dim point1OfSide As xPoint = triangleSides(triangleSideIndex).Item2

                    Dim originalSidesOfFaceDirX As Double = point1OfSide.X - point0OfSide.X
                    Dim originalSidesOfFaceDirY As Double = point1OfSide.Y - point0OfSide.Y

                    ' This is the 2D cross product of the segment and edge directions. A near-zero
                    ' value means they are parallel or collinear, and such edges contribute no
                    ' crossing.
                    Dim denominator As Double = dxEntryToExit * originalSidesOfFaceDirY -
                                                dyEntryToExit * originalSidesOfFaceDirX

                    If Abs(denominator) < 1.0E-18 Then Continue For

                    Dim deltaOriginX As Double = point0OfSide.X - clippedEntry0.X
                    Dim deltaOriginY As Double = point0OfSide.Y - clippedEntry0.Y

                    ' T is the fraction along entry→exit and U is the fraction along the edge. For
                    ' example, segment (0,0)→(10,0) and edge (4,-1)→(4,1) give denominator 20,
                    ' T=0.4 and U=0.5, so the crossing is at (4,0) with Z halfway between the
                    ' edge's end elevations.
                    Dim intersectionParameterT As Double =
                        (deltaOriginX * originalSidesOfFaceDirY -
                         deltaOriginY * originalSidesOfFaceDirX) / denominator

                    Dim intersectionParameterU As Double =
                        (deltaOriginX * dyEntryToExit - deltaOriginY * dxEntryToExit) / denominator

                    ' T excludes the end points because the entry and exit are added separately. U
                    ' is allowed slightly past 0 and 1 so that crossings exactly at triangle
                    ' vertices are kept.
                    If intersectionParameterT > paramEpsilon AndAlso intersectionParameterT < 1.0 - paramEpsilon AndAlso
                       intersectionParameterU >= -1.0E-12 AndAlso
                       intersectionParameterU <= 1.000000000001 Then

                        Dim intersectionPointX As Double = clippedEntry0.X + dxEntryToExit * intersectionParameterT
                        Dim intersectionPointY As Double = clippedEntry0.Y + dyEntryToExit * intersectionParameterT
                        ' Z is interpolated along the edge itself, so each sample lies on the
                        ' triangulated surface.
                        Dim intersectionPointZ As Double = point0OfSide.Z +
                                                           intersectionParameterU * (point1OfSide.Z - point0OfSide.Z)

                        rawProfileSegments.Add(Tuple.Create(
                            intersectionParameterT, intersectionPointX, intersectionPointY, intersectionPointZ))
                    End If
                Next
            Next

            ' Ordering by T makes pointsArxikis run from entry to exit.
            rawProfileSegments.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))
            For Each rawProfileSegment As Tuple(Of Double, Double, Double, Double) In rawProfileSegments
                xm_pointAddDetectingDoubles(pointsArxikis, rawProfileSegment.Item2,
                                            rawProfileSegment.Item3, rawProfileSegment.Item4)
            Next

            ' -- Add exit point of arxiki epifaneia
            Dim exitZArxikis As Double
            ' The exit elevation is searched backward toward the entry (negated direction), which
            ' mirrors the entry search.
            Dim exitIsFinite As Boolean =
                localFunctionIntersectTriangleAndLine(
                arxikiEpifaneia, clippedExit0, -dirX0, -dirY0,
                lengthEntryToExit, exitZArxikis)

            Dim exitParam As Double = If(exitIsFinite, exitZArxikis, 0.0)
            xm_pointAddDetectingDoubles(pointsArxikis, clippedExit0.X, clippedExit0.Y, exitParam)


            ' -- Add exit point of telikis epifaneias
            Dim pointsTelikis As New List(Of xPoint)
            Dim exitZTelikis As Double
            Dim exitIsFinite0 As Boolean =
                localFunctionIntersectTriangleAndLine(
                telikiEpifaneia, clippedExit0, -dirX0, -dirY0,
                lengthEntryToExit, exitZTelikis)

            Dim exitParamOnSurface0 As Double = If(exitIsFinite0, exitZTelikis, 0.0)
            ' The pointsTelikis list deliberately starts at the exit and ends at the entry.
            ' Appended after pointsArxikis (entry→exit), the two lists then trace one continuous
            ' loop around the section.
            xm_pointAddDetectingDoubles(pointsTelikis, clippedExit0.X, clippedExit0.Y, exitParamOnSurface0)


            ' -- Intermediate points of teliki epifaneia --
            Dim rawProfileSegmentsLowest As New List(Of Tuple(Of Double, Double, Double, Double))

            ' Uses the same intersection tests as the loop over arxikiEpifaneia; the two loops
            ' must be changed together to keep the profiles consistent.
            For Each triangle As xTriangle In telikiEpifaneia

                Dim lowerTriangleSides(2) As Tuple(Of xPoint, xPoint)
                lowerTriangleSides(0) = Tuple.Create(triangle.Vertice1, triangle.Vertice2)
                lowerTriangleSides(1) = Tuple.Create(triangle.Vertice2, triangle.Vertice3)
                lowerTriangleSides(2) = Tuple.Create(triangle.Vertice3, triangle.Vertice1)

                For triangleSideIndex As Integer = 0 To 2
                    Dim point0OfSide As xPoint = lowerTriangleSides(triangleSideIndex).Item1
                    Dim point1OfSide As xPoint = lowerTriangleSides(triangleSideIndex).Item2

                    Dim originalSidesOfFaceDirX As Double = point1OfSide.X - point0OfSide.X
                    Dim originalSidesOfFaceDirY As Double = point1OfSide.Y - point0OfSide.Y

                    Dim denominator As Double = dxEntryToExit * originalSidesOfFaceDirY -
                                                dyEntryToExit * originalSidesOfFaceDirX

                    If Abs(denominator) < 1.0E-18 Then Continue For

                    Dim deltaOriginX As Double = point0OfSide.X - clippedEntry0.X
                    Dim deltaOriginY As Double = point0OfSide.Y - clippedEntry0.Y

                    Dim intersectionParameterT As Double =
                        (deltaOriginX * originalSidesOfFaceDirY -
                         deltaOriginY * originalSidesOfFaceDirX) / denominator

                    Dim intersectionParameterU As Double =
                        (deltaOriginX * dyEntryToExit - deltaOriginY * dxEntryToExit) / denominator


                    If intersectionParameterT > paramEpsilon AndAlso intersectionParameterT < 1.0 - paramEpsilon AndAlso
                       intersectionParameterU >= -1.0E-12 AndAlso
                       intersectionParameterU <= 1.000000000001 Then


                        Dim intersectionPointX As Double = clippedEntry0.X +
                                                           dxEntryToExit * intersectionParameterT
                        Dim intersectionPointY As Double = clippedEntry0.Y +
                                                           dyEntryToExit * intersectionParameterT
                        Dim intersectionPointZ As Double = point0OfSide.Z +
                                                           intersectionParameterU * (point1OfSide.Z - point0OfSide.Z)

                        rawProfileSegmentsLowest.Add(Tuple.Create(
                            intersectionParameterT, intersectionPointX, intersectionPointY, intersectionPointZ))
                    End If
                Next
            Next

            rawProfileSegmentsLowest.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))

            ' Descending T walks from exit back toward the entry, matching the loop order started
            ' above.
            For i As Integer = rawProfileSegmentsLowest.Count - 1 To 0 Step -1
                Dim profileSegmentLowest As Tuple(Of Double, Double, Double, Double) = rawProfileSegmentsLowest(i)
                xm_pointAddDetectingDoubles(pointsTelikis, profileSegmentLowest.Item2,
                                            profileSegmentLowest.Item3, profileSegmentLowest.Item4)
            Next


            ' -- Add entry point of telikis epifaneias
            Dim entryZTelikis As Double
            ' The entry point is added last, closing the exit→entry run of pointsTelikis.
            Dim entryIsFinite0 As Boolean =
                localFunctionIntersectTriangleAndLine(
                telikiEpifaneia, clippedEntry0, dirX0, dirY0,
                lengthEntryToExit, entryZTelikis)

            Dim entryParamOnSurface0 As Double = If(entryIsFinite0, entryZTelikis, 0.0)
            xm_pointAddDetectingDoubles(pointsTelikis, clippedEntry0.X, clippedEntry0.Y, entryParamOnSurface0)


            ' -- Perigramma diatomi --

            ' Project all points on the plane of the grammi diatomis around its center point.

            Dim cornerPoints As New List(Of xPoint)
            Dim cornerPointsModified As New List(Of xPoint)
            Dim cornerPointsModifiedLowest As New List(Of xPoint)

            ' Each projected point goes into both its own profile list and the combined outline.
            ' The profile lists keep traversal order, and cornerPoints holds the arxikiEpifaneia
            ' run followed by the telikiEpifaneia run.
            For Each profileEntry As xPoint In pointsArxikis
                Dim pointModified As xPoint = functionTransfromXY(grammiDiatomis.centerPoint, dirX0, dirY0,
                                               profileEntry.X, profileEntry.Y, profileEntry.Z)
                cornerPointsModified.Add(pointModified)
                cornerPoints.Add(pointModified)

            Next
            For Each profileEntryLowest As xPoint In pointsTelikis
                Dim pointModifiedLowest As xPoint = functionTransfromXY(grammiDiatomis.centerPoint, dirX0, dirY0,
                                               profileEntryLowest.X, profileEntryLowest.Y, profileEntryLowest.Z)
                cornerPointsModifiedLowest.Add(pointModifiedLowest)
                cornerPoints.Add(pointModifiedLowest)

            Next

            ' Ensure that the perigramma closes as a polygon 
            If cornerPoints.Count > 0 Then
                ' The first outline point is the entry on arxikiEpifaneia and the last is the
                ' entry on telikiEpifaneia. They normally share a station but differ in elevation,
                ' so closing adds a vertical edge at the entry.
                Dim firstCp As xPoint = cornerPoints(0)
                Dim lastCp As xPoint = cornerPoints(cornerPoints.Count - 1)
                If Abs(firstCp.X - lastCp.X) > 1.0E-12 OrElse Abs(firstCp.Y - lastCp.Y) > 1.0E-12 Then
                    cornerPoints.Add(firstCp)
                End If
            End If


            ' sorted copies for the area calculation
            Dim sortedArxiki As New List(Of xPoint)(cornerPointsModified)
            ' Copies are sorted so that the in-place sorts here and inside
            ' localFunctionCountIntersections leave the stored Modified lists in loop order.
            Dim sortedTeliki As New List(Of xPoint)(cornerPointsModifiedLowest)
            sortedArxiki.Sort(Function(a, b) a.X.CompareTo(b.X))
            sortedTeliki.Sort(Function(a, b) a.X.CompareTo(b.X))

            ' -- Dimension - parameter calculations diatomes --

            Dim calculationOutput As Tuple(Of Double, Double) = localFunctionCountIntersections(sortedArxiki, sortedTeliki)

            ' Item1 is the positive-difference area and Item2 the negative-difference area, both
            ' in station×elevation units.
            Dim embadonEpixosis As Double = calculationOutput.Item1
            Dim embadonOrygmatos As Double = calculationOutput.Item2
            Dim platosDiatomis As Double = 0
            Dim ipsosDiatomis As Double = 0
            Dim plathosEladxistou As Double = 0
            Dim plathosMegistou As Double = 0
            Dim ipsosEladxistou As Double = 0
            Dim ipsosMegistou As Double = 0

            'Find width and height
            If cornerPoints.Count > 0 Then
                ' The bounding box spans the whole outline, both profiles included. An empty
                ' outline leaves all four extents and both sizes at 0.
                plathosEladxistou = cornerPoints(0).X
                plathosMegistou = cornerPoints(0).X
                ipsosEladxistou = cornerPoints(0).Y
                ipsosMegistou = cornerPoints(0).Y

                For cornerPointCounter As Integer = 1 To cornerPoints.Count - 1
                    If cornerPoints(cornerPointCounter).X < plathosEladxistou Then plathosEladxistou = cornerPoints(cornerPointCounter).X
                    If cornerPoints(cornerPointCounter).X > plathosMegistou Then plathosMegistou = cornerPoints(cornerPointCounter).X
                    If cornerPoints(cornerPointCounter).Y < ipsosEladxistou Then ipsosEladxistou = cornerPoints(cornerPointCounter).Y
                    If cornerPoints(cornerPointCounter).Y > ipsosMegistou Then ipsosMegistou = cornerPoints(cornerPointCounter).Y
                Next
                platosDiatomis = Abs(plathosMegistou - plathosEladxistou)
                ipsosDiatomis = Abs(ipsosMegistou - ipsosEladxistou)
            End If

            ' --  Count the number of characters for every vertex of the perigramma diatomis to find the max  --

            Dim maxPlithosPsifionIpsometrou As Integer = 0
            For cornerPointCounter As Integer = 0 To cornerPoints.Count - 1
                ' An empty format string gives the general numeric format in the invariant
                ' culture. Removing the decimal point counts digits plus any minus sign. For
                ' example, 123.45 gives 5 and -7.5 gives 3.
                Dim YStringCharacters As String = cornerPoints(cornerPointCounter).Y.ToString("",
             System.Globalization.CultureInfo.InvariantCulture).Replace(".", "")

                If YStringCharacters.Length > maxPlithosPsifionIpsometrou Then
                    maxPlithosPsifionIpsometrou = YStringCharacters.Length
                End If
            Next

            ' ----- LOCAL FUNCTIONS FOR FLOOR and CEILING  ------

            Dim xm_roundDownToNearest5 = Function(v As Double) Math.Floor(v / 5) * 5

            ' Both helpers snap to multiples of 5, down and up respectively. For example, 123.4
            ' becomes 120 and 125, and -3 rounds down to -5. Values already on a multiple, such as
            ' 125, are unchanged.
            Dim xm_roundUpToNearest5 = Function(v As Double) Math.Ceiling(v / 5) * 5

            ' -- Number helper for ZminFloor and ZmaxCeiling of dialogue box --
            Dim zMinOfFloorOfDiatomis As Double = xm_roundDownToNearest5(ipsosEladxistou)
            ' The elevation limits come from the outline's min and max Y, and the X limits below
            ' come from its station extents.
            Dim zMaxOfCeilingOfDiatomis As Double = xm_roundUpToNearest5(ipsosMegistou)
            Dim xMinOfFloorOfDiatomis As Double = xm_roundDownToNearest5(plathosEladxistou)
            Dim xMaxOfCeilingOfDiatomis As Double = xm_roundUpToNearest5(plathosMegistou)

            ' -- Final Summary of a diatomi --

            Dim diatomis As New Diatomi

            diatomis.ArithmisDiatomis = grammiDiatomis.ArithmisDiatomis
            diatomis.xiliometrikiThesi = grammiDiatomis.xiliometrikiThesi

            ' The raw lists keep real-world X, Y, Z. The Modified lists hold the same samples as
            ' station/elevation pairs.
            diatomis.pointsArxikisEpifaneias = pointsArxikis
            diatomis.pointstelikisEpifaneias = pointsTelikis

            diatomis.pointsArxikisEpifaneiasModified = cornerPointsModified
            diatomis.pointstelikisEpifaneiasModified = cornerPointsModifiedLowest

            ' PerigrammaDiatomis is the closed outline, including the repeated first point when
            ' closing was needed.
            diatomis.PerigrammaDiatomis = cornerPoints

            diatomis.embadonEpixosis = embadonEpixosis
            diatomis.embadonOrygmatos = embadonOrygmatos

            diatomis.platosDiatomis = platosDiatomis
            diatomis.ipsosDiatomis = ipsosDiatomis

            diatomis.maxPlithosPsifionIpsometrou = maxPlithosPsifionIpsometrou

            ' Limits of the diatomi for drawing
            diatomis.ZminFloor = zMinOfFloorOfDiatomis
            diatomis.ZmaxCeiling = zMaxOfCeilingOfDiatomis
            diatomis.XminFloor = xMinOfFloorOfDiatomis
            diatomis.XmaxCeiling = xMaxOfCeilingOfDiatomis

            ' Exactly one record is added per computed line, matching the Continue For branches
            ' that add a zero-filled one.
            listaDiatomon.Add(diatomis)
        Next

        ' The result has the same count and order as listaGrammonDiatomon whenever that list is
        ' non-empty.
        Return listaDiatomon
    End Function


End Class
