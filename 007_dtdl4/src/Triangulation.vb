''' <summary>
''' Builds a triangle mesh from a point list, then optionally reshapes it with breaklines and a
''' boundary ring. Every point is triangulated at once. Then, for each breakline in turn, the
''' triangles it crosses are removed. Their vertices are split by side of the line, with the
''' breakline ends added to both sides, and each side is triangulated and filtered before it joins
''' the mesh. Last, if a ring is given, triangles with an edge crossing any ring edge are dropped.
''' Each stage edits the same list the previous one left.
''' </summary>
Public Class Triangulation

    ''' <summary>
    ''' When both optional lists are Nothing the first triangulation is returned as is. Otherwise
    ''' that same list object is edited in place and returned. Triangles get their z only from the
    ''' input points, because they are rebuilt from them by index.
    ''' </summary>
    Public Shared Function DelauneyTriangulation_1(ByVal pointsForTriangulation As List(Of scEntities.scPoint),
                                                   Optional ByVal breaklines As List(Of scEntities.scLine) = Nothing,
                                                   Optional ByVal korifesEksoterikouOriou As List(Of scEntities.scPoint) = Nothing) As List(Of scEntities.scTriangle)


        Dim i As Integer
        Dim tempTriangleList As New List(Of scEntities.scTriangle)


        tempTriangleList = scMath.triangulate_With_Triangulator(pointsForTriangulation)

        If IsNothing(breaklines) And IsNothing(korifesEksoterikouOriou) Then
            Return tempTriangleList
        End If

        If IsNothing(breaklines) = False Then
            Dim breaklinesNewList As New List(Of scEntities.scLine)

            ' Breakline ends take their z from an input point that matches them in x and y to
            ' three decimals, so the side triangles carry real heights. Ends with no match keep
            ' the z they had.
            breaklinesNewList = scMath.replaceBrakeLineZvaluesWithRealValues(breaklines, pointsForTriangulation)

            For Each breakLine1 As scEntities.scLine In breaklinesNewList

                Dim templisttriangles As New List(Of scEntities.scTriangle)
                Dim brkTriangPointlists As New List(Of scEntities.scPoint)

                ' A triangle is marked when the breakline crosses one of its edges away from the
                ' breakline's own ends. Its three vertices are collected with repeats, and the
                ' side split below drops those repeats.
                For Each triangle1 As scEntities.scTriangle In tempTriangleList
                    If scMath.Test_Intersection_Triangle_Line(breakLine1, triangle1) Then
                        templisttriangles.Add(triangle1)
                        brkTriangPointlists.Add(triangle1.vertex1)
                        brkTriangPointlists.Add(triangle1.vertex2)
                        brkTriangPointlists.Add(triangle1.vertex3)
                    End If
                Next

                ' Removal waits for this second loop because changing tempTriangleList while the
                ' For Each above enumerates it would throw.
                For Each triangle1 As scEntities.scTriangle In templisttriangles
                    tempTriangleList.Remove(triangle1)
                Next

                Dim newPointsTriangulationListPositive As New List(Of scEntities.scPoint)
                Dim newPointsTriangulationListNegative As New List(Of scEntities.scPoint)
                ' Both sides start with the two breakline ends, so each side's triangulation can
                ' hold the breakline as an edge.
                newPointsTriangulationListPositive.Add(breakLine1.p1)
                newPointsTriangulationListPositive.Add(breakLine1.p2)
                newPointsTriangulationListNegative.Add(breakLine1.p1)
                newPointsTriangulationListNegative.Add(breakLine1.p2)

                For Each point1 As scEntities.scPoint In brkTriangPointlists
                    ' Only points strictly left of p1-to-p2 go to the positive side. Points on the
                    ' line, such as the breakline ends, go to the negative side, where the x-y
                    ' check finds them already present.
                    If scMath.check_which_side_of_a_line_point_is(breakLine1, point1) Then

                        Dim tempisnew As Boolean
                        For Each newpts As scEntities.scPoint In newPointsTriangulationListPositive
                            If newpts.x = point1.x And newpts.y = point1.y Then
                                tempisnew = False
                                Exit For
                            Else
                                tempisnew = True
                            End If
                        Next
                        If tempisnew Then
                            newPointsTriangulationListPositive.Add(point1)
                        End If
                    Else
                        Dim tempisnew As Boolean
                        For Each newpts As scEntities.scPoint In newPointsTriangulationListNegative
                            If newpts.x = point1.x And newpts.y = point1.y Then
                                tempisnew = False
                                Exit For
                            Else
                                tempisnew = True
                            End If
                        Next
                        If tempisnew Then
                            newPointsTriangulationListNegative.Add(point1)
                        End If
                    End If
                Next

                Dim tempTrianglePositiveSide As New List(Of scEntities.scTriangle)
                Dim tempTriangleNegativeSide As New List(Of scEntities.scTriangle)

                Dim tempkentro As New scEntities.scPoint
                ' This is the breakline midpoint in x and y only. For ends (0,0) and (4,2) it is
                ' (2,1).
                tempkentro.x = breakLine1.p1.x / 2 + breakLine1.p2.x / 2
                tempkentro.y = breakLine1.p1.y / 2 + breakLine1.p2.y / 2


                ' A side holding only the two ends cannot form a triangle, so it is skipped.
                If newPointsTriangulationListPositive.Count > 2 Then
                    tempTrianglePositiveSide = scMath.triangulate_With_Triangulator(newPointsTriangulationListPositive)
                    For Each triangle1 As scEntities.scTriangle In tempTrianglePositiveSide
                        Dim kentro_trigono As scEntities.scPoint = scMath.synt_kentrou_varous_trigonou(triangle1)
                        ' A side triangle is kept only when the segment from its centroid to the
                        ' breakline midpoint crosses none of its edges away from that midpoint.
                        ' That holds when the midpoint lies in the triangle or on its border, as
                        ' for triangles built on the breakline edge.
                        If scMath.Test_Intersection_Triangle_Line(kentro_trigono, tempkentro, triangle1) = False Then
                            tempTriangleList.Add(triangle1)
                        End If
                    Next
                End If
                If newPointsTriangulationListNegative.Count > 2 Then
                    tempTriangleNegativeSide = scMath.triangulate_With_Triangulator(newPointsTriangulationListNegative)
                    For Each triangle1 As scEntities.scTriangle In tempTriangleNegativeSide
                        Dim kentro_trigono As scEntities.scPoint = scMath.synt_kentrou_varous_trigonou(triangle1)

                        If scMath.Test_Intersection_Triangle_Line(kentro_trigono, tempkentro, triangle1) = False Then
                            tempTriangleList.Add(triangle1)
                        End If
                    Next
                End If
            Next

        End If

        If IsNothing(korifesEksoterikouOriou) Then Return tempTriangleList

        ' The ring is closed by repeating its first vertex when the last one differs. The Add goes
        ' to the caller's list object. An empty list throws on index 0.
        If korifesEksoterikouOriou(0).x <> korifesEksoterikouOriou(korifesEksoterikouOriou.Count - 1).x Or _
        korifesEksoterikouOriou(0).y <> korifesEksoterikouOriou(korifesEksoterikouOriou.Count - 1).y Then
            korifesEksoterikouOriou.Add(korifesEksoterikouOriou(0))
        End If

        Dim deletedTriangles As New List(Of scEntities.scTriangle)
        ' With n ring vertices after closing there are n-1 edges, and i+1 reaches the last index
        ' when i is Count-2.
        Dim lastEdgeStart As Integer = korifesEksoterikouOriou.Count - 2

        For i = 0 To lastEdgeStart
            For Each triangle1 As scEntities.scTriangle In tempTriangleList
                ' A triangle is marked when an edge of it crosses a ring edge at a point other
                ' than that triangle edge's ends. Only crossing is tested, so a triangle lying
                ' wholly on one side of the ring stays.
                If scMath.Check_2_Lines_Intersection(triangle1.vertex1, triangle1.vertex2, korifesEksoterikouOriou(i), korifesEksoterikouOriou(i + 1)) Then
                    deletedTriangles.Add(triangle1)
                ElseIf scMath.Check_2_Lines_Intersection(triangle1.vertex2, triangle1.vertex3, korifesEksoterikouOriou(i), korifesEksoterikouOriou(i + 1)) Then
                    deletedTriangles.Add(triangle1)
                ElseIf scMath.Check_2_Lines_Intersection(triangle1.vertex3, triangle1.vertex1, korifesEksoterikouOriou(i), korifesEksoterikouOriou(i + 1)) Then
                    deletedTriangles.Add(triangle1)
                End If
            Next
        Next

        ' A triangle marked by several ring edges appears here more than once. The later Remove
        ' calls find nothing and return False.
        For Each triangle1 As scEntities.scTriangle In deletedTriangles
            tempTriangleList.Remove(triangle1)
        Next

        Return tempTriangleList

    End Function
End Class
