' Finds the plan-view overlap of two triangulated surfaces and lays out cross-section lines along
' a polyline axis. Both overlap functions turn each surface's polygons into Clipper2 paths, union
' each surface, intersect the two unions and keep the largest resulting piece as a closed xPoint
' ring with Z = 0. The second overlap function can also shrink that ring inward and reports the
' total overlap area through a ByRef argument. The section function reads a flat X,Y axis array,
' builds cumulative distances, places stations on a fixed spacing grid plus optional stations at
' axis vertices, and returns one perpendicular line per station with a chainage label and text
' angle. All three functions are Shared and share no state, so they can be called in any order.
Imports Clipper2Lib

Partial Public Class Class_XomatismoiLorlefen

    ' ΕΠΙΣΤΡΕΦΕΙ ΤΟ ΚΟΙΝΟ ΟΡΙΟ 2 ΕΠΙΦΑΝΕΙΩΝ
    Public Shared Function calculateKoinoOrio2Epifaneion_oldworking(
        epifaneia1 As List(Of xTriangle),
        epifaneia2 As List(Of xTriangle)) As List(Of xPoint)

        ' An empty list is the result for every failure path, so callers must treat zero points as
        ' no common boundary.
        Dim resultPoints As New List(Of xPoint)
        If epifaneia1 Is Nothing OrElse epifaneia1.Count = 0 Then Return resultPoints
        If epifaneia2 Is Nothing OrElse epifaneia2.Count = 0 Then Return resultPoints

        ' Βοηθητική: προσημασμένο εμβαδόν polygon (φορά διαγραφής)
        Dim IsClockwise = Function(poly As List(Of xPoint)) As Double
                              If poly Is Nothing OrElse poly.Count < 3 Then Return 0
                              Dim area As Double = 0
                              For i As Integer = 0 To poly.Count - 2
                                  area += poly(i).X * poly(i + 1).Y - poly(i + 1).X * poly(i).Y
                              Next i
                              area += poly(poly.Count - 1).X * poly(0).Y - poly(0).X * poly(poly.Count - 1).Y
                              Return 0.5 * area
                          End Function

        ' Δημιουργία soup-to-nuts channels για κάθε επιφάνεια
        Dim soup1 = gettriangulateChannel(epifaneia1)
        Dim soup2 = gettriangulateChannel(epifaneia2)

        ' gettriangulateChannel returns one polygon list per surface; only its count and the X,Y
        ' of each point are used here.
        If soup1.Count = 0 OrElse soup2.Count = 0 Then Return resultPoints

        ' Μετατροπή σε Clipper Paths - χωρίς merging, όλα τα πολύγωνα
        Dim pathsSoup1 As New PathsD()
        For Each poly1 In soup1
            Dim path As New PathD()
            For Each xpt In poly1
                path.Add(New PointD(xpt.X, xpt.Y))
            Next
            ' Polygons with fewer than three points have no area and would only add degenerate
            ' paths to the union.
            If path.Count >= 3 Then pathsSoup1.Add(path)
        Next
        Dim pathsSoup2 As New PathsD()
        For Each poly2 In soup2
            Dim path As New PathD()
            For Each xpt In poly2
                path.Add(New PointD(xpt.X, xpt.Y))
            Next
            If path.Count >= 3 Then pathsSoup2.Add(path)
        Next

        If pathsSoup1.Count = 0 OrElse pathsSoup2.Count = 0 Then Return resultPoints

        ' Union των triangles στην κάθε ομάδα
        Dim unionSoup1 As PathsD = Clipper.Union(pathsSoup1, FillRule.NonZero)
        Dim unionSoup2 As PathsD = Clipper.Union(pathsSoup2, FillRule.NonZero)

        If unionSoup1.Count = 0 OrElse unionSoup2.Count = 0 Then Return resultPoints

        ' Τομή ανάμεσα στις δύο ομάδες (Intersect! όχι union!)
        Dim commonAreaPaths As PathsD = Clipper.Intersect(unionSoup1, unionSoup2, FillRule.NonZero)

        If commonAreaPaths.Count = 0 Then Return resultPoints

        ' Επιστροφή του μεγαλύτερου κοινού πολυγώνου
        Dim largestPath As PathD = Nothing : Dim maxArea As Double = 0
        For Each Ppath In commonAreaPaths
            If Ppath.Count < 3 Then Continue For
            Dim areaP = Clipper.Area(Ppath)
            If areaP > maxArea Then maxArea = areaP : largestPath = Ppath
        Next
        If largestPath Is Nothing Then Return resultPoints

        ' Reversing on negative area gives the returned ring a consistent positive orientation in
        ' Clipper's area convention.
        If Clipper.Area(largestPath) < 0 Then largestPath.Reverse()
        For Each pt In largestPath
            resultPoints.Add(New xPoint() With {.aa = "", .X = pt.x, .Y = pt.y, .Z = 0})
        Next

        If (resultPoints.Count > 0) Then
            ' The ring is closed by repeating the first point only when the last point differs
            ' from it by more than 1e-9 in X or Y.
            If (Math.Abs(resultPoints(0).X - resultPoints(resultPoints.Count - 1).X) > 0.000000001) OrElse
               (Math.Abs(resultPoints(0).Y - resultPoints(resultPoints.Count - 1).Y) > 0.000000001) Then
                resultPoints.Add(resultPoints(0))
            End If
        End If

        Return resultPoints

    End Function

    ' ΕΠΙΣΤΡΕΦΕΙ ΤΟ ΚΟΙΝΟ ΟΡΙΟ 2 ΕΠΙΦΑΝΕΙΩΝ (ΜΕ ΠΡΟΑΙΡΕΤΙΚΗ ΕΣΟΧΗ)
    Public Shared Function calculateKoinoOrio2Epifaneion(
        epifaneia1 As List(Of xTriangle),
        epifaneia2 As List(Of xTriangle),
        Optional offsetInwards As Double = 0.0,
        Optional join As JoinType = JoinType.Round,
        Optional miterLimit As Double = 4.0,
        Optional arcTolerance As Double = 0.2,
        Optional ByRef commonAreaOut As Double = 0.0) As List(Of xPoint)

        ' An empty result means one input was empty, produced no polygons, or the surfaces do not
        ' overlap; after a non-zero offset it can also mean the shrink removed the whole area.
        Dim resultPoints As New List(Of xPoint)
        If epifaneia1 Is Nothing OrElse epifaneia1.Count = 0 Then Return resultPoints
        If epifaneia2 Is Nothing OrElse epifaneia2.Count = 0 Then Return resultPoints

        Const tol As Double = 1e-9
        Const uniquenessTolerance As Double = 0.000001  ' Tolerance για έλεγχο μοναδικότητας κορυφών

        ' Βοηθητική: προσημασμένο εμβαδόν polygon (φορά διαγραφής)
        Dim IsClockwise = Function(poly As List(Of xPoint)) As Double
                              If poly Is Nothing OrElse poly.Count < 3 Then Return 0
                              Dim area As Double = 0
                              For i As Integer = 0 To poly.Count - 2
                                  area += poly(i).X * poly(i + 1).Y - poly(i + 1).X * poly(i).Y
                              Next i
                              area += poly(poly.Count - 1).X * poly(0).Y - poly(0).X * poly(poly.Count - 1).Y
                              Return 0.5 * area
                          End Function

        ' Δημιουργία soup-to-nuts channels για κάθε επιφάνεια
        Dim soup1 = gettriangulateChannel(epifaneia1)
        Dim soup2 = gettriangulateChannel(epifaneia2)

        If soup1.Count = 0 OrElse soup2.Count = 0 Then Return resultPoints

        ' Μετατροπή σε Clipper Paths - χωρίς merging
        Dim pathsSoup1 As New PathsD()
        ' The last point of every polygon is dropped, which assumes gettriangulateChannel returns
        ' closed rings with the start point repeated at the end.
        For Each poly1 In soup1
            Dim path As New PathD()
            ' Παράλειψη της τελευταίας κορυφής αν είναι ίδια με την πρώτη
            For i As Integer = 0 To poly1.Count - 2
                path.Add(New PointD(poly1(i).X, poly1(i).Y))
            Next
            ' After dropping the closing point a triangle ring keeps exactly three points, so it
            ' still passes this check.
            If path.Count >= 3 Then pathsSoup1.Add(path)
        Next

        Dim pathsSoup2 As New PathsD()
        For Each poly2 In soup2
            Dim path As New PathD()
            ' Παράλειψη της τελευταίας κορυφής αν είναι ίδια με την πρώτη
            For i As Integer = 0 To poly2.Count - 2
                path.Add(New PointD(poly2(i).X, poly2(i).Y))
            Next
            If path.Count >= 3 Then pathsSoup2.Add(path)
        Next

        If pathsSoup1.Count = 0 OrElse pathsSoup2.Count = 0 Then Return resultPoints

        ' Union των triangles στην κάθε ομάδα
        Dim unionSoup1 As PathsD = Clipper.Union(pathsSoup1, FillRule.NonZero)
        Dim unionSoup2 As PathsD = Clipper.Union(pathsSoup2, FillRule.NonZero)

        If unionSoup1.Count = 0 OrElse unionSoup2.Count = 0 Then Return resultPoints

        ' Τομή ανάμεσα στις δύο ομάδες (Intersect! όχι union!)
        Dim commonAreaPaths As PathsD = Clipper.Intersect(unionSoup1, unionSoup2, FillRule.NonZero)

        If commonAreaPaths.Count = 0 Then Return resultPoints

        ' Αποθήκευση συνολικού εμβαδού του κοινού χώρου
        Dim totalCommonArea As Double = 0
        For Each path In commonAreaPaths
            totalCommonArea += Clipper.Area(path)
        Next
        ' commonAreaOut is set only from here on, so early returns leave the caller's variable at
        ' whatever value it held before the call.
        commonAreaOut = Math.Abs(totalCommonArea)


        ' Επιστροφή του μεγαλύτερου κοινού πολυγώνου
        Dim largestPath As PathD = Nothing : Dim maxArea As Double = -1
        For Each Ppath In commonAreaPaths
            If Ppath.Count < 3 Then Continue For
            Dim areaAbs = Math.Abs(Clipper.Area(Ppath))
            If areaAbs > maxArea Then maxArea = areaAbs : largestPath = Ppath
        Next
        If largestPath Is Nothing Then Return resultPoints

        ' Για μηδενικό offset, επιστρέφουμε ως έχει χωρίς ΚΑΝΕΝΑ post-processing
        If Math.Abs(offsetInwards) < 1.0E-12 Then
            For Each pt In largestPath
                resultPoints.Add(New xPoint() With {.X = pt.x, .Y = pt.y, .Z = 0})
            Next
            If resultPoints.Count > 0 Then
                resultPoints.Add(resultPoints(0))
            End If
            Return resultPoints
        End If

        ' Εφαρμογή της εσοχής (offset) για μη μηδενικό offset
        ' Ομαλοποίηση φοράς πριν το inflate
        If Clipper.Area(largestPath) < 0 Then largestPath.Reverse()

        ' A positive offsetInwards becomes a negative delta that shrinks the polygon; a negative
        ' offsetInwards becomes a positive delta that grows it, and the intersection below then
        ' trims the growth back. Example: offsetInwards 0.5 gives delta -0.5.
        Dim offsetValue As Double = If(offsetInwards > 0, -Math.Abs(offsetInwards), Math.Abs(offsetInwards))

        Dim toInflate As New PathsD() From {largestPath}
        ' Clipper2 rounds the inflated coordinates to 2 decimal places through the precision
        ' argument; miterLimit applies only to Miter joins and arcTolerance only to Round joins.
        Dim inflatedPaths As PathsD = Clipper.InflatePaths(toInflate, offsetValue, join, EndType.Polygon, miterLimit, 2, arcTolerance)

        ' A shrink larger than the polygon's half width leaves nothing, so an empty list is
        ' returned.
        If inflatedPaths Is Nothing OrElse inflatedPaths.Count = 0 Then
            Return New List(Of xPoint)
        End If

        ' Περιορισμός εντός της τομής
        Dim clippedPaths As PathsD = Clipper.Intersect(inflatedPaths, New PathsD() From {largestPath}, FillRule.NonZero)
        Dim finalPaths As PathsD = If(clippedPaths.Count > 0, clippedPaths, inflatedPaths)

        ' Επιλογή μεγαλύτερου (by area)
        Dim bestIdx As Integer = -1
        Dim bestAbsArea As Double = -1.0
        ' finalPaths always has at least one path here, so bestIdx is set by the first pass of
        ' this loop and cannot stay -1.
        For iIdx As Integer = 0 To finalPaths.Count - 1
            Dim ar As Double = Math.Abs(Clipper.Area(finalPaths(iIdx)))
            If ar > bestAbsArea Then bestAbsArea = ar : bestIdx = iIdx
        Next
        Dim bestPath As PathD = finalPaths(bestIdx)

        ' Κατασκευή αποτελέσματος
        resultPoints.Clear()
        For Each pt In bestPath
            resultPoints.Add(New xPoint() With {.X = pt.x, .Y = pt.y, .Z = 0})
        Next

        If resultPoints.Count > 0 Then
            resultPoints.Add(resultPoints(0))
        End If

        Return resultPoints

    End Function

    ' ΕΠΙΣΤΡΕΦΕΙ ΤΙΣ ΓΡΑΜΜΕΣ ΤΩΝ ΔΙΑΤΟΜΩΝ ΚΑΤΑ ΜΗΚΟΣ ΤΟΥ ΑΞΟΝΑ
    Public Shared Function calculateGrammesDiatomon(aksonasdiatomon() As Double, apostasidiatomon As Double, platosAristera As Double, PlatosDeksia As Double, sxediasiDiatomonStousKomvousTouAksona As Boolean) As List(Of GrammiDiatomis)

        ' The function returns an empty list for a null array, fewer than two points, an odd value
        ' count, non-positive spacing, or an axis of zero total length.
        Dim epistrofiList As New List(Of GrammiDiatomis)
        Dim apostasi As Double = apostasidiatomon
        Const EPS As Double = 0.000000001

        If aksonasdiatomon Is Nothing OrElse aksonasdiatomon.Length < 4 OrElse (aksonasdiatomon.Length Mod 2) <> 0 Then Return epistrofiList

        ' Μετατροπή flat [x1, y1, x2, y2...] σε List(Of xPoint)
        If apostasi <= 0 Then Return epistrofiList
        ' The array is read in pairs, X at even indices and Y at odd ones, so values {0,0,100,0}
        ' give two points 100 apart.
        Dim dxfAxonasKoinia As Integer = aksonasdiatomon.Length \ 2
        Dim dxfAxonasPoints As New List(Of xPoint)(dxfAxonasKoinia)
        For i As Integer = 0 To dxfAxonasKoinia - 1
            dxfAxonasPoints.Add(New xPoint() With {.X = aksonasdiatomon(2 * i), .Y = aksonasdiatomon(2 * i + 1), .Z = 0})
        Next
        If dxfAxonasPoints.Count < 2 Then Return epistrofiList

        ' Αφαίρεση διαδοχικών ταυτόσημων σημείων
        Dim dxfSanitized As New List(Of xPoint)
        dxfSanitized.Add(dxfAxonasPoints(0))
        For Isan As Integer = 1 To dxfAxonasPoints.Count - 1
            ' Consecutive points closer than 1e-9 in both X and Y are merged, so no segment has
            ' zero length and the tangent divisions below stay finite.
            If Math.Abs(dxfAxonasPoints(Isan).X - dxfSanitized.Last.X) > EPS OrElse
               Math.Abs(dxfAxonasPoints(Isan).Y - dxfSanitized.Last.Y) > EPS Then
                dxfSanitized.Add(dxfAxonasPoints(Isan))
            End If
        Next
        If dxfSanitized.Count < 2 Then Return epistrofiList
        dxfAxonasPoints = dxfSanitized

        ' Υπολογισμός αθροιστικών αποστάσεων κόμβων
        Dim dxfAxonasLengths As New List(Of Double)
        ' dxfAxonasCumDist has one more entry than dxfAxonasLengths: entry i is the distance from
        ' the axis start to point i. Points (0,0),(30,40),(30,100) give lengths 50,60 and
        ' cumulative 0,50,110.
        Dim dxfAxonasCumDist As New List(Of Double)
        dxfAxonasCumDist.Add(0.0)
        For Ic As Integer = 0 To dxfAxonasPoints.Count - 2
            Dim dx As Double = dxfAxonasPoints(Ic + 1).X - dxfAxonasPoints(Ic).X
            Dim dy As Double = dxfAxonasPoints(Ic + 1).Y - dxfAxonasPoints(Ic).Y
            Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
            dxfAxonasLengths.Add(d)
            dxfAxonasCumDist.Add(dxfAxonasCumDist.Last + d)
        Next
        Dim dxfTotalLength As Double = dxfAxonasCumDist.Last
        If dxfTotalLength < EPS Then Return epistrofiList

        ' Helper: κανονικοποίηση διανύσματος
        Dim NormalizeVector As Func(Of Double, Double, Tuple(Of Double, Double)) =
            Function(vecX As Double, vecY As Double) As Tuple(Of Double, Double)
                Dim vecLen As Double = Math.Sqrt(vecX * vecX + vecY * vecY)
                ' A near-zero vector is returned as it is rather than divided, so callers must
                ' check for a zero result themselves.
                If vecLen < EPS Then Return Tuple.Create(vecX, vecY)
                Return Tuple.Create(vecX / vecLen, vecY / vecLen)
            End Function

        ' Helper: υπολογισμός point + tangent στο cumulative distance s
        Dim EvalAtDistSafe As Func(Of Double, Tuple(Of xPoint, Double, Double)) =
            Function(targetDist As Double) As Tuple(Of xPoint, Double, Double)
                Dim td As Double = targetDist
                ' Distances are clamped to [0, total length], so stations never fall beyond either
                ' end of the axis.
                If td < 0 Then td = 0
                If td > dxfTotalLength Then td = dxfTotalLength

                For Iseg As Integer = 0 To dxfAxonasLengths.Count - 1
                    ' The first segment whose end distance reaches td holds the point; a distance
                    ' exactly at a vertex resolves to the incoming segment. With the example
                    ' above, td 80 lands on segment 1 at t = 30/60 = 0.5, point (30,70), tangent
                    ' (0,1).
                    If td <= dxfAxonasCumDist(Iseg + 1) Then
                        Dim pA = dxfAxonasPoints(Iseg)
                        Dim pB = dxfAxonasPoints(Iseg + 1)
                        Dim segLen = dxfAxonasLengths(Iseg)
                        If segLen < EPS Then Continue For
                        Dim t = (td - dxfAxonasCumDist(Iseg)) / segLen
                        Dim p As New xPoint() With {.X = pA.X + (pB.X - pA.X) * t, .Y = pA.Y + (pB.Y - pA.Y) * t, .Z = 0}
                        Dim tx = (pB.X - pA.X) / segLen
                        Dim ty = (pB.Y - pA.Y) / segLen
                        Return Tuple.Create(p, tx, ty)
                    End If
                Next

                ' Fallback: τελευταίο segment
                Dim lastSeg As Integer = dxfAxonasLengths.Count - 1
                Dim pA2 = dxfAxonasPoints(lastSeg)
                Dim pB2 = dxfAxonasPoints(lastSeg + 1)
                Dim segLen2 = dxfAxonasLengths(lastSeg)
                If segLen2 < EPS Then
                    Return Tuple.Create(New xPoint() With {.X = pB2.X, .Y = pB2.Y, .Z = 0}, 1.0, 0.0)
                End If
                Dim t2 = 1.0
                Dim p2 As New xPoint() With {.X = pA2.X + (pB2.X - pA2.X) * t2, .Y = pA2.Y + (pB2.Y - pA2.Y) * t2, .Z = 0}
                Dim tx2 = (pB2.X - pA2.X) / segLen2
                Dim ty2 = (pB2.Y - pA2.Y) / segLen2
                Return Tuple.Create(p2, tx2, ty2)
            End Function

        ' Helper: point + διχοτόμος των εφαπτομένων στον κόμβο του άξονα για το cumulative distance s
        Dim FindVertexForDistance As Func(Of Double, Tuple(Of xPoint, Double, Double)) =
            Function(targetDist As Double) As Tuple(Of xPoint, Double, Double)
                For Iv As Integer = 1 To dxfAxonasPoints.Count - 2
                    ' Only interior vertices are searched, matched within 1e-7 of the requested
                    ' distance; a miss or a zero-length neighbour falls back to the plain segment
                    ' evaluation.
                    If Math.Abs(dxfAxonasCumDist(Iv) - targetDist) <= 0.0000001 Then
                        Dim lenIn = dxfAxonasLengths(Iv - 1)
                        Dim lenOut = dxfAxonasLengths(Iv)
                        If lenIn < EPS OrElse lenOut < EPS Then Exit For
                        Dim pPrev = dxfAxonasPoints(Iv - 1)
                        Dim pV = dxfAxonasPoints(Iv)
                        Dim pNext = dxfAxonasPoints(Iv + 1)
                        ' Adding the unit incoming and outgoing directions gives the bisector, so
                        ' the section drawn perpendicular to it halves the bend. Incoming (1,0)
                        ' and outgoing (0,1) give (1,1), normalized to about (0.707,0.707).
                        Dim bisX = (pV.X - pPrev.X) / lenIn + (pNext.X - pV.X) / lenOut
                        Dim bisY = (pV.Y - pPrev.Y) / lenIn + (pNext.Y - pV.Y) / lenOut
                        Dim bis = NormalizeVector.Invoke(bisX, bisY)
                        Return Tuple.Create(New xPoint() With {.X = pV.X, .Y = pV.Y, .Z = 0}, bis.Item1, bis.Item2)
                    End If
                Next
                Return EvalAtDistSafe.Invoke(targetDist)
            End Function

        ' Helper: απόσταση από την πλησιέστερη σταθερή διατομή
        Dim DistToNearestStation As Func(Of Double, Double) =
            Function(vertexDist As Double) As Double
                ' The distance to the nearest grid station also counts the axis end as a station.
                ' With spacing 20 and total 100, a vertex at 47 has remainder 7 and returns min(7,
                ' 13, 53) = 7.
                Dim remainder As Double = vertexDist - Math.Floor(vertexDist / apostasi) * apostasi
                Dim dNearest As Double = Math.Min(remainder, apostasi - remainder)
                Return Math.Min(dNearest, Math.Abs(dxfTotalLength - vertexDist))
            End Function

        ' ─────────────────────────── ΣΥΝΑΡΤΗΣΗ ΔΗΜΙΟΥΡΓΙΑΣ ΛΙΣΤΑΣ ΘΕΣΕΩΝ ΔΙΑΤΟΜΩΝ ───────────────────────────
        ' Κατασκευάζουμε σταθερό grid διατομών
        Dim sForRun As New SortedSet(Of Double)
        sForRun.Add(0.0)
        ' The grid holds 0 and every multiple of the spacing up to the total length, plus the end
        ' itself when it is not on the grid. Total 95 and spacing 20 give 0,20,40,60,80,95.
        Dim Imax As Integer = CInt(Math.Floor(dxfTotalLength / apostasi))
        For Im As Integer = 1 To Imax
            sForRun.Add(Im * apostasi)
        Next
        If Math.Abs(sForRun.Max - dxfTotalLength) > 0.0000001 Then sForRun.Add(dxfTotalLength)
        Dim runDistancesList As New List(Of Tuple(Of Double, Boolean))
        For Each v As Double In sForRun
            runDistancesList.Add(Tuple.Create(v, False))
        Next

        If sxediasiDiatomonStousKomvousTouAksona Then
            For Ivtx As Integer = 1 To dxfAxonasPoints.Count - 2
                Dim vertexDist = dxfAxonasCumDist(Ivtx)
                ' A vertex gets its own section only when it is at least one fifth of the spacing
                ' from every station. With spacing 20 the limit is 4, so a vertex at 47 is added
                ' but one at 42 is not.
                If DistToNearestStation.Invoke(vertexDist) >= apostasi / 5 Then
                    runDistancesList.Add(Tuple.Create(vertexDist, True))
                End If
            Next
        End If

        ' Vertex and grid entries are merged into one ascending list before duplicates are
        ' removed, since the filter only compares each entry with the one kept just before it.
        runDistancesList.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))

        ' Αφαίρεση διαδοχικών quasi-ίσων αποστάσεων
        Dim runDistancesFiltered As New List(Of Tuple(Of Double, Boolean))
        For Each currentDist In runDistancesList
            If runDistancesFiltered.Count = 0 Then
                runDistancesFiltered.Add(currentDist)
                Continue For
            End If
            If Math.Abs(currentDist.Item1 - runDistancesFiltered.Last.Item1) <= 0.0000001 Then
                Dim lastD As Tuple(Of Double, Boolean) = runDistancesFiltered.Last
                ' When a grid station and a vertex station share a distance, the grid entry is
                ' kept, so that section uses the segment tangent instead of the bisector.
                If lastD.Item2 AndAlso Not currentDist.Item2 Then
                    runDistancesFiltered(runDistancesFiltered.Count - 1) = currentDist
                End If
            Else
                runDistancesFiltered.Add(currentDist)
            End If
        Next

        ' Cleanup: αφαίρεση απόστασης διατομής < apostasidiatomon/10
        If runDistancesFiltered.Count >= 2 Then
            ' Έλεγχος τελευταίας διατομής
            If Math.Abs(runDistancesFiltered.Last.Item1 - dxfTotalLength) > 0.000001 Then
                runDistancesFiltered.Add(Tuple.Create(dxfTotalLength, False))
            End If

            ' If the last gap is shorter than a tenth of the spacing, the station before the end
            ' is dropped. Total 81 and spacing 20 give a final gap of 1 under 2, so 80 is removed
            ' and 81 stays.
            If runDistancesFiltered.Count >= 2 Then
                Dim lastDist As Double = runDistancesFiltered(runDistancesFiltered.Count - 2).Item1
                Dim secondLast As Double = runDistancesFiltered(runDistancesFiltered.Count - 1).Item1
                If secondLast - lastDist < apostasidiatomon / 10 Then
                    runDistancesFiltered.RemoveAt(runDistancesFiltered.Count - 2)
                End If
            End If
        ElseIf runDistancesFiltered.Count = 1 Then
            ' Αν υπάρχει μόνο ένα σημείο διαφορετικό από το dxfTotalLength, φροντίστε να υπάρχει και end
            If Math.Abs(runDistancesFiltered(0).Item1 - dxfTotalLength) > 0.000001 Then
                runDistancesFiltered.Add(Tuple.Create(dxfTotalLength, False))
            End If
        End If

        ' Δημιουργία διατομών
        Dim rowCount As Integer = 0
        For Each tplDist In runDistancesFiltered
            ' Section numbers run from 1 upward in distance order, after all filtering.
            rowCount += 1
            Dim dVal As Double = tplDist.Item1
            Dim isVertexRow As Boolean = tplDist.Item2
            Dim pt As xPoint
            Dim tx As Double
            Dim ty As Double

            If isVertexRow Then
                Dim found = FindVertexForDistance.Invoke(dVal)
                pt = found.Item1
                tx = found.Item2
                ty = found.Item3
            Else
                Dim res = EvalAtDistSafe.Invoke(dVal)
                pt = res.Item1
                tx = res.Item2
                ty = res.Item3
            End If

            ' Ορισμός πλαγίου (Χ) ------------------------------------------------------------------------
            Dim txPerp As Double = -ty
            Dim tyPerp As Double = tx
            Dim perpNorm = NormalizeVector.Invoke(txPerp, tyPerp)
            txPerp = perpNorm.Item1
            tyPerp = perpNorm.Item2
            ' A zero tangent would give a zero perpendicular; the Y axis is used instead so the
            ' section line still has its widths.
            If Math.Abs(txPerp) < EPS AndAlso Math.Abs(tyPerp) < EPS Then
                txPerp = 0 : tyPerp = 1
            End If
            '---------------------------------------------------------------------------------------------

            Dim leftPt As New xPoint() With {.X = pt.X + txPerp * platosAristera, .Y = pt.Y + tyPerp * platosAristera, .Z = 0}
            Dim rightPt As New xPoint() With {.X = pt.X - txPerp * PlatosDeksia, .Y = pt.Y - tyPerp * PlatosDeksia, .Z = 0}

            ' Υπολογισμός ΧΙΛΙΟΜΕΤΡΙΚΗΣ ΘΕΣΗΣ --------------------------------------------------------
            Dim xrM As Integer = CInt(Math.Floor(dVal / 1000.0))
            Dim xrM2 As Double = dVal - xrM * 1000.0
            Dim xiliometriki As String = xrM.ToString() & "+" & xrM2.ToString("0.000", System.Globalization.CultureInfo.InvariantCulture).PadLeft(7, "0"c)

            ' Υπολογισμός περιστροφής κειμένου
            Dim dX As Double = rightPt.X - leftPt.X
            Dim dY As Double = rightPt.Y - leftPt.Y
            ' The angle is that of the left-to-right direction, converted to degrees and moved
            ' into the range [0, 360).
            Dim angleRad As Double = Math.Atan2(dY, dX)
            Dim angleDeg As Double = angleRad * (180.0 / Math.PI)
            If angleDeg < 0 Then angleDeg += 360
            '---------------------------------------------------------------------------------------------

            epistrofiList.Add(New GrammiDiatomis With {.leftPoint = leftPt, .centerPoint = pt, .rightPoint = rightPt, .ArithmisDiatomis = rowCount, .xiliometrikiThesi = xiliometriki, .textRotation = angleDeg})
        Next

        Return epistrofiList

    End Function

End Class
