Imports lorlefen
Imports lorlefen.GlobalState

Namespace Global.Delaunay
Module DelaunayHelper

    ''' <summary>
    ''' This is a module-level field, so one list is shared by every caller. None of the helpers
    ''' here read or change it.
    ''' </summary>
    Public TriangleList As ArrayList = New ArrayList ' triangles of the mesh

#Region "Triangulation helpers"

    ''' <summary>
    ''' Distance between two points, rounded to five decimals
    ''' </summary>
    ''' <param name="x1">X of the first point</param>
    ''' <param name="y1">Y of the first point</param>
    ''' <param name="x2">X of the second point</param>
    ''' <param name="y2">Y of the second point</param>
    Function Distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim aResult As Double

        aResult = Math.Round(Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2), 5) ' plane distance

        Return aResult
    End Function

    ''' <summary>
    ''' Builds the triangle of three points together with its circumscribed circle
    ''' </summary>
    ''' <param name="p1">first point</param>
    ''' <param name="p2">second point</param>
    ''' <param name="p3">third point</param>
    Function CircumCircle(ByVal p1 As GlobalModule.Point3D, ByVal p2 As GlobalModule.Point3D, ByVal p3 As GlobalModule.Point3D) As Triangle
        Dim squareDiff1 As Double
        Dim squareDiff2 As Double
        Dim det As Double
        Dim centerX As Double
        Dim aResult As Triangle

        aResult = Nothing

        squareDiff1 = p1.X ^ 2 + p1.Y ^ 2 - p2.X ^ 2 - p2.Y ^ 2
        squareDiff2 = p2.X ^ 2 + p2.Y ^ 2 - p3.X ^ 2 - p3.Y ^ 2
        ' det is twice the signed area of the triangle. Collinear or repeated points make it zero,
        ' and the Double divisions below then give infinity or NaN instead of raising an error.
        ' Example: (0,0), (2,0), (0,2) give det 4, center (1,1) and radius 1.41421.
        det = (p2.X - p1.X) * (p3.Y - p2.Y) - (p3.X - p2.X) * (p2.Y - p1.Y)
        Dim numX As Double
        Dim denom As Double

        numX = -1 * squareDiff1 * (p3.Y - p2.Y) + squareDiff2 * (p2.Y - p1.Y)
        denom = 2 * det
        numX = numX / denom
        centerX = numX

        Dim numY As Double

        numY = -1 * squareDiff2 * (p2.X - p1.X) + squareDiff1 * (p3.X - p2.X)
        denom = 2 * det
        numY = numY / denom
        ' From here det holds the center Y, not the determinant, and is read that way below.
        det = numY
        Dim radius As Double
        radius = Distance(centerX, det, p1.X, p1.Y)

        aResult.P1 = p1

        aResult.P2 = p2
        aResult.P3 = p3
        aResult.Center.X = centerX
        aResult.Center.Y = det
        aResult.Center.Z = 0
        aResult.Radius = radius


        Return aResult
    End Function

    ''' <summary>
    ''' Tells whether a point lies inside or on a triangle's circumscribed circle
    ''' </summary>
    ''' <param name="point">point</param>
    ''' <param name="tri">triangle with its circle</param>
    Function IsPointInCircle(ByVal point As GlobalModule.Point3D, ByVal tri As Triangle) _
             As Boolean

        Dim dist As Double

        ' Both this distance and Radius are rounded to five decimals, so a point whose true
        ' distance exceeds the radius by less than that rounding can still count as inside.
        dist = Distance(point.X, point.Y, tri.Center.X, tri.Center.Y)
        If dist > tri.Radius Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Sorts points by their angle around a center point
    ''' </summary>
    ''' <param name="points">points to sort</param>
    ''' <param name="center">center point</param>
    Function SortByAngle(ByVal points As ArrayList, ByVal center As GlobalModule.Point3D) As ArrayList

        Dim result As ArrayList
        Dim pts() As GlobalModule.Point3D
        Dim angles() As Double
        Dim i As Integer

        result = New ArrayList
        ' An empty list gives zero-length arrays and an empty result.
        ReDim pts(points.Count - 1)
        ReDim angles(points.Count - 1)

        For i = 0 To points.Count - 1
            pts(i) = points(i)
            angles(i) = System.Math.Atan2(pts(i).Y - center.Y, pts(i).X - center.X)
        Next

        ' Array.Sort reorders pts together with their angle keys. Atan2 returns -π to π, so the
        ' order runs counterclockwise from just past the negative X direction. The sort is not
        ' stable, so points with equal angles may come in any order. A point equal to the center
        ' gets angle 0.
        Array.Sort(angles, pts) ' sort the points by angle

        For i = 0 To UBound(pts)
            result.Add(pts(i))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Tells whether a segment crosses an edge of a triangle
    ''' </summary>
    ''' <param name="startPoint">start of the segment</param>
    ''' <param name="endPoint">end of the segment</param>
    ''' <param name="tri">triangle</param>
    Function IsSegmentCrossingTriangle(ByVal startPoint As GlobalModule.Point3D, _
             ByVal endPoint As GlobalModule.Point3D, _
             ByVal tri As Triangle) As Boolean

        Dim vertices As ArrayList
        Dim x1, x2, y1, y2 As Double
        Dim i As Integer

        vertices = New ArrayList
        vertices.Add(tri.P1)
        vertices.Add(tri.P2)
        vertices.Add(tri.P3)
        ' P1 is added again so edge i runs from vertices(i) to vertices(i + 1), which closes the
        ' triangle with the edge from P3 to P1.
        vertices.Add(tri.P1)

        ' Rounding here and at the intersection point lets the endpoint test below match points
        ' that differ only by floating-point noise.
        x1 = Math.Round(startPoint.X, 3)
        y1 = Math.Round(startPoint.Y, 3)
        x2 = Math.Round(endPoint.X, 3)
        y2 = Math.Round(endPoint.Y, 3)

        For i = 0 To 2
            Dim aP1 As GlobalModule.Point3D
            Dim aP2 As GlobalModule.Point3D
            aP2 = Nothing
            aP1 = Nothing
            aP1 = vertices(i)
            aP2 = vertices(i + 1)
            Dim p1_x As Double = aP1.X
            Dim p1_y As Double = aP1.Y
            Dim p2_x As Double = aP2.X
            Dim p2_y As Double = aP2.Y

            Dim denom As Double
            denom = (p2_y - p1_y) * (x2 - x1) - (p2_x - p1_x) * (y2 - y1)
            ' parallel or coincident lines do not cross
            If denom = 0 Then
                Continue For
            End If

            ' ub is the position along the segment, 0 at its start and 1 at its end; ua is the
            ' position along the triangle edge.
            Dim ub As Double = ((p2_x - p1_x) * (y1 - p1_y) - (p2_y - p1_y) * (x1 - p1_x)) / denom
            Dim ua As Double = ((x2 - x1) * (y1 - p1_y) - (y2 - y1) * (x1 - p1_x)) / denom
            ' both parameters between 0 and 1 means the segments cross
            If denom = 0 And ua = 0 And ub = 0 Then
                Continue For
            End If
            ' The bounds are inclusive, so touching an edge at a triangle vertex counts as a
            ' crossing unless it is also a segment end.
            If ub >= 0 AndAlso ub <= 1 AndAlso ua >= 0 AndAlso ua <= 1 Then
                Dim x_jd As Double = Math.Round(x1 + ub * (x2 - x1), 3)
                Dim y_jd As Double = Math.Round(y1 + ub * (y2 - y1), 3)

                ' A crossing that lands on either end of the segment, compared after rounding to
                ' three decimals, is skipped. A segment that only starts or ends on an edge or
                ' vertex therefore does not count.
                If (x_jd = x1 And y_jd = y1) Or (x_jd = x2 And y_jd = y2) Then
                    Continue For
                End If
                Return True
            End If

        Next

        Return False
    End Function

    ''' <summary>
    ''' Tells whether a point lies on the left of the directed line from lineStart to lineEnd
    ''' </summary>
    ''' <param name="lineStart">start of the line</param>
    ''' <param name="lineEnd">end of the line</param>
    ''' <param name="point">point to test</param>
    Function IsPointOnLeft(ByVal lineStart As GlobalModule.Point3D, _
             ByVal lineEnd As GlobalModule.Point3D, _
             ByVal point As GlobalModule.Point3D) As Boolean

        ' A zero cross product means the point lies on the line, and that returns False. Example:
        ' for the line (0,0) to (1,0), the point (0,1) gives 1, so it is on the left.
        If (lineEnd.X - lineStart.X) * (point.Y - lineStart.Y) - _
           (lineEnd.Y - lineStart.Y) * (point.X - lineStart.X) > 0 Then
            ' a positive cross product puts the point on the left side
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Centroid of a triangle
    ''' </summary>
    ''' <param name="tri">triangle</param>
    Function TriangleCentroid(ByVal tri As Triangle) As GlobalModule.Point3D
        Dim aP1 As GlobalModule.Point3D
        Dim aP2 As GlobalModule.Point3D
        Dim aP3 As GlobalModule.Point3D
        Dim aResult As GlobalModule.Point3D

        aP1 = Nothing
        aP2 = Nothing
        aP3 = Nothing
        aResult = Nothing

        aP1 = tri.P1
        aP2 = tri.P2
        aP3 = tri.P3
        ' Example: vertices (0,0), (3,0) and (0,3) give (1,1).
        aResult.X = (aP1.X + aP2.X + aP3.X) / 3
        aResult.Y = (aP1.Y + aP2.Y + aP3.Y) / 3

        Return aResult
    End Function

    ''' <summary>
    ''' Adds three helper points that enclose all given points
    ''' </summary>
    ''' <param name="points">point list to extend</param>
    Sub AddEnclosingPoints(ByVal points As ArrayList)
        Dim maxX As Double
        Dim maxY As Double
        Dim aP As GlobalModule.Point3D
        Dim i As Integer

        aP = Nothing

        ' An empty list fails here, so at least one point is required.
        aP = points(0)
        maxX = Math.Abs(aP.X)
        maxY = Math.Abs(aP.Y)

        For i = 1 To points.Count - 1
            aP = points(i)
            ' maxX and maxY end as the largest absolute X and Y over all points, and the helpers
            ' sit at three times these, the left one at four times so that no point lies on an
            ' edge. Example: points within |x| ≤ 10 and |y| ≤ 5 give (30, 0), (0, 15) and (-40, -20).
            If Math.Abs(aP.X) > Math.Abs(maxX) Then maxX = Math.Abs(aP.X)
            If Math.Abs(aP.Y) > Math.Abs(maxY) Then maxY = Math.Abs(aP.Y)
        Next

        aP.Name = "right"
        aP.X = 3 * maxX
        aP.Y = 0
        aP.Z = 0
        points.Add(aP)

        aP.Name = "up"
        aP.X = 0
        aP.Y = 3 * maxY
        aP.Z = 0
        points.Add(aP)

        aP.Name = "left"
        aP.X = -4 * maxX
        aP.Y = -4 * maxY
        aP.Z = 0
        points.Add(aP)

    End Sub

    '''<summary>Triangle with its circumscribed circle</summary>
    Public Structure Triangle
        '''<summary>First vertex</summary>
        Public P1 As GlobalModule.Point3D
        '''<summary>Second vertex</summary>
        Public P2 As GlobalModule.Point3D
        '''<summary>Third vertex</summary>
        Public P3 As GlobalModule.Point3D
        '''<summary>Center of the circumscribed circle</summary>
        Public Center As GlobalModule.Point3D
        '''<summary>Radius</summary>
        Public Radius As Double
    End Structure

#End Region

End Module
End Namespace
