' Builds one cross-section record for each section line from two triangulated surfaces, an initial
' and a final one, limited to their shared boundary polygon. For each line, the segment is clipped
' to the closed boundary. Both surfaces are then sampled at the two clipped ends and at every
' crossing with a triangle edge. The samples are projected onto a plane of distance along the line
' against elevation. The initial profile runs from the first clipped end to the second and the
' final profile runs back, so together they form a closed outline from which fill and cut areas,
' extents and rounded limits are derived. When inputs are missing or a line cannot be used,
' LoganDiatomis(grami) supplies that line's entry instead.
Partial Public Class Class_XomatismoiLorlefen

    Public Shared Function calculateDiatomes_old(
    arxikiEpifaneia As List(Of xTriangle),
    telikiEpifaneia As List(Of xTriangle),
    koinoOrioEpifaneion As List(Of xPoint),
    listaGrammonDiatomon As List(Of GrammiDiatomis)) As List(Of Diatomi)

        ' Every path below adds exactly one entry per section line, so when lines are given the
        ' result matches listaGrammonDiatomon in count and order.
        Dim resList As New List(Of Diatomi)

        ' With no section lines there is nothing to compute, so an empty list is returned even if
        ' the surfaces are present.
        If listaGrammonDiatomon Is Nothing OrElse listaGrammonDiatomon.Count = 0 Then
            Return resList
        End If

        ' Without an initial surface no profile can be sampled, so every line gets its entry from
        ' LoganDiatomis.
        If arxikiEpifaneia Is Nothing OrElse arxikiEpifaneia.Count = 0 Then
            For Each grami As GrammiDiatomis In listaGrammonDiatomon
                resList.Add(LoganDiatomis(grami))
            Next
            Return resList
        End If

        ' The same per-line fallback applies when the final surface is missing or empty.
        If telikiEpifaneia Is Nothing OrElse telikiEpifaneia.Count = 0 Then
            For Each grami As GrammiDiatomis In listaGrammonDiatomon
                resList.Add(LoganDiatomis(grami))
            Next
            Return resList
        End If

        ' A boundary needs at least three vertices to enclose an area; with fewer, every line
        ' takes the fallback.
        If koinoOrioEpifaneion Is Nothing OrElse koinoOrioEpifaneion.Count < 3 Then
            For Each grami As GrammiDiatomis In listaGrammonDiatomon
                resList.Add(LoganDiatomis(grami))
            Next
            Return resList
        End If


        ' eps_len is the length tolerance for degenerate segments and for polygon closure;
        ' eps_param keeps the segment parameter s away from 0 and 1, so crossings at the clipped
        ' ends are not taken twice.
        Dim eps_len As Double = 0.000000001
        Dim eps_param As Double = 0.000000001
        Dim surfaceLookups As SurfaceLookup = SurfaceTools(eps_len)

        ' ------------------- Βήμα 1: ετοιμάζουμε polygon οριοθέτησης (closed polyline) -------------------
        ' Μορφή: closedPolyline = list of points; τελευταίο point ίσο με πρώτο
        Dim closedPolyline As List(Of xPoint) = New List(Of xPoint)(koinoOrioEpifaneion)
        ' The copy leaves the caller's list unchanged. The first vertex is appended only when the
        ' last one differs from it by more than eps_len in X or Y, so an already closed ring gets
        ' no duplicate.
        If Math.Abs(closedPolyline(0).X - closedPolyline(closedPolyline.Count - 1).X) > eps_len OrElse
       Math.Abs(closedPolyline(0).Y - closedPolyline(closedPolyline.Count - 1).Y) > eps_len Then
            closedPolyline.Add(closedPolyline(0))
        End If

        ' Προβολή σημείου στο επίπεδο της διατομής (X = απόσταση κατά μήκος, Y = υψόμετρο)
        Dim getOffsetCoord = Function(center As xPoint, uX As Double, uY As Double, px As Double, py As Double, pz As Double) As xPoint
                                 ' The point is offset from the section centre and dotted with the
                                 ' unit direction, giving the signed distance along the line; e.g.
                                 ' centre (10,0), direction (1,0) and point (13,5,100) give
                                 ' (3,100).
                                 Dim ox As Double = px - center.X
                                 Dim oy As Double = py - center.Y
                                 Dim along As Double = ox * uX + oy * uY
                                 Return New xPoint With {.X = along, .Y = pz, .Z = 0.0}
                             End Function

        ' Εμβαδά επίχωσης / ορύγματος μεταξύ αρχικού και τελικού προφίλ
        Dim calculateAreaOfProfileMobiles As Func(Of List(Of xPoint), List(Of xPoint), Tuple(Of Double, Double)) =
            Function(profileI As List(Of xPoint), profileF As List(Of xPoint)) As Tuple(Of Double, Double)
                ' Both profiles are compared on the union of their X values: each is interpolated
                ' at every breakpoint and the difference final minus initial is integrated
                ' interval by interval, with positive parts going to fill and negative parts to
                ' cut.
                Dim result As Tuple(Of Double, Double)
                Dim xs As New SortedSet(Of Double)
                For Each p In profileI
                    xs.Add(p.X)
                Next
                For Each p In profileF
                    xs.Add(p.X)
                Next
                ' With fewer than two distinct X values there is no width to integrate, so both
                ' areas are zero.
                If xs.Count < 2 Then
                    result = Tuple.Create(0.0, 0.0)
                Else
                    Dim xList As New List(Of Double)(xs)
                    ' Both argument lists are sorted in place, which interpolateY relies on when
                    ' it scans consecutive pairs.
                    profileI.Sort(Function(a, b) a.X.CompareTo(b.X))
                    profileF.Sort(Function(a, b) a.X.CompareTo(b.X))

                    Dim interpolateY As Func(Of List(Of xPoint), Double, Double) =
                        Function(ls As List(Of xPoint), xq As Double) As Double
                            ' Queries outside the profile's X range are clamped to the end
                            ' elevations rather than extrapolated.
                            If xq <= ls(0).X + 1.0E-12 Then Return ls(0).Y
                            If xq >= ls(ls.Count - 1).X - 1.0E-12 Then Return ls(ls.Count - 1).Y
                            For k As Integer = 0 To ls.Count - 2
                                Dim x0 As Double = ls(k).X
                                Dim x1 As Double = ls(k + 1).X
                                If xq >= x0 - 1.0E-12 AndAlso xq <= x1 + 1.0E-12 Then
                                    Dim span As Double = x1 - x0
                                    ' A zero-width span from two points with equal X would divide
                                    ' by zero, so u is taken as 0 and the left elevation is used.
                                    Dim u As Double = If(Math.Abs(span) < 1.0E-12, 0.0, (xq - x0) / span)
                                    If u < 0.0 Then u = 0.0
                                    If u > 1.0 Then u = 1.0
                                    Return ls(k).Y + u * (ls(k + 1).Y - ls(k).Y)
                                End If
                            Next
                            Return ls(ls.Count - 1).Y
                        End Function

                    Dim areaFill As Double = 0.0
                    Dim areaCut As Double = 0.0
                    For k As Integer = 0 To xList.Count - 2
                        Dim xa As Double = xList(k)
                        Dim xb As Double = xList(k + 1)
                        Dim yIa As Double = interpolateY(profileI, xa)
                        Dim yIb As Double = interpolateY(profileI, xb)
                        Dim yFa As Double = interpolateY(profileF, xa)
                        Dim yFb As Double = interpolateY(profileF, xb)
                        Dim da As Double = yFa - yIa
                        Dim db As Double = yFb - yIb
                        Dim w As Double = xb - xa
                        ' Where the difference keeps one sign over the interval, the area is a
                        ' plain trapezoid of width w.
                        If da >= 0.0 AndAlso db >= 0.0 Then
                            areaFill += 0.5 * (da + db) * w
                        ElseIf da <= 0.0 AndAlso db <= 0.0 Then
                            areaCut += 0.5 * (Math.Abs(da) + Math.Abs(db)) * w
                        Else
                            ' On a sign change the difference is taken as linear and crosses zero
                            ' at fraction r = -da/(db-da); e.g. da=2, db=-2 and w=4 give r=0.5 and
                            ' xc=xa+2, adding 2 to fill and 2 to cut.
                            Dim dd As Double = db - da
                            Dim r As Double = If(Math.Abs(dd) < 1.0E-12, 0.5, -da / dd)
                            If r < 0.0 Then r = 0.0
                            If r > 1.0 Then r = 1.0
                            Dim xc As Double = xa + r * (xb - xa)
                            If da > 0.0 Then
                                areaFill += 0.5 * (da + 0.0) * (xc - xa)
                                areaCut += 0.5 * (Math.Abs(db) + 0.0) * (xb - xc)
                            Else
                                areaCut += 0.5 * (Math.Abs(da) + 0.0) * (xc - xa)
                                areaFill += 0.5 * (db + 0.0) * (xb - xc)
                            End If
                        End If
                    Next
                    result = Tuple.Create(areaFill, areaCut)
                End If
                Return result
            End Function

        For Each grami As GrammiDiatomis In listaGrammonDiatomon


            ' The direction runs from leftPoint to rightPoint. A line shorter than eps_len has no
            ' usable direction and gets the fallback entry.
            Dim dx = grami.rightPoint.X - grami.leftPoint.X
            Dim dy = grami.rightPoint.Y - grami.leftPoint.Y
            Dim origLen = Math.Sqrt(dx * dx + dy * dy)
            If origLen < eps_len Then
                ' Πολύ μικρό segment → αγνόησέ το
                resList.Add(LoganDiatomis(grami))
                Continue For
            End If

            ' Unit direction
            dx /= origLen : dy /= origLen

            ' Αποκοπή της γραμμής διατομής στο κοινό όριο των επιφανειών
            Dim pIntersection1 As xPoint = Nothing
            Dim pIntersection2 As xPoint = Nothing
            ' When the line cannot be clipped to the closed boundary, the fallback entry is used
            ' and the loop moves to the next line.
            If Not ClipSegmentRespectingEndpoints(grami.leftPoint, grami.rightPoint, closedPolyline, pIntersection1, pIntersection2) Then
                resList.Add(LoganDiatomis(grami))
                Continue For
            End If

            ' segDx and segDy stay unnormalised, so in the crossing test below s runs from 0 at
            ' pIntersection1 to 1 at pIntersection2.
            Dim segDx As Double = pIntersection2.X - pIntersection1.X
            Dim segDy As Double = pIntersection2.Y - pIntersection1.Y
            Dim segLen As Double = Math.Sqrt(segDx * segDx + segDy * segDy)
            ' A clipped piece shorter than eps_len is handled like an unusable line.
            If segLen < eps_len Then
                resList.Add(LoganDiatomis(grami))
                Continue For
            End If

            Dim coordListArxikisOffsetZ As New List(Of xPoint)
            Dim Yep_arxikis_epifaneias As Boolean = False
            Dim paxisXarxikis As Double
            Dim paxisXarxikisModified As Double

            ' ---------------------------- Εντοπισμός I1 pIntersection1
            Yep_arxikis_epifaneias = surfaceLookups.ElevationOnOrNextToSurface(arxikiEpifaneia, pIntersection1, dx, dy, segLen, paxisXarxikis)
            ' The initial profile starts at pIntersection1, looked up with direction (dx, dy); if
            ' the lookup reports no elevation, Z is recorded as 0.0.
            surfaceLookups.AddPointDetectingDoubles(coordListArxikisOffsetZ, pIntersection1.X, pIntersection1.Y, If(Yep_arxikis_epifaneias, paxisXarxikis, 0.0))

            Dim outOfmerosIntList As New List(Of Tuple(Of Double, Double, Double, Double))
            ' Every edge of every triangle is tested against the clipped segment, so a crossing on
            ' an edge shared by two triangles is found once for each of them.
            For Each triangle In arxikiEpifaneia

                ' 1. Τρεις ακμές ανά τρίγωνο
                Dim edges As Tuple(Of xPoint, xPoint)() = {
                    Tuple.Create(triangle.Vertice1, triangle.Vertice2),
                    Tuple.Create(triangle.Vertice2, triangle.Vertice3),
                    Tuple.Create(triangle.Vertice3, triangle.Vertice1)
                }

                For Each e As Tuple(Of xPoint, xPoint) In edges
                    Dim v1 As xPoint = e.Item1
                    Dim v2 As xPoint = e.Item2

                    Dim ex As Double = v2.X - v1.X
                    Dim ey As Double = v2.Y - v1.Y

                    ' Line segment intersection
                    Dim denom As Double = segDx * ey - segDy * ex
                    ' Edges parallel to the segment give a near-zero cross product and are
                    ' skipped.
                    If Math.Abs(denom) < 1.0E-12 Then
                        Continue For
                    Else
                        Dim dxp As Double = v1.X - pIntersection1.X
                        Dim dyp As Double = v1.Y - pIntersection1.Y

                        ' Solving pIntersection1 + s*seg = v1 + t*edge with 2D cross products
                        ' gives s along the section and t along the edge; the edge's Z is
                        ' interpolated at t.
                        Dim s As Double = (dxp * ey - dyp * ex) / denom
                        Dim t As Double = (dxp * segDy - dyp * segDx) / denom

                        ' Αν είναι μέσα στο ευθύγραμμο τμήμα και στο edge
                        If s > eps_param AndAlso s < 1.0 - eps_param AndAlso t >= -1.0E-12 AndAlso t <= 1.000000000001 Then
                            Dim iPoint = New xPoint With {
                            .X = pIntersection1.X + segDx * s,
                            .Y = pIntersection1.Y + segDy * s,
                            .Z = v1.Z + t * (v2.Z - v1.Z)
                        }

                            ' Αποθήκευση για ταξινόμηση αργότερα
                            outOfmerosIntList.Add(Tuple.Create(s, iPoint.X, iPoint.Y, iPoint.Z))
                        End If
                    End If
                Next


            Next
            ' 2. Ταξινόμηση σημείων τομής ως προς παράμετρο s
            outOfmerosIntList.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))
            ' Προσθήκη τομών (χωρίς s)
            For Each pt In outOfmerosIntList
                ' Crossings are added in ascending s, so the initial profile runs from
                ' pIntersection1 towards pIntersection2.
                surfaceLookups.AddPointDetectingDoubles(coordListArxikisOffsetZ, pt.Item2, pt.Item3, pt.Item4)
            Next

            ' ---------------------------- Εντοπισμός I2 pIntersection2
            Yep_arxikis_epifaneias = surfaceLookups.ElevationOnOrNextToSurface(arxikiEpifaneia, pIntersection2, -dx, -dy, segLen, paxisXarxikisModified)
            ' The initial profile ends at pIntersection2, looked up with the reversed direction; a
            ' failed lookup again gives Z = 0.0.
            surfaceLookups.AddPointDetectingDoubles(coordListArxikisOffsetZ, pIntersection2.X, pIntersection2.Y, If(Yep_arxikis_epifaneias, paxisXarxikisModified, 0.0))

            ' ========================== Τελική επιφάνεια ===========================================
            Dim coordListTelikisOffsetZ As New List(Of xPoint)
            Dim Yep_telikis_epifaneias As Boolean = False
            Dim paxisXtelikis As Double
            Dim paxisXtelikisModified As Double

            ' ---------------------------- Εντοπισμός I2 pIntersection2
            Yep_telikis_epifaneias = surfaceLookups.ElevationOnOrNextToSurface(telikiEpifaneia, pIntersection2, -dx, -dy, segLen, paxisXtelikis)
            ' The final profile is built in the opposite direction, starting at pIntersection2, so
            ' that appending it to the initial profile traces a loop.
            surfaceLookups.AddPointDetectingDoubles(coordListTelikisOffsetZ, pIntersection2.X, pIntersection2.Y, If(Yep_telikis_epifaneias, paxisXtelikis, 0.0))


            Dim outOfmerosIntListArxikis As New List(Of Tuple(Of Double, Double, Double, Double))

            ' The same crossing test runs against the final surface, still parametrised from
            ' pIntersection1 despite the list's name.
            For Each triangle In telikiEpifaneia

                ' 1. Τρεις ακμές ανά τρίγωνο
                Dim edges As Tuple(Of xPoint, xPoint)() = {
                    Tuple.Create(triangle.Vertice1, triangle.Vertice2),
                    Tuple.Create(triangle.Vertice2, triangle.Vertice3),
                    Tuple.Create(triangle.Vertice3, triangle.Vertice1)
                }

                For Each e As Tuple(Of xPoint, xPoint) In edges
                    Dim v1 As xPoint = e.Item1
                    Dim v2 As xPoint = e.Item2

                    Dim ex As Double = v2.X - v1.X
                    Dim ey As Double = v2.Y - v1.Y

                    ' Line segment intersection
                    Dim denom As Double = segDx * ey - segDy * ex
                    If Math.Abs(denom) < 1.0E-12 Then
                        Continue For
                    Else
                        Dim dxp As Double = v1.X - pIntersection1.X
                        Dim dyp As Double = v1.Y - pIntersection1.Y

                        Dim s As Double = (dxp * ey - dyp * ex) / denom
                        Dim t As Double = (dxp * segDy - dyp * segDx) / denom

                        ' Αν είναι μέσα στο ευθύγραμμο τμήμα και στο edge
                        If s > eps_param AndAlso s < 1.0 - eps_param AndAlso t >= -1.0E-12 AndAlso t <= 1.000000000001 Then
                            Dim iPoint = New xPoint With {
                                .X = pIntersection1.X + segDx * s,
                                .Y = pIntersection1.Y + segDy * s,
                                .Z = v1.Z + t * (v2.Z - v1.Z)
                            }

                            ' Αποθήκευση για ταξινόμηση αργότερα
                            outOfmerosIntListArxikis.Add(Tuple.Create(s, iPoint.X, iPoint.Y, iPoint.Z))
                        End If
                    End If
                Next


            Next
            ' 2. Ταξινόμηση σημείων τομής ως προς παράμετρο s
            outOfmerosIntListArxikis.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))
            ' 3. Προσθήκη με αντίστροφη σειρά (από I2 προς I1)
            For i As Integer = outOfmerosIntListArxikis.Count - 1 To 0 Step -1
                ' Walking the sorted list backwards adds crossings from pIntersection2 towards
                ' pIntersection1, keeping the loop order.
                Dim ptArxikis = outOfmerosIntListArxikis(i)
                surfaceLookups.AddPointDetectingDoubles(coordListTelikisOffsetZ, ptArxikis.Item2, ptArxikis.Item3, ptArxikis.Item4)
            Next

            ' --- Εντοπισμός I1 pIntersection1
            Yep_telikis_epifaneias = surfaceLookups.ElevationOnOrNextToSurface(telikiEpifaneia, pIntersection1, dx, dy, segLen, paxisXtelikisModified)
            ' The final profile closes at pIntersection1, where the initial profile began.
            surfaceLookups.AddPointDetectingDoubles(coordListTelikisOffsetZ, pIntersection1.X, pIntersection1.Y, If(Yep_telikis_epifaneias, paxisXtelikisModified, 0.0))

            ' Προβολή των σημείων στο επίπεδο της διατομής και σχηματισμός περιγράμματος
            Dim PerigrammaDiatomis As New List(Of xPoint)
            Dim ADDProcJSList As New List(Of xPoint)
            Dim PROFVOLIList As New List(Of xPoint)

            For Each ptA In coordListArxikisOffsetZ
                ' Each projected initial point goes both to its own list and to the outline, in
                ' sampling order.
                Dim projA As xPoint = getOffsetCoord(grami.centerPoint, dx, dy, ptA.X, ptA.Y, ptA.Z)
                ADDProcJSList.Add(projA)
                PerigrammaDiatomis.Add(projA)
            Next

            For Each ptT In coordListTelikisOffsetZ
                ' Final points follow in their reversed order, so the outline runs out along the
                ' initial ground and back along the final one.
                Dim projT As xPoint = getOffsetCoord(grami.centerPoint, dx, dy, ptT.X, ptT.Y, ptT.Z)
                PROFVOLIList.Add(projT)
                PerigrammaDiatomis.Add(projT)
            Next

            If PerigrammaDiatomis.Count > 0 Then
                Dim firstPt As xPoint = PerigrammaDiatomis(0)
                Dim lastPt As xPoint = PerigrammaDiatomis(PerigrammaDiatomis.Count - 1)
                ' The outline is closed by repeating its first point unless the last point already
                ' lies within 1e-9 of it in both X and Y.
                If Math.Abs(firstPt.X - lastPt.X) > 0.000000001 OrElse Math.Abs(firstPt.Y - lastPt.Y) > 0.000000001 Then
                    PerigrammaDiatomis.Add(firstPt)
                End If
            End If

            ' Sorted copies are passed because the area function sorts its arguments in place; the
            ' stored Modified lists keep their sampling order.
            Dim ADDProcJSListSorted As New List(Of xPoint)(ADDProcJSList)
            Dim PROFVOLIListSorted As New List(Of xPoint)(PROFVOLIList)
            ADDProcJSListSorted.Sort(Function(a, b) a.X.CompareTo(b.X))
            PROFVOLIListSorted.Sort(Function(a, b) a.X.CompareTo(b.X))

            Dim embadaDiatomis As System.Tuple(Of Double, Double)
            embadaDiatomis = calculateAreaOfProfileMobiles(ADDProcJSListSorted, PROFVOLIListSorted)

            ' Item1 is fill, where the final profile lies above the initial one, and Item2 is cut.
            Dim empadoniEpixosis As Double = embadaDiatomis.Item1
            Dim empadoniOrixmatos As Double = embadaDiatomis.Item2

            Dim minX_epixosis, maxX_epixosis, minY_epixosis, maxY_epixosis, platos_diatomis, ipsos_diatomis As Double
            platos_diatomis = 0
            ipsos_diatomis = 0
            minX_epixosis = 0
            maxX_epixosis = 0
            minY_epixosis = 0
            maxY_epixosis = 0
            ' Extents come from the outline's bounding box; an empty outline leaves the width, the
            ' height and all limits at 0.
            If PerigrammaDiatomis.Count > 0 Then
                minX_epixosis = PerigrammaDiatomis(0).X : maxX_epixosis = PerigrammaDiatomis(0).X
                minY_epixosis = PerigrammaDiatomis(0).Y : maxY_epixosis = PerigrammaDiatomis(0).Y
                For i As Integer = 1 To PerigrammaDiatomis.Count - 1
                    If PerigrammaDiatomis(i).X < minX_epixosis Then minX_epixosis = PerigrammaDiatomis(i).X
                    If PerigrammaDiatomis(i).X > maxX_epixosis Then maxX_epixosis = PerigrammaDiatomis(i).X

                    If PerigrammaDiatomis(i).Y < minY_epixosis Then minY_epixosis = PerigrammaDiatomis(i).Y
                    If PerigrammaDiatomis(i).Y > maxY_epixosis Then maxY_epixosis = PerigrammaDiatomis(i).Y
                Next i

                platos_diatomis = Math.Abs(maxX_epixosis - minX_epixosis)
                ipsos_diatomis = Math.Abs(maxY_epixosis - minY_epixosis)

            End If


            Dim maxLen As Integer = 0

            ' 1. Εύρεση του μέγιστου πλήθους ψηφίων του y
            For Each pt In PerigrammaDiatomis
                ' The digit count uses the invariant-culture text with the decimal point removed,
                ' so 123.45 counts as 5; any minus sign or exponent characters in that text count
                ' too.
                Dim yStr As String = pt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture)
                yStr = yStr.Replace(".", "") ' αφαιρεί την υποδιαστολή
                Dim yLen As Integer = yStr.Length
                If yLen > maxLen Then
                    maxLen = yLen
                End If
            Next

            Dim maxLenDeca As Integer = maxLen

            ' ---- Ύψος διατομής ----
            Dim estimateCoord_modelH_dia_y = 0.0
            Dim estimateCoord_modelF_dia_y = 0.0
            Dim estimateCoord_modelH_dia_Z = 0.0
            Dim estimateCoord_modelF_dia_Z = 0.0

            ' Limits are rounded outward to multiples of 5: e.g. a minimum elevation of 123.4
            ' gives 120, a maximum of 131.2 gives 135, and a minimum distance of -7.3 gives -10.
            Dim findArxH_Floor As Func(Of Double, Double) = Function(v As Double) Math.Floor(v / 5.0) * 5.0
            Dim findModelFCeiling As Func(Of Double, Double) = Function(v As Double) Math.Ceiling(v / 5.0) * 5.0

            estimateCoord_modelH_dia_y = findArxH_Floor(minY_epixosis)
            estimateCoord_modelF_dia_y = findModelFCeiling(maxY_epixosis)
            ' The along-line distance extents feed XminFloor and XmaxCeiling, while the elevation
            ' extents feed ZminFloor and ZmaxCeiling, whatever the local names suggest.
            estimateCoord_modelH_dia_Z = findArxH_Floor(minX_epixosis)
            estimateCoord_modelF_dia_Z = findModelFCeiling(maxX_epixosis)

            ' The record holds the raw 3D samples of both surfaces alongside their projections,
            ' the closed outline, both areas and the rounded limits.
            Dim lProfD As New Diatomi With {
                .ArithmisDiatomis = grami.ArithmisDiatomis,
                .xiliometrikiThesi = grami.xiliometrikiThesi,
                .pointsArxikisEpifaneias = coordListArxikisOffsetZ,
                .pointstelikisEpifaneias = coordListTelikisOffsetZ,
                .pointsArxikisEpifaneiasModified = ADDProcJSList,
                .pointstelikisEpifaneiasModified = PROFVOLIList,
                .PerigrammaDiatomis = PerigrammaDiatomis,
                .embadonEpixosis = empadoniEpixosis,
                .embadonOrygmatos = empadoniOrixmatos,
                .platosDiatomis = platos_diatomis,
                .ipsosDiatomis = ipsos_diatomis,
                .maxPlithosPsifionIpsometrou = maxLenDeca,
                .ZminFloor = estimateCoord_modelH_dia_y,
                .ZmaxCeiling = estimateCoord_modelF_dia_y,
                .XminFloor = estimateCoord_modelH_dia_Z,
                .XmaxCeiling = estimateCoord_modelF_dia_Z
            }
            resList.Add(lProfD)

        Next

        ' This point is reached only when at least one line was given, and each line has
        ' contributed exactly one entry.
        Return resList

    End Function

End Class
