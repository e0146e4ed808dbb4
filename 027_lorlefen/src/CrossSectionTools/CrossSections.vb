' Cuts a triangulated surface along straight section lines and turns each cut into a flat profile,
' then measures ranges, crossings and signed areas between profiles. GetSectionPoints and
' BuildSectionProfiles give the left, axis and right points a Z from the plane of a triangle that
' contains them, using IsPointInTriangle and InterpolateZ. They also add each crossing of a
' triangle edge with the left-to-right segment found by GetSegmentIntersection, skipping
' near-duplicates through ContainsPoint. SectionRotationAngle, built on Azimuth, gives the angle
' with which RotatePoints and RotatePointsInPlace lay the section along +X, and UseZAsY then moves
' elevation into Y. The remaining helpers round elevation ranges to multiples of 5, intersect two
' profiles and total the areas enclosed between terrain and design with ComputeCutFillAreas and
' PolygonArea.
Imports lorlefen
Imports GlobalState.GlobalModule
Imports Delaunay

Namespace Global.CrossSectionTools
Module CrossSections

    Public DataList1 As ArrayList = New ArrayList

    ''' <summary>
    ''' The triangulation is cut only along the segment from LeftPoint to RightPoint; AxisPoint gets
    ''' its height from its own point-in-triangle test, so nothing here requires it to lie on that
    ''' segment.
    ''' </summary>
    Public Structure CrossSectionLine
        Dim LeftPoint As Point3D
        Dim AxisPoint As Point3D
        Dim RightPoint As Point3D
        Dim Station As String
    End Structure

    Public Flag1 As Boolean
    Public Flag2 As Boolean
    Public Flag3 As Boolean

    Public DataList2 As ArrayList = New ArrayList
    Public DataList3 As ArrayList = New ArrayList
    Public DataList4 As ArrayList = New ArrayList
    Public DataList5 As ArrayList = New ArrayList
    Public SectionLines As List(Of CrossSectionLine) = New List(Of CrossSectionLine)
    Public DataList6 As ArrayList = New ArrayList
    Public DataList7 As ArrayList = New ArrayList
    Public ElapsedTime As Double
    Public DataList8 As ArrayList = New ArrayList
    Public DataList9 As ArrayList = New ArrayList

    ''' <summary>
    ''' Height (Z) on the plane through the triangle's three vertices at the point's X and Y.
    ''' The point need not lie inside the triangle. Example: vertices
    ''' (0,0,0), (1,0,0), (0,1,1) give the plane z = y, so (0.25, 0.5) returns 0.5.
    ''' </summary>
    Function InterpolateZ(ByVal point As Point3D, ByVal triangle As DelaunayHelper.Triangle) As Double
        Dim x1 As Double = triangle.P1.X
        Dim y1 As Double = triangle.P1.Y
        Dim z1 As Double = triangle.P1.Z

        Dim x2 As Double = triangle.P2.X
        Dim y2 As Double = triangle.P2.Y
        Dim z2 As Double = triangle.P2.Z

        Dim x3 As Double = triangle.P3.X
        Dim y3 As Double = triangle.P3.Y
        Dim z3 As Double = triangle.P3.Z

        Dim x As Double = point.X
        Dim y As Double = point.Y
        ' aa and bb are the X and Y parts of the normal of the plane through the three vertices
        ' (up to sign), dd is its constant term, and cc is twice the signed XY area of the
        ' triangle. Solving the plane for z divides by cc, so for vertices collinear in XY the
        ' Double division yields infinity or NaN rather than throwing.
        Dim aa As Double = y1 * (z3 - z2) + y2 * (z1 - z3) + y3 * (z2 - z1)
        Dim bb As Double = x1 * (z3 - z2) + x2 * (z1 - z3) + x3 * (z2 - z1)
        Dim cc As Double = x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)
        Dim dd As Double = z1 * (x2 * y3 - x3 * y2) + z2 * (x3 * y1 - x1 * y3) + z3 * (x1 * y2 - x2 * y1)
        InterpolateZ = (aa * x - bb * y + dd) / cc
        Return InterpolateZ
    End Function

    Function IsPointInTriangle(ByVal point As Point3D, ByVal triangle As DelaunayHelper.Triangle) As Boolean
        Dim triangle_list As New ArrayList()
        triangle_list.Add(triangle.P1)
        triangle_list.Add(triangle.P2)
        triangle_list.Add(triangle.P3)
        ' P1 is repeated at the end because the ray tests walk consecutive pairs, and this makes
        ' them also check the closing edge from P3 back to P1.
        triangle_list.Add(triangle.P1)
        ' The point counts as inside if either horizontal ray crosses the edges an odd number of
        ' times or it matches a vertex exactly. Crossings at t = 0 or t = 1 are counted, so a ray
        ' through a vertex meets both edges there and one ray can come out even while the other
        ' ray or the vertex test still returns True.
        If IsInsideByRightRay(triangle_list, point) = True Then Return True
        Dim insideLeft As Boolean = IsInsideByLeftRay(triangle_list, point)
        If insideLeft = True Then Return True
        Dim isVertex As Boolean = IsTriangleVertex(triangle, point)
        If isVertex = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Exact equality of X and Y with no tolerance; Z is ignored.
    ''' </summary>
    Function IsTriangleVertex(ByVal triangle As DelaunayHelper.Triangle, ByVal point As Point3D) As Boolean
        If point.X = triangle.P1.X And point.Y = triangle.P1.Y Then
            Return True
        ElseIf point.X = triangle.P2.X And point.Y = triangle.P2.Y Then
            Return True
        ElseIf point.X = triangle.P3.X And point.Y = triangle.P3.Y Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts the crossings of a horizontal ray, running from the point to X = 1e18, with each pair
    ''' of consecutive polygon items, and returns True for an odd count. The polygon must therefore
    ''' list its first vertex again at the end, as IsPointInTriangle does.
    ''' </summary>
    Function IsInsideByRightRay(ByVal polygon As ArrayList, ByVal point As Point3D) As Boolean
        Dim pol1 As Point3D
        Dim pol2 As Point3D
        Dim min_gwn_x As Double
        Dim max_gwn_x As Double
        Dim min_gwn_y As Double
        Dim max_gwn_y As Double
        Dim min_meikt_x As Double
        Dim max_meikt_x As Double
        Dim min_meikt_y As Double
        Dim max_meikt_y As Double
        Dim x_tomhs As Integer
        Dim paronomastis As Double
        Dim t1 As Double
        Dim t2 As Double
        Dim metritis As Integer
        Dim qs3 As Double
        Dim qs4 As Double
        ' The ray is the first segment: min_gwn_x, min_gwn_y is its start and min_meikt_x,
        ' max_gwn_x its end (both Y values are point.Y). Inside the loop max_meikt_x, min_meikt_y
        ' is the edge's start and max_meikt_y, max_gwn_y its end.
        min_gwn_x = point.X
        min_gwn_y = point.Y
        min_meikt_x = 1000000000000000000
        max_gwn_x = point.Y
        For metritis = 0 To polygon.Count - 2
            pol1 = polygon.Item(metritis)
            pol2 = polygon.Item(metritis + 1)
            max_meikt_x = pol1.X
            min_meikt_y = pol1.Y
            max_meikt_y = pol2.X
            max_gwn_y = pol2.Y
            ' This is the same determinant as in GetSegmentIntersection, with the ray as the first
            ' segment. The ray has no Y extent, so the value reduces to the edge's Y change times
            ' (1e18 − point.X) and is zero only for horizontal edges, which are skipped.
            paronomastis = ((max_gwn_y - min_meikt_y) * (min_meikt_x - min_gwn_x)) - ((max_meikt_y - max_meikt_x) * (max_gwn_x - min_gwn_y))
            If paronomastis = 0 Then Continue For
            qs3 = (max_meikt_y - max_meikt_x) * (min_gwn_y - min_meikt_y) - (max_gwn_y - min_meikt_y) * (min_gwn_x - max_meikt_x)
            qs4 = (min_meikt_x - min_gwn_x) * (min_gwn_y - min_meikt_y) - (max_gwn_x - min_gwn_y) * (min_gwn_x - max_meikt_x)
            If paronomastis = 0 And qs3 = 0 And qs4 = 0 Then Continue For
            ' t1 is the fraction along the ray and t2 the fraction along the edge. Example:
            ' triangle (0,0), (2,0), (0,2) and point (0.5, 0.5). The horizontal edge is skipped.
            ' Edge (2,0) to (0,2) gives t2 = 0.25, a crossing at (1.5, 0.5). The edge on X = 0
            ' lies behind the ray start, so t1 < 0. The count is 1 and the result is True.
            t1 = qs3 / paronomastis
            t2 = qs4 / paronomastis
            If t1 >= 0 AndAlso t1 <= 1 AndAlso t2 >= 0 AndAlso t2 <= 1 Then x_tomhs = x_tomhs + 1
        Next
        If x_tomhs Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Works exactly as IsInsideByRightRay except that the ray runs toward X = −1e18, so edges to
    ''' the left of the point are counted instead.
    ''' </summary>
    Function IsInsideByLeftRay(ByVal polygon As ArrayList, ByVal point As Point3D) As Boolean
        Dim pol1 As Point3D
        Dim pol2 As Point3D
        Dim min_gwn_x As Double
        Dim max_gwn_x As Double
        Dim min_gwn_y As Double
        Dim max_gwn_y As Double
        Dim min_meikt_x As Double
        Dim max_meikt_x As Double
        Dim min_meikt_y As Double
        Dim max_meikt_y As Double
        Dim x_tomhs As Integer
        Dim paronomastis As Double
        Dim t1 As Double
        Dim t2 As Double
        Dim metritis As Integer
        Dim qs3 As Double
        Dim qs4 As Double
        min_gwn_x = point.X
        min_gwn_y = point.Y
        min_meikt_x = -1000000000000000000
        max_gwn_x = point.Y
        For metritis = 0 To polygon.Count - 2
            pol1 = polygon.Item(metritis)
            pol2 = polygon.Item(metritis + 1)
            max_meikt_x = pol1.X
            min_meikt_y = pol1.Y
            max_meikt_y = pol2.X
            max_gwn_y = pol2.Y
            paronomastis = ((max_gwn_y - min_meikt_y) * (min_meikt_x - min_gwn_x)) - ((max_meikt_y - max_meikt_x) * (max_gwn_x - min_gwn_y))
            If paronomastis = 0 Then Continue For
            qs3 = (max_meikt_y - max_meikt_x) * (min_gwn_y - min_meikt_y) - (max_gwn_y - min_meikt_y) * (min_gwn_x - max_meikt_x)
            qs4 = (min_meikt_x - min_gwn_x) * (min_gwn_y - min_meikt_y) - (max_gwn_x - min_gwn_y) * (min_gwn_x - max_meikt_x)
            If paronomastis = 0 And qs3 = 0 And qs4 = 0 Then Continue For
            t1 = qs3 / paronomastis
            t2 = qs4 / paronomastis
            If t1 >= 0 AndAlso t1 <= 1 AndAlso t2 >= 0 AndAlso t2 <= 1 Then x_tomhs = x_tomhs + 1
        Next

        If x_tomhs Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Solves A + t1(B − A) = C + t2(D − C) for segment A-B (ax..by) and segment C-D (cx..dy). On
    ''' success it writes only intersection.X and intersection.Y, so Z keeps whatever the caller put
    ''' there, and callers set Z afterwards.
    ''' </summary>
    Function GetSegmentIntersection(ByVal ax As Double, ByVal ay As Double, ByVal bx As Double, ByVal by As Double, ByVal cx As Double, ByVal cy As Double, ByVal dx As Double, ByVal dy As Double, ByRef intersection As Point3D) As Boolean
        Dim x1 As Double = ax
        Dim y1 As Double = ay
        Dim x2 As Double = bx
        Dim y2 As Double = by
        Dim x3 As Double = cx
        Dim y3 As Double = cy
        Dim x4 As Double = dx
        Dim y4 As Double = dy

        Dim paronomastis = (y4 - y3) * (x2 - x1) - (x4 - x3) * (y2 - y1)

        ' A zero denominator means the segments are parallel, which includes collinear overlapping
        ' segments; these are reported as no intersection.
        If paronomastis = 0 Then Return False
        Dim eswteriko_x = (x4 - x3) * (y1 - y3) - (y4 - y3) * (x1 - x3)
        Dim eswteriko_y = (x2 - x1) * (y1 - y3) - (y2 - y1) * (x1 - x3)
        ' With a nonzero denominator both numerators are zero only when A coincides with C, so
        ' segments that share their start point are reported as not intersecting.
        If eswteriko_x = 0 AndAlso eswteriko_y = 0 Then Return False
        ' Example: A (0,0), B (2,2), C (0,2), D (2,0). The denominator is −8 and both numerators
        ' are −4, so t1 = t2 = 0.5 and the intersection is (1, 1). Apart from the shared-start
        ' case, endpoints are included because both bounds are inclusive.
        Dim t1 = eswteriko_x / paronomastis
        Dim t2 = eswteriko_y / paronomastis
        If t1 >= 0 AndAlso t1 <= 1 AndAlso t2 >= 0 AndAlso t2 <= 1 Then
            intersection.X = x1 + t1 * (x2 - x1)
            intersection.Y = y1 + t1 * (y2 - y1)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Compares only X and Y, each rounded to 3 decimals, and ignores Z; an empty list gives False.
    ''' Rounding rather than a distance test means 1.0004 and 1.0006 do not match (1.000 vs 1.001)
    ''' although they are only 0.0002 apart.
    ''' </summary>
    Function ContainsPoint(ByVal points As ArrayList, ByVal point As Point3D) As Boolean
        Dim h As Point3D
        For metritis = 0 To points.Count - 1
            h = points.Item(metritis)
            If Math.Round(h.X, 3) = Math.Round(point.X, 3) Then
                If Math.Round(h.Y, 3) = Math.Round(point.Y, 3) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the direction from fromPoint to toPoint measured clockwise from +Y toward +X, in
    ''' radians in [0, 2π). Example: (0,0) to (1,−1) has xdiaf &gt; 0 and ydiaf &lt; 0, atan(1) =
    ''' π/4, so the result is π − π/4 = 3π/4.
    ''' </summary>
    Function Azimuth(ByVal fromPoint As Point3D, ByVal toPoint As Point3D) As Double
        Dim gonia As Double
        Dim xdiaf As Double
        Dim ydiaf As Double
        xdiaf = toPoint.X - fromPoint.X
        ydiaf = toPoint.Y - fromPoint.Y
        If xdiaf > 0 And ydiaf > 0 Then
            gonia = Math.Atan(Math.Abs(xdiaf / ydiaf))
            Return gonia
        ElseIf xdiaf > 0 And ydiaf < 0 Then
            gonia = Math.Atan(Math.Abs(xdiaf / ydiaf))
            Return Math.PI - gonia
        ElseIf xdiaf < 0 And ydiaf > 0 Then
            gonia = Math.Atan(Math.Abs(xdiaf / ydiaf))
            Return Math.PI * 2 - gonia
        ElseIf xdiaf < 0 And ydiaf < 0 Then
            gonia = Math.Atan(Math.Abs(xdiaf / ydiaf))
            Return Math.PI + gonia
        End If
        ' These cases are reached only when one difference is zero. If both are zero, none of them
        ' matches and gonia keeps its default of 0.
        If xdiaf > 0 And ydiaf = 0 Then
            gonia = Math.PI / 2
        ElseIf xdiaf < 0 And ydiaf = 0 Then
            gonia = Math.PI + Math.PI / 2
        ElseIf xdiaf = 0 And ydiaf > 0 Then
            gonia = 0
        ElseIf xdiaf = 0 And ydiaf < 0 Then
            gonia = Math.PI
        End If
        Return gonia
    End Function

    ''' <summary>
    ''' Turns the left-to-right azimuth into the counterclockwise angle from +X, that is (π/2 −
    ''' azimuth) wrapped into [0, 2π). Rotating by this angle with the formulas of RotatePoints lays
    ''' the section along +X. Example: left (0,0) and right (0,1) give azimuth 0 and angle π/2, and
    ''' that rotation maps (0,1) to (1,0). Right at (−1,0) gives azimuth 3π/2 and angle 2.5π − 1.5π
    ''' = π.
    ''' </summary>
    Function SectionRotationAngle(ByVal section As CrossSectionLine) As Double
        Dim eperi As Double = Azimuth(section.LeftPoint, section.RightPoint)
        Dim apokl As Double
        If eperi >= 0 AndAlso eperi <= Math.PI / 2 Then
            apokl = Math.PI / 2 - eperi
        Else
            apokl = Math.PI * 2.5 - eperi
        End If
        Return apokl
    End Function

    ''' <summary>
    ''' Rotates clockwise by angle and appends to target, which is not cleared first. Z is
    ''' not assigned here; RotatePointsInPlace carries it over.
    ''' </summary>
    Sub RotatePoints(ByVal angle As Double, ByVal source As ArrayList, ByRef target As ArrayList)
        Dim h As Point3D
        Dim vr As Point3D
        For metritis = 0 To source.Count - 1
            h = source.Item(metritis)
            vr.X = h.X * Math.Cos(angle) + h.Y * Math.Sin(angle)
            vr.Y = -h.X * Math.Sin(angle) + h.Y * Math.Cos(angle)
            target.Add(vr)
        Next
    End Sub

    ''' <summary>
    ''' Returns the left, axis and right points followed by each edge crossing of the left-to-right
    ''' segment. The list is in discovery order, not ordered along the line. Unlike
    ''' BuildSectionProfiles, the three section points are always present even when no triangle
    ''' contains them.
    ''' </summary>
    Function GetSectionPoints(ByVal triangles As ArrayList, ByVal section As CrossSectionLine) As ArrayList
        Dim inside As Boolean
        Dim triangle_list As New ArrayList()
        Dim pol1 As New DelaunayHelper.Triangle
        Dim tomi As Point3D
        Dim intersects As Boolean
        Dim exists As Boolean
        Dim pol2 As DelaunayHelper.Triangle
        ' −999.999 is what a point keeps as its Z when no triangle contains it.
        section.LeftPoint.Z = -999.999
        section.AxisPoint.Z = -999.999
        section.RightPoint.Z = -999.999
        ' Each containing triangle overwrites Z, so the last one in the list decides. For a point
        ' on an edge shared by two triangles, both planes pass through that edge and give the same
        ' height.
        For metritis = 0 To triangles.Count - 1
            pol1 = triangles.Item(metritis)
            inside = IsPointInTriangle(section.LeftPoint, pol1)
            If inside Then
                section.LeftPoint.Z = InterpolateZ(section.LeftPoint, pol1)
            End If
            inside = IsPointInTriangle(section.AxisPoint, pol1)
            If inside Then
                section.AxisPoint.Z = InterpolateZ(section.AxisPoint, pol1)
            End If
            inside = IsPointInTriangle(section.RightPoint, pol1)
            If inside Then
                section.RightPoint.Z = InterpolateZ(section.RightPoint, pol1)
            End If
        Next
        triangle_list.Add(section.LeftPoint)
        triangle_list.Add(section.AxisPoint)
        triangle_list.Add(section.RightPoint)
        tomi = New Point3D
        pol2 = New DelaunayHelper.Triangle
        For metritis = 0 To triangles.Count - 1
            pol2 = triangles.Item(metritis)
            ' Each of the three edges is tested with the edge as the first segment, and Z comes
            ' from this triangle's plane. A crossing already listed within the 3-decimal XY match,
            ' such as the same crossing reached from the neighbouring triangle, is not added
            ' again.
            intersects = GetSegmentIntersection(pol2.P1.X, pol2.P1.Y, pol2.P2.X, pol2.P2.Y, section.LeftPoint.X, section.LeftPoint.Y, section.RightPoint.X, section.RightPoint.Y, tomi)
            If intersects = True Then
                exists = ContainsPoint(triangle_list, tomi)
                If exists = False Then
                    tomi.Z = InterpolateZ(tomi, pol2)
                    triangle_list.Add(tomi)
                End If
            End If
            intersects = GetSegmentIntersection(pol2.P2.X, pol2.P2.Y, pol2.P3.X, pol2.P3.Y, section.LeftPoint.X, section.LeftPoint.Y, section.RightPoint.X, section.RightPoint.Y, tomi)
            If intersects = True Then
                exists = ContainsPoint(triangle_list, tomi)
                If exists = False Then
                    tomi.Z = InterpolateZ(tomi, pol2)
                    triangle_list.Add(tomi)
                End If
            End If
            intersects = GetSegmentIntersection(pol2.P1.X, pol2.P1.Y, pol2.P3.X, pol2.P3.Y, section.LeftPoint.X, section.LeftPoint.Y, section.RightPoint.X, section.RightPoint.Y, tomi)
            If intersects = True Then
                exists = ContainsPoint(triangle_list, tomi)
                If exists = False Then
                    tomi.Z = InterpolateZ(tomi, pol2)
                    triangle_list.Add(tomi)
                End If
            End If
        Next
        Return triangle_list
    End Function

    ''' <summary>
    ''' Bubble sort, in place, by ascending X. no_move_occured is True when a pass swapped
    ''' something, and passes repeat until one makes no swap. The strict &lt; keeps points with
    ''' equal X in their original order. Empty or single-item lists finish after one pass.
    ''' </summary>
    Sub SortByX(ByVal points As ArrayList)
        Dim no_move_occured As Boolean = True
        Dim pol1 As Point3D
        Dim pol2 As Point3D
        While no_move_occured
            no_move_occured = False
            For jw = 0 To points.Count - 2
                pol1 = New Point3D
                pol2 = New Point3D

                pol1 = points.Item(jw)
                pol2 = points.Item(jw + 1)
                If pol2.X < pol1.X Then
                    points.Item(jw) = (pol2)
                    points.Item(jw + 1) = (pol1)
                    no_move_occured = True
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' For each section in list order, appends one new ArrayList to profiles; profiles is not
    ''' cleared first. Unlike GetSectionPoints, a section point is added only when a triangle
    ''' contains it. It is added once for each such triangle, with no ContainsPoint check, so a
    ''' point on a shared edge or vertex can appear more than once.
    ''' </summary>
    Sub BuildSectionProfiles(ByVal pinakas_diatomon As List(Of CrossSectionLine), ByVal triangles As ArrayList, ByRef profiles As ArrayList)
        Dim triangle_list As ArrayList
        Dim found As Boolean
        Dim pol2 As DelaunayHelper.Triangle
        Dim xy As Point3D
        Dim xz As Point3D
        Dim xx As Point3D
        Dim p1 As Point3D
        Dim exists As Boolean
        For metritis = 0 To pinakas_diatomon.Count - 1
            triangle_list = New ArrayList
            pol2 = New DelaunayHelper.Triangle

            xy = New Point3D
            xz = New Point3D
            xx = New Point3D

            xy = pinakas_diatomon(metritis).LeftPoint
            xy.Z = -999.999
            xz = pinakas_diatomon(metritis).AxisPoint
            xz.Z = -999.999
            xx = pinakas_diatomon(metritis).RightPoint
            xx.Z = -999.999

            For metritis_2 = 0 To triangles.Count - 1
                pol2 = New DelaunayHelper.Triangle
                pol2 = triangles.Item(metritis_2)
                found = IsPointInTriangle(xy, pol2)
                If found = True Then
                    xy.Z = InterpolateZ(xy, pol2)
                    triangle_list.Add(xy)
                End If
                found = IsPointInTriangle(xz, pol2)
                If found = True Then
                    xz.Z = InterpolateZ(xz, pol2)
                    triangle_list.Add(xz)
                End If
                found = IsPointInTriangle(xx, pol2)
                If found = True Then
                    xx.Z = InterpolateZ(xx, pol2)
                    triangle_list.Add(xx)
                End If
                ' Edge crossings use the section's own Left and Right X and Y. They are checked
                ' against everything already in this section's list, including section points
                ' added for earlier triangles.
                p1 = New Point3D
                found = GetSegmentIntersection(pol2.P1.X, pol2.P1.Y, pol2.P2.X, pol2.P2.Y, pinakas_diatomon(metritis).LeftPoint.X, pinakas_diatomon(metritis).LeftPoint.Y, pinakas_diatomon(metritis).RightPoint.X, pinakas_diatomon(metritis).RightPoint.Y, p1)
                If found = True Then
                    exists = ContainsPoint(triangle_list, p1)
                    If exists = False Then
                        p1.Z = InterpolateZ(p1, pol2)
                        triangle_list.Add(p1)
                    End If
                End If
                found = GetSegmentIntersection(pol2.P2.X, pol2.P2.Y, pol2.P3.X, pol2.P3.Y, pinakas_diatomon(metritis).LeftPoint.X, pinakas_diatomon(metritis).LeftPoint.Y, pinakas_diatomon(metritis).RightPoint.X, pinakas_diatomon(metritis).RightPoint.Y, p1)
                If found = True Then
                    exists = ContainsPoint(triangle_list, p1)
                    If exists = False Then
                        p1.Z = InterpolateZ(p1, pol2)
                        triangle_list.Add(p1)
                    End If
                End If
                found = GetSegmentIntersection(pol2.P1.X, pol2.P1.Y, pol2.P3.X, pol2.P3.Y, pinakas_diatomon(metritis).LeftPoint.X, pinakas_diatomon(metritis).LeftPoint.Y, pinakas_diatomon(metritis).RightPoint.X, pinakas_diatomon(metritis).RightPoint.Y, p1)
                If found = True Then
                    exists = ContainsPoint(triangle_list, p1)
                    If exists = False Then
                        p1.Z = InterpolateZ(p1, pol2)
                        triangle_list.Add(p1)
                    End If
                End If
            Next
            profiles.Add(triangle_list)
        Next
    End Sub

    ''' <summary>
    ''' Rotates like RotatePoints but overwrites each item in place and keeps Z.
    ''' </summary>
    Sub RotatePointsInPlace(ByVal angle As Double, ByVal points As ArrayList)
        Dim pol As Point3D
        Dim pol_2 As Point3D
        For metritis = 0 To points.Count - 1
            pol = New Point3D
            pol_2 = New Point3D
            pol = points.Item(metritis)
            pol_2.X = pol.X * Math.Cos(angle) + pol.Y * Math.Sin(angle)
            pol_2.Y = -pol.X * Math.Sin(angle) + pol.Y * Math.Cos(angle)
            pol_2.Z = pol.Z
            points.Item(metritis) = (pol_2)
        Next
    End Sub

    ''' <summary>
    ''' After a rotation by SectionRotationAngle, X is the position along the section. Copying Z
    ''' into Y turns each point into (position, elevation) in XY, the form read by GetDrawingHeight,
    ''' GetMinimumElevation, IntersectPolylines and ComputeCutFillAreas. The old Y is lost; Z is
    ''' kept.
    ''' </summary>
    Sub UseZAsY(ByRef points As ArrayList)
        Dim h As Point3D
        For metritis = 0 To points.Count - 1
            h = New Point3D
            h = points.Item(metritis)
            h.Y = h.Z
            points.Item(metritis) = (h)
        Next
    End Sub

    ''' <summary>
    ''' Takes the lowest and highest Z over both lists, seeded from the first terrain point or, if
    ''' the terrain list is empty, the first design point. Both lists empty returns {0, 0}.
    ''' </summary>
    Function GetElevationRange(ByVal profil_terrein As ArrayList, ByVal profil_sxedio As ArrayList) As Double()
        Dim min_alti_y As Double
        Dim max_alti_y As Double

        Dim metritis As Integer
        Dim pinax_aktinon(1) As Double
        Dim trent As Point3D
        trent = New Point3D
        Dim p5 As Point3D
        p5 = New Point3D
        If profil_terrein.Count > 0 Then
            p5 = CType(profil_terrein.Item(0), Point3D)
            max_alti_y = p5.Z
            min_alti_y = p5.Z
        ElseIf profil_sxedio.Count > 0 Then
            p5 = CType(profil_sxedio.Item(0), Point3D)
            max_alti_y = p5.Z
            min_alti_y = p5.Z
        Else
            pinax_aktinon(0) = 0
            pinax_aktinon(1) = 0
            Return pinax_aktinon
        End If
        For metritis = 0 To profil_terrein.Count - 1
            trent = profil_terrein(metritis)
            If trent.Z > max_alti_y Then max_alti_y = trent.Z
            If trent.Z < min_alti_y Then min_alti_y = trent.Z
        Next
        For metritis = 0 To profil_sxedio.Count - 1
            trent = CType(profil_sxedio.Item(metritis), Point3D)
            If trent.Z > max_alti_y Then max_alti_y = trent.Z
            If trent.Z < min_alti_y Then min_alti_y = trent.Z
        Next
        ' Rounds outward to multiples of 5. Example: Z from 12.3 to 27.1 gives {10, 30}; a minimum
        ' of −3 becomes −5 because Floor(−0.6) is −1.
        min_alti_y = (Math.Floor(min_alti_y / 5)) * 5
        max_alti_y = (Math.Ceiling(max_alti_y / 5)) * 5
        pinax_aktinon(0) = min_alti_y
        pinax_aktinon(1) = max_alti_y
        Return pinax_aktinon
    End Function

    ''' <summary>
    ''' Uses the same X formula as RotatePoints, so the result equals the axis point's X after the
    ''' section's points are rotated by SectionRotationAngle.
    ''' </summary>
    Function GetRotatedAxisX(ByVal section As CrossSectionLine) As Double
        Dim axisPoint As Point3D
        axisPoint = New Point3D
        axisPoint = section.AxisPoint
        Dim gwn As Double = SectionRotationAngle(section)
        Return axisPoint.X * Math.Cos(gwn) + axisPoint.Y * Math.Sin(gwn)
    End Function

    ''' <summary>
    ''' Writes four corners as consecutive X,Y pairs: origin, above it by height, the far corner,
    ''' then right of the origin by width. corners must already hold at least 8 elements; it is
    ''' filled, not replaced. Example: origin (1,2), height 3, width 4 gives {1,2, 1,5, 5,5, 5,2}.
    ''' </summary>
    Sub GetRectangle(ByVal origin As Point3D, ByVal height As Double, ByVal width As Double, ByRef corners As Double())
        corners(0) = origin.X
        corners(1) = origin.Y
        corners(2) = origin.X
        corners(3) = origin.Y + height
        corners(4) = origin.X + width
        corners(5) = origin.Y + height
        corners(6) = origin.X + width
        corners(7) = origin.Y

    End Sub

    ''' <summary>
    ''' Tests every segment of firstLine against every segment of secondLine, (n−1)(m−1) tests, and
    ''' appends to crossings without clearing it. A crossing exactly at a vertex shared by two
    ''' consecutive segments can be appended twice, once for each segment.
    ''' </summary>
    Sub IntersectPolylines(ByVal firstLine As ArrayList, ByVal secondLine As ArrayList, ByRef crossings As ArrayList)
        Dim startA As Point3D
        Dim endA As Point3D
        For metritis = 0 To firstLine.Count - 2
            startA = New Point3D
            endA = New Point3D

            startA = CType(firstLine.Item(metritis), Point3D)
            endA = CType(firstLine.Item(metritis + 1), Point3D)
            For iar = 0 To secondLine.Count - 2
                Dim startB, endB, crossing As Point3D
                Dim band As Boolean = False
                startB = CType(secondLine.Item(iar), Point3D)
                endB = CType(secondLine.Item(iar + 1), Point3D)
                crossing = New Point3D
                band = GetSegmentIntersection(startA.X, startA.Y, endA.X, endA.Y, startB.X, startB.Y, endB.X, endB.Y, crossing)
                If band = True Then
                    ' Z gets the crossing's Y, so with (position, elevation) profiles the crossing
                    ' carries its elevation in Z as the other profile points do.
                    crossing.Z = crossing.Y
                    crossings.Add(crossing)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' alti is the axis point's X after rotation, computed as in GetRotatedAxisX.
    ''' </summary>
    Function GetVerticalShift(ByVal section As CrossSectionLine, ByVal baseLevel As Double, ByVal height As Double) As Double
        Dim axisPoint As Point3D
        axisPoint = New Point3D
        axisPoint = (section.AxisPoint)
        Dim gwn As Double = SectionRotationAngle(section)
        Dim alti As Double = axisPoint.X * Math.Cos(gwn) + axisPoint.Y * Math.Sin(gwn)
        ' Example: baseLevel 0 and height 12 give 0 + 15 + 5 = 20; with a rotated axis X of 100
        ' the method returns −80.
        Dim unit As Double = baseLevel + (Math.Ceiling(height / 5)) * 5 + 5
        Return unit - alti
    End Function

    ''' <summary>
    ''' Both lists need at least two points, otherwise the result is 10. It reads Y, where
    ''' GetElevationRange reads Z.
    ''' </summary>
    Function GetDrawingHeight(ByVal profil_terrein As ArrayList, ByVal profil_sxedio As ArrayList) As Double
        Dim max_alti As Double
        Dim min_alti As Double

        Dim metritis As Integer
        If profil_terrein.Count <= 1 Then
            Return 10
        End If
        If profil_sxedio.Count <= 1 Then
            Return 10
        End If
        Dim trent As Point3D
        trent = New Point3D
        Dim p5 As Point3D
        p5 = New Point3D
        If profil_terrein.Count > 1 Then
            p5 = CType(profil_terrein.Item(0), Point3D)
            max_alti = p5.Y
            min_alti = p5.Y
        ElseIf profil_sxedio.Count > 1 Then
            p5 = CType(profil_sxedio.Item(0), Point3D)
            max_alti = p5.Y
            min_alti = p5.Y
        End If
        For metritis = 0 To profil_terrein.Count - 1
            trent = New Point3D
            trent = CType(profil_terrein.Item(metritis), Point3D)
            If trent.Y > max_alti Then max_alti = trent.Y
            If trent.Y < min_alti Then min_alti = trent.Y
        Next
        For metritis = 0 To profil_sxedio.Count - 1
            Dim trent2 As New Point3D
            trent2 = CType(profil_sxedio.Item(metritis), Point3D)
            If trent2.Y > max_alti Then max_alti = trent2.Y
            If trent2.Y < min_alti Then min_alti = trent2.Y
        Next
        ' The Y range is rounded outward to multiples of 5, plus 10. Example: Y from 12.3 to 27.1
        ' gives 30 − 10 + 10 = 30.
        Return ((Math.Ceiling(max_alti / 5)) * 5 - (Math.Floor(min_alti / 5)) * 5) + 10
    End Function

    ''' <summary>
    ''' The terrain list must not be empty because its first item seeds the minimum. The lowest Y
    ''' over both lists is floored to a multiple of 5: 12.3 gives 10 and −3.2 gives −5.
    ''' </summary>
    Function GetMinimumElevation(ByVal profil_terrein As ArrayList, ByVal profil_sxedio As ArrayList) As Double
        Dim p1 As Point3D
        p1 = New Point3D
        p1 = CType(profil_terrein.Item(0), Point3D)
        Dim min_altitude As Double = p1.Y
        For metritis = 0 To profil_terrein.Count - 1
            Dim point As New Point3D
            point = CType(profil_terrein.Item(metritis), Point3D)
            If point.Y < min_altitude Then min_altitude = point.Y
        Next
        For metritis = 0 To profil_sxedio.Count - 1
            Dim point2 As New Point3D
            point2 = CType(profil_sxedio.Item(metritis), Point3D)
            If point2.Y < min_altitude Then min_altitude = point2.Y
        Next
        Return Math.Floor(min_altitude / 5) * 5
    End Function

    ''' <summary>
    ''' Reads the array as X,Y pairs and appends one point per pair, leaving Z unset. An 8-element
    ''' array, such as GetRectangle's output, gives 4 points. With an odd length the last value is
    ''' ignored, and an empty array adds nothing.
    ''' </summary>
    Sub ArrayToPoints(ByVal coordinates As Double(), ByRef points As ArrayList)
        Dim h As Point3D
        For metritis = 0 To UBound(coordinates) - 1 Step 2
            h = New Point3D
            h.X = coordinates(metritis)
            h.Y = coordinates(metritis + 1)
            points.Add(h)
        Next
    End Sub

    ''' <summary>
    ''' Returns {sum of positive ring areas, sum of negative ring areas} between terrain and design.
    ''' designProfile needs at least two items and is changed in the caller's list, since ArrayList
    ''' is a reference type. Terrain index 0 is never visited; the first ring starts at the design's
    ''' first point instead.
    ''' </summary>
    Function ComputeCutFillAreas(ByVal terrainProfile As ArrayList, ByVal designProfile As ArrayList) As Double()
        Dim x1 As Point3D
        Dim test As Point3D
        x1 = New Point3D
        ' The first design point is dropped when the second has exactly the same X and Y; the last
        ' point is treated the same way below.
        test = CType(designProfile.Item(0), Point3D)
        x1 = CType(designProfile.Item(1), Point3D)
        If test.X = x1.X Then
            If x1.Y = test.Y Then
                designProfile.RemoveAt(0)
            End If
        End If
        test = CType(designProfile.Item(designProfile.Count - 2), Point3D)
        x1 = CType(designProfile.Item(designProfile.Count - 1), Point3D)
        If test.X = x1.X Then
            If x1.Y = test.Y Then
                designProfile.RemoveAt(designProfile.Count - 1)
            End If
        End If
        Dim lista_2 As New ArrayList
        Dim lista_3 As New ArrayList
        Dim traitement As Point3D
        Dim vr As Point3D
        ' Both profiles are rounded to 3 decimals so that a terrain point and the matching design
        ' point can hold equal values when looked up in the design list.
        For metritis = 0 To terrainProfile.Count - 1
            traitement = New Point3D
            vr = New Point3D
            traitement = CType(terrainProfile.Item(metritis), Point3D)
            vr.X = Math.Round(traitement.X, 3)
            vr.Y = Math.Round(traitement.Y, 3)
            vr.Z = Math.Round(traitement.Z, 3)
            lista_2.Add(vr)
        Next
        For metritis = 0 To designProfile.Count - 1
            traitement = New Point3D
            vr = New Point3D
            traitement = CType(designProfile.Item(metritis), Point3D)
            vr.X = Math.Round(traitement.X, 3)
            vr.Y = Math.Round(traitement.Y, 3)
            vr.Z = Math.Round(traitement.Z, 3)
            lista_3.Add(vr)
        Next

        Dim pinax_meikt(1) As Double
        Dim sum_x_synolo As Double = 0
        Dim sum_x As Double = 0
        Dim pol As New Point3D
        Dim prt1 As New Point3D
        Dim prt2 As Point3D
        Dim list_tomes As New ArrayList
        pol = lista_3.Item(0)
        list_tomes.Add(pol)

        ' list_tomes gathers terrain points since the last meeting point, pol. A terrain point
        ' found in the design by ContainsPoint closes a ring: the design points from pol to it are
        ' appended in reverse.
        For metritis_2 = 1 To lista_2.Count - 1
            prt2 = New Point3D
            prt2 = CType(lista_2.Item(metritis_2), Point3D)
            Dim thesi_spasimo As Boolean = ContainsPoint(lista_3, prt2)
            If thesi_spasimo = True Then
                Dim thesi_p1 As Integer = lista_3.IndexOf(prt2)
                Dim thesi_pol1 As Integer = lista_3.IndexOf(pol)
                Dim list_1 As New ArrayList
                ' The slice runs from pol's index to the meeting point's index in lista_3, both
                ' included. If the second index is smaller, or IndexOf returns −1, the loop runs
                ' zero times and the ring gets no design part.
                For metritis = thesi_pol1 To thesi_p1
                    list_1.Add(lista_3.Item(metritis))
                Next
                ' Example: terrain (0,0), (1,1), (2,0) and design (0,0), (2,0). The walk gives
                ' list_tomes = [(0,0), (1,1)]. At (2,0) the design slice [(0,0), (2,0)] reversed
                ' is appended, giving the ring (0,0), (1,1), (2,0), (0,0). Its area is 1, so the
                ' method returns {1, 0}.
                list_1.Reverse()
                For h = 0 To list_1.Count - 1
                    list_tomes.Add(list_1.Item(h))
                Next
                ' PolygonArea is positive for clockwise rings. When X increases along the terrain,
                ' walking the terrain forward and the design back is clockwise where the terrain
                ' lies above the design, so those areas go to index 0 and areas with the terrain
                ' below go to index 1.
                Dim perimetros As Double = PolygonArea(list_tomes)
                If perimetros > 0 Then
                    sum_x += perimetros
                ElseIf perimetros < 0 Then
                    sum_x_synolo += perimetros
                End If
                list_tomes.Clear()
                Dim pol4 As New Point3D
                pol4 = prt1
                ' The meeting point becomes the new pol, and the Add after this block makes it the
                ' first point of the next ring.
                pol = prt2
            End If

            list_tomes.Add(prt2)
        Next
        pinax_meikt(0) = sum_x
        pinax_meikt(1) = sum_x_synolo
        Return pinax_meikt
    End Function

    ''' <summary>
    ''' Shoelace form: area = Σ y_i(x_{i+1} − x_{i−1}) / 2 over the ring, with the two terms after
    ''' the loop covering the wrap-around at both ends. The result is positive when the vertices run
    ''' clockwise with X right and Y up. Example: (0,0), (0,1), (1,1), (1,0) gives 2 / 2 = 1. At
    ''' least two items are needed, and a repeated closing point adds nothing.
    ''' </summary>
    Function PolygonArea(ByVal polygon As ArrayList) As Double
        Dim sum_x As Double
        Dim pol_1 As Point3D
        Dim pol_2 As Point3D
        Dim pol_3 As Point3D
        For metritis = 1 To polygon.Count - 2
            pol_1 = New Point3D
            pol_2 = New Point3D
            pol_3 = New Point3D
            pol_1 = CType(polygon.Item(metritis), Point3D)
            pol_2 = CType(polygon.Item(metritis + 1), Point3D)
            pol_3 = CType(polygon.Item(metritis - 1), Point3D)
            sum_x = sum_x + pol_1.Y * (pol_2.X - pol_3.X)
        Next
        pol_1 = CType(polygon.Item(0), Point3D)
        pol_2 = CType(polygon.Item(1), Point3D)
        pol_3 = CType(polygon.Item(polygon.Count - 1), Point3D)
        sum_x = sum_x + pol_1.Y * (pol_2.X - pol_3.X)
        pol_1 = CType(polygon.Item(polygon.Count - 1), Point3D)
        pol_2 = CType(polygon.Item(0), Point3D)
        pol_3 = CType(polygon.Item(polygon.Count - 2), Point3D)
        sum_x = sum_x + pol_1.Y * (pol_2.X - pol_3.X)
        Return sum_x / 2
    End Function

    ''' <summary>
    ''' Each string is read as "a+b" meaning a·1000 + b, and the absolute difference is rounded to 2
    ''' decimals, so argument order does not matter. Example: "0+100" and "1+050.25" give 950.25. A
    ''' string without '+' makes the second index fail. CType follows the current culture's number
    ''' format.
    ''' </summary>
    Function StationDistance(ByVal firstStation As String, ByVal secondStation As String) As Double
        Dim satmata_s1 As String()
        Dim satmata_s2 As String()
        satmata_s1 = firstStation.Split("+"c)
        satmata_s2 = secondStation.Split("+"c)
        Dim pos1 As Double = CType(satmata_s1(0), Double) * 1000 + CType(satmata_s1(1), Double)
        Dim pos2 As Double = CType(satmata_s2(0), Double) * 1000 + CType(satmata_s2(1), Double)
        Return (Math.Abs(Math.Round(pos2 - pos1, 2)))
    End Function

    ''' <summary>
    ''' Needs at least two points. Starts at one end of the pair with the largest Distance value.
    ''' It then keeps appending the remaining point with the smallest value from the last
    ''' appended point. At the end the list is reversed if needed so the first point's x is not
    ''' greater than the last's.
    ''' </summary>
    Sub OrderPointsByNearest(ByRef points As ArrayList)
        Dim farEnd As Point3D
        Dim lastPoint As Point3D
        Dim farStart As Point3D
        farEnd = New Point3D
        lastPoint = New Point3D
        farStart = New Point3D
        Dim list_1 As New List(Of Point3D)
        Dim i, j, k As Integer
        Dim list_2 As New List(Of Point3D)
        Dim a1, a2 As Double
        Dim apostasi_1, apostasi_2 As Point3D
        Dim points_1 As Point3D
        ' The points are copied into a typed list so that the pair search and the Remove calls
        ' work on Point3D values rather than on the caller's list.
        For i = 0 To points.Count - 1
            Dim item As Point3D
            item = CType(points.Item(i), Point3D)
            list_1.Add(item)
        Next
        points_1 = New Point3D
        k = list_1.Count - 1
        farStart = list_1.Item(0)
        farEnd = list_1.Item(1)
        a1 = Delaunay.DelaunayHelper.Distance(farStart.X, farStart.Y, farEnd.X, farEnd.Y)
        ' Every ordered pair is compared. The strict < keeps the first pair found with the largest
        ' value, and farStart, the first point of that pair, becomes the start of the chain.
        For i = 0 To list_1.Count - 1
            apostasi_1 = CType(list_1.Item(i), Point3D)
            For j = 0 To list_1.Count - 1
                apostasi_2 = CType(list_1.Item(j), Point3D)
                a2 = Delaunay.DelaunayHelper.Distance(apostasi_1.X, apostasi_1.Y, apostasi_2.X, apostasi_2.Y)
                If a1 < a2 Then
                    a1 = a2
                    farStart = apostasi_1
                    farEnd = apostasi_2
                End If
            Next
        Next
        list_2.Add(farStart)
        list_1.Remove(farStart)
        points_1 = New Point3D
        Dim apostasi As Double = Delaunay.DelaunayHelper.Distance(farStart.X, farStart.Y, farEnd.X, farEnd.Y)
        ' Each round appends exactly one point, so the loop stops once list_2 holds all k + 1
        ' points.
        While list_2.Count - 1 <> k
            lastPoint = CType(list_2.Item(list_2.Count - 1), Point3D)
            For i = 0 To list_1.Count - 1
                apostasi_2 = CType(list_1.Item(i), Point3D)
                a2 = Delaunay.DelaunayHelper.Distance(lastPoint.X, lastPoint.Y, apostasi_2.X, apostasi_2.Y)
                ' The threshold is reset each round to the far pair's value. Because <= is used,
                ' among equal values the later item in list_1 is the one picked.
                If a2 <= apostasi Then
                    apostasi = a2
                    points_1 = apostasi_2
                End If
            Next
            list_2.Add(points_1)
            list_1.Remove(points_1)
            apostasi = Delaunay.DelaunayHelper.Distance(farStart.X, farStart.Y, farEnd.X, farEnd.Y)
        End While

        points.Clear()
        Dim apost As Point3D
        For i = 0 To list_2.Count - 1
            apost = CType(list_2.Item(i), Point3D)
            points.Add(apost)
        Next
        Dim pr1, pr2 As Point3D
        pr1 = CType(points.Item(0), Point3D)
        pr2 = CType(points.Item(points.Count - 1), Point3D)
        ' The order is reversed when needed so that the first point's X is not greater than the
        ' last point's.
        If pr1.X > pr2.X Then
            points.Reverse()
        End If
    End Sub

    Function MaxLabelLength(ByVal pinakas As Double(), ByVal apaleipsi As Double) As Integer
        Dim max_length As Integer = 0
        Dim text As String
        Dim rounded As Double
        ' Reads only odd indices, the second value of each X,Y pair as laid out by GetRectangle,
        ' subtracts apaleipsi and rounds to 2 decimals. Example: pair value 123.456 with apaleipsi
        ' 100 gives "23.46", length 5; a minus sign counts toward the length. An empty array
        ' returns 0.
        For metritis = 1 To UBound(pinakas) Step 2
            rounded = Math.Round(pinakas(metritis) - apaleipsi, 2)
            text = Math.Round(rounded, 2).ToString()
            If text.Length > max_length Then max_length = text.Length
        Next
        Return max_length
    End Function

End Module
End Namespace
