''' <summary>
''' Builds contour lines for a triangulated surface and returns them as smoothed polylines, each
''' tagged with its elevation. It first finds the lowest and highest vertex heights. For every level
''' that is a multiple of the interval within that range, it cuts each triangle into straight help
''' lines. It then chains help lines whose ends meet into polylines, and smooths each polyline by
''' corner cutting. The interpolation and smoothing helpers share one angle convention: a bearing
''' measured clockwise from +y, with x advanced by sine and y by cosine. The input list must hold at
''' least one triangle.
''' </summary>
Public Class Class_Contours

    Public Structure ContourTriangle
        Public vertex1 As ContourPoint
        Public vertex2 As ContourPoint
        Public vertex3 As ContourPoint
    End Structure

    Public Structure ContourPoint
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure

    ''' <summary>
    ''' Fields declared with Dim in a Structure are Public, which is why the method below can set
    ''' Start_ and End_ directly; the same holds for HelpLine and ContourLine.
    ''' </summary>
    Public Structure TriangleSide
        Dim Start_ As ContourPoint
        Dim End_ As ContourPoint
    End Structure

    ''' <summary>
    ''' One straight piece of a contour, lying inside a single triangle, with both ends already at
    ''' the contour's elevation.
    ''' </summary>
    Public Structure HelpLine
        Dim p1 As ContourPoint
        Dim p2 As ContourPoint
        Dim elevation As Double
    End Structure

    ''' <summary>
    ''' A chained and smoothed contour; Elevation is copied from the first vertex.
    ''' </summary>
    Public Structure ContourLine
        Dim ContourVertices As List(Of ContourPoint)
        Dim Elevation As Double
    End Structure


    ''' <summary>
    ''' Levels run from the first multiple of ElevationInterval at or above the lowest vertex to the
    ''' last multiple at or below the highest, e.g. heights 12.3 to 47.8 with interval 5 give levels
    ''' 15, 20, …, 45; heights 12 to 14 with interval 5 give ContourMin 15 &gt; ContourMax 10, so no
    ''' level runs and an empty list is returned.
    ''' </summary>
    Public Function CalculateContourLines(ByVal ElevationInterval As Double, ByVal ListOfContourTriangles As List(Of ContourTriangle)) As List(Of ContourLine)
        Dim Hmax, Hmin As Double
        Call Find_Hmax_Hmin_FromListOfTriangles(ListOfContourTriangles, Hmax, Hmin)

        Dim ContourMin, ContourMax As Double

        ContourMin = System.Math.Ceiling(Hmin / ElevationInterval) * ElevationInterval
        ContourMax = System.Math.Floor(Hmax / ElevationInterval) * ElevationInterval

        Dim CLines As List(Of ContourLine)
        ' Collects every help line from all triangles and levels; the chaining stage below
        ' consumes it until it is empty.
        Dim HelpLines As New List(Of HelpLine)

        'write the helpflines in a list of HelpLine
        For Each Ctriangle In ListOfContourTriangles
            'calculare sides of triangle
            Dim side1, side2, side3 As TriangleSide

            side1.Start_ = Ctriangle.vertex1
            side1.End_ = Ctriangle.vertex2
            side2.Start_ = Ctriangle.vertex2
            side2.End_ = Ctriangle.vertex3
            side3.Start_ = Ctriangle.vertex3
            side3.End_ = Ctriangle.vertex1

            'calculate the contour helplines
            For H = ContourMin To ContourMax Step ElevationInterval
                ' Declared with New inside the level loop, so ends set for a previous level never
                ' carry into this one.
                Dim Helpline As New HelpLine

                ' Exit For leaves the whole level loop, so a triangle with three equal heights
                ' contributes no help line at any level, even when that height is itself a level.
                If Ctriangle.vertex1.z = Ctriangle.vertex2.z And Ctriangle.vertex2.z = Ctriangle.vertex3.z Then
                    Exit For
                ' An edge with both ends on the level is shared by two triangles, so it is added once.
                ElseIf Ctriangle.vertex1.z = H And Ctriangle.vertex2.z = H Then
                    ' z is written as H rather than copied, so every help line end compares equal
                    ' in elevation during chaining.
                    Helpline.p1.x = Ctriangle.vertex1.x
                    Helpline.p1.y = Ctriangle.vertex1.y
                    Helpline.p1.z = H

                    Helpline.p2.x = Ctriangle.vertex2.x
                    Helpline.p2.y = Ctriangle.vertex2.y
                    Helpline.p2.z = H

                    Helpline.elevation = H

                    If Not HasHelpLine(HelpLines, Helpline) Then HelpLines.Add(Helpline)
                    Continue For
                ElseIf Ctriangle.vertex2.z = H And Ctriangle.vertex3.z = H Then
                    ' End order does not matter here, because HasHelpLine matches an existing line
                    ' in either direction.
                    Helpline.p1.x = Ctriangle.vertex3.x
                    Helpline.p1.y = Ctriangle.vertex3.y
                    Helpline.p1.z = H

                    Helpline.p2.x = Ctriangle.vertex2.x
                    Helpline.p2.y = Ctriangle.vertex2.y
                    Helpline.p2.z = H

                    Helpline.elevation = H

                    If Not HasHelpLine(HelpLines, Helpline) Then HelpLines.Add(Helpline)
                    Continue For
                ElseIf Ctriangle.vertex3.z = H And Ctriangle.vertex1.z = H Then
                    Helpline.p1.x = Ctriangle.vertex3.x
                    Helpline.p1.y = Ctriangle.vertex3.y
                    Helpline.p1.z = H

                    Helpline.p2.x = Ctriangle.vertex1.x
                    Helpline.p2.y = Ctriangle.vertex1.y
                    Helpline.p2.z = H

                    Helpline.elevation = H

                    If Not HasHelpLine(HelpLines, Helpline) Then HelpLines.Add(Helpline)
                    Continue For
                ElseIf Ctriangle.vertex1.z = H Then
                    ' One vertex lies on the level and, because the edge branches come first,
                    ' neither other vertex does; a segment exists only if the other two heights
                    ' straddle H. Example: heights 20, 15, 30 at H = 20 give a line from vertex1
                    ' to the point one third of the way from vertex2 to vertex3.
                    Dim ContourpointSpared As ContourPoint
                    Dim triangleSideSparred As TriangleSide
                    Dim ListOf2ZValues As New List(Of Double)

                    ListOf2ZValues.Add(Ctriangle.vertex2.z)
                    ListOf2ZValues.Add(Ctriangle.vertex3.z)

                    ListOf2ZValues.Sort()

                    ' Both other vertices are on the same side of H, so the triangle touches the
                    ' level only at that single vertex and yields no segment.
                    If H < ListOf2ZValues(0) Or H > ListOf2ZValues(1) Then
                        Continue For
                    Else

                        triangleSideSparred.Start_ = Ctriangle.vertex2
                        triangleSideSparred.End_ = Ctriangle.vertex3

                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(ContourpointSpared, triangleSideSparred, H)

                        Helpline.p1.x = Ctriangle.vertex1.x
                        Helpline.p1.y = Ctriangle.vertex1.y
                        Helpline.p1.z = H

                        ' The helper leaves the returned point's z at 0, so p2.z is set from H on
                        ' the next lines.
                        Helpline.p2.x = ContourpointSpared.x
                        Helpline.p2.y = ContourpointSpared.y
                        Helpline.p2.z = H

                        Helpline.elevation = H

                        ' This segment crosses the triangle's interior, so no neighbouring
                        ' triangle can produce the same one.
                        HelpLines.Add(Helpline)
                    End If

                ElseIf Ctriangle.vertex2.z = H Then
                    Dim ContourpointSpared2 As ContourPoint
                    Dim triangleSideSparred2 As TriangleSide
                    Dim ListOf2ZValues2 As New List(Of Double)

                    ListOf2ZValues2.Add(Ctriangle.vertex1.z)
                    ListOf2ZValues2.Add(Ctriangle.vertex3.z)

                    ListOf2ZValues2.Sort()

                    If H < ListOf2ZValues2(0) Or H > ListOf2ZValues2(1) Then
                        Continue For
                    Else
                        ' The helper orders the side's ends by height itself, so the direction in
                        ' which the side is given does not matter.
                        triangleSideSparred2.Start_ = Ctriangle.vertex3
                        triangleSideSparred2.End_ = Ctriangle.vertex1

                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(ContourpointSpared2, triangleSideSparred2, H)

                        Helpline.p1.x = Ctriangle.vertex2.x
                        Helpline.p1.y = Ctriangle.vertex2.y
                        Helpline.p1.z = H

                        Helpline.p2.x = ContourpointSpared2.x
                        Helpline.p2.y = ContourpointSpared2.y
                        Helpline.p2.z = H

                        Helpline.elevation = H

                        HelpLines.Add(Helpline)
                    End If
                ElseIf Ctriangle.vertex3.z = H Then
                    Dim ContourpointSpared3 As ContourPoint
                    Dim triangleSideSparred3 As TriangleSide
                    Dim ListOf2ZValues3 As New List(Of Double)

                    ListOf2ZValues3.Add(Ctriangle.vertex2.z)
                    ListOf2ZValues3.Add(Ctriangle.vertex1.z)

                    ListOf2ZValues3.Sort()

                    If H < ListOf2ZValues3(0) Or H > ListOf2ZValues3(1) Then
                        Continue For
                    Else
                        triangleSideSparred3.Start_ = Ctriangle.vertex2
                        triangleSideSparred3.End_ = Ctriangle.vertex1

                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(ContourpointSpared3, triangleSideSparred3, H)

                        Helpline.p1.x = Ctriangle.vertex3.x
                        Helpline.p1.y = Ctriangle.vertex3.y
                        Helpline.p1.z = H

                        Helpline.p2.x = ContourpointSpared3.x
                        Helpline.p2.y = ContourpointSpared3.y
                        Helpline.p2.z = H

                        Helpline.elevation = H

                        HelpLines.Add(Helpline)
                    End If
                Else
                    ' No vertex is on the level, so the plane cuts either no side or exactly two;
                    ' Side1Crossed records whether the next crossing supplies the first end or the
                    ' second.
                    Dim ListOfZValues As New List(Of Double)

                    Dim Zmin, Zmax As Double
                    Dim Side1Crossed As Boolean = False

                    ListOfZValues.Clear()
                    ListOfZValues.Add(side1.Start_.z)
                    ListOfZValues.Add(side1.End_.z)

                    ListOfZValues.Sort()

                    Zmin = ListOfZValues(0)
                    Zmax = ListOfZValues(1)

                    ' Because no vertex equals H here, this test passes only when H lies strictly
                    ' between the two heights, so the helper never receives a side with equal
                    ' heights.
                    If Zmin <= H And H <= Zmax Then
                        Dim Contourpoint1 As New ContourPoint
                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(Contourpoint1, side1, H)
                        Contourpoint1.z = H
                        Helpline.p1 = Contourpoint1
                        Helpline.elevation = H
                        Side1Crossed = True
                    End If

                    ListOfZValues.Clear()
                    ListOfZValues.Add(side2.Start_.z)
                    ListOfZValues.Add(side2.End_.z)

                    ListOfZValues.Sort()

                    Zmin = ListOfZValues(0)
                    Zmax = ListOfZValues(1)

                    If Zmin <= H And H <= Zmax Then
                        Dim Contourpoint2 As New ContourPoint
                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(Contourpoint2, side2, H)
                        Contourpoint2.z = H

                        ' If side1 was not crossed, this crossing becomes p1 and the second end
                        ' must come from side3.
                        If Not Side1Crossed Then
                            Helpline.p1 = Contourpoint2
                            Helpline.elevation = H
                        Else
                            Helpline.p2 = Contourpoint2
                            Helpline.elevation = H
                            ' The second crossing completes the line, and Continue For skips the
                            ' side3 test so that no third end overwrites p2.
                            HelpLines.Add(Helpline)
                            Continue For
                        End If

                    End If

                    ListOfZValues.Clear()
                    ListOfZValues.Add(side3.Start_.z)
                    ListOfZValues.Add(side3.End_.z)

                    ListOfZValues.Sort()

                    Zmin = ListOfZValues(0)
                    Zmax = ListOfZValues(1)

                    ' Example: heights 10, 20, 30 at H = 25 skip side1, take p1 on side2 (20 to
                    ' 30) and p2 here on side3 (30 to 10).
                    If Zmin <= H And H <= Zmax Then
                        Dim Contourpoint3 As New ContourPoint
                        Call CalculateContourPointCoordsFromTriangleSideAndElevation(Contourpoint3, side3, H)
                        Contourpoint3.z = H
                        Helpline.p2 = Contourpoint3
                        Helpline.elevation = H

                        HelpLines.Add(Helpline)
                    End If

                End If

            Next
        Next

        'Create Contour Lines from Helplines
        CLines = New List(Of ContourLine)

        ' Each pass of this loop builds one polyline from the remaining help lines and removes the
        ' lines it used.
        While HelpLines.Count <> 0

            Dim FinishGroup As Boolean = False
            Dim PointsOfPolyline As New List(Of ContourPoint)
            Dim HelpLinesOfPolyline As New List(Of HelpLine)
            ' Passes repeat because a help line listed before another may fit only after the later
            ' one has extended an end; the group ends after a pass that attaches nothing.
            Do Until FinishGroup = True
                FinishGroup = True
                ' The upper bound is fixed when the loop starts, which is safe because HelpLines
                ' is not changed during a pass.
                For i = 0 To HelpLines.Count - 1
                    ' The first remaining help line seeds the polyline; later lines attach to
                    ' either its first or its last point.
                    If PointsOfPolyline.Count = 0 Then
                        PointsOfPolyline.Add(HelpLines(i).p1)
                        PointsOfPolyline.Add(HelpLines(i).p2)
                        HelpLinesOfPolyline.Add(HelpLines(i))
                    Else
                        ' Only lines at the polyline's elevation may join; exact comparison works
                        ' because every end's z was set to the same H.
                        If PointsOfPolyline(0).z = HelpLines(i).p1.z Then
                            ' Ends match when x and y agree after rounding to three decimals, e.g.
                            ' 10.1234 and 10.1231 both become 10.123. The matching line's other
                            ' end is then prepended or appended.
                            If Math.Round(HelpLines(i).p1.x, 3) = Math.Round(PointsOfPolyline(0).x, 3) And Math.Round(HelpLines(i).p1.y, 3) = Math.Round(PointsOfPolyline(0).y, 3) Then
                                PointsOfPolyline.Insert(0, HelpLines(i).p2)
                                HelpLinesOfPolyline.Add(HelpLines(i))
                                FinishGroup = False
                            ElseIf Math.Round(HelpLines(i).p2.x, 3) = Math.Round(PointsOfPolyline(0).x, 3) And Math.Round(HelpLines(i).p2.y, 3) = Math.Round(PointsOfPolyline(0).y, 3) Then
                                PointsOfPolyline.Insert(0, HelpLines(i).p1)
                                HelpLinesOfPolyline.Add(HelpLines(i))
                                FinishGroup = False
                            ElseIf Math.Round(HelpLines(i).p1.x, 3) = Math.Round(PointsOfPolyline.Last.x, 3) And Math.Round(HelpLines(i).p1.y, 3) = Math.Round(PointsOfPolyline.Last.y, 3) Then
                                PointsOfPolyline.Add(HelpLines(i).p2)
                                HelpLinesOfPolyline.Add(HelpLines(i))
                                FinishGroup = False
                            ElseIf Math.Round(HelpLines(i).p2.x, 3) = Math.Round(PointsOfPolyline.Last.x, 3) And Math.Round(HelpLines(i).p2.y, 3) = Math.Round(PointsOfPolyline.Last.y, 3) Then
                                PointsOfPolyline.Add(HelpLines(i).p1)
                                HelpLinesOfPolyline.Add(HelpLines(i))
                                FinishGroup = False
                            End If
                        End If
                    End If
                Next
                ' Used lines are removed after the pass; Remove deletes the first element equal
                ' field by field, so a used line cannot seed or join a later polyline.
                For i = 0 To HelpLinesOfPolyline.Count - 1
                    HelpLines.Remove(HelpLinesOfPolyline(i))
                Next
            Loop
            'Call Eksomalinsi grammis kampulwn
            Call EksomalinsiGrammis(PointsOfPolyline, 2)

            'kathorise ta orismata enos contour
            Dim Contour As New ContourLine
            ' The first point survives smoothing unchanged, while inserted points carry z = 0, so
            ' the elevation is read from index 0.
            Contour.ContourVertices = PointsOfPolyline
            Contour.Elevation = PointsOfPolyline(0).z

            'Add contour to collection (list) of Contours
            CLines.Add(Contour)

        End While
        Return CLines

    End Function

    ''' <summary>
    ''' True when the list already holds a help line with these two ends, in either order, at this elevation.
    ''' </summary>
    Private Function HasHelpLine(ByVal HelpLines As List(Of HelpLine), ByVal Helpline As HelpLine) As Boolean
        ' Equals on the point structures compares fields exactly, unlike the rounded matching used
        ' when chaining.
        Return HelpLines.Exists(Function(h) h.elevation = Helpline.elevation AndAlso ((h.p1.Equals(Helpline.p1) AndAlso h.p2.Equals(Helpline.p2)) OrElse (h.p1.Equals(Helpline.p2) AndAlso h.p2.Equals(Helpline.p1))))
    End Function

    ''' <summary>
    ''' Runs Epanalipsi passes of corner cutting: each segment is replaced by its points at one
    ''' quarter and three quarters of its length. The first and last points are kept, so n points
    ''' become 2n per pass, e.g. 3 become 6 and then 12.
    ''' </summary>
    Private Sub EksomalinsiGrammis(ByRef PointsOfPolyline As List(Of ContourPoint), ByVal Epanalipsi As Integer)
        For ex = 1 To Epanalipsi
            Dim pointsSmoothedPolyline As New List(Of ContourPoint)

            ' The original end points are kept so the polyline still starts and ends where it did;
            ' for a closed contour the shared point stays a corner.
            pointsSmoothedPolyline.Add(PointsOfPolyline(0))
            For i = 0 To PointsOfPolyline.Count - 2
                Dim point1_4 As New ContourPoint
                Dim point3_4 As New ContourPoint
                ' Example: the segment (0,0) to (4,0) gives distance 4 and a bearing of pi/2,
                ' which yields new points (1,0) and (3,0).
                Dim Apostasi As Double = distance_2_points(PointsOfPolyline(i).x, PointsOfPolyline(i).y, PointsOfPolyline(i + 1).x, PointsOfPolyline(i + 1).y)
                Dim Apostasi1_4 As Double = Apostasi / 4
                Dim Apostasi3_4 As Double = 3 * Apostasi / 4
                Dim gwniaDiefthinhs As Double = gonia_dieuthinsis2(PointsOfPolyline(i).x, PointsOfPolyline(i).y, PointsOfPolyline(i + 1).x, PointsOfPolyline(i + 1).y)
                point1_4 = CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis(PointsOfPolyline(i).x, PointsOfPolyline(i).y, Apostasi1_4, gwniaDiefthinhs)
                point3_4 = CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis(PointsOfPolyline(i).x, PointsOfPolyline(i).y, Apostasi3_4, gwniaDiefthinhs)
                pointsSmoothedPolyline.Add(point1_4)
                pointsSmoothedPolyline.Add(point3_4)
            Next
            pointsSmoothedPolyline.Add(PointsOfPolyline.Last)
            ' Clearing and refilling the same list object replaces the points in place for the
            ' next pass and for the caller.
            PointsOfPolyline.Clear()
            For i = 0 To pointsSmoothedPolyline.Count - 1
                PointsOfPolyline.Add(pointsSmoothedPolyline(i))

            Next
        Next

    End Sub

    ''' <summary>
    ''' Finds where the given elevation crosses a side by linear interpolation on its horizontal
    ''' length. Example: low end (0,0,10), high end (8,0,20), elevation 15 gives distance 4 toward
    ''' the high end, i.e. (4,0). Callers reach it only when the side's heights lie strictly on
    ''' either side of the elevation, so deltaz is never zero.
    ''' </summary>
    Private Sub CalculateContourPointCoordsFromTriangleSideAndElevation(ByRef Cpoint As ContourPoint, ByVal TrSide As TriangleSide, ByVal elevation As Double)
        Dim distanceofcontour, distanceoftriangleside, deltaz, goniadieuthinsis As Double
        Dim lowerVertex As New ContourPoint
        Dim upperVertex As New ContourPoint
        If TrSide.Start_.z > TrSide.End_.z Then
            lowerVertex = TrSide.End_
            upperVertex = TrSide.Start_
        Else
            lowerVertex = TrSide.Start_
            upperVertex = TrSide.End_
        End If

        deltaz = upperVertex.z - lowerVertex.z
        distanceoftriangleside = distance_2_points(upperVertex.x, upperVertex.y, lowerVertex.x, lowerVertex.y)
        Dim deltaZContour As Double = elevation - lowerVertex.z

        ' The horizontal distance from the lower end is in the same ratio as the height gain:
        ' (elevation − low z) / (high z − low z) of the side's length.
        distanceofcontour = deltaZContour * distanceoftriangleside / deltaz

        goniadieuthinsis = gonia_dieuthinsis2(lowerVertex.x, lowerVertex.y, upperVertex.x, upperVertex.y)
        ' Only x and y are filled in; Cpoint.z stays 0 and callers set it themselves.
        Cpoint = CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis(lowerVertex.x, lowerVertex.y, distanceofcontour, goniadieuthinsis)

    End Sub

    ''' <summary>
    ''' Converts the counterclockwise angle from +x returned by Atan2 into a bearing measured
    ''' clockwise from +y, in (0, 2pi].
    ''' </summary>
    Private Function gonia_dieuthinsis2(ByVal Xstr As Double, ByVal Ystr As Double, ByVal Xend As Double, ByVal Yend As Double) As Double
        Dim DX As Double = Xend - Xstr
        Dim DY As Double = Yend - Ystr
        Dim gonia_dieuthinsis As Double

        gonia_dieuthinsis = Math.Atan2(DY, DX)

        If gonia_dieuthinsis < 0 Then gonia_dieuthinsis += 2 * Math.PI
        ' Example: due east gives Atan2 = 0, so 5pi/2, reduced to pi/2; due north gives pi/2, so
        ' exactly 2pi, which is not reduced and acts as 0 for sine and cosine.
        gonia_dieuthinsis = 5 * Math.PI / 2 - gonia_dieuthinsis
        If gonia_dieuthinsis > 2 * Math.PI Then gonia_dieuthinsis -= 2 * Math.PI
        Return gonia_dieuthinsis

    End Function

    ''' <summary>
    ''' Because the bearing is measured clockwise from +y, sine drives x and cosine drives y; z of
    ''' the result is left at 0.
    ''' </summary>
    Private Function CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis(ByVal x As Double, ByVal y As Double, ByVal Distance As Double, goniaDieuthinsis As Double) As ContourPoint
        Dim Coord As New ContourPoint

        Coord.x = x + Distance * Math.Sin(goniaDieuthinsis)
        Coord.y = y + Distance * Math.Cos(goniaDieuthinsis)

        Return Coord


    End Function

    ''' <summary>
    ''' Both extremes are seeded from the first triangle's vertex1, so an empty list throws on that
    ''' index; otherwise all three vertices of every triangle are compared.
    ''' </summary>
    Private Sub Find_Hmax_Hmin_FromListOfTriangles(ByVal ListOfContourTriangles As List(Of ContourTriangle), ByRef Hmax As Double, ByRef Hmin As Double)
        Dim Hma As Double = ListOfContourTriangles(0).vertex1.z
        Dim Hmi As Double = ListOfContourTriangles(0).vertex1.z

        For i = 0 To ListOfContourTriangles.Count - 1
            If ListOfContourTriangles(i).vertex1.z > Hma Then
                Hma = ListOfContourTriangles(i).vertex1.z
            End If
            If ListOfContourTriangles(i).vertex2.z > Hma Then
                Hma = ListOfContourTriangles(i).vertex2.z
            End If
            If ListOfContourTriangles(i).vertex3.z > Hma Then
                Hma = ListOfContourTriangles(i).vertex3.z
            End If

            If ListOfContourTriangles(i).vertex1.z < Hmi Then
                Hmi = ListOfContourTriangles(i).vertex1.z
            End If
            If ListOfContourTriangles(i).vertex2.z < Hmi Then
                Hmi = ListOfContourTriangles(i).vertex2.z
            End If
            If ListOfContourTriangles(i).vertex3.z < Hmi Then
                Hmi = ListOfContourTriangles(i).vertex3.z
            End If

        Next

        Hmax = Hma
        Hmin = Hmi

    End Sub

End Class
