' Supplies the plan geometry used by the triangulation. A wrapper triangulates points through the
' Triangulator library and maps its index-based triangles back to the caller's points. A family of
' tests classifies points and segments against lines, triangles and polygons. The crossing tests
' share one parametric form: d is the cross product of the two direction vectors, and ua and ub
' place the hit along the first and second segment, with hits rounded to three decimals before
' they are compared with segment ends. Every member is Shared and there are no fields, though the
' area routines append to the caller's vertex list to close the ring.
Imports scEntities.scEvent
Imports scEntities.scFeature
Imports scEntities.scBrkLimits
Imports scEntities
Imports Triangulator.Geometry
Imports Triangulator


Public Class scMath

    ''' <summary>
    ''' Only x and y are handed to the library. The triangles it returns are rebuilt from the
    ''' original points, so each vertex keeps its z.
    ''' </summary>
    Public Shared Function triangulate_With_Triangulator(ByVal PointsForTriangulation As List(Of scPoint)) As List(Of scTriangle)


        Dim tempTriangleList As New List(Of scTriangle)
        Dim tempPointsList As New List(Of Triangulator.Geometry.Point)
        Dim ouTriangleList = New List(Of Triangulator.Geometry.Triangle)

        ' Points are added in input order, because the triangle indices used below address
        ' PointsForTriangulation by the same positions.
        For Each pt As scPoint In PointsForTriangulation
            Dim pt1 As New Triangulator.Geometry.Point(pt.x, pt.y)
            tempPointsList.Add(pt1)
        Next

        ouTriangleList = Delauney.Triangulate(tempPointsList)



        For Each trig1 As Triangulator.Geometry.Triangle In ouTriangleList
            Dim newtrig1 As New scTriangle
            ' trig1.p1, p2 and p3 are read as positions in PointsForTriangulation, and the
            ' coordinates are copied field by field into the new triangle's vertices.
            newtrig1.vertex1.x = PointsForTriangulation(trig1.p1).x
            newtrig1.vertex1.y = PointsForTriangulation(trig1.p1).y
            newtrig1.vertex1.z = PointsForTriangulation(trig1.p1).z
            newtrig1.vertex2.x = PointsForTriangulation(trig1.p2).x
            newtrig1.vertex2.y = PointsForTriangulation(trig1.p2).y
            newtrig1.vertex2.z = PointsForTriangulation(trig1.p2).z
            newtrig1.vertex3.x = PointsForTriangulation(trig1.p3).x
            newtrig1.vertex3.y = PointsForTriangulation(trig1.p3).y
            newtrig1.vertex3.z = PointsForTriangulation(trig1.p3).z
            tempTriangleList.Add(newtrig1)
        Next

        Return tempTriangleList

    End Function

    ''' <summary>
    ''' Returns True at the first triangle edge the segment crosses at a point which, rounded to
    ''' three decimals, is neither segment end. Parallel or collinear edges, and touches at the
    ''' segment's own ends, count as no crossing. Segment ends are rounded to three decimals before
    ''' the arithmetic; triangle vertices are used as given.
    ''' </summary>
    Public Shared Function Test_Intersection_Triangle_Line(ByVal line As scLine, _
                                                           ByVal triangle As scTriangle) As Boolean

        Dim i As Integer
        Dim ipointTrian As New List(Of scPoint)

        'προσθέτω όλες τις κορυφές του τριγώνου στην λίστα
        ipointTrian.Add(triangle.vertex1)
        ipointTrian.Add(triangle.vertex2)
        ipointTrian.Add(triangle.vertex3)
        ' Repeating vertex1 lets edge i run from item i to item i+1, so i = 2 gives the closing
        ' edge from vertex3 to vertex1.
        ipointTrian.Add(triangle.vertex1)

        Dim ipi_X, ipi_Y, ix1, iy1, ix2, iy2, ix3, iy3, ix4, iy4, d, numeratorB, numeratorA As Double

        ix1 = Math.Round(line.p1.x, 3)
        iy1 = Math.Round(line.p1.y, 3)
        ix2 = Math.Round(line.p2.x, 3)
        iy2 = Math.Round(line.p2.y, 3)

        For i = 0 To 2

            ix3 = ipointTrian(i).x
            iy3 = ipointTrian(i).y
            ix4 = ipointTrian(i + 1).x
            iy4 = ipointTrian(i + 1).y
            ' continue if parallel

            d = (iy4 - iy3) * (ix2 - ix1) - (ix4 - ix3) * (iy2 - iy1)
            ' d is zero when the edge is parallel to the segment or lies along it. That edge is
            ' skipped, so a segment lying on an edge does not count through that edge.
            If d = 0 Then
                Continue For
            End If

            numeratorA = (ix4 - ix3) * (iy1 - iy3) - (iy4 - iy3) * (ix1 - ix3)
            numeratorB = (ix2 - ix1) * (iy1 - iy3) - (iy2 - iy1) * (ix1 - ix3)

            ' no intersection 
            If d = 0 And numeratorA = 0 And numeratorB = 0 Then
                Continue For
            End If

            ' μετράει το αν είναι η τομή μέσα στον ορισμό των δύο ευθειών
            Dim ua, ub As Double

            ' ua runs from 0 at line.p1 to 1 at line.p2, and ub does the same along the edge.
            ' Example: segment (0,0)-(2,0) and edge (1,-1)-(1,1) give d 4, numeratorA 2 and numeratorB
            ' 2, so ua = ub = 0.5 and the hit is at (1,0).
            ua = numeratorA / d
            ub = numeratorB / d

            ' Both parameters within [0,1] put the hit inside both the segment and the edge, ends
            ' included.
            If ua >= 0 AndAlso _
                ua <= 1 AndAlso _
                ub >= 0 AndAlso _
                ub <= 1.0 Then

                ipi_X = Math.Round((ix1 + ua * (ix2 - ix1)), 3)
                ipi_Y = Math.Round((iy1 + ua * (iy2 - iy1)), 3)

                ' And binds tighter than Or in VB, so this reads as the hit equalling end 1 or
                ' equalling end 2. A breakline that merely ends on a triangle does not mark it
                ' through that touch, and the next edge is tried.
                If ipi_X = ix1 And ipi_Y = iy1 Or _
                    ipi_X = ix2 And ipi_Y = iy2 Then
                    Continue For
                Else
                    Return True
                End If
            End If

        Next

        Return False

    End Function
    ''' <summary>
    ''' Runs the same test as the scLine overload, with the segment given by two points. The
    ''' triangulation calls it with a triangle's centroid and the breakline midpoint.
    ''' </summary>
    Public Shared Function Test_Intersection_Triangle_Line(ByVal p1 As scPoint, ByVal p2 As scPoint, _
                                                           ByVal triangle As scTriangle) As Boolean

        Dim i As Integer
        Dim ipointTrian As New List(Of scPoint)

        'προσθέτω όλες τις κορυφές του τριγώνου στην λίστα
        ipointTrian.Add(triangle.vertex1)
        ipointTrian.Add(triangle.vertex2)
        ipointTrian.Add(triangle.vertex3)
        ipointTrian.Add(triangle.vertex1)

        Dim ipi_X, ipi_Y, ix1, iy1, ix2, iy2, ix3, iy3, ix4, iy4, d, numeratorB, numeratorA As Double

        ix1 = Math.Round(p1.x, 3)
        iy1 = Math.Round(p1.y, 3)
        ix2 = Math.Round(p2.x, 3)
        iy2 = Math.Round(p2.y, 3)

        For i = 0 To 2

            ix3 = ipointTrian(i).x
            iy3 = ipointTrian(i).y
            ix4 = ipointTrian(i + 1).x
            iy4 = ipointTrian(i + 1).y
            ' continue if parallel

            d = (iy4 - iy3) * (ix2 - ix1) - (ix4 - ix3) * (iy2 - iy1)
            If d = 0 Then
                Continue For
            End If

            numeratorA = (ix4 - ix3) * (iy1 - iy3) - (iy4 - iy3) * (ix1 - ix3)
            numeratorB = (ix2 - ix1) * (iy1 - iy3) - (iy2 - iy1) * (ix1 - ix3)

            ' no intersection 
            If d = 0 And numeratorA = 0 And numeratorB = 0 Then
                Continue For
            End If

            ' μετράει το αν είναι η τομή μέσα στον ορισμό των δύο ευθειών
            Dim ua, ub As Double

            ua = numeratorA / d
            ub = numeratorB / d

            If ua >= 0 AndAlso _
                ua <= 1 AndAlso _
                ub >= 0 AndAlso _
                ub <= 1.0 Then

                ipi_X = Math.Round((ix1 + ua * (ix2 - ix1)), 3)
                ipi_Y = Math.Round((iy1 + ua * (iy2 - iy1)), 3)

                If ipi_X = ix1 And ipi_Y = iy1 Or _
                    ipi_X = ix2 And ipi_Y = iy2 Then
                    Continue For
                Else
                    Return True
                End If
            End If

        Next

        Return False

    End Function
    Public Shared Function check_which_side_of_a_line_point_is(ByVal line As scLine,
                                                          ByVal check_point As scPoint) As Boolean

        '> 0 means the test_point is to the left of the line defined by p1-to-p2
        '< 0 means the test_point is to the right of the line defined by p1-to-p2
        '= means the test_point is exactly on the line defined by p1-to-p2
        'Return whether the test point is to the left of the line defined by P1-to-P2
        Dim test As Double
        ' test is the cross product of p1-to-p2 with p1-to-point. Example: line (0,0)-(2,0) and
        ' point (1,3) give 2*3 - 0*1 = 6, so True. Point (1,-3) gives -6 and a point on the line
        ' gives 0, both False.
        test = (line.p2.x - line.p1.x) * (check_point.y - line.p1.y) - (line.p2.y - line.p1.y) * (check_point.x - line.p1.x)

        If test > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Removes from PointsList every point the ray test places outside AreaVertices. Points are
    ''' gathered first and removed after, because removing while the For Each enumerates PointsList
    ''' would throw. The ring is closed in the caller's AreaVertices list when its last vertex
    ''' differs from its first, and an empty vertex list throws on index 0.
    ''' </summary>
    Public Shared Sub Delete_Points_OutSide_Of_An_Area(ByRef PointsList As List(Of scPoint),
                                                       ByVal AreaVertices As List(Of scPoint))

        Dim perioxi_deleted_points As New List(Of scPoint)

        If AreaVertices(0).x <> AreaVertices(AreaVertices.Count - 1).x Or _
            AreaVertices(0).y <> AreaVertices(AreaVertices.Count - 1).y Then
            AreaVertices.Add(AreaVertices(0))
        End If


        For Each point1 As scPoint In PointsList
            If is_a_point_inside_a_polygon(point1, AreaVertices) = False Then
                perioxi_deleted_points.Add(point1)
            End If
        Next

        For Each point1 As scPoint In perioxi_deleted_points
            PointsList.Remove(point1)
        Next

    End Sub
    ''' <summary>
    ''' Closes the ring the same way as Delete_Points_OutSide_Of_An_Area, but leaves PointsList
    ''' untouched and returns the inside points in a new list, in input order.
    ''' </summary>
    Public Shared Function Find_Points_Inside_Area(ByVal PointsList As List(Of scPoint),
                                                       ByVal AreaVertices As List(Of scPoint)) As List(Of scPoint)

        Dim Points_inside_area As New List(Of scPoint)

        If AreaVertices(0).x <> AreaVertices(AreaVertices.Count - 1).x Or _
            AreaVertices(0).y <> AreaVertices(AreaVertices.Count - 1).y Then
            AreaVertices.Add(AreaVertices(0))
        End If


        For Each point1 As scPoint In PointsList
            If is_a_point_inside_a_polygon(point1, AreaVertices) Then
                Points_inside_area.Add(point1)
            End If
        Next

        Return Points_inside_area

    End Function

    ''' <summary>
    ''' Casts a horizontal segment from the point to a very distant x and counts the polygon edges
    ''' it crosses; an odd count means inside. Edges run from vertex ii to ii+1 without wrapping, so
    ''' AreaVertices must already repeat its first vertex at the end. The two area routines above
    ''' ensure this; Count_Points_Inside_polygon does not.
    ''' </summary>
    Public Shared Function is_a_point_inside_a_polygon(ByVal checkpoint As scPoint,
                                                       ByVal AreaVertices As List(Of scPoint)) As Boolean

        Dim ii As Integer
        Dim d, numeratorB, numeratorA, xe, ye As Double
        Dim numOfIntersections As Integer


        Dim ix1, iy1, ix2, iy2, ix3, iy3 As Double

        ix1 = checkpoint.x
        iy1 = checkpoint.y
        ix2 = 1000000000000000000
        iy2 = checkpoint.y

        For ii = 0 To AreaVertices.Count - 2

            ix3 = AreaVertices(ii).x
            iy3 = AreaVertices(ii).y
            xe = AreaVertices(ii + 1).x
            ye = AreaVertices(ii + 1).y

            ' continue if parallel
            d = (ye - iy3) * (ix2 - ix1) - (xe - ix3) * (iy2 - iy1)
            ' Horizontal edges are parallel to the ray and give d = 0, so they are never counted.
            If d = 0 Then
                Continue For
            End If

            numeratorA = (xe - ix3) * (iy1 - iy3) - (ye - iy3) * (ix1 - ix3)
            numeratorB = (ix2 - ix1) * (iy1 - iy3) - (iy2 - iy1) * (ix1 - ix3)

            ' no intersection 
            If d = 0 And numeratorA = 0 And numeratorB = 0 Then
                Continue For
            End If

            ' μετράει το αν είναι η τομή μέσα στον ορισμό των δύο ευθειών
            Dim ua, ub As Double

            ua = numeratorA / d
            ub = numeratorB / d

            ' The last condition needs one edge end strictly above the ray's y and the other not,
            ' so where the ray passes through a vertex shared by two edges only one of them
            ' counts. Example: ring (0,0),(2,0),(2,2),(0,2),(0,0) and point (1,1). Only edge
            ' (2,0)-(2,2) is crossed, since ua is negative for the left edge, so the count is 1
            ' and the result is True.
            If ua >= 0 AndAlso _
                ua <= 1 AndAlso _
                ub >= 0 AndAlso _
                ub <= 1.0 AndAlso _
                (iy3 > iy1) <> (ye > iy1) Then
                numOfIntersections = numOfIntersections + 1
            End If

        Next

        ' An even count, zero included, means outside.
        If numOfIntersections Mod 2 = 0 Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Counts the points the ray test places inside. AreaVertices is used as given, so a ring that
    ''' does not repeat its first vertex loses its closing edge.
    ''' </summary>
    Public Shared Function Count_Points_Inside_polygon(ByVal PointsList As List(Of scPoint),
                                                       ByVal AreaVertices As List(Of scPoint)) As Integer


        Dim numOfPoints As Integer
        For Each point1 As scPoint In PointsList
            If is_a_point_inside_a_polygon(point1, AreaVertices) Then
                numOfPoints = numOfPoints + 1
            End If
        Next

        Return numOfPoints

    End Function
    Public Shared Function Count_Points_between_Z_Values(ByVal PointsList As List(Of scPoint),
                                                         ByVal Z1_value As Double,
                                                         ByVal Z2_value As Double) As Integer

        Dim Zmin, Zmax As Double
        ' The bounds may come in either order and are inclusive. Each z is rounded to three
        ' decimals first: with bounds 10 and 9, a z of 10.0004 rounds to 10 and is counted.
        If Z1_value > Z2_value Then
            Zmin = Z2_value
            Zmax = Z1_value
        Else
            Zmin = Z1_value
            Zmax = Z2_value

        End If

        Dim numOfPoints As Integer
        For Each point1 As scPoint In PointsList
            If Math.Round(point1.z, 3) >= Zmin And _
                Math.Round(point1.z, 3) <= Zmax Then
                numOfPoints = numOfPoints + 1
            End If
        Next

        Return numOfPoints

    End Function
    ''' <summary>
    ''' Keeps points whose z lies in the inclusive range and removes the rest, gathering them first
    ''' for the same enumeration reason as above. Here z is compared unrounded, so 10.0004 against
    ''' bounds 9 and 10 is removed.
    ''' </summary>
    Public Shared Sub Delete_Points_Outside_Zmin_Zmax(ByRef PointsList As List(Of scPoint),
                                                      ByVal Z1_value As Double,
                                                      ByVal Z2_value As Double)

        Dim toDeletePointsList As New List(Of scPoint)

        Dim Zmin, Zmax As Double
        If Z1_value > Z2_value Then
            Zmin = Z2_value
            Zmax = Z1_value
        Else
            Zmin = Z1_value
            Zmax = Z2_value

        End If

        For Each point1 As scPoint In PointsList
            If point1.z > Zmax Or _
                point1.z < Zmin Then
                toDeletePointsList.Add(point1)
            End If
        Next

        For Each point1 As scPoint In toDeletePointsList
            PointsList.Remove(point1)
        Next


    End Sub

    ''' <summary>
    ''' Returns True at the first point equal to checkpoint after rounding each coordinate to round
    ''' decimals, comparing z as well only when checkZvalue is True. Example: with round 1, (2.04,
    ''' 5.0) matches (1.96, 4.98) because both round to (2.0, 5.0). An empty list gives False.
    ''' </summary>
    Public Shared Function Check_If_Point_Is_Inside_Pointslist(ByVal PointsList As List(Of scPoint),
                                               ByVal checkpoint As scPoint,
                                               ByVal round As Integer,
                                               ByVal checkZvalue As Boolean) As Boolean

        If checkZvalue = False Then


            For Each point1 As scPoint In PointsList
                If Math.Round(checkpoint.x, round) = Math.Round(point1.x, round) And _
                    Math.Round(checkpoint.y, round) = Math.Round(point1.y, round) Then
                    Return True
                End If
            Next

        ElseIf checkZvalue = True Then

            For Each point1 As scPoint In PointsList
                If Math.Round(checkpoint.x, round) = Math.Round(point1.x, round) And _
                    Math.Round(checkpoint.y, round) = Math.Round(point1.y, round) And _
                    Math.Round(checkpoint.z, round) = Math.Round(point1.z, round) Then
                    Return True
                End If
            Next
        End If

        Return False

    End Function
    Public Shared Function Check_Line_Start_End_With_PointsList(ByVal line As scLine,
                                                                ByVal Pointslist As List(Of scPoint),
                                                               ByVal round As Integer,
                                               ByVal checkZvalue As Boolean) As Boolean

        Dim p1_inPointsList, p2_inPointsList As Boolean
        p1_inPointsList = Check_If_Point_Is_Inside_Pointslist(Pointslist, line.p1, round, checkZvalue)
        p2_inPointsList = Check_If_Point_Is_Inside_Pointslist(Pointslist, line.p2, round, checkZvalue)
        ' True only when both line ends are found in Pointslist under the same rounding and z
        ' rule.
        If p1_inPointsList And p2_inPointsList Then
            Return True
        End If
        Return False


    End Function
    ''' <summary>
    ''' Reports a proper crossing of two segments. Parallel or collinear pairs give False, and so
    ''' does a hit that, rounded to three decimals, equals an end of line1. A hit on an end of line2
    ''' alone still gives True.
    ''' </summary>
    Public Shared Function Check_2_Lines_Intersection(ByVal line1 As scLine, _
                                                      ByVal line2 As scLine) As Boolean

        Dim ipi_X, ipi_Y, ix1, iy1, ix2, iy2, ix3, iy3, ix4, iy4, d, numeratorB, numeratorA As Double

        ix1 = line1.p1.x
        iy1 = line1.p1.y
        ix2 = line1.p2.x
        iy2 = line1.p2.y
        ix3 = line2.p1.x
        iy3 = line2.p1.y
        ix4 = line2.p2.x
        iy4 = line2.p2.y


        d = (iy4 - iy3) * (ix2 - ix1) - (ix4 - ix3) * (iy2 - iy1)
        If d = 0 Then
            Return False
        End If

        Dim ua, ub As Double

        numeratorA = (ix4 - ix3) * (iy1 - iy3) - (iy4 - iy3) * (ix1 - ix3)
        numeratorB = (ix2 - ix1) * (iy1 - iy3) - (iy2 - iy1) * (ix1 - ix3)

        ' no intersection 
        If d = 0 And numeratorA = 0 And numeratorB = 0 Then
            Return False
        End If

        ' μετράει το αν είναι η τομή μέσα στον ορισμό των δύο ευθειών
        ua = numeratorA / d
        ub = numeratorB / d

        If ua >= 0 AndAlso _
            ua <= 1 AndAlso _
            ub >= 0 AndAlso _
            ub <= 1.0 Then

            ipi_X = Math.Round((ix1 + ua * (ix2 - ix1)), 3)
            ipi_Y = Math.Round((iy1 + ua * (iy2 - iy1)), 3)

            If ipi_X = Math.Round(ix1, 3) And ipi_Y = Math.Round(iy1, 3) Or _
                ipi_X = Math.Round(ix2, 3) And ipi_Y = Math.Round(iy2, 3) Then
                Return False
            Else
                Return True

            End If
        End If

        Return False

    End Function
    ''' <summary>
    ''' Runs the same test with line1 as p1-p2 and line2 as p3-p4. The triangulation passes a
    ''' triangle edge first, so a ring edge passing through a triangle vertex does not mark that
    ''' edge.
    ''' </summary>
    Public Shared Function Check_2_Lines_Intersection(ByVal p1 As scPoint,
                                                      ByVal p2 As scPoint,
                                                      ByVal p3 As scPoint,
                                                      ByVal p4 As scPoint) As Boolean

        Dim ipi_X, ipi_Y, ix1, iy1, ix2, iy2, ix3, iy3, ix4, iy4, d, numeratorB, numeratorA As Double

        ix1 = p1.x
        iy1 = p1.y
        ix2 = p2.x
        iy2 = p2.y
        ix3 = p3.x
        iy3 = p3.y
        ix4 = p4.x
        iy4 = p4.y


        d = (iy4 - iy3) * (ix2 - ix1) - (ix4 - ix3) * (iy2 - iy1)
        If d = 0 Then
            Return False
        End If

        Dim ua, ub As Double

        numeratorA = (ix4 - ix3) * (iy1 - iy3) - (iy4 - iy3) * (ix1 - ix3)
        numeratorB = (ix2 - ix1) * (iy1 - iy3) - (iy2 - iy1) * (ix1 - ix3)

        ' no intersection 
        If d = 0 And numeratorA = 0 And numeratorB = 0 Then
            Return False
        End If

        ' μετράει το αν είναι η τομή μέσα στον ορισμό των δύο ευθειών
        ua = numeratorA / d
        ub = numeratorB / d

        If ua >= 0 AndAlso _
            ua <= 1 AndAlso _
            ub >= 0 AndAlso _
            ub <= 1.0 Then

            ipi_X = Math.Round((ix1 + ua * (ix2 - ix1)), 3)
            ipi_Y = Math.Round((iy1 + ua * (iy2 - iy1)), 3)

            If ipi_X = Math.Round(ix1, 3) And ipi_Y = Math.Round(iy1, 3) Or _
                ipi_X = Math.Round(ix2, 3) And ipi_Y = Math.Round(iy2, 3) Then
                Return False
            Else
                Return True

            End If
        End If

        Return False

    End Function
    ''' <summary>
    ''' Finds the plan point on edge p1-p2 where the linearly interpolated height equals elevation.
    ''' Example: (0,0,10) and (3,4,20) at elevation 15 give length 5, distanceofcontour = 5*5/10 = 2.5
    ''' and bearing 0.6435 rad, so the point is (1.5, 2.0).
    ''' </summary>
    Public Shared Function CalculatePoint2dCoordsFromTriangleSideAndElevation(ByVal p1 As scPoint,
                                                                              ByVal p2 As scPoint,
                                                                              ByVal elevation As Double) As scPoint2d

        Dim deltaZ, deltaL, deltaX, distanceofcontour, gonia As Double

        Dim pointStart As New scPoint
        Dim pointend As New scPoint

        ' Ordering the ends puts the start at the lower z, so distanceofcontour is measured from the low
        ' end and is positive for elevations above it.
        If p1.z > p2.z Then
            pointStart.x = p2.x
            pointStart.y = p2.y
            pointStart.z = p2.z
            pointend.x = p1.x
            pointend.y = p1.y
            pointend.z = p1.z
        Else
            pointStart.x = p1.x
            pointStart.y = p1.y
            pointStart.z = p1.z
            pointend.x = p2.x
            pointend.y = p2.y
            pointend.z = p2.z
        End If

        ' deltaZ is zero for a level edge, and the Double division below then gives an infinite or
        ' NaN distance.
        deltaZ = (pointend.z - pointStart.z)

        deltaL = distance_2_points_(pointend.x, pointend.y, pointStart.x, pointStart.y)

        ' An elevation outside the edge's z range gives a distance below 0 or above deltaL, which
        ' places the point on the edge's line beyond its ends.
        deltaX = elevation - pointStart.z

        distanceofcontour = deltaX * deltaL / deltaZ
        gonia = gonia_dieuthinsis2_(pointStart.x, pointStart.y, pointend.x, pointend.y)


        Return CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis_(pointStart.x, pointStart.y, distanceofcontour, gonia)

    End Function
    Public Shared Function distance_2_points_(ByVal x1 As Double, ByVal y1 As Double, _
                                         ByVal x2 As Double, ByVal y2 As Double) As Double

        ' The plan distance is rounded to five decimals, and the contour interpolation uses this
        ' rounded length.
        Return Math.Round(Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2), 5)

    End Function
    ''' <summary>
    ''' Returns the bearing of start-to-end, measured clockwise from +y in radians, within (0, 2π].
    ''' Example: due +x gives Atan2 0, then 2.5π, reduced to 0.5π. Due +y gives 2π, which is not
    ''' reduced.
    ''' </summary>
    Public Shared Function gonia_dieuthinsis2_(ByVal Xstr As Double, ByVal Ystr As Double, ByVal Xend As Double, ByVal Yend As Double) As Double

        Dim a As Double
        Dim b As Double
        Dim gonia As Double

        a = Xend - Xstr
        b = Yend - Ystr

        gonia = Math.Atan2(b, a)

        'Must make sure we get a positive angle between 0 and 360 metrimenh prwtas Y
        'Recall that the Atan2 function returns an angle between +180 - -180
        If gonia < 0 Then
            gonia = gonia + 2 * Math.PI
        End If
        gonia = 2.5 * Math.PI - gonia 'διαφορά μετρημένη πρώτα από τον x και μετά απο τον Y
        If gonia > 2 * Math.PI Then
            gonia = gonia - 2 * Math.PI
        End If

        Return gonia

    End Function
    Public Shared Function CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis_(ByVal x As Double, ByVal y As Double, _
                                                                         ByVal Distance As Double, _
                                                                         ByVal goniaDieuthinsis As Double) As scPoint2d

        Dim xreturn As New scPoint2d
        ' Sine drives x and cosine drives y because the bearing is measured clockwise from +y:
        ' bearing 0.5π moves the point Distance along +x.
        xreturn.x = x + Distance * Math.Sin(goniaDieuthinsis)
        xreturn.y = y + Distance * Math.Cos(goniaDieuthinsis)

        Return xreturn

    End Function

    ''' <summary>
    ''' Returns new lines with the same plan ends. Each end takes the z of a CheckPoints point with
    ''' the same x and y to three decimals. When several points match the last one wins, and an end
    ''' with no match keeps its own z. The input lines are only read.
    ''' </summary>
    Public Shared Function replaceBrakeLineZvaluesWithRealValues(ByVal brakeLines As List(Of scLine),
                                                                 ByVal CheckPoints As List(Of scPoint)) As List(Of scLine)


        ' για κάθε σημείο brakeline ελέγχει αν είναι deletepoint αν ναι ψάχνει το αντίστοιχο point για να πάρει την
        ' πραγματική τιμή του z

        Dim templist As New List(Of scLine)

        For Each abrkline As scLine In brakeLines
            Dim tempBreakLine As New scLine
            tempBreakLine.p1.z = abrkline.p1.z
            tempBreakLine.p2.z = abrkline.p2.z
            tempBreakLine.p1.x = abrkline.p1.x
            tempBreakLine.p1.y = abrkline.p1.y
            tempBreakLine.p2.x = abrkline.p2.x
            tempBreakLine.p2.y = abrkline.p2.y

            For Each pts As scPoint In CheckPoints
                If Math.Round(abrkline.p1.x, 3) = Math.Round(pts.x, 3) And _
                    Math.Round(abrkline.p1.y, 3) = Math.Round(pts.y, 3) Then
                    tempBreakLine.p1.z = pts.z
                End If
                If Math.Round(abrkline.p2.x, 3) = Math.Round(pts.x, 3) And _
                    Math.Round(abrkline.p2.y, 3) = Math.Round(pts.y, 3) Then
                    tempBreakLine.p2.z = pts.z
                End If
            Next

            templist.Add(tempBreakLine)
        Next

        replaceBrakeLineZvaluesWithRealValues = templist

    End Function


    ''' <summary>
    ''' Returns the centroid in x and y as the mean of the three vertices, leaving z unset. Example:
    ''' (0,0), (3,0) and (0,3) give (1,1).
    ''' </summary>
    Public Shared Function synt_kentrou_varous_trigonou(ByVal input_trigono As scEntities.scTriangle) As scEntities.scPoint

        Dim p1, p2, p3, kentro As New scPoint

        p1 = input_trigono.vertex1
        p2 = input_trigono.vertex2
        p3 = input_trigono.vertex3

        kentro.x = (p1.x + p2.x + p3.x) / 3
        kentro.y = (p1.y + p2.y + p3.y) / 3

        Return kentro

    End Function

End Class
