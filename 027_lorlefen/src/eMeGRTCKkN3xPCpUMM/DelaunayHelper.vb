Imports lorlefen
Imports lorlefen.eUIVtVlgrPQRY70rTx

Namespace Global.eMeGRTCKkN3xPCpUMM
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
    Function CircumCircle(ByVal p1 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, ByVal p2 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, ByVal p3 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy) As Triangle
        Dim squareDiff1 As Double
        Dim squareDiff2 As Double
        Dim det As Double
        Dim centerX As Double
        Dim aResult As Triangle

        aResult = Nothing

        squareDiff1 = p1.eOqH9hyeLV ^ 2 + p1.eHiHOULSft ^ 2 - p2.eOqH9hyeLV ^ 2 - p2.eHiHOULSft ^ 2
        squareDiff2 = p2.eOqH9hyeLV ^ 2 + p2.eHiHOULSft ^ 2 - p3.eOqH9hyeLV ^ 2 - p3.eHiHOULSft ^ 2
        ' det is twice the signed area of the triangle. Collinear or repeated points make it zero,
        ' and the Double divisions below then give infinity or NaN instead of raising an error.
        ' Example: (0,0), (2,0), (0,2) give det 4, center (1,1) and radius 1.41421.
        det = (p2.eOqH9hyeLV - p1.eOqH9hyeLV) * (p3.eHiHOULSft - p2.eHiHOULSft) - (p3.eOqH9hyeLV - p2.eOqH9hyeLV) * (p2.eHiHOULSft - p1.eHiHOULSft)
        Dim numX As Double
        Dim denom As Double

        numX = -1 * squareDiff1 * (p3.eHiHOULSft - p2.eHiHOULSft) + squareDiff2 * (p2.eHiHOULSft - p1.eHiHOULSft)
        denom = 2 * det
        numX = numX / denom
        centerX = numX

        Dim numY As Double

        numY = -1 * squareDiff2 * (p2.eOqH9hyeLV - p1.eOqH9hyeLV) + squareDiff1 * (p3.eOqH9hyeLV - p2.eOqH9hyeLV)
        denom = 2 * det
        numY = numY / denom
        ' From here det holds the center Y, not the determinant, and is read that way below.
        det = numY
        Dim radius As Double
        radius = Distance(centerX, det, p1.eOqH9hyeLV, p1.eHiHOULSft)

        aResult.P1 = p1

        aResult.P2 = p2
        aResult.P3 = p3
        aResult.Center.eOqH9hyeLV = centerX
        aResult.Center.eHiHOULSft = det
        aResult.Center.eGoHZapVwe = 0
        aResult.Radius = radius


        Return aResult
    End Function

    ''' <summary>
    ''' Tells whether a point lies inside or on a triangle's circumscribed circle
    ''' </summary>
    ''' <param name="point">point</param>
    ''' <param name="tri">triangle with its circle</param>
    Function IsPointInCircle(ByVal point As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, ByVal tri As Triangle) _
             As Boolean

        Dim dist As Double

        ' Both this distance and Radius are rounded to five decimals, so a point whose true
        ' distance exceeds the radius by less than that rounding can still count as inside.
        dist = Distance(point.eOqH9hyeLV, point.eHiHOULSft, tri.Center.eOqH9hyeLV, tri.Center.eHiHOULSft)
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
    Function SortByAngle(ByVal points As ArrayList, ByVal center As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy) As ArrayList

        Dim result As ArrayList
        Dim pts() As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim angles() As Double
        Dim i As Integer

        result = New ArrayList
        ' An empty list gives zero-length arrays and an empty result.
        ReDim pts(points.Count - 1)
        ReDim angles(points.Count - 1)

        For i = 0 To points.Count - 1
            pts(i) = points(i)
            angles(i) = System.Math.Atan2(pts(i).eHiHOULSft - center.eHiHOULSft, pts(i).eOqH9hyeLV - center.eOqH9hyeLV)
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
    Function IsSegmentCrossingTriangle(ByVal startPoint As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, _
             ByVal endPoint As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, _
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
        x1 = Math.Round(startPoint.eOqH9hyeLV, 3)
        y1 = Math.Round(startPoint.eHiHOULSft, 3)
        x2 = Math.Round(endPoint.eOqH9hyeLV, 3)
        y2 = Math.Round(endPoint.eHiHOULSft, 3)

        For i = 0 To 2
            Dim aP1 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
            Dim aP2 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
            aP2 = Nothing
            aP1 = Nothing
            aP1 = vertices(i)
            aP2 = vertices(i + 1)
            Dim p1_x As Double = aP1.eOqH9hyeLV
            Dim p1_y As Double = aP1.eHiHOULSft
            Dim p2_x As Double = aP2.eOqH9hyeLV
            Dim p2_y As Double = aP2.eHiHOULSft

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
    Function IsPointOnLeft(ByVal lineStart As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, _
             ByVal lineEnd As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy, _
             ByVal point As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy) As Boolean

        ' A zero cross product means the point lies on the line, and that returns False. Example:
        ' for the line (0,0) to (1,0), the point (0,1) gives 1, so it is on the left.
        If (lineEnd.eOqH9hyeLV - lineStart.eOqH9hyeLV) * (point.eHiHOULSft - lineStart.eHiHOULSft) - _
           (lineEnd.eHiHOULSft - lineStart.eHiHOULSft) * (point.eOqH9hyeLV - lineStart.eOqH9hyeLV) > 0 Then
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
    Function TriangleCentroid(ByVal tri As Triangle) As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim aP1 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim aP2 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim aP3 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim aResult As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy

        aP1 = Nothing
        aP2 = Nothing
        aP3 = Nothing
        aResult = Nothing

        aP1 = tri.P1
        aP2 = tri.P2
        aP3 = tri.P3
        ' Example: vertices (0,0), (3,0) and (0,3) give (1,1).
        aResult.eOqH9hyeLV = (aP1.eOqH9hyeLV + aP2.eOqH9hyeLV + aP3.eOqH9hyeLV) / 3
        aResult.eHiHOULSft = (aP1.eHiHOULSft + aP2.eHiHOULSft + aP3.eHiHOULSft) / 3

        Return aResult
    End Function

    ''' <summary>
    ''' Adds three helper points that enclose all given points
    ''' </summary>
    ''' <param name="points">point list to extend</param>
    Sub AddEnclosingPoints(ByVal points As ArrayList)
        Dim maxX As Double
        Dim maxY As Double
        Dim aP As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        Dim i As Integer

        aP = Nothing

        ' An empty list fails here, so at least one point is required.
        aP = points(0)
        maxX = Math.Abs(aP.eOqH9hyeLV)
        maxY = Math.Abs(aP.eHiHOULSft)

        For i = 1 To points.Count - 1
            aP = points(i)
            ' maxX and maxY end as the largest absolute X and Y over all points, and the helpers
            ' sit at three times these. Example: points within |x| ≤ 10 and |y| ≤ 5 give (30, 0),
            ' (0, 15) and (-30, -15).
            If Math.Abs(aP.eOqH9hyeLV) > Math.Abs(maxX) Then maxX = Math.Abs(aP.eOqH9hyeLV)
            If Math.Abs(aP.eHiHOULSft) > Math.Abs(maxY) Then maxY = Math.Abs(aP.eHiHOULSft)
        Next

        aP.eUkHwLDNn6 = "right"
        aP.eOqH9hyeLV = 3 * maxX
        aP.eHiHOULSft = 0
        aP.eGoHZapVwe = 0
        points.Add(aP)

        aP.eUkHwLDNn6 = "up"
        aP.eOqH9hyeLV = 0
        aP.eHiHOULSft = 3 * maxY
        aP.eGoHZapVwe = 0
        points.Add(aP)

        aP.eUkHwLDNn6 = "left"
        aP.eOqH9hyeLV = -3 * maxX
        aP.eHiHOULSft = -3 * maxY
        aP.eGoHZapVwe = 0
        points.Add(aP)

    End Sub

    '''<summary>Triangle with its circumscribed circle</summary>
    Public Structure Triangle
        '''<summary>First vertex</summary>
        Public P1 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        '''<summary>Second vertex</summary>
        Public P2 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        '''<summary>Third vertex</summary>
        Public P3 As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        '''<summary>Center of the circumscribed circle</summary>
        Public Center As edjyOpXl0bkauU3G8D.erV7ets6y5wA8wFYhy
        '''<summary>Radius</summary>
        Public Radius As Double
    End Structure

#End Region

End Module
End Namespace
