' Holds two shared plan-view geometry routines that keep no state between calls and work only on
' their arguments. The first copies a boundary ring at one fixed elevation and cleans it by
' dropping the closing duplicate and collinear vertices. It then orients the ring
' counter-clockwise and triangulates it by ear clipping, falling back to a fan when no ear is ever
' accepted. The second closes a polygon if needed and collects where segment A→B crosses its edges
' as sorted parameters. It then uses point-in-polygon tests on the endpoints, or on span
' midpoints, to choose which piece of A→B lies inside.
Partial Public Class Class_XomatismoiLorlefen

    '----- ΔΗΜΙΟΥΡΓΙΑ ΕΠΙΦΑΝΕΙΑΣ ΑΠΟ ΟΡΙΟ ΕΠΙΦΑΝΕΙΑΣ ΚΑΙ ΥΠΣΟΜΕΤΡΟ  ( ΑΛΓΟΡΙΘΜΟΣ GPT )
    Public Shared Function createSurfaceFromOrioEpifaneiasKaiIpsometro(ByVal orioEpifaneias As List(Of xPoint),
                                                                      ByVal ipsometro As Double) As List(Of xTriangle)

        ' This list is the result and comes back empty for a null ring, a ring of fewer than three
        ' points, or one that reduces to a line or point.
        Dim triangles As New List(Of xTriangle)()
        If orioEpifaneias Is Nothing OrElse orioEpifaneias.Count < 3 Then Return triangles

        ' epsH is the X/Y tolerance for matching the first and last vertex, and epsArea bounds
        ' twice a triangle's signed area for the collinear and convex tests.
        Dim epsH As Double = 0.000000001
        Dim epsArea As Double = 0.0000000001

        ' --- 1) normalize polygon: set the elevation + drop the closing duplicate vertex ---
        Dim polyPts As New List(Of xPoint)()
        ' Each vertex is copied into a new xPoint with Z forced to ipsometro, so the input points'
        ' own fields are left unchanged.
        For Each p In orioEpifaneias
            polyPts.Add(New xPoint With {
                    .aa = p.aa,
                    .X = p.X,
                    .Y = p.Y,
                    .Z = ipsometro          ' ΤΟ ΥΨΟΜΕΤΡΟ
                })
        Next
        ' A ring closed by repeating its first vertex loses that repeat, so a square given as five
        ' points becomes four.
        If polyPts.Count >= 2 Then
            Dim f = polyPts(0)
            Dim l = polyPts(polyPts.Count - 1)
            If Math.Abs(f.X - l.X) < epsH AndAlso Math.Abs(f.Y - l.Y) < epsH Then
                polyPts.RemoveAt(polyPts.Count - 1)
            End If
        End If
        If polyPts.Count < 3 Then Return triangles

        ' --- helpers (pure geometry) ---
        Dim cross = Function(ax As Double, ay As Double, bx As Double, by As Double) ax * by - ay * bx

        ' Shoelace sum halved, giving the polygon's signed area, which is positive when the
        ' vertices run counter-clockwise.
        Dim polyArea2 = Function(pts As List(Of xPoint)) As Double
                            Dim a As Double = 0
                            For i As Integer = 0 To pts.Count - 1
                                Dim j As Integer = (i + 1) Mod pts.Count
                                a += pts(i).X * pts(j).Y - pts(j).X * pts(i).Y
                            Next
                            Return 0.5 * a
                        End Function

        ' Twice the signed area of triangle abc, positive when c lies left of a→b; for
        ' (0,0),(1,0),(0,1) it gives 1·1−0·0 = 1.
        Dim signedArea2 = Function(a As xPoint, b As xPoint, c As xPoint) As Double
                              Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
                          End Function

        ' With the ring counter-clockwise, only a strictly left turn above epsArea is a convex
        ' corner, so reflex and nearly straight corners are rejected as ears.
        Dim isConvexEar = Function(a As xPoint, b As xPoint, c As xPoint) As Boolean
                              Return signedArea2(a, b, c) > epsArea
                          End Function

        ' Sign test on the three sub-triangle areas, where a point counts as contained unless it
        ' has both a clearly negative and a clearly positive weight. Points on an edge or vertex
        ' therefore block an ear, and a degenerate triangle contains nothing.
        Dim pointInTriangleOrTouch = Function(a As xPoint, b As xPoint, c As xPoint, p As xPoint) As Boolean
                                         Const EPS As Double = 0.000000001
                                         Dim area As Double = signedArea2(a, b, c) ' = 2*area(ab×ac)
                                         If Math.Abs(area) < EPS Then Return False

                                         Dim wA = signedArea2(b, c, p)
                                         Dim wB = signedArea2(c, a, p)
                                         Dim wC = signedArea2(a, b, p)

                                         Dim hasNeg = (wA < -EPS) OrElse (wB < -EPS) OrElse (wC < -EPS)
                                         Dim hasPos = (wA > EPS) OrElse (wB > EPS) OrElse (wC > EPS)

                                         ' ΔΕΚΤΟ ΑΝ ΕΙΝΑΙ ΜΕΣΑ Ή ΠΑΝΩ ΣΙ ΟΡΙΑ
                                         Return Not (hasNeg AndAlso hasPos)

                                     End Function

        ' --- 2) ear clipping ---
        Dim v As New List(Of xPoint)(polyPts)

        ' --- 1.1)  Remove collinear/degenerate vertices (keeps triangulation stable) ---
        Dim changed As Boolean = True

        ' Passes repeat until one removes nothing, because dropping a vertex can make its new
        ' neighbours collinear.
        While changed AndAlso v.Count >= 3
            changed = False
            Dim i As Integer = 0
            While i < v.Count AndAlso v.Count >= 3
                ' Neighbour indices wrap, so vertex 0 is tested against the last vertex and vertex
                ' 1.
                Dim h = (i - 1 + v.Count) Mod v.Count
                Dim nIdx = (i + 1) Mod v.Count
                Dim p0 = v(h), p1 = v(i), p2 = v(nIdx)
                If Math.Abs(signedArea2(p0, p1, p2)) < epsArea Then
                    ' i is not advanced here, so the vertex that shifts into slot i is tested
                    ' against its new neighbours.
                    v.RemoveAt(i)
                    changed = True
                Else
                    i += 1
                End If
            End While
        End While

        If v.Count < 3 Then Return triangles  ' μόνο line/point

        ' Σιγουρευόμαστε ότι δουλεύουμε σε CCW για σταθερό έλεγχο "κυρτής γωνίας"
        If polyArea2(v) < 0.0R Then v.Reverse()

        ' 1) initialize index list
        Dim idx As New List(Of Integer)()
        ' idx holds positions in the cleaned, counter-clockwise list v, and clipping removes
        ' entries from idx while v stays intact.
        For i As Integer = 0 To v.Count - 1
            idx.Add(i)
        Next

        ' 2) degenerate polygon check BEFORE ear-clipping
        If idx.Count = 3 Then
            triangles.Add(New xTriangle With {.Vertice1 = v(idx(0)),
                                          .Vertice2 = v(idx(1)),
                                          .Vertice3 = v(idx(2))
                                          })
            Return triangles
        End If

        '     ---  3) ear clipping ---
        Dim guard = 0
        ' Each pass clips at most one ear, and guard caps the work at 10000 passes.
        While idx.Count > 3 AndAlso guard < 10000
            guard += 1
            Dim clipped As Boolean = False
            For i = 0 To idx.Count - 1
                ' Predecessor and successor are taken within the remaining ring idx, not within v.
                Dim hIdx = idx((i - 1 + idx.Count) Mod idx.Count)
                Dim iIdx = idx(i)
                Dim nIdx = idx((i + 1) Mod idx.Count)

                Dim A = v(hIdx), B = v(iIdx), c = v(nIdx)

                ' convex ear?  (cross > eps)
                If Not isConvexEar(A, B, c) Then Continue For

                ' check if any other point is inside the triangle
                Dim contains = False
                ' Only vertices still in idx are tested, since clipped tips no longer bound the
                ' remaining polygon.
                For Each k In idx
                    If k = hIdx OrElse k = iIdx OrElse k = nIdx Then Continue For
                    If pointInTriangleOrTouch(A, B, c, v(k)) Then
                        contains = True
                        Exit For
                    End If
                Next
                If contains Then Continue For

                ' accept ear
                triangles.Add(New xTriangle With {.Vertice1 = A, .Vertice2 = B, .Vertice3 = c})
                ' Removing position i drops the ear tip B, and the scan restarts from 0 because
                ' later positions have shifted.
                idx.RemoveAt(i)
                clipped = True
                Exit For
            Next
            ' A full scan with no acceptable ear ends clipping, leaving more than three indices
            ' unprocessed.
            If Not clipped Then
                ' emergency exit (degenerate polygon): don't form anything more
                Exit While
            End If
        End While

        ' The last three remaining indices form the final triangle.
        If idx.Count = 3 Then
            triangles.Add(New xTriangle With {.Vertice1 = v(idx(0)),
                                          .Vertice2 = v(idx(1)),
                                          .Vertice3 = v(idx(2))
                                          })
        ElseIf triangles.Count = 0 AndAlso v.Count >= 3 Then
            ' Fan from v(0): a pentagon gives (0,1,2), (0,2,3) and (0,3,4).
            For i As Integer = 1 To v.Count - 2
                triangles.Add(New xTriangle With {.Vertice1 = v(0),
                                              .Vertice2 = v(i),
                                              .Vertice3 = v(i + 1)
                                              })
            Next
        End If
        Return triangles

    End Function

    ''' <summary>
    ''' Returns True with outL/outR set to A→B when both ends are inside the polygon, to the piece
    ''' at the inside end when one is, else to the first piece inside. Points on the boundary count
    ''' as outside for the endpoint tests. outL/outR may already be assigned when False is returned.
    ''' </summary>
    Public Shared Function ClipSegmentRespectingEndpoints(ByVal A As xPoint,
                                                          ByVal B As xPoint,
                                                          ByVal polygon As List(Of xPoint),
                                                          ByRef outL As xPoint,
                                                          ByRef outR As xPoint) As Boolean

        ' polyList first refers to the caller's list and is replaced by a copy only when a closing
        ' vertex must be appended.
        Dim polyList As List(Of xPoint) = polygon
        Dim epsPara As Double = 0.000000001
        Dim epsT As Double = 0.000000001

        ' epsJoin is the distance within which a point counts as lying on an edge.
        Dim epsJoin As Double = 0.0000001

        If polyList Is Nothing OrElse polyList.Count < 3 Then Return False

        ' 0) Κλείσε το polygon αν δεν είναι κλειστό
        If Math.Abs(polyList(0).X - polyList(polyList.Count - 1).X) > epsPara OrElse Math.Abs(polyList(0).Y - polyList(polyList.Count - 1).Y) > epsPara Then
            polyList = New List(Of xPoint)(polyList)
            polyList.Add(polyList(0))
        End If

        ' Βοηθητικό: point–segment distance (2D) & on-boundary test
        Dim isOnSegment = Function(p As xPoint, s1 As xPoint, s2 As xPoint) As Boolean
                              ' The point is projected onto the edge with t clamped to [0,1], and
                              ' its distance to that foot is compared with epsJoin. For edge
                              ' (0,0)-(10,0) and p (5,0.00000005), t is 0.5 and the distance 5e-8
                              ' counts as on the edge.
                              Dim cx As Double = s2.X - s1.X, cy As Double = s2.Y - s1.Y
                              Dim L2 = cx * cx + cy * cy
                              If L2 < epsPara * epsPara Then Return Math.Sqrt((p.X - s1.X) * (p.X - s1.X) + (p.Y - s1.Y) * (p.Y - s1.Y)) <= epsJoin
                              Dim t = ((p.X - s1.X) * cx + (p.Y - s1.Y) * cy) / L2
                              t = Math.Max(0.0R, Math.Min(1.0R, t))
                              Dim qx2 = s1.X + t * cx, qy2 = s1.Y + t * cy
                              Return Math.Sqrt((p.X - qx2) * (p.X - qx2) + (p.Y - qy2) * (p.Y - qy2)) <= epsJoin
                          End Function

        Dim isOnBoundary = Function(p As xPoint) As Boolean
                               ' Edges run from i to i+1 over the closed ring, so the last edge
                               ' ends at the repeated first vertex.
                               For i As Integer = 0 To polyList.Count - 2
                                   If isOnSegment(p, polyList(i), polyList(i + 1)) Then Return True
                               Next
                               Return False
                           End Function

        ' Point-in-parygvniou pou den lamvanei upopsi ta oria
        Dim pointInPolygon = Function(p As xPoint) As Boolean
                                 If isOnBoundary(p) Then Return False   ' ΤΑ ΟΡΙΑ ΔΕΝ ΘΕΩΡΟΥΝΤΑΙ ΜΕΣΑ
                                 Dim inside As Boolean = False
                                 ' j starts at the last distinct vertex, so the first edge tested
                                 ' joins it to vertex 0.
                                 Dim j As Integer = polyList.Count - 2
                                 For i As Integer = 0 To polyList.Count - 2
                                     Dim xi = polyList(i).X, yi = polyList(i).Y
                                     Dim xj = polyList(j).X, yj = polyList(j).Y
                                     ' Even-odd ray cast: an edge toggles inside when it straddles
                                     ' p's horizontal line and crosses to the right of p.
                                     ' Straddling guarantees yj ≠ yi, so the division is defined.
                                     Dim intersect = ((yi > p.Y) <> (yj > p.Y)) AndAlso
                            (p.X < (xj - xi) * (p.Y - yi) / (yj - yi) + xi)
                                     If intersect Then inside = Not inside
                                     j = i
                                 Next
                                 Return inside
                             End Function

        ' 2) Παραμετρικά intersections με όλες τις πλευρές (κλεισμένο περίγραμμα)
        Dim dx As Double = B.X - A.X
        Dim dy As Double = B.Y - A.Y

        ' tList collects fractions along A→B where edges are crossed, clamped to [0,1], with
        ' near-equal hits such as a shared corner of two edges kept once.
        Dim tList As New List(Of Double)()
        For i As Integer = 0 To polyList.Count - 2

            Dim ax As Double = polyList(i).X
            Dim ay As Double = polyList(i).Y
            Dim bx As Double = polyList(i + 1).X
            Dim by As Double = polyList(i + 1).Y

            Dim ex As Double = bx - ax
            Dim ey As Double = by - ay

            ' denom is the cross product of the segment and edge directions, so near zero means
            ' they are parallel and the edge yields no single crossing.
            Dim denom As Double = dx * ey - dy * ex
            If Math.Abs(denom) < 0.000000000001 Then
                Continue For ' παράλληλες/συγγραμμικές → αγνόησέ τις (οι άκρες καλύπτονται στο τέλος)
            End If

            Dim aox As Double = ax - A.X
            Dim aoy As Double = ay - A.Y

            ' Solves A + s·d = P + u·e. For A(0,0), B(10,0) and edge (5,−1)-(5,1), denom = 20, s =
            ' 10/20 = 0.5 and u = 10/20 = 0.5.
            Dim sAB As Double = (aox * ey - aoy * ex) / denom   ' παράμετρος στο RL_A→B
            Dim uAB As Double = (aox * dy - aoy * dx) / denom   ' παράμετρος στην πλευρά

            ' The small slack keeps hits exactly at either segment end or at an edge corner.
            If sAB >= -0.000000000001 AndAlso sAB <= 1.000000000001 AndAlso
       uAB >= -0.000000000001 AndAlso uAB <= 1.000000000001 Then

                Dim found As Boolean = False
                For Each t In tList
                    If Math.Abs(t - sAB) <= 0.000000001 Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    Dim tClamped = Math.Max(0.0R, Math.Min(1.0R, sAB))
                    tList.Add(tClamped)
                End If

            End If
        Next

        ' Sorting ascending makes consecutive entries the bounds of successive pieces of A→B.
        tList.Sort()

        Dim LL_A_B_A_isInside As Boolean = pointInPolygon(A)
        Dim LL_A_B_B_isInside As Boolean = pointInPolygon(B)

        ' 3) Όλο το τμήμα μέσα → επιστρέφομε ολόκληρο
        If LL_A_B_A_isInside AndAlso LL_A_B_B_isInside Then
            outL = A
            outR = B
            ' A zero-length segment returns False even though outL and outR have been set.
            Return Math.Sqrt((B.X - A.X) ^ 2 + (B.Y - A.Y) ^ 2) > epsPara
        End If

        ' 4) Ένα άκρο μέσα → φτιάξε ένα υποτμήμα (ΠΕΤΑ τα 0)
        If LL_A_B_A_isInside Xor LL_A_B_B_isInside Then
            If tList.Count = 0 Then Return False

            If LL_A_B_A_isInside Then
                ' μικρότερο t > ~0
                Dim tMax As Double = 1.0R
                ' Picks the smallest crossing above epsT, which is the first exit from the inside
                ' end A; for tList {0.4, 0.7} the piece is A to 40% of the way.
                Dim found As Boolean = False
                For Each t In tList
                    If t > epsT AndAlso t < tMax Then
                        tMax = t
                        found = True
                    End If
                Next
                If Not found Then Return False  ' το επόμενο πάνω από ~0
                outL = A
                ' Only X and Y are assigned on the new end point.
                outR = New xPoint With {.X = A.X + dx * tMax, .Y = A.Y + dy * tMax}
                Return tMax > epsT

            Else
                ' LL_A_B_B_isInside: από το μεγαλύτερο t < 1 έως το B
                Dim tMin As Double = epsT
                ' Picks the largest crossing strictly between epsT and 1, which is the last entry
                ' before B; for tList {0.2, 0.6} the piece runs from 60% to B.
                Dim found As Boolean = False
                For Each t In tList
                    ' The last crossing above ~0 and below 1 becomes the start of the piece that
                    ' ends at B.
                    If t > tMin AndAlso t < 1.0R Then
                        tMin = t
                        found = True
                    End If
                Next
                If Not found Then Return False  ' κανένα t πάνω από ~0
                outL = New xPoint With {.X = A.X + dx * tMin, .Y = A.Y + dy * tMin}
                outR = B
                Return (1.0R - tMin) > epsT ' ΑΝ ΕΙΝΑΙ 1 δεν πρέπει να σχεδιαστεί
            End If
        End If

        ' 5) ΚΑΝΕΝΑ άκρο εντός: π.χ. το A έξω και το B "ακουμπά" στο όριο
        '    Επιστρέφουμε εντός-πολυγώνου τμήμα από το ΠΡΩΤΟ κομμάτι μέσα.
        If tList.Count < 2 Then Return False  ' δεν μπαίνει καθόλου / μόνο touch

        ' Each pair of consecutive crossings bounds a span, and the first span whose midpoint is
        ' inside is returned. For tList {0.2, 0.5, 0.8} where only 0.5–0.8 is inside, the piece is
        ' 50%–80%.
        For i As Integer = 0 To tList.Count - 2

            Dim tA As Double = tList(i)
            Dim tB As Double = tList(i + 1)

            ' Spans thinner than epsT are skipped, since their midpoint is indistinguishable from
            ' a crossing.
            If tB - tA <= epsT Then Continue For 'ΔΕΝ ΥΠΑΡΧΕΙ τομή μεταξύ

            Dim tMid As Double = 0.5 * (tA + tB)

            Dim pxMid As Double = A.X + dx * tMid
            Dim pyMid As Double = A.Y + dy * tMid

            If pointInPolygon(New xPoint With {.X = pxMid, .Y = pyMid}) Then
                outL = New xPoint With {.X = A.X + dx * tA,
                                .Y = A.Y + dy * tA}
                outR = New xPoint With {.X = A.X + dx * tB,
                                .Y = A.Y + dy * tB}
                Return (tB - tA) > epsT
            End If

        Next

        ' No span between crossings lies inside the polygon.
        Return False

    End Function

End Class
