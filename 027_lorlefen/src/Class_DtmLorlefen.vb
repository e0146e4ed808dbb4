''' <summary>
''' Turns XYZ points into a triangulated terrain surface and derives level lines from it. Points can
''' first be thinned by a rectangle, a minimum spacing, a height range or a boundary polygon. They
''' are then triangulated by incremental Delaunay insertion inside a large helper triangle.
''' CalculateTrinaglesNew converts that mesh to index triples with an edge map kept in step with
''' every change, forces each break line segment into it by edge flips or by re-triangulating the
''' crossed region, and drops triangles outside the boundary. calculateIsoipsis cuts every triangle
''' at multiples of a height step, joins the pieces into polylines and can smooth them.
''' </summary>
Public Class Class_DtmLorlefen

    ''' <summary>
    ''' These shared lists keep one instance for the whole class, but no method in this class reads
    ''' a shared field. Several parameters carry the same names (TempPointsForDtm,
    ''' selectedPointsForDtm, selectedBreakLines, TrianglesFromselectedPointsForDtm,
    ''' listOfIsoipsis), so inside those methods the name means the passed list, not the field.
    ''' </summary>
    Public Shared selectedPointsForDtm As New List(Of DtmPoint)
    Public Shared TempPointsForDtm As New List(Of DtmPoint)
    Public Shared selectedBreakLines As List(Of DtmBreakLine) = New List(Of DtmBreakLine)
    Public Shared TrianglesFromselectedPointsForDtm As New List(Of DtmTriangle)
    Public Shared listOfIsoipsis As List(Of Isoipsis) = New List(Of Isoipsis)

    ''' <summary>
    ''' DtmPoint is a structure, so every assignment, list read and For Each variable is a copy.
    ''' Changing X, Y or Z on such a copy leaves the list element unchanged, which is why
    ''' calculateIsoipsis writes each point back with poly(κ) = pt after setting Z.
    ''' </summary>
    Public Structure DtmPoint
        Public id As String   ' id
        Public X As Double ' X
        Public Y As Double ' Y
        Public Z As Double ' Z
    End Structure


    ''' <summary>
    ''' Holds boundary polygon vertices in a shared property. CalculateTrinaglesNew and
    ''' CalaculatePointsInsideAndOutsideBoundLine take a polygon as a parameter, need at least three
    ''' vertices and treat it as implicitly closed. A last vertex repeating the first is tolerated
    ''' because CleanBoundLine drops it.
    ''' </summary>
    Public Class BoundLineForSelectedPointsForDtm
        Public Shared Property BoundLine As New List(Of DtmPoint)
    End Class

    ''' <summary>
    ''' Being a class, a DtmBreakLine is shared by reference. When
    ''' checkIfKorifesBreakLineExistsInselectedPointsForDtm snaps its vertices onto DTM points, the
    ''' caller's break line sees the new values. Consecutive vertices form the segments that the
    ''' triangulation must contain.
    ''' </summary>
    Public Class DtmBreakLine
        Public Property KorifesBreakLine As List(Of DtmPoint) = New List(Of DtmPoint)
    End Class

    ''' <summary>
    ''' Vertices are stored by value and their order is not normalised. Triangles from the Delaunay
    ''' step, from FlipEdge and from ear clipping may be clockwise or counter-clockwise.
    ''' </summary>
    Public Structure DtmTriangle
        Public Vertice1 As DtmPoint ' 1st vertice
        Public Vertice2 As DtmPoint ' 2nd vertice
        Public Vertice3 As DtmPoint ' 3rd vertice
    End Structure


    ''' <summary>
    ''' One level polyline. Every vertex in Vertices carries Z equal to elevation, and
    ''' calculateIsoipsis sets IsoipsisType from whether elevation is a multiple of five times the
    ''' level step.
    ''' </summary>
    Public Structure Isoipsis
        Public Vertices As List(Of DtmPoint)
        Public elevation As Double
        Public IsoipsisType As isoipsisType_
    End Structure

    ''' <summary>
    ''' Kiso is chosen for elevations that are whole multiples of 5 × step, and Diso for all other
    ''' levels.
    ''' </summary>
    Public Enum isoipsisType_
        Kiso = 0
        Diso = 1
    End Enum

    ''' <summary>
    ''' Αφαιρεί από την points όλα τα DtmPoint εκτός του ορθογωνίου
    ''' που ορίζεται από (p1,p2).
    ''' </summary>
    Public Shared Sub DeletePointsFromTheListWhichAreOutsideOfTheArea(
    points As List(Of DtmPoint),
    p1() As Double,
    p2() As Double,
    Optional eps As Double = 0.0)
        ' Null inputs leave the list untouched without error, while arrays shorter than two
        ' elements throw. Only indices 0 (X) and 1 (Y) are read, so any Z in p1/p2 is ignored.
        If points Is Nothing OrElse p1 Is Nothing OrElse p2 Is Nothing Then Return
        If p1.Length < 2 OrElse p2.Length < 2 Then
            Throw New ArgumentException("Τα p1,p2 πρέπει να περιέχουν (X,Y).")
        End If

        ' Taking Min/Max makes corner order irrelevant: p1 = (10, 5) and p2 = (2, 8) give the box
        ' X 2..10, Y 5..8.
        Dim xMin = Math.Min(p1(0), p2(0))
        Dim xMax = Math.Max(p1(0), p2(0))
        Dim yMin = Math.Min(p1(1), p2(1))
        Dim yMax = Math.Max(p1(1), p2(1))

        ' Διαγράφει όσα σημεία ΔΕΝ μπαίνουν στο band
        points.RemoveAll(Function(pt)
                             ' Bounds are inclusive and eps widens the box on every side. With eps
                             ' = 0.5 and xMax = 10, a point at X = 10.4 stays; a negative eps
                             ' would shrink the box. RemoveAll changes the caller's list in place.
                             Dim inside =
                             pt.X >= xMin - eps AndAlso pt.X <= xMax + eps AndAlso
                             pt.Y >= yMin - eps AndAlso pt.Y <= yMax + eps
                             Return Not inside
                         End Function)
    End Sub
    ''' <summary>
    ''' Επιστρέφει νέα λίστα με τα σημεία που από κάθε ζεύγος
    ''' σημείων με απόσταση ≤ dist κρατάει μόνο ΤΟ ΠΡΩΤΟ.
    ''' </summary>
    Public Shared Function RemoveNearPointsFromDtmPointList(
    points As List(Of DtmPoint),
    dist As Double) _
As List(Of DtmPoint)
        ' A null list gives a new empty list and a non-positive dist gives an unfiltered copy. The
        ' caller therefore never receives its own list instance back.
        If points Is Nothing Then Return New List(Of DtmPoint)
        If dist <= 0 Then Return New List(Of DtmPoint)(points)
        ' The filter is greedy and order dependent, because each point is compared only with
        ' points already kept, at O(n²) cost. With dist = 1 and points A(0,0), B(0.8,0), C(1.6,0),
        ' A is kept and B (0.8 from A) is dropped. C is kept because it is 1.6 from A, even though
        ' it lies 0.8 from the dropped B.
        Dim result As New List(Of DtmPoint)(points.Count)
        ' Comparing squared distances avoids a square root per pair. The test is inclusive, so a
        ' point exactly dist away is also dropped. Only X and Y count; Z is ignored.
        Dim d2 = dist * dist

        For Each pt In points
            Dim keep = True
            For Each keptPt In result
                Dim dx = pt.X - keptPt.X
                Dim dy = pt.Y - keptPt.Y
                If dx * dx + dy * dy <= d2 Then
                    ' Πολύ κοντά σε σημείο που έχουμ ήδη κρατήσει
                    keep = False
                    Exit For
                End If
            Next

            If keep Then
                result.Add(pt)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Scans Z once, starting from the first element so no sentinel values are needed. An empty or
    ''' null list sets both outputs to NaN, which callers must check for because every comparison
    ''' with NaN is False.
    ''' </summary>
    Public Shared Sub CalcualateZminZmaxFromListOfDtmPoints(TempPointsForDtm As List(Of DtmPoint), ByRef Zmin As Double, ByRef Zmax As Double)
        If TempPointsForDtm Is Nothing OrElse TempPointsForDtm.Count = 0 Then
            Zmin = Double.NaN
            Zmax = Double.NaN
            Exit Sub
        End If

        ' αρχικοποίηση με την πρώτη z
        Zmin = TempPointsForDtm(0).Z
        Zmax = TempPointsForDtm(0).Z

        ' διαπερνάμε όλα υπόλοιπα σημεία
        For i As Integer = 1 To TempPointsForDtm.Count - 1
            Dim z As Double = TempPointsForDtm(i).Z

            If z < Zmin Then Zmin = z
            If z > Zmax Then Zmax = z
        Next
    End Sub


    ''' <summary>
    ''' Από αυτή την υπορουτίνα από κάθε ζευγος σημέιων που
    ''' απέχουν κάτω από απόσταση dist και έχουν ύψος εντός του εύρους Zmin , Zmax  θα κρατήσει 
    ''' το πρώτο σημείο του ζευγαριού.
    ''' </summary>
    Public Shared Sub RemovePointsLogoYpsometrouKaiLogoApostasis(TempPointsForDtm As List(Of Class_DtmLorlefen.DtmPoint), Zmin As Double, Zmax As Double, dist As Double, ByRef FinalPointsForDtm As List(Of Class_DtmLorlefen.DtmPoint))
        ' Null or empty input yields a new empty list in FinalPointsForDtm. Otherwise the result
        ' is also a new list and the input is not modified.
        If TempPointsForDtm Is Nothing OrElse TempPointsForDtm.Count = 0 Then
            FinalPointsForDtm = New List(Of Class_DtmLorlefen.DtmPoint)
            Exit Sub
        End If

        Dim d2 As Double = dist * dist
        Dim result As New List(Of Class_DtmLorlefen.DtmPoint)(TempPointsForDtm.Count)

        ' The height filter runs before the spacing test, so a point rejected for its Z never
        ' blocks later points. With Zmax = 50, a point at Z = 60 is skipped, and a neighbour at Z
        ' = 40 only 0.1 away can still be kept. Height bounds are inclusive.
        For Each pt In TempPointsForDtm

            ' 1. υψομετρικό φίλτρο
            If pt.Z < Zmin OrElse pt.Z > Zmax Then Continue For

            ' 2. απόσταση (αν dist <= 0, το αγνοούμε)
            If dist > 0 Then
                ' Uses the same greedy rule as RemoveNearPointsFromDtmPointList: only points
                ' already accepted are checked. A non-positive dist disables the spacing test
                ' entirely.
                Dim keep As Boolean = True

                For Each keptPt In result

                    Dim dx As Double = pt.X - keptPt.X
                    Dim dy As Double = pt.Y - keptPt.Y

                    If dx * dx + dy * dy <= d2 Then
                        keep = False
                        Exit For
                    End If
                Next

                If Not keep Then Continue For
            End If

            ' 3. κρατάμε το σημείο
            result.Add(pt)
        Next

        FinalPointsForDtm = result

    End Sub

    ''' <summary>
    ''' For each break line vertex, the nearest DTM point within tolerance (in X,Y only) replaces
    ''' that vertex, so the vertex takes that point's Z and id. The function returns False at the
    ''' first vertex with no match, after earlier vertices have already been replaced in the
    ''' caller's list. It also returns False for empty inputs.
    ''' </summary>
    Public Shared Function checkIfKorifesBreakLineExistsInselectedPointsForDtm(
    selectedPointsForDtm As List(Of DtmPoint),
    ByRef breakLine As DtmBreakLine,
    Optional tolerance As Double = 0.01) As Boolean

        If selectedPointsForDtm Is Nothing OrElse selectedPointsForDtm.Count = 0 Then Return False
        If breakLine Is Nothing OrElse breakLine.KorifesBreakLine Is Nothing OrElse breakLine.KorifesBreakLine.Count = 0 Then Return False
        ' A zero or negative tolerance falls back to 0.01 instead of matching nothing.
        If tolerance <= 0 Then tolerance = 0.01

        Dim tol2 As Double = tolerance * tolerance

        For i As Integer = 0 To breakLine.KorifesBreakLine.Count - 1
            Dim bl As DtmPoint = breakLine.KorifesBreakLine(i)

            ' Because the comparison on bestD2 is strict, the candidate with the lower index in
            ' selectedPointsForDtm wins among equally distant ones.
            Dim bestIdx As Integer = -1
            Dim bestD2 As Double = Double.MaxValue

            For j = 0 To selectedPointsForDtm.Count - 1
                Dim sp = selectedPointsForDtm(j)
                Dim dx = sp.X - bl.X
                Dim dy = sp.Y - bl.Y
                Dim d2 = dx * dx + dy * dy
                If d2 <= tol2 AndAlso d2 < bestD2 Then
                    bestD2 = d2
                    bestIdx = j
                End If
            Next

            If bestIdx < 0 Then
                ' Δεν υπάρχει σημείο μέσα στην tolerance => η breakline δεν εμπίπτει στο σύνολο
                Return False
            End If

            ' Παίρνουμε το υπάρχον σημείο από το selectedPointsForDtm (ενημέρωση coords)
            breakLine.KorifesBreakLine(i) = selectedPointsForDtm(bestIdx)
        Next

        ' Αν τα έχουμε καταφέρει, όλα τα corners αντιστοιχίστηκαν και αντικαταστάθηκαν.
        Return True
    End Function

    ''' <summary>
    ''' Reports only a proper crossing, where each segment has its endpoints strictly on opposite
    ''' sides of the other. Any zero cross product makes its product zero, so segments that share an
    ''' endpoint, meet in a T or lie on one line return False. The triangulation relies on this,
    ''' because adjacent triangles touch boundary and break line edges at shared vertices.
    ''' </summary>
    Private Shared Function SegmentsCross(
        a As DtmPoint, b As DtmPoint,
        c As DtmPoint, e As DtmPoint
    ) As Boolean
        ' Example: a(0,0), b(2,0), c(1,−1), e(1,1) give s1 = −2, s2 = 2, s3 = 2, s4 = −2. Both
        ' products are negative, so the segments cross.
        Dim s1 As Double = Cross2D(a, b, c)
        Dim s2 As Double = Cross2D(a, b, e)
        Dim s3 As Double = Cross2D(c, e, a)
        Dim s4 As Double = Cross2D(c, e, b)

        ' Ελέγχει αν τα σημεία του segment (a,b) βρίσκονται εκατέρωθεν της (c,e) και αντίστροφα
        If s1 * s2 < 0 AndAlso
           s3 * s4 < 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns twice the signed area of triangle p1, p2, p: positive when p lies left of the
    ''' direction p1→p2, negative on the right, zero when collinear. For p1(0,0), p2(1,0), p(0,1) it
    ''' is 1·1 − 0·0 = 1.
    ''' </summary>
    Private Shared Function Cross2D(p1 As DtmPoint, p2 As DtmPoint, p As DtmPoint) As Double
        ' cross product (2D)
        ' συμβατική formula: (x2-x1)(yp-y1) - (y2-y1)(xp-x1)
        Return (p2.X - p1.X) * (p.Y - p1.Y) - (p2.Y - p1.Y) * (p.X - p1.X)
    End Function

    ''' <summary>
    ''' Returns True as soon as any segment of the new break line properly crosses any segment of an
    ''' existing one. Empty collections, fewer than two new vertices, and lines that only touch at
    ''' shared vertices give False. Cost grows with segments × segments.
    ''' </summary>
    Public Shared Function checkIfBrakeLinesAreCrossing(existingBreakLines As List(Of DtmBreakLine), newBreakLine As DtmBreakLine) As Boolean

        If existingBreakLines Is Nothing OrElse existingBreakLines.Count = 0 Then Return False
        If newBreakLine Is Nothing OrElse newBreakLine.KorifesBreakLine.Count < 2 Then Return False
        ' Για κάθε segment του NEW breakline
        For i As Integer = 0 To newBreakLine.KorifesBreakLine.Count - 2
            Dim a = newBreakLine.KorifesBreakLine(i)
            Dim b = newBreakLine.KorifesBreakLine(i + 1)

            ' Έλεγχος με ΟΛΑ τα segments όλων των breaklines
            For Each br In existingBreakLines
                ' Existing break lines that are null or have fewer than two vertices are skipped
                ' rather than treated as failures.
                If br Is Nothing OrElse br.KorifesBreakLine Is Nothing OrElse br.KorifesBreakLine.Count < 2 Then Continue For

                For j As Integer = 0 To br.KorifesBreakLine.Count - 2
                    Dim c = br.KorifesBreakLine(j)
                    Dim d = br.KorifesBreakLine(j + 1)

                    ' Αν διασταυρώνονται, επιστρέφουμε True
                    If SegmentsCross(a, b, c, d) Then
                        Return True
                    End If
                Next
            Next
        Next

        ' Δεν βρέθηκε καμία διασταύρωση
        Return False
    End Function

    ''' <summary>
    ''' Counts the points inside the polygon and replaces the caller's list (ByRef) with only the
    ''' inside ones, keeping their order. Points within tol of an edge count as inside. With fewer
    ''' than three boundary vertices, every point counts as inside and the list is left as it is.
    ''' </summary>
    Public Shared Sub CalaculatePointsInsideAndOutsideBoundLine(ByRef selectedPointsForDtm As List(Of DtmPoint), BoundLine As List(Of DtmPoint), ByRef PointsInside As Integer, ByRef PointsOutside As Integer, Optional tol As Double = 0.001)
        PointsInside = 0
        PointsOutside = 0
        If BoundLine Is Nothing OrElse BoundLine.Count < 3 Then
            PointsInside = If(selectedPointsForDtm IsNot Nothing, selectedPointsForDtm.Count, 0)
            PointsOutside = 0
            Exit Sub
        End If

        ' The boundary is cleaned with the same tol used for the edge test, so near-duplicate
        ' vertices do not produce zero-length edges.
        Dim cleanedBound As List(Of DtmPoint) = CleanBoundLine(BoundLine, tol)
        Dim filtered As New List(Of DtmPoint)(selectedPointsForDtm.Count)

        For Each pt In selectedPointsForDtm
            If IsPointInPolygon(pt.X, pt.Y, cleanedBound, tol) Then
                PointsInside += 1
                filtered.Add(pt)
            Else
                PointsOutside += 1
            End If
        Next

        ' Επιστρέφουμε τα εντός
        selectedPointsForDtm = filtered
    End Sub

    ' Αφαιρεί διαδοχικά σχεδόν ίδια σημεία της boundline
    Private Shared Function CleanBoundLine(
    src As List(Of DtmPoint),
    tol As Double) _
As List(Of DtmPoint)
        ' Drops a vertex when both its X and Y differ from the previous kept vertex by at most tol
        ' (a square box, not a circle). It then drops a last vertex that repeats the first,
        ' because IsPointInPolygon closes the ring itself. Example:
        ' (0,0),(10,0),(10,10),(0,10),(0,0) becomes four vertices.
        Dim result As New List(Of DtmPoint)(src.Count)
        Dim prev As DtmPoint
        Dim hasPrev As Boolean = False

        For Each p In src
            If hasPrev AndAlso
           NearlyEqual(prev.X, p.X, tol) AndAlso
           NearlyEqual(prev.Y, p.Y, tol) Then
                ' Παράλειψη σημείου που είναι πολύ κοντά στο προηγούμενο
                Continue For
            End If
            result.Add(p)
            prev = p
            hasPrev = True
        Next

        ' If consecutive cleaning leaves fewer than three vertices, an unchanged copy of the
        ' source is returned instead. The later closing-vertex removal can still leave two.
        If result.Count < 3 Then
            Return New List(Of DtmPoint)(src)
        End If

        ' Αφαίρεση διπλότυπου τελευταίου/πρώτου vertex
        Dim firstPt As DtmPoint = result(0)
        Dim lastPt As DtmPoint = result(result.Count - 1)
        If NearlyEqual(firstPt.X, lastPt.X, tol) AndAlso
       NearlyEqual(firstPt.Y, lastPt.Y, tol) Then
            result.RemoveAt(result.Count - 1)
        End If

        Return result
    End Function

    Private Shared Function NearlyEqual(a As Double, b As Double, tol As Double) As Boolean
        Return Math.Abs(a - b) <= tol
    End Function

    ''' <summary>
    ''' Projects the point onto the segment, where t is 0 at (x1,y1) and 1 at (x2,y2). The point
    ''' counts as on the segment when t lies in [0,1] and the perpendicular distance is at most eps.
    ''' Segment (0,0)–(10,0) with point (5, 0.0005) and eps 0.001 gives t = 0.5 and distance 0.0005,
    ''' so True; point (11,0) gives t = 1.1, so False.
    ''' </summary>
    Private Shared Function IsPointOnSegment(
    px As Double, py As Double,
    x1 As Double, y1 As Double,
    x2 As Double, y2 As Double,
    eps As Double) _
As Boolean
        ' point-on-segment test
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        Dim lenSq As Double = dx * dx + dy * dy
        Dim t As Double

        ' A zero-length segment has no direction, so the test falls back to the distance from its
        ' single point.
        If lenSq = 0.0 Then
            Return Math.Sqrt((px - x1) * (px - x1) + (py - y1) * (py - y1)) <= eps
        End If

        t = ((px - x1) * dx + (py - y1) * dy) / lenSq

        ' The 1e-12 slack at either end keeps points sitting exactly on an endpoint from being
        ' lost to rounding in t.
        If t < -1.0E-12 OrElse t > 1.000000000001 Then
            Return False
        End If

        Dim projX As Double = x1 + t * dx
        Dim projY As Double = y1 + t * dy
        Dim dist As Double = Math.Sqrt((px - projX) * (px - projX) + (py - projY) * (py - projY))

        Return dist <= eps
    End Function

    ''' <summary>
    ''' Boundary points are tested first and count as inside. The rest use the even-odd rule with a
    ''' ray running toward +X, toggling inPoly for each edge the ray crosses. For the square
    ''' (0,0),(10,0),(10,10),(0,10) and point (5,5), only edge (10,0)–(10,10) meets y = 5 to the
    ''' right, at X = 10, so one toggle gives inside.
    ''' </summary>
    Private Shared Function IsPointInPolygon(
    x As Double, y As Double,
    poly As List(Of DtmPoint),
    eps As Double) _
As Boolean
        Dim n As Integer = poly.Count
        If n < 3 Then Return False

        ' 0. Αν ανήκει στο segment του πολυγώνου, θεωρείται μέσα/πάνω
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            If IsPointOnSegment(
            x, y,
            poly(i).X, poly(i).Y,
            poly(j).X, poly(j).Y,
            eps) Then
                Return True
            End If
        Next

        Dim inPoly As Boolean = False

        ' Κάθε edge του πολυγώνου {i → j}
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n

            Dim xi As Double = poly(i).X
            Dim yi As Double = poly(i).Y
            Dim xj As Double = poly(j).X
            Dim yj As Double = poly(j).Y

            ' Επιλέγουμε μόνο edges που "διασχίζουν" την οριζόντια y
            Dim intersect As Boolean = ((yi > y) <> (yj > y)) AndAlso
                                   (x < (xj - xi) * (y - yi) / (yj - yi + 0.0) + xi)

            ' The half-open test (yi > y) <> (yj > y) counts a vertex lying exactly at height y
            ' for only one of its two edges. It also guarantees yi ≠ yj before the division, so no
            ' edge divides by zero.
            If intersect Then
                inPoly = Not inPoly
            End If
        Next

        Return inPoly
    End Function

    ''' <summary>
    ''' Απόσταση σημείου C από την ευθεία AB
    ''' </summary>
    Private Shared Function DistancePointToLine(a As Class_DtmLorlefen.DtmPoint, b As Class_DtmLorlefen.DtmPoint, c As Class_DtmLorlefen.DtmPoint) As Double
        ' Διάνυσμα AB
        Dim dx As Double = b.X - a.X
        Dim dy As Double = b.Y - a.Y

        Dim normAB As Double = Math.Sqrt(dx * dx + dy * dy)
        ' When a equals b the line is undefined, so the plain distance from a is used.
        If normAB = 0 Then
            ' Εκφυλισμένο segment: A = B
            Return Math.Sqrt((c.X - a.X) * (c.X - a.X) + (c.Y - a.Y) * (c.Y - a.Y))
        End If

        ' Απόσταση του C από την ευθεία που ορίζεται από AB
        Dim width As Double = (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)

        Return Math.Abs(width) / normAB
    End Function

    Private Shared Function IsNearLine(a As DtmPoint, b As DtmPoint, c As DtmPoint, tol As Double) As Boolean
        ' Τα A,B,C είναι σχεδόν collinear όταν η απόσταση του C από την AB είναι <= tol
        Return DistancePointToLine(a, b, c) <= tol
    End Function

    ''' <summary>
    ''' Both endpoints of the second segment must lie within tol of the line through the first. This
    ''' only tests collinearity; overlap length is measured by SegmentsOverlap.
    ''' </summary>
    Private Shared Function AreBothNearLine(a As DtmPoint, b As DtmPoint, c As DtmPoint, e As DtmPoint, tol As Double) As Boolean
        ' Τα C και E είναι εντός της ταινίας της AB
        Return IsNearLine(a, b, c, tol) AndAlso IsNearLine(a, b, e, tol)
    End Function

    ''' <summary>
    ''' After the collinearity check, both segments are projected onto the axis along which AB
    ''' changes more, and their intervals are intersected. a(0,0), b(10,0), c(8,0), e(15,0) give
    ''' intervals 0..10 and 8..15, overlap 2 &gt; tol, so True. c(10,0) only touches (overlap 0) and
    ''' gives False; disjoint ranges give a negative overlap.
    ''' </summary>
    Private Shared Function SegmentsOverlap(
    a As DtmPoint, b As DtmPoint, c As DtmPoint, e As DtmPoint,
    tol As Double) As Boolean
        If Not AreBothNearLine(a, b, c, e, tol) Then Return False

        ' Τα τμήματα είναι συγγραμμικά: ελέγχουμε αν η κοινή τους περιοχή έχει μήκος > tol.
        ' Δουλεύουμε στον άξονα με την μεγαλύτερη μεταβολή (για ευστάθεια)
        Dim axis1 As Double, axis2 As Double, common1 As Double, common2 As Double
        ' Using the dominant axis keeps near-vertical segments from collapsing to nearly equal X
        ' values. Ties go to X.
        Dim useX As Boolean = (Math.Abs(b.X - a.X) >= Math.Abs(b.Y - a.Y))
        If useX Then
            axis1 = Math.Min(a.X, b.X)
            axis2 = Math.Max(a.X, b.X)
            common1 = Math.Min(c.X, e.X)
            common2 = Math.Max(c.X, e.X)
        Else
            axis1 = Math.Min(a.Y, b.Y)
            axis2 = Math.Max(a.Y, b.Y)
            common1 = Math.Min(c.Y, e.Y)
            common2 = Math.Max(c.Y, e.Y)
        End If

        Dim maxStart As Double = Math.Max(axis1, common1)
        Dim minEnd As Double = Math.Min(axis2, common2)

        Dim overlap As Double = minEnd - maxStart

        Return overlap > tol
    End Function

    ''' <summary>
    ''' Επιστρέφει False αν κάποιο τμήμα του νέου breakline επικαλύπτεται με τμήμα υπάρχοντος breakline.
    ''' </summary>
    Public Shared Function CkeckIfBrakeLinesTautizontai(
    existingBreakLines As List(Of DtmBreakLine),
    newBreakLine As DtmBreakLine,
    Optional tol As Double = 0.001) As Boolean

        If existingBreakLines Is Nothing OrElse existingBreakLines.Count = 0 Then Return True
        If newBreakLine Is Nothing OrElse newBreakLine.KorifesBreakLine Is Nothing OrElse newBreakLine.KorifesBreakLine.Count < 2 Then Return True

        ' Έλεγχος με ΟΛΑ τα segments όλων των breaklines
        For segIdx As Integer = 0 To newBreakLine.KorifesBreakLine.Count - 2

            Dim a = newBreakLine.KorifesBreakLine(segIdx)
            Dim b = newBreakLine.KorifesBreakLine(segIdx + 1)

            For Each br In existingBreakLines
                If br Is Nothing OrElse br.KorifesBreakLine Is Nothing OrElse br.KorifesBreakLine.Count < 2 Then Continue For

                For segJ As Integer = 0 To br.KorifesBreakLine.Count - 2
                    Dim c = br.KorifesBreakLine(segJ)
                    Dim d = br.KorifesBreakLine(segJ + 1)

                    ' Αν επικαλύπτονται, επιστρέφουμε False
                    If SegmentsOverlap(a, b, c, d, tol) Then
                        Return False
                    End If
                Next
            Next
        Next
        Return True
    End Function


    ''' <summary>
    ''' Incremental Delaunay insertion starts from one triangle enclosing all points. For each
    ''' point, it removes every triangle whose circumcircle contains the point, keeps the edges of
    ''' that hole belonging to only one removed triangle, and joins each such edge to the point. The
    ''' output is cleared first, triangles touching the helper vertices are dropped at the end, and
    ''' Z is carried through from the input points.
    ''' </summary>
    Public Shared Sub CalculateTrianglesFromSelectedPointsForDtm(ByRef TrianglesFromselectedPointsForDtm As List(Of DtmTriangle), selectedPointsForDtm As List(Of DtmPoint))
        TrianglesFromselectedPointsForDtm = New List(Of DtmTriangle)()
        If selectedPointsForDtm Is Nothing OrElse selectedPointsForDtm.Count < 3 Then Exit Sub
        ' Points closer than 1e-6 in both X and Y are merged, keeping the first. The Any scan
        ' makes this O(n²).
        Dim dedupTol As Double = 0.000001
        Dim uniquePts As New List(Of DtmPoint)()
        For Each pt In selectedPointsForDtm
            Dim duplicateFound As Boolean = uniquePts.Any(Function(p) Math.Abs(pt.X - p.X) < dedupTol AndAlso Math.Abs(pt.Y - p.Y) < dedupTol)
            If Not duplicateFound Then uniquePts.Add(pt)
        Next


        ' Also exits when every point falls into fewer than three distinct positions after
        ' merging.
        If uniquePts.Count < 3 Then Exit Sub
        Dim minX As Double = uniquePts.Min(Function(p) p.X)
        Dim maxX As Double = uniquePts.Max(Function(p) p.X)
        Dim minY As Double = uniquePts.Min(Function(p) p.Y)
        Dim maxY As Double = uniquePts.Max(Function(p) p.Y)
        Dim dx As Double = maxX - minX
        Dim dy As Double = maxY - minY
        Dim deltaMax As Double = Math.Max(dx, dy)
        ' If all points coincide, the enclosing triangle would have zero size. Collinear points
        ' with nonzero extent pass this check but only yield degenerate triangles, which are
        ' filtered as they are built.
        If deltaMax < 0.000000001 Then Exit Sub
        Dim midX As Double = (minX + maxX) / 2.0#
        Dim midY As Double = (minY + maxY) / 2.0#
        ' Example: points spanning X 0..10, Y 0..4 give deltaMax = 10 and centre (5,2). The helper
        ' vertices are then (−15,−8), (5,22) and (25,−8), well clear of the data box. Their id
        ' marks them for removal, and their Z is left at 0.
        Dim bigV1 As New DtmPoint With {.id = "BigTriangle", .X = midX - 2 * deltaMax, .Y = midY - deltaMax}
        Dim bigV2 As New DtmPoint With {.id = "BigTriangle", .X = midX, .Y = midY + 2 * deltaMax}
        Dim bigV3 As New DtmPoint With {.id = "BigTriangle", .X = midX + 2 * deltaMax, .Y = midY - deltaMax}
        Dim trianglesList As New List(Of DtmTriangle) From {New DtmTriangle With {.Vertice1 = bigV1, .Vertice2 = bigV2, .Vertice3 = bigV3}}
        ' Edges match regardless of direction, using the same 1e-6 tolerance as the duplicate
        ' check.
        Dim sameEdge As Func(Of DtmPoint, DtmPoint, DtmPoint, DtmPoint, Boolean) =
        Function(a1, a2, b1, b2) _
            (SamePoint(a1, b1) AndAlso SamePoint(a2, b2)) OrElse
            (SamePoint(a1, b2) AndAlso SamePoint(a2, b1))


        ' Insertion follows the order of uniquePts, so with cocircular points the mesh can differ
        ' between orderings.
        For Each pt In uniquePts
            Dim badTriangles As New List(Of DtmTriangle)
            For Each tr In trianglesList
                If IsInCircumcircle(tr, pt) Then badTriangles.Add(tr)
            Next
            ' If no circumcircle contains the point, for example after rounding, the point is not
            ' inserted and appears in no output triangle.
            If badTriangles.Count = 0 Then Continue For
            Dim allEdges As New List(Of Tuple(Of DtmPoint, DtmPoint))
            For Each tr In badTriangles
                ' ToggleEdge leaves only the outline of the hole. An edge shared by two removed
                ' triangles is added by the first and removed by the second.
                ToggleEdge(allEdges, Tuple.Create(tr.Vertice1, tr.Vertice2), sameEdge)
                ToggleEdge(allEdges, Tuple.Create(tr.Vertice2, tr.Vertice3), sameEdge)
                ToggleEdge(allEdges, Tuple.Create(tr.Vertice3, tr.Vertice1), sameEdge)
            Next
            For Each tr In badTriangles
                ' List.Remove on a structure uses field-by-field value equality and deletes the
                ' first equal entry, which is the same triangle just found.
                trianglesList.Remove(tr)
            Next


            For Each ed In allEdges
                Dim p1 As DtmPoint = ed.Item1
                Dim p2 As DtmPoint = ed.Item2
                Dim newTri As New DtmTriangle() With {.Vertice1 = p1, .Vertice2 = p2, .Vertice3 = pt}
                ' Triangles with almost zero area, where a hole edge is collinear with the new
                ' point, are not added.
                If IsDegenerateTriangle(newTri) Then Continue For
                trianglesList.Add(newTri)
            Next


        Next
        ' Any triangle still using one of the three helper vertices reaches outside the data and
        ' is discarded. An input point whose id is "BigTriangle" is treated the same way, so input
        ' ids must avoid that value.
        Dim finalTriangles As List(Of Class_DtmLorlefen.DtmTriangle) = trianglesList.Where(Function(t) Not IsBigTriangleVertex(t.Vertice1) AndAlso Not IsBigTriangleVertex(t.Vertice2) AndAlso Not IsBigTriangleVertex(t.Vertice3)).ToList
        TrianglesFromselectedPointsForDtm = finalTriangles
        Return
    End Sub


    Private Shared Function IsBigTriangleVertex(p As DtmPoint) As Boolean
        ' Οι κορυφές του βοηθητικού μεγάλου τριγώνου έχουν id "BigTriangle"
        Return p.id = "BigTriangle"
    End Function


    ''' <summary>
    ''' Uses a strict &lt; with 1e-6, slightly tighter than the inclusive tests elsewhere.
    ''' </summary>
    Private Shared Function SamePoint(a As DtmPoint, b As DtmPoint) As Boolean
        ' Ελέγχει αν δύο σημεία ταυτίζονται (σε X,Y)
        Return Math.Abs(a.X - b.X) < 0.000001 AndAlso Math.Abs(a.Y - b.Y) < 0.000001
    End Function

    ''' <summary>
    ''' Scans the list linearly, removing the first edge that matches in either direction. Otherwise
    ''' e is appended in the direction given.
    ''' </summary>
    Private Shared Sub ToggleEdge(
    edges As List(Of Tuple(Of DtmPoint, DtmPoint)),
    e As Tuple(Of DtmPoint, DtmPoint),
    sameEdge As Func(Of DtmPoint, DtmPoint, DtmPoint, DtmPoint, Boolean)
)
        ' Αν υπάρχει ήδη ίδια ακμή (ανεξαρτήτως φοράς) αφαιρείται, αλλιώς προστίθεται
        For i As Integer = 0 To edges.Count - 1
            If sameEdge(edges(i).Item1, edges(i).Item2, e.Item1, e.Item2) Then
                edges.RemoveAt(i)
                Return
            End If
        Next
        edges.Add(e)
    End Sub

    ''' <summary>
    ''' The expression is twice the signed area (shoelace formula). The 1e-9 threshold is absolute,
    ''' so it does not scale with coordinate size.
    ''' </summary>
    Private Shared Function IsDegenerateTriangle(a As DtmTriangle) As Boolean
        Dim eps As Double = 0.000000001
        ' 2D cross: (B−A) x (C−A)
        Dim area As Double =
        a.Vertice1.X * (a.Vertice2.Y - a.Vertice3.Y) +
        a.Vertice2.X * (a.Vertice3.Y - a.Vertice1.Y) +
        a.Vertice3.X * (a.Vertice1.Y - a.Vertice2.Y)
        Return Math.Abs(area) < eps
    End Function


    ''' <summary>
    ''' Computes the circumcentre from the determinant formula and compares squared distances. For
    ''' triangle (0,0),(2,0),(0,2), d = 8, the centre is (1,1) and radius² = 2. Point (1,1) is
    ''' inside, and point (2,2) lies on the circle and also counts because the test is inclusive
    ''' with a 1e-10 margin.
    ''' </summary>
    Private Shared Function IsInCircumcircle(a As DtmTriangle, b As DtmPoint) As Boolean
        ' Υπολογίζουμε το circumcircle του τριγώνου
        ' και ελέγχουμε αν το σημείο είναι μέσα στον κύκλο.
        Dim ax As Double = a.Vertice1.X
        Dim ay As Double = a.Vertice1.Y
        Dim bx As Double = a.Vertice2.X
        Dim by As Double = a.Vertice2.Y
        Dim cx As Double = a.Vertice3.X
        Dim cy As Double = a.Vertice3.Y

        Dim d As Double = 2.0 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by))
        ' Collinear vertices have no finite circumcircle, so such a triangle never contains a
        ' point and is never removed.
        If Math.Abs(d) < 0.000000001 Then
            ' Μηδενικό εμβαδόν: τα 3 σημεία είναι συγγραμμικά
            Return False
        End If

        Dim a2 As Double = ax * ax + ay * ay
        Dim b2 As Double = bx * bx + by * by
        Dim c2 As Double = cx * cx + cy * cy

        ' Κέντρο του περιγραφόμενου κύκλου
        Dim ux As Double = (a2 * (by - cy) + b2 * (cy - ay) + c2 * (ay - by)) / d
        Dim uy As Double = (a2 * (cx - bx) + b2 * (ax - cx) + c2 * (bx - ax)) / d

        Dim radius2 As Double = (ux - ax) * (ux - ax) + (uy - ay) * (uy - ay)
        Dim dist2 As Double = (ux - b.X) * (ux - b.X) + (uy - b.Y) * (uy - b.Y)

        Return dist2 <= radius2 + 0.0000000001
    End Function

    ''' <summary>
    ''' Υπολογίζει τα triangles του Delaunay (με περιορισμούς breaklines/boundline).
    ''' Επιστρέφει True αν δημιουργήθηκαν τρίγωνα.
    ''' </summary>
    Public Shared Function CalculateTrinaglesNew(
    ByRef TrianglesFromselectedPointsForDtm As List(Of DtmTriangle),
    selectedBreakLines As List(Of DtmBreakLine),
    BoundLine As List(Of DtmPoint),
    selectedPointsForDtm As List(Of DtmPoint)
) As Boolean
        ' Copies the points, clips them to the boundary, snaps each break line onto them and runs
        ' the unconstrained Delaunay step. It then converts triangles to index triples with an
        ' edge map, forces each break line segment into the mesh, and keeps only triangles inside
        ' the boundary. The result goes to the ByRef list, and True means at least one triangle
        ' survived.
        TrianglesFromselectedPointsForDtm = New List(Of DtmTriangle)()
        ' Any exception from the steps below is caught and turned into an empty result and False,
        ' so the caller sees no error.
        Try
            ' (0) Χρειαζόμαστε τουλάχιστον 3 points
            If selectedPointsForDtm Is Nothing OrElse selectedPointsForDtm.Count < 3 Then Return False
            ' ΒΗΜΑ 1: Προετοιμασία points

            Dim points As New List(Of DtmPoint)(selectedPointsForDtm)
            ' A boundary needs three vertices; shorter lists are ignored rather than rejected.
            Dim hasBoundline As Boolean = (BoundLine IsNot Nothing AndAlso BoundLine.Count >= 3)

            Dim cleanedBound As List(Of DtmPoint) = Nothing
            ' ---------- Αν υπάρχει boundline, την "καθαρίζουμε" και φιλτράρουμε τα points ----------
            If hasBoundline Then
                cleanedBound = CleanBoundLine(
                    BoundLine, 0.001
                )
                ' Rejects a cleaned boundary with fewer than three vertices, which happens when
                ' dropping a last vertex that repeats the first leaves two.
                If cleanedBound Is Nothing OrElse cleanedBound.Count < 3 Then
                    Return False
                End If

                Dim pointsInside As Integer = 0
                Dim pointsOutside As Integer = 0
                ' points is replaced with only the inside points, so later steps never see points
                ' outside the boundary. The cleaned boundary is passed in and cleaned again with
                ' the same tolerance.
                Class_DtmLorlefen.CalaculatePointsInsideAndOutsideBoundLine(
                    points,
                    cleanedBound,
                    pointsInside,
                    pointsOutside,
                    0.001
                )
                ' Fewer than three remaining points cannot form a triangle.
                If points.Count < 3 Then Return False
            End If

            ' ---------- (2) Επικύρωση breaklines: corners πρέπει να υπάρχουν στο points ----------
            ' Αν ΔΕΝ μπορούμε να κάνουμε mapping σε υπάρχοντα points, ΑΚΥΡΟ.
            Dim hasBreaklines As Boolean = (selectedBreakLines IsNot Nothing AndAlso selectedBreakLines.Count > 0)
            If hasBreaklines Then
                For Each bl In selectedBreakLines
                    ' Snapping writes into the caller's break line objects. A single break line
                    ' with a vertex farther than 0.01 from every point aborts the whole
                    ' triangulation.
                    If Not checkIfKorifesBreakLineExistsInselectedPointsForDtm(points, bl, 0.01) Then
                        Return False
                    End If
                Next
            End If

            Dim rawTriangles As New List(Of DtmTriangle)()
            ' The Delaunay step gets its own output list, which comes back empty when the points
            ' collapse to fewer than three positions.
            Class_DtmLorlefen.CalculateTrianglesFromSelectedPointsForDtm(rawTriangles, points)
            If rawTriangles Is Nothing OrElse rawTriangles.Count = 0 Then Return False

            ' Points are keyed by X and Y multiplied by 1e6 and rounded, so coordinates equal to
            ' six decimals share a key and the first index wins. Example: X = 1.2345674 becomes
            ' 1234567, the same as X = 1.2345671.
            Dim idxMap As Dictionary(Of String, Integer) = BuildPointIndexMap(points, 1000000.0)
            Dim triIdx As New List(Of Integer())(rawTriangles.Count)
            ' Fails only if some triangle vertex does not map back to a point index.
            If Not BuildTriangleIndices(rawTriangles, points, idxMap, triIdx, 1000000.0) Then Return False

            ' Maps each undirected edge key "i-j" to the triangles using it: two entries for an
            ' interior edge, one for a hull edge.
            Dim edgeMap As New Dictionary(Of String, List(Of Integer))(triIdx.Count * 3)
            BuildEdgeMap(triIdx, edgeMap)

            ' Holds the keys of break line edges already forced in. Flips and crossing searches
            ' never remove these.
            Dim constrained As New HashSet(Of String)()


            If hasBreaklines Then
                For Each bl In selectedBreakLines
                    Dim korifes = bl.KorifesBreakLine
                    If korifes Is Nothing OrElse korifes.Count < 2 Then Continue For
                    For i As Integer = 0 To korifes.Count - 2
                        Dim p1 = korifes(i)
                        Dim p2 = korifes(i + 1)
                        Dim i1 = FindPointIndex(p1, idxMap, 1000000.0)
                        Dim i2 = FindPointIndex(p2, idxMap, 1000000.0)
                        ' Break line segments whose ends map to the same index, or to no index,
                        ' are skipped rather than failing.
                        If i1 = i2 OrElse i1 < 0 OrElse i2 < 0 Then Continue For

                        Dim key As String = EdgeKey(i1, i2)

                        ' Αν το φυσικό edge υπάρχει ήδη, απλώς το “κλειδώνουμε"
                        If EdgeExists(edgeMap, key) Then
                            constrained.Add(key)
                            Continue For
                        End If

                        ' Δημιουργούμε το constrained edge μέσα από flips ή με επανατριγωνισμό
                        If Not TryInsertEdgeByFlips(i1, i2, triIdx, points, edgeMap, constrained) Then
                            If Not TryInsertEdgeByRetriangulation(i1, i2, triIdx, points, edgeMap, constrained) Then
                                Return False
                            End If
                        End If
                        ' Locking the edge keeps later break line insertions from flipping it
                        ' away.
                        constrained.Add(key)
                    Next
                Next
            End If


            ' Converts index triples back to DtmPoint triangles, so vertices carry the Z and id of
            ' the points list.
            Dim finalTriangles As List(Of DtmTriangle) = BuildTrianglesFromIndices(triIdx, points)

            ' ΒΗΜΑ 3: Αφαίρεση εκτός boundline

            Dim filtered As New List(Of DtmTriangle)()

            If hasBoundline Then
                ' Edges wrap with Mod so the last vertex joins back to the first.
                Dim boundEdges As New List(Of Tuple(Of DtmPoint, DtmPoint))(cleanedBound.Count)
                For i As Integer = 0 To cleanedBound.Count - 1
                    Dim a As DtmPoint = cleanedBound(i)
                    Dim b As DtmPoint = cleanedBound((i + 1) Mod cleanedBound.Count)
                    boundEdges.Add(Tuple.Create(a, b))
                Next

                For Each tri In finalTriangles
                    Dim a = tri.Vertice1
                    Dim b = tri.Vertice2
                    Dim c = tri.Vertice3

                    ' ΒΑΣΙΚΟΣ ΕΛΕΓΧΟΣ: όλες οι κορυφές μέσα στο boundline
                    If Not IsPointInPolygon(a.X, a.Y, cleanedBound, 0.001) Then Continue For
                    If Not IsPointInPolygon(b.X, b.Y, cleanedBound, 0.001) Then Continue For
                    If Not IsPointInPolygon(c.X, c.Y, cleanedBound, 0.001) Then Continue For

                    ' IMPORTANT: έλεγχος μήπως κάποια ακμή του τριγώνου διασταυρώνεται με το boundline
                    Dim edgesTri As Tuple(Of DtmPoint, DtmPoint)() = {
                    Tuple.Create(a, b),
                    Tuple.Create(b, c),
                    Tuple.Create(c, a)
                }

                    Dim crosses As Boolean = False
                    For Each te In edgesTri
                        For Each be In boundEdges
                            ' All vertices inside is not enough for a concave boundary, since an
                            ' edge can still leave the polygon and re-enter it. A proper crossing
                            ' with any boundary edge removes the triangle, while edges lying along
                            ' the boundary or touching it at a vertex are kept.
                            If SegmentsCross(te.Item1, te.Item2, be.Item1, be.Item2) Then
                                crosses = True
                                Exit For
                            End If
                        Next
                        If crosses Then Exit For
                    Next

                    If crosses Then
                        Continue For
                    End If

                    ' Αν φτάσαμε εδώ, το τρίγωνο είναι εντελώς εντός boundline και
                    ' ΔΕΝ τέμνεται με το boundline (boundary μπορεί να συμπίπτει με ακμές)
                    filtered.Add(tri)
                Next
            Else
                ' Without a boundary, every triangle from the constrained mesh is returned.
                filtered = finalTriangles
            End If

            TrianglesFromselectedPointsForDtm = filtered

            Return (filtered IsNot Nothing AndAlso filtered.Count > 0)

        Catch
            ' Σιωπηλή αποτυχία
            TrianglesFromselectedPointsForDtm = New List(Of DtmTriangle)()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a hash key from coordinates scaled and rounded to integers, with Math.Round using
    ''' round-half-to-even by default. Example with scale 1e6: (12.3456789, 0.5) gives
    ''' "12345679|500000".
    ''' </summary>
    Private Shared Function PointKey(x As Double, y As Double, scale As Double) As String
        Return Math.Round(x * scale).ToString() & "|" & Math.Round(y * scale).ToString()
    End Function


    ''' <summary>
    ''' Duplicate keys keep the first index, so FindPointIndex always resolves to one point per
    ''' position.
    ''' </summary>
    Private Shared Function BuildPointIndexMap(pts As List(Of Class_DtmLorlefen.DtmPoint), scale As Double) As Dictionary(Of String, Integer)
        Dim map As New Dictionary(Of String, Integer)(pts.Count)
        For i As Integer = 0 To pts.Count - 1
            Dim key As String = PointKey(pts(i).X, pts(i).Y, scale)
            If Not map.ContainsKey(key) Then map.Add(key, i)
        Next
        Return map
    End Function

    ''' <summary>
    ''' Returns -1 when no point has this rounded key.
    ''' </summary>
    Private Shared Function FindPointIndex(p As Class_DtmLorlefen.DtmPoint, idxMap As Dictionary(Of String, Integer), scale As Double) As Integer
        Dim key As String = PointKey(p.X, p.Y, scale)
        Dim i As Integer = -1
        If idxMap.TryGetValue(key, i) Then Return i
        Return -1
    End Function


    ''' <summary>
    ''' Clears triIdx, then translates every triangle. A single unmapped vertex returns False and
    ''' leaves triIdx partly filled.
    ''' </summary>
    Private Shared Function BuildTriangleIndices(
    raw As List(Of DtmTriangle),
    pts As List(Of DtmPoint),
    idxMap As Dictionary(Of String, Integer),
    ByRef triIdx As List(Of Integer()),
    scale As Double
) As Boolean
        triIdx.Clear()

        For Each t In raw
            Dim i1 As Integer = FindPointIndex(t.Vertice1, idxMap, scale)
            Dim i2 As Integer = FindPointIndex(t.Vertice2, idxMap, scale)
            Dim i3 As Integer = FindPointIndex(t.Vertice3, idxMap, scale)

            If i1 < 0 OrElse i2 < 0 OrElse i3 < 0 Then Return False

            triIdx.Add(New Integer() {i1, i2, i3})
        Next

        Return True
    End Function

    ''' <summary>
    ''' Putting the smaller index first gives one key per undirected edge: (7,3) and (3,7) both give
    ''' "3-7".
    ''' </summary>
    Private Shared Function EdgeKey(a0 As Integer, b0 As Integer) As String
        ' Στην ίδια σειρά για την ίδια ακμή
        If a0 < b0 Then
            Return a0.ToString() & "-" & b0.ToString()
        Else
            Return b0.ToString() & "-" & a0.ToString()
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the map from scratch. A triangle is identified by its position in triIdx, so the
    ''' map must be rebuilt after any removal shifts positions.
    ''' </summary>
    Private Shared Sub BuildEdgeMap(
    triIdx As List(Of Integer()),
    ByRef edgeMap As Dictionary(Of String, List(Of Integer))
)
        edgeMap.Clear()
        For t As Integer = 0 To triIdx.Count - 1
            Dim ijk = triIdx(t)
            ' Ακμή 1: ijk(0)-ijk(1)
            AddEdgeToMap(edgeMap, EdgeKey(ijk(0), ijk(1)), t)
            ' Ακμή 2: ijk(1)-ijk(2)
            AddEdgeToMap(edgeMap, EdgeKey(ijk(1), ijk(2)), t)
            ' Ακμή 3: ijk(2)-ijk(0)
            AddEdgeToMap(edgeMap, EdgeKey(ijk(2), ijk(0)), t)
        Next
    End Sub

    ''' <summary>
    ''' New lists start with capacity 2, the count for an interior edge.
    ''' </summary>
    Private Shared Sub AddEdgeToMap(
    edgeMap As Dictionary(Of String, List(Of Integer)),
    key As String,
    triIndex As Integer
)
        Dim lst As List(Of Integer) = Nothing
        If Not edgeMap.TryGetValue(key, lst) Then
            lst = New List(Of Integer)(2)
            edgeMap(key) = lst
        End If
        lst.Add(triIndex)
    End Sub

    Private Shared Function EdgeExists(
    edgeMap As Dictionary(Of String, List(Of Integer)),
    key As String
) As Boolean
        Dim lst As List(Of Integer) = Nothing
        If Not edgeMap.TryGetValue(key, lst) Then Return False
        Return lst IsNot Nothing AndAlso lst.Count > 0
    End Function

    ''' <summary>
    ''' Removes one occurrence of the triangle index and deletes the key once no triangle uses the
    ''' edge. EdgeExists and the crossing search therefore never see stale edges.
    ''' </summary>
    Private Shared Sub RemoveEdgeFromMap(
    edgeMap As Dictionary(Of String, List(Of Integer)),
    key As String,
    triIndex As Integer
)
        Dim lst As List(Of Integer) = Nothing
        If Not edgeMap.TryGetValue(key, lst) Then Return

        For i As Integer = 0 To lst.Count - 1
            If lst(i) = triIndex Then
                lst.RemoveAt(i)
                Exit For
            End If
        Next

        If lst.Count = 0 Then
            edgeMap.Remove(key)
        End If
    End Sub

    ''' <summary>
    ''' Takes this triangle's reference off each of its three edges; used before a triangle is
    ''' overwritten.
    ''' </summary>
    Private Shared Sub RemoveTriangleEdges(
    edgeMap As Dictionary(Of String, List(Of Integer)),
    triIndex As Integer,
    ijk As Integer()
)
        RemoveEdgeFromMap(edgeMap, EdgeKey(ijk(0), ijk(1)), triIndex)
        RemoveEdgeFromMap(edgeMap, EdgeKey(ijk(1), ijk(2)), triIndex)
        RemoveEdgeFromMap(edgeMap, EdgeKey(ijk(2), ijk(0)), triIndex)
    End Sub

    Private Shared Sub AddTriangleEdges(
    edgeMap As Dictionary(Of String, List(Of Integer)),
    triIndex As Integer,
    ijk As Integer()
)
        AddEdgeToMap(edgeMap, EdgeKey(ijk(0), ijk(1)), triIndex)
        AddEdgeToMap(edgeMap, EdgeKey(ijk(1), ijk(2)), triIndex)
        AddEdgeToMap(edgeMap, EdgeKey(ijk(2), ijk(0)), triIndex)
    End Sub

    ''' <summary>
    ''' Returns the vertex of the triangle that is not on edge (uIdx, vIdx), in either direction, or
    ''' -1 if the edge is not part of it. Example: {4, 9, 2} with edge (2, 9) matches b0 = 9, c0 = 2
    ''' and returns 4.
    ''' </summary>
    Private Shared Function OppositeVertex(
    ijk As Integer(),
    uIdx As Integer,
    vIdx As Integer
) As Integer
        Dim a0 = ijk(0)
        Dim b0 = ijk(1)
        Dim c0 = ijk(2)
        If (a0 = uIdx AndAlso b0 = vIdx) OrElse (a0 = vIdx AndAlso b0 = uIdx) Then
            Return c0
        ElseIf (b0 = uIdx AndAlso c0 = vIdx) OrElse (b0 = vIdx AndAlso c0 = uIdx) Then
            Return a0
        ElseIf (c0 = uIdx AndAlso a0 = vIdx) OrElse (c0 = vIdx AndAlso a0 = uIdx) Then
            Return b0
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Indices are used directly as positions in pts.
    ''' </summary>
    Private Shared Function BuildTrianglesFromIndices(
    triIdx As List(Of Integer()),
    pts As List(Of Class_DtmLorlefen.DtmPoint)
) As List(Of Class_DtmLorlefen.DtmTriangle)
        Dim result As New List(Of Class_DtmLorlefen.DtmTriangle)(triIdx.Count)
        For Each ijk In triIdx
            Dim t As New Class_DtmLorlefen.DtmTriangle()
            t.Vertice1 = pts(ijk(0))
            t.Vertice2 = pts(ijk(1))
            t.Vertice3 = pts(ijk(2))
            result.Add(t)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Repeatedly finds an unconstrained interior edge that properly crosses U–V and flips it,
    ''' until the edge map contains U–V. It gives up when no crossing edge is found, a flip is
    ''' refused or the loop cap is reached. Flips made before giving up stay in triIdx and edgeMap,
    ''' and the retriangulation fallback starts from that state.
    ''' </summary>
    Private Shared Function TryInsertEdgeByFlips(
    uIdx As Integer,
    vIdx As Integer,
    triIdx As List(Of Integer()),
    pts As List(Of Class_DtmLorlefen.DtmPoint),
    edgeMap As Dictionary(Of String, List(Of Integer)),
    constrained As HashSet(Of String)
) As Boolean
        ' (1) Αν η ακμή υπάρχει ήδη, είμαστε εντάξει
        Dim key As String = EdgeKey(uIdx, vIdx)
        ' The cap grows with mesh size: 50 triangles give max(200, 1000) = 1000 iterations.
        Dim maxChecks As Integer = Math.Max(200, triIdx.Count * 20)

        Dim loopCount As Integer = 0

        While Not EdgeExists(edgeMap, key)
            If loopCount > maxChecks Then Return False
            loopCount += 1
            Dim triToFlip As String = Nothing
            Dim t1 As Integer = -1
            Dim t2 As Integer = -1
            Dim uv1 As Integer = -1
            Dim uv2 As Integer = -1

            If Not FindCrossingEdge(
               uIdx, vIdx,
               triIdx, pts,
               edgeMap, constrained,
               triToFlip, t1, t2, uv1, uv2
            ) Then
                Return False
            End If

            If Not FlipEdge(
               triIdx, pts,
               edgeMap, constrained,
               triToFlip, t1, t2, uv1, uv2
            ) Then
                Return False
            End If
        End While

        ' Αν φτάσαμε εδώ, η ακμή υπάρχει στο edgeMap
        Return True
    End Function

    ''' <summary>
    ''' Returns the first qualifying edge in dictionary enumeration order. Constrained edges, hull
    ''' edges (not exactly two triangles) and edges touching U or V are skipped. Edges touching U or
    ''' V cannot properly cross U–V.
    ''' </summary>
    Private Shared Function FindCrossingEdge(
    uIdx As Integer,
    vIdx As Integer,
    triIdx As List(Of Integer()),
    pts As List(Of Class_DtmLorlefen.DtmPoint),
    edgeMap As Dictionary(Of String, List(Of Integer)),
    constrained As HashSet(Of String),
    ByRef triToFlip As String,
    ByRef t1 As Integer,
    ByRef t2 As Integer,
    ByRef uv1 As Integer,
    ByRef uv2 As Integer
) As Boolean
        triToFlip = Nothing
        t1 = -1
        t2 = -1
        uv1 = -1
        uv2 = -1

        ' 1. Τα άκρα P, Q της ζητούμενης ακμής
        Dim P = pts(uIdx)
        Dim Q = pts(vIdx)

        ' 2. Ψάχνουμε εσωτερική ακμή ab (με ακριβώς δύο τρίγωνα) που τέμνει το τμήμα U-V
        For Each kv In edgeMap
            Dim key = kv.Key
            Dim lst = kv.Value

            ' Αν έχει ήδη γίνει constrain, την παραλείπουμε
            If constrained.Contains(key) Then Continue For

            If lst Is Nothing OrElse lst.Count <> 2 Then Continue For

            ' Parses the EdgeKey format "a-b" back into the two vertex indices.
            Dim sepIdx = key.IndexOf("-"c)
            Dim nodeA = Integer.Parse(key.Substring(0, sepIdx))
            Dim nodeB = Integer.Parse(key.Substring(sepIdx + 1))
            If nodeA = uIdx OrElse nodeA = vIdx OrElse nodeB = uIdx OrElse nodeB = vIdx Then Continue For

            ' Crossing is tested in X,Y only; Z plays no part in the constrained triangulation.
            If SegmentsCross(P, Q, pts(nodeA), pts(nodeB)) Then
                ' Η ακμή ab τέμνει το UV και είναι υποψήφια για flip
                triToFlip = key
                t1 = lst(0)
                t2 = lst(1)
                uv1 = nodeA
                uv2 = nodeB
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Replaces diagonal uv1–uv2 of the quadrilateral formed by triangles t1 and t2 with the
    ''' diagonal between their opposite vertices. Both triangles keep their positions in triIdx, so
    ''' every other edge map entry stays valid.
    ''' </summary>
    Private Shared Function FlipEdge(
    triIdx As List(Of Integer()),
    pts As List(Of Class_DtmLorlefen.DtmPoint),
    edgeMap As Dictionary(Of String, List(Of Integer)),
    constrained As HashSet(Of String),
    triToFlip As String,
    t1 As Integer,
    t2 As Integer,
    uv1 As Integer,
    uv2 As Integer
) As Boolean
        ' (1) Βρίσκουμε για κάθε τρίγωνο τον τρίτο κόμβο που δεν είναι uv1/uv2
        Dim apicesTri1 = OppositeVertex(triIdx(t1), uv1, uv2)
        Dim apicesTri2 = OppositeVertex(triIdx(t2), uv1, uv2)

        ' Both triangles must contain the edge and have different third vertices. The following
        ' convexity check is needed because in a non-convex quadrilateral the new diagonal would
        ' run outside it and produce overlapping triangles.
        If apicesTri1 < 0 OrElse apicesTri2 < 0 OrElse apicesTri1 = apicesTri2 Then Return False


        ' (2) Έλεγχος κυρτότητας: P (=uv1), C1 (= apicesTri1), Q (=uv2), C2 (= apicesTri2)
        If Not IsConvexQuad(
           pts(uv1), pts(apicesTri1),
           pts(uv2), pts(apicesTri2)
        ) Then
            Return False
        End If

        ' (3) Δεν επιτρέπουμε flip προς ακμή που είναι ήδη constrained
        Dim key1 = EdgeKey(apicesTri1, apicesTri2)
        ' A flip onto an edge that is already constrained is refused.
        If constrained.Contains(key1) Then Return False

        ' (4) Έλεγχος ότι τα νέα τρίγωνα δεν είναι εκφυλισμένα
        If Not IsNonDegenerate(pts(apicesTri1), pts(apicesTri2), pts(uv1)) Then Return False
        If Not IsNonDegenerate(pts(apicesTri2), pts(apicesTri1), pts(uv2)) Then Return False

        ' (5) Κατασκευή new triangles
        ' Τρίγωνο 1 θα είναι (C1, U, C2)
        ' Τρίγωνο 2 θα είναι (C2, V, C1)

        Dim oldTri1 = triIdx(t1)
        ' Old edges are removed using the triangles as they were, before triIdx(t1) and triIdx(t2)
        ' are overwritten. Reversing this order would remove the wrong keys.
        Dim oldTri2 = triIdx(t2)

        ' Αφαιρούμε τα παλιά edges από το edgeMap
        RemoveTriangleEdges(edgeMap, t1, oldTri1)
        RemoveTriangleEdges(edgeMap, t2, oldTri2)

        ' Ορίζουμε τα new triangles
        triIdx(t1) = New Integer() {apicesTri1, uv1, apicesTri2}
        ' Example: old triangles {P, Q, C1} and {Q, P, C2} become {C1, P, C2} and {C2, Q, C1}.
        ' Edge P–Q disappears, C1–C2 appears, and each new triangle keeps one end of the old
        ' diagonal.
        triIdx(t2) = New Integer() {apicesTri2, uv2, apicesTri1}
        ' (τα ξαναεισάγουμε στο edgeMap, ώστε να είναι ενημερωμένα)
        AddTriangleEdges(edgeMap, t1, triIdx(t1))
        AddTriangleEdges(edgeMap, t2, triIdx(t2))

        ' (6) το flip επιτυχημένο
        Return True
    End Function

    ''' <summary>
    ''' Twice the signed area must exceed 1e-9 in magnitude.
    ''' </summary>
    Private Shared Function IsNonDegenerate(a As DtmPoint, b As DtmPoint, c As DtmPoint) As Boolean
        Dim d As Double = a.X * (b.Y - c.Y) + b.X * (c.Y - a.Y) + c.X * (a.Y - b.Y)
        Return Math.Abs(d) > 0.000000001
    End Function

    ''' <summary>
    ''' Checks the turn direction at all four corners of P, C1, Q, C2 in that cyclic order. Example:
    ''' P(0,0), C1(2,−1), Q(4,0), C2(2,1) give 4, 4, 4, 4, so the quadrilateral is convex.
    ''' </summary>
    Private Shared Function IsConvexQuad(
    p As DtmPoint,
    c1 As DtmPoint,
    q As DtmPoint,
    c2 As DtmPoint
) As Boolean
        ' Ελέγχει αν το quad P,C1,Q,C2 είναι κυρτό — δηλ. αν οι cross products
        ' στους 4 κόμβους είναι όλοι ομόσημοι.
        Dim s1 As Double = Cross2D(p, c1, q)
        Dim s2 As Double = Cross2D(c1, q, c2)
        Dim s3 As Double = Cross2D(q, c2, p)
        Dim s4 As Double = Cross2D(c2, p, c1)

        ' Αν έστω και ένα από τα s είναι 0 ==> collinear, δεν θεωρείται κυρτό
        ' Αλλιώς όλοι πρέπει να έχουν το ίδιο sign
        If (s1 = 0.0 OrElse s2 = 0.0 OrElse s3 = 0.0 OrElse s4 = 0.0) Then
            Return False
        End If
        Dim sign1 As Boolean = (s1 > 0)
        Dim sign2 As Boolean = (s2 > 0)
        Dim sign3 As Boolean = (s3 > 0)
        Dim sign4 As Boolean = (s4 > 0)
        Return (sign1 = sign2 AndAlso sign2 = sign3 AndAlso sign3 = sign4)
    End Function

    ''' <summary>
    ''' Fallback when flips stall. It removes every triangle with an edge properly crossing U–V,
    ''' takes the outline of the hole they leave and splits it at U and V into two chains. Each
    ''' chain is ear-clipped as a polygon closed by U–V, and the new triangles are appended. On
    ''' success U–V is added to constrained.
    ''' </summary>
    Private Shared Function TryInsertEdgeByRetriangulation(
    uIdx As Integer,
    vIdx As Integer,
    triIdx As List(Of Integer()),
    pts As List(Of Class_DtmLorlefen.DtmPoint),
    edgeMap As Dictionary(Of String, List(Of Integer)),
    constrained As HashSet(Of String)
) As Boolean
        ' (1) Κατασκευάζουμε την line U–V
        Dim U = pts(uIdx)
        Dim V = pts(vIdx)

        ' (2) Βρίσκουμε όλα τα τρίγωνα που τέμνει το τμήμα U–V
        Dim crossingTriangles As New List(Of Integer)()

        For t As Integer = 0 To triIdx.Count - 1
            Dim pk = triIdx(t)
            Dim a = pts(pk(0))
            Dim b = pts(pk(1))
            Dim c = pts(pk(2))

            ' Αν έστω και μία ακμή τέμνει το U–V, το τρίγωνο αφαιρείται
            Dim crosses As Boolean = SegmentsCross(U, V, a, b) OrElse SegmentsCross(U, V, b, c) OrElse SegmentsCross(U, V, c, a)

            If crosses Then crossingTriangles.Add(t)
        Next

        ' No crossing triangle means the segment cannot be inserted this way.
        If crossingTriangles.Count = 0 Then Return False

        ' (3) Αφαιρούμε τα τρίγωνα που τέμνονται και μετράμε τις ακμές τους
        Dim boundaryEdgeCount As New Dictionary(Of String, Integer)()

        ' Ταξινομούμε και διαγράφουμε αντίστροφα για ασφαλές triIdx.RemoveAt
        crossingTriangles.Sort()
        ' Removing from the highest index down keeps the lower indices still to be removed valid.
        For i = crossingTriangles.Count - 1 To 0 Step -1
            Dim t = crossingTriangles(i)
            Dim arr = triIdx(t)
            IncrementCount(boundaryEdgeCount, EdgeKey(arr(0), arr(1)))
            IncrementCount(boundaryEdgeCount, EdgeKey(arr(1), arr(2)))
            IncrementCount(boundaryEdgeCount, EdgeKey(arr(2), arr(0)))
            RemoveTriangleEdges(edgeMap, t, arr)
            triIdx.RemoveAt(t)
        Next

        ' Ξαναχτίζουμε το edgeMap
        edgeMap.Clear()
        ' RemoveAt shifted the positions of later triangles, so the edge map is rebuilt from the
        ' remaining list.
        BuildEdgeMap(triIdx, edgeMap)

        ' (4) Βρίσκουμε τα boundary edges — αυτά που εμφανίζονται μόνο μία φορά
        Dim boundaryEdges As New List(Of Tuple(Of Integer, Integer))()
        For Each kv In boundaryEdgeCount
            ' An edge counted once belongs to only one removed triangle and so lies on the hole's
            ' outline; interior edges are counted twice. Removed triangles {U, A, B} and {A, B, V}
            ' give UA, BU, BV and VA once and AB twice, so the chains are U–A–V and U–B–V.
            If kv.Value = 1 Then
                Dim sep = kv.Key.IndexOf("-"c)
                Dim ia = Integer.Parse(kv.Key.Substring(0, sep))
                Dim ib = Integer.Parse(kv.Key.Substring(sep + 1))
                ' The segment itself is kept out of the outline, because it becomes the shared
                ' side of the two halves.
                If (ia = uIdx AndAlso ib = vIdx) OrElse (ia = vIdx AndAlso ib = uIdx) Then
                    Continue For
                End If
                boundaryEdges.Add(Tuple.Create(ia, ib))
            End If
        Next

        ' An empty outline leaves nothing to re-triangulate.
        If boundaryEdges.Count = 0 Then Return False

        ' (5) Βρίσκουμε τις δύο αλυσίδες του ορίου από U προς V

        Dim Ichain As List(Of Integer) = Nothing
        Dim revChain As List(Of Integer) = Nothing
        If Not FindBoundaryChains(boundaryEdges, uIdx, vIdx, pts, Ichain, revChain) Then
            Return False
        End If


        ' (6) Τριγωνικοποιούμε το pocket
        Dim newTris As New List(Of Integer())()

        Dim leftPoly As List(Of Integer) = Ichain ' U .. V

        ' Each chain runs from U to V, and ear clipping closes it from V back to U. Every new
        ' triangle therefore lies on one side of the segment, and U–V becomes a shared edge.
        Dim leftTris = TriangulateChain(leftPoly, uIdx, vIdx, pts)
        If leftTris Is Nothing Then Return False
        newTris.AddRange(leftTris)

        Dim rightPoly As List(Of Integer) = revChain ' U .. V
        Dim rightTris = TriangulateChain(rightPoly, uIdx, vIdx, pts)
        If rightTris Is Nothing Then Return False

        newTris.AddRange(rightTris)

        ' (7) Προσθέτουμε τα new triangles στο triIdx
        For Each ijk In newTris
            ' New triangles go at the end of triIdx. The BuildEdgeMap call that follows clears and
            ' re-indexes everything, and U–V is then locked.
            triIdx.Add(ijk)
        Next

        ' Ανανέωση edgeMap
        BuildEdgeMap(triIdx, edgeMap)

        ' (8) Το edge U→V από δω και πέρα θεωρείται "κλειδωμένο"
        constrained.Add(EdgeKey(uIdx, vIdx))

        Return True
    End Function

    ''' <summary>
    ''' Adds one to the count for key, starting at 1 for a new key.
    ''' </summary>
    Private Shared Sub IncrementCount(dict As Dictionary(Of String, Integer), key As String)
        Dim cnt As Integer = 0
        If dict.TryGetValue(key, cnt) Then
            dict(key) = cnt + 1
        Else
            dict(key) = 1
        End If
    End Sub

    ''' <summary>
    ''' Builds an undirected adjacency list from the outline edges and walks one path from U to V.
    ''' It then removes that path's edges and walks a second path on what remains, so the two chains
    ''' cannot share an edge. Both walks must succeed.
    ''' </summary>
    Private Shared Function FindBoundaryChains(
    boundaryEdges As List(Of Tuple(Of Integer, Integer)),
    uIdx As Integer,
    vIdx As Integer,
    pts As List(Of DtmPoint),
    ByRef Ichain As List(Of Integer),
    ByRef revChain As List(Of Integer)
) As Boolean
        Ichain = Nothing
        revChain = Nothing


        ' Κατασκευή adjacency map από τα boundary edges
        Dim adj = New Dictionary(Of Integer, List(Of Integer))()
        For Each e In boundaryEdges
            AddAdjacency(adj, e.Item1, e.Item2)
            AddAdjacency(adj, e.Item2, e.Item1)
        Next

        ' Βρίσκουμε την πρώτη αλυσίδα από U προς V
        Dim visited = New HashSet(Of String)()
        Ichain = FindPath(adj, uIdx, vIdx, pts, visited)
        If Ichain Is Nothing OrElse Ichain.Count < 2 Then
            Return False
        End If

        ' Αφαιρούμε την πρώτη αλυσίδα από το graph, για να ψάξουμε τη δεύτερη
        For i As Integer = 0 To Ichain.Count - 2
            ' Removing both directions keeps the second walk from reusing any step of the first.
            RemoveAdjacency(adj, Ichain(i), Ichain(i + 1))
            RemoveAdjacency(adj, Ichain(i + 1), Ichain(i))
        Next

        ' No used-edge set is passed here, so only stepping straight back is forbidden in this
        ' walk.
        revChain = FindPath(adj, uIdx, vIdx, pts, Nothing)
        If revChain Is Nothing OrElse revChain.Count < 2 Then
            Return False
        End If

        Return True
    End Function

    Private Shared Sub AddAdjacency(
    adj As Dictionary(Of Integer, List(Of Integer)),
    a As Integer,
    b As Integer
)
        Dim lst As List(Of Integer) = Nothing
        If Not adj.TryGetValue(a, lst) Then
            lst = New List(Of Integer)()
            adj(a) = lst
        End If
        lst.Add(b)
    End Sub

    ''' <summary>
    ''' Removes only the first occurrence of b, matching a single AddAdjacency call.
    ''' </summary>
    Private Shared Sub RemoveAdjacency(
    adj As Dictionary(Of Integer, List(Of Integer)),
    a As Integer,
    b As Integer
)
        Dim lst As List(Of Integer) = Nothing
        If Not adj.TryGetValue(a, lst) Then Return
        For i As Integer = 0 To lst.Count - 1
            If lst(i) = b Then
                lst.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Greedy walk that steps from the current vertex to the neighbour closest to targetV by
    ''' squared distance. It skips the vertex just left and, when used is given, edges already
    ''' walked. It returns Nothing on a dead end or when 100000 steps pass without reaching targetV.
    ''' Without a used set only the back-step is excluded, so a cycle ends only at that cap.
    ''' </summary>
    Private Shared Function FindPath(
    adj As Dictionary(Of Integer, List(Of Integer)),
    startV As Integer,
    targetV As Integer,
    pts As List(Of DtmPoint),
    used As HashSet(Of String)
) As List(Of Integer)
        ' Both ends must be on the outline, or no path can exist.
        If Not adj.ContainsKey(startV) OrElse Not adj.ContainsKey(targetV) Then Return Nothing

        Dim path As New List(Of Integer)()
        Dim current As Integer = startV
        Dim prev As Integer = -1
        path.Add(current)

        ' σε κάθε βήμα επιλέγουμε τον γείτονα που είναι πλησιέστερα στο targetV
        Dim maxStep As Integer = 100000
        Dim stepCount As Integer = 0
        While current <> targetV AndAlso stepCount < maxStep
            stepCount += 1
            ' γείτονες
            Dim lst As List(Of Integer) = Nothing
            If Not adj.TryGetValue(current, lst) OrElse lst.Count = 0 Then Return Nothing

            Dim bestNext As Integer = -1
            Dim bestScore As Double = Double.MaxValue

            For Each nxt In lst
                ' never go back
                If nxt = prev Then Continue For

                Dim key As String = ""

                If used IsNot Nothing Then
                    key = EdgeKey(
                    Math.Min(current, nxt),
                    Math.Max(current, nxt))
                End If

                ' Αν η ακμή έχει ήδη χρησιμοποιηθεί, την παραλείπουμε
                If used IsNot Nothing AndAlso used.Contains(key) Then Continue For

                ' εκτίμηση distance προς targetV
                Dim dx = pts(nxt).X - pts(targetV).X
                Dim dy = pts(nxt).Y - pts(targetV).Y
                Dim score = dx * dx + dy * dy

                If score < bestScore Then
                    bestScore = score
                    bestNext = nxt
                End If

            Next

            ' Every neighbour was excluded, so the walk is stuck.
            If bestNext = -1 Then Return Nothing ' αδυναμία να φτασουμε στο targetV

            ' σημειώνουμε την ακμή ως χρησιμοποιημένη
            If used IsNot Nothing Then
                used.Add(EdgeKey(
                         Math.Min(current, bestNext),
                         Math.Max(current, bestNext)))
            End If

            prev = current
            current = bestNext
            path.Add(current)
        End While

        ' αν φτάσαμε στο target  >> επιστρέφουμε το path
        If current = targetV Then Return path
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks that the chain really runs from U to V, then hands it to ear clipping as a polygon. A
    ''' two-vertex chain gives an empty list, which callers accept. Nothing signals an invalid
    ''' chain.
    ''' </summary>
    Private Shared Function TriangulateChain(
    chain As List(Of Integer),
    uIdx As Integer,
    vIdx As Integer,
    pts As List(Of DtmPoint)
) As List(Of Integer())
        If chain Is Nothing OrElse chain.Count < 2 Then Return Nothing
        If chain(0) <> uIdx OrElse chain(chain.Count - 1) <> vIdx Then
            ' Η αλυσίδα πρέπει να ξεκινά από U και να τελειώνει στο V
            Return Nothing
        End If

        ' Τριγωνισμός του πολυγώνου με Ear-clipping
        Dim poly As New List(Of Integer)(chain)
        If poly.Count < 3 Then Return New List(Of Integer())()

        Return EarClipTriangulate(poly, pts)
    End Function

    ''' <summary>
    ''' Repeatedly finds a convex corner whose triangle contains no other remaining vertex, emits
    ''' that triangle and removes the corner, until two vertices remain. If no such corner is found
    ''' the loop stops and the triangles found so far are returned, so the result can be partial.
    ''' </summary>
    Private Shared Function EarClipTriangulate(poly As List(Of Integer), pts As List(Of DtmPoint)) As List(Of Integer())
        Dim triangles As New List(Of Integer())()

        Dim n0 As Integer = poly.Count
        If n0 < 3 Then Return triangles

        ' καθορίζουμε αν το πολύγωνο είναι “CCW” ή “CW” (για να ξέρουμε ποια πλευρά είναι εσωτερική)
        Dim area As Double = 0.0
        ' The shoelace sum gives twice the signed area, and a positive value means
        ' counter-clockwise. (0,0),(1,0),(0,1) sum to 1, so isCCW is True and convex corners are
        ' those with a positive cross product.
        Dim nChk As Integer = n0 - 1
        For i As Integer = 0 To nChk
            Dim A As DtmPoint = pts(poly(i))
            Dim B As DtmPoint = pts(poly((i + 1) Mod n0))
            area += (A.X * B.Y - B.X * A.Y)
        Next
        Dim isCCW As Boolean = (area > 0.0)

        ' αναζητούμε “ear” στο loop
        Dim pIndices As New List(Of Integer)(poly)

        Dim triangulations As Integer = 0

        While pIndices.Count > 2 AndAlso triangulations < 100000
            triangulations += 1
            Dim earFound As Boolean = False
            Dim m As Integer = pIndices.Count - 1
            For i As Integer = 0 To m

                Dim iPrev As Integer = (i + pIndices.Count - 1) Mod pIndices.Count
                Dim iCur As Integer = i
                Dim iNext As Integer = (i + 1) Mod pIndices.Count

                Dim p0 As Integer = pIndices(iPrev)
                Dim p1 As Integer = pIndices(iCur)
                Dim p2 As Integer = pIndices(iNext)
                Dim A As DtmPoint = pts(p0)
                Dim B As DtmPoint = pts(p1)
                Dim C As DtmPoint = pts(p2)

                ' cross product στην κορυφή B
                Dim cross = Cross2D(A, B, C)

                ' A zero cross product (three collinear vertices) is never clipped, so a ring
                ' whose remaining corners are all collinear ends the loop.
                Dim isConvex As Boolean = If(cross = 0.0, False, If(isCCW, cross > 0, cross < 0))


                If Not isConvex Then Continue For

                Dim hasPointInside As Boolean = False

                For j As Integer = 0 To pIndices.Count - 1
                    ' δεν ελέγχουμε τις κορυφές του ίδιου τριγώνου
                    If j = iPrev OrElse j = iCur OrElse j = iNext Then Continue For
                    Dim D = pts(pIndices(j))
                    ' The containment test is inclusive, so a vertex lying on the candidate
                    ' triangle's edge also blocks the corner.
                    If IsPointInTriangle(D, A, B, C) Then
                        hasPointInside = True
                        Exit For
                    End If
                Next

                ' αν υπάρχει σημείο μέσα στο τρίγωνο, δεν είναι ear
                If hasPointInside Then
                    Continue For
                End If

                ' τριγωνικοποιούμε
                triangles.Add(New Integer() {p0, p1, p2})

                ' αφαιρούμε την κορυφή B
                pIndices.RemoveAt(iCur)
                ' After the corner is removed, the scan restarts from index 0 because positions
                ' have shifted.
                earFound = True
                Exit For

            Next

            ' αν δεν βρέθηκε ear, διακόπτουμε
            If Not earFound Then Exit While
        End While

        Return triangles
    End Function


    ''' <summary>
    ''' Barycentric test with b as origin, where u and v are weights along e−b and c−b. The point a
    ''' is inside or on the edge when both are non-negative and sum to at most 1. Example: b(0,0),
    ''' c(0,2), e(2,0), a(0.5,0.5) give u = v = 0.25, so True.
    ''' </summary>
    Private Shared Function IsPointInTriangle(a As DtmPoint, b As DtmPoint, c As DtmPoint, e As DtmPoint) As Boolean
        ' Barycentric έλεγχος αν το a είναι μέσα στο τρίγωνο (b, c, e)
        Dim bax As Double =
            e.X - b.X
        Dim bay As Double =
            e.Y - b.Y
        Dim cax As Double =
            c.X - b.X
        Dim cay As Double =
            c.Y - b.Y
        Dim pax As Double =
            a.X - b.X
        Dim pay As Double =
            a.Y - b.Y
        Dim dot00 As Double =
            bax * bax + bay * bay
        Dim dot01 As Double =
            bax * cax + bay * cay
        Dim dot02 As Double =
            bax * pax + bay * pay
        Dim dot11 As Double =
            cax * cax + cay * cay
        Dim dot12 As Double =
            cax * pax + cay * pay
        Dim invD As Double =
            1.0 / (dot00 * dot11 - dot01 * dot01)
        Dim u As Double =
            (dot11 * dot02 - dot01 * dot12) * invD
        Dim v As Double =
            (dot00 * dot12 - dot01 * dot02) * invD
        Return u >= 0.0 AndAlso v >= 0.0 AndAlso u + v <= 1.0
    End Function


    ''' <summary>
    ''' Counts distinct X,Y positions among triangle vertices using the same 1e6-scaled rounded key
    ''' as the triangulation, and finds the Z range over them. Vertices with id "BigTriangle" are
    ''' ignored. A null or empty list leaves the count at 0 and both Z values NaN.
    ''' </summary>
    Public Shared Sub CalculateNumberOfPointsFromSurfaceAndZminAndZmax(TrianglesFromselectedPointsForDtm As List(Of Class_DtmLorlefen.DtmTriangle), ByRef numberOfPoints As Integer, ByRef Zmin As Double, ByRef Zmax As Double)
        ' Καθαρισμός παλιών τιμών
        numberOfPoints = 0
        Zmin = Double.NaN
        Zmax = Double.NaN

        If TrianglesFromselectedPointsForDtm Is Nothing OrElse TrianglesFromselectedPointsForDtm.Count = 0 Then
            ' δεν υπάρχει τίποτα
            Exit Sub
        End If

        ' HashSet για unique points
        Dim uniquePoints As New HashSet(Of String)()

        ' Αρχικοποίηση Zmin/Zmax
        Dim initDone As Boolean = False

        ' Για κάθε τρίγωνο, για κάθε vertice
        For Each tr In TrianglesFromselectedPointsForDtm

            ' Επεξεργασία των 3 κορυφών
            For Each p In {tr.Vertice1, tr.Vertice2, tr.Vertice3}

                ' Παράκαμψη κορυφής του bigtriangle
                If p.id = "BigTriangle" Then Continue For

                ' Κρατάμε ακρίβεια με scale για stable key
                Dim key As String = Math.Round(p.X * 1000000.0).ToString() & "|" & Math.Round(p.Y * 1000000.0).ToString()

                ' HashSet.Add returns False for a position already seen, so only the first vertex
                ' at each position contributes its Z.
                If uniquePoints.Add(key) Then
                    ' Προστέθηκε ως unique point
                    If Not initDone Then
                        Zmin = p.Z
                        Zmax = p.Z
                        initDone = True
                    Else
                        If p.Z < Zmin Then Zmin = p.Z
                        If p.Z > Zmax Then Zmax = p.Z
                    End If
                End If
            Next
        Next

        numberOfPoints = uniquePoints.Count

    End Sub

    ''' <summary>
    ''' Builds level lines for every multiple of vimaIsoipsis between the lowest and highest vertex
    ''' Z. For each level, every triangle is cut by the horizontal plane and the pieces are
    ''' deduplicated and joined into polylines. These are smoothed with up to two passes when
    ''' eksomalinsi asks for it, then stored with a type. The result replaces listOfIsoipsis.
    ''' </summary>
    Public Shared Sub calculateIsoipsis(ByRef listOfIsoipsis As List(Of Isoipsis), ByVal TrianglesFromselectedPointsForDtm As List(Of Class_DtmLorlefen.DtmTriangle), ByVal vimaIsoipsis As Double, eksomalinsi As Integer)

        listOfIsoipsis = New List(Of Isoipsis)()

        ' A zero or negative step returns the empty list before any division by it.
        If TrianglesFromselectedPointsForDtm Is Nothing OrElse TrianglesFromselectedPointsForDtm.Count = 0 OrElse vimaIsoipsis <= 0 Then
            Return
        End If

        ' Υπολογισμός Zmin και Zmax 
        Dim Zmin As Double = Double.PositiveInfinity
        ' Starting from ±infinity lets the first vertex set both bounds. All three vertices of
        ' every triangle are scanned.
        Dim Zmax As Double = Double.NegativeInfinity
        For Each Τρίγωνο In TrianglesFromselectedPointsForDtm
            Dim tikeZ123 As Double = Τρίγωνο.Vertice1.Z
            If tikeZ123 < Zmin Then Zmin = tikeZ123

            Dim tikeZ223 As Double = Τρίγωνο.Vertice2.Z
            If tikeZ223 < Zmin Then Zmin = tikeZ223

            Dim tikeZ323 As Double = Τρίγωνο.Vertice3.Z
            If tikeZ323 < Zmin Then Zmin = tikeZ323

            Dim tikeZ11 As Double = Τρίγωνο.Vertice1.Z
            If tikeZ11 > Zmax Then Zmax = tikeZ11

            Dim tikeZ22 As Double = Τρίγωνο.Vertice2.Z
            If tikeZ22 > Zmax Then Zmax = tikeZ22

            Dim tikeZ33 As Double = Τρίγωνο.Vertice3.Z
            If tikeZ33 > Zmax Then Zmax = tikeZ33
        Next

        ' A flat surface, where Zmin equals Zmax, produces no lines.
        If Not (Zmin < Zmax) Then Return

        ' Υπολογισμός πρώτου και τελευταιου index isoipsis 
        Dim arxikoIndex As Long = CLng(Math.Ceiling(Zmin / vimaIsoipsis - 0.000000001))
        Dim telikoIndex As Long = CLng(Math.Floor(Zmax / vimaIsoipsis + 0.000000001))

        If telikoIndex < arxikoIndex Then Return

        ' Βήμα των κύριων ισοϋψών 
        Dim vimaKyriasIsoipsis As Double = 5.0 * vimaIsoipsis

        ' Each level is processed independently, so segments are joined only with segments at the
        ' same height.
        For indexIsoipsis As Long = arxikoIndex To telikoIndex

            ' Rounding to 8 decimals removes drift from the product. For example, 3 × 0.1
            ' evaluates to 0.30000000000000004 and becomes 0.3, so IsMultipleOf and the on-level
            ' tests see a clean value.
            Dim ari8moszIsoyWxos As Double = Math.Round(indexIsoipsis * vimaIsoipsis, 8)
            ' Απόδοση ισοϋψή (segments) για το συγκεκριμένο z 

            ' Κάθε element είναι ένα segment που περνάει από το τρίγωνο σε αυτό το z 
            Dim isoipsiiSegments As New List(Of Tuple(Of DtmPoint, DtmPoint))
            ' A triangle edge lying exactly on the level is shared by two triangles, so both
            ' report it; this set keeps one copy.
            Dim onLevelEdgeKeys As New HashSet(Of String)()

            For Each Τρίγωνο In TrianglesFromselectedPointsForDtm

                Dim pointsList As New List(Of DtmPoint)(4)
                Dim segmentsList As New List(Of Tuple(Of DtmPoint, DtmPoint))(1)

                ' The three calls fill pointsList with single crossing or vertex points, and
                ' segmentsList with edges lying entirely on the level.
                IntersectEdgeWithLevel(Τρίγωνο.Vertice1, Τρίγωνο.Vertice2, ari8moszIsoyWxos, pointsList, segmentsList, 0.000000001)
                IntersectEdgeWithLevel(Τρίγωνο.Vertice2, Τρίγωνο.Vertice3, ari8moszIsoyWxos, pointsList, segmentsList, 0.000000001)
                IntersectEdgeWithLevel(Τρίγωνο.Vertice3, Τρίγωνο.Vertice1, ari8moszIsoyWxos, pointsList, segmentsList, 0.000000001)

                ' When a whole edge lies on the level, that edge is used and the loose points
                ' collected for this triangle are ignored.
                If segmentsList.Count > 0 Then
                    ' Έχουμε ήδη το segment 
                    For Each segment In segmentsList
                        Dim start As DtmPoint = segment.Item1
                        Dim endPoint As DtmPoint = segment.Item2
                        ' start and endPoint are copies of the structures in the tuple, so setting
                        ' Z affects only the copies added below.
                        start.Z = ari8moszIsoyWxos
                        endPoint.Z = ari8moszIsoyWxos

                        ' Αποφυγή zero-length
                        If Not SamePointXY(start, endPoint, 0.000001) Then
                            Dim kS As String = ContourPointKey(start.X, start.Y, 1000000.0)
                            Dim kE As String = ContourPointKey(endPoint.X, endPoint.Y, 1000000.0)
                            ' Ordering the two endpoint keys ordinally makes A→B and B→A give the
                            ' same key.
                            Dim onLevelKey As String = If(String.CompareOrdinal(kS, kE) < 0, kS & "#" & kE, kE & "#" & kS)
                            If onLevelEdgeKeys.Add(onLevelKey) Then isoipsiiSegments.Add(Tuple.Create(start, endPoint))
                        End If
                    Next

                Else
                    ' Δεν υπάρχει segment: το φτιάχνουμε από τα μοναδικά σημεία τομής
                    Dim mimadoTonFismaton As New Dictionary(Of String, DtmPoint)()

                    ' A vertex on the level is reported by both edges meeting at it, so points are
                    ' merged by rounded key. V1 on the level with edge V2–V3 crossing it gives
                    ' [V1, crossing, V1], which merges to two points and one segment.
                    For Each p In pointsList
                        Dim key As String = ContourPointKey(p.X, p.Y, 1000000.0)
                        If Not mimadoTonFismaton.ContainsKey(key) Then mimadoTonFismaton.Add(key, p)
                    Next

                    Dim assembledPoints As List(Of DtmPoint) = mimadoTonFismaton.Values.ToList()

                    ' Two distinct points make one segment. A single point, where the triangle
                    ' touches the level at a vertex, adds nothing.
                    If assembledPoints.Count = 2 Then
                        Dim a As DtmPoint = assembledPoints(0)
                        Dim b As DtmPoint = assembledPoints(1)
                        a.Z = ari8moszIsoyWxos
                        b.Z = ari8moszIsoyWxos

                        If Not SamePointXY(a, b, 0.000001) Then _
                        isoipsiiSegments.Add(Tuple.Create(a, b))

                    ElseIf assembledPoints.Count = 3 Then

                        ' With three distinct points, the code looks for a triangle vertex at the
                        ' level and joins it to the other two. The first matching vertex in the
                        ' order 1, 2, 3 is used.
                        Dim isOnLevel As Boolean = False
                        Dim lonleyPoint As DtmPoint

                        ' Πρέπει να βρούμε ποια κορυφή είναι πάνω στην ισοϋψή (εντός tolerance) 
                        If Math.Abs(Τρίγωνο.Vertice1.Z - ari8moszIsoyWxos) <= 0.000000001 Then
                            lonleyPoint = Τρίγωνο.Vertice1
                            isOnLevel = True
                        End If

                        If Not isOnLevel AndAlso Math.Abs(Τρίγωνο.Vertice2.Z - ari8moszIsoyWxos) <= 0.000000001 Then
                            lonleyPoint = Τρίγωνο.Vertice2
                            isOnLevel = True
                        End If

                        If Not isOnLevel AndAlso Math.Abs(Τρίγωνο.Vertice3.Z - ari8moszIsoyWxos) <= 0.000000001 Then
                            lonleyPoint = Τρίγωνο.Vertice3
                            isOnLevel = True
                        End If

                        If isOnLevel Then
                            ' Παίρνουμε τα 2 remaining points 
                            Dim firstPoint As New List(Of DtmPoint)()

                            For Each p In assembledPoints
                                ' Points within 1e-6 of the on-level vertex are excluded. Exactly
                                ' two others must remain, or nothing is added for this triangle.
                                If Not SamePointXY(p, lonleyPoint, 0.000001) Then
                                    firstPoint.Add(p)
                                End If
                            Next

                            If firstPoint.Count = 2 Then

                                Dim alfa As DtmPoint = lonleyPoint
                                Dim beta As DtmPoint = firstPoint(0)
                                Dim gamma As DtmPoint = firstPoint(1)
                                alfa.Z = ari8moszIsoyWxos
                                beta.Z = ari8moszIsoyWxos
                                gamma.Z = ari8moszIsoyWxos

                                If Not SamePointXY(alfa, beta, 0.000001) Then _
                                isoipsiiSegments.Add(Tuple.Create(alfa, beta))
                                If Not SamePointXY(alfa, gamma, 0.000001) Then _
                                isoipsiiSegments.Add(Tuple.Create(alfa, gamma))
                            End If

                        Else
                            ' Εξαιρετικά σπάνιο case:
                            ' επιλέγουμε τα δύο πιο απομακρυσμένα points
                            Dim pA As DtmPoint = assembledPoints(0)
                            Dim pB As DtmPoint = assembledPoints(1)
                            Dim pC As DtmPoint = assembledPoints(2)

                            ' Without an on-level vertex, the two points farthest apart are joined
                            ' by comparing squared distances. Ties favour AB, then AC.
                            Dim neraAB As Double = DistanceSquared(pA, pB)
                            Dim neraAC As Double = DistanceSquared(pA, pC)
                            Dim neraBC As Double = DistanceSquared(pB, pC)

                            Dim foinist1 As DtmPoint
                            Dim foinist2 As DtmPoint

                            If neraAB >= neraAC AndAlso neraAB >= neraBC Then
                                foinist1 = pA
                                foinist2 = pB
                            ElseIf neraAC >= neraAB AndAlso neraAC >= neraBC Then
                                foinist1 = pA
                                foinist2 = pC
                            Else
                                foinist1 = pB
                                foinist2 = pC
                            End If

                            foinist1.Z = ari8moszIsoyWxos
                            foinist2.Z = ari8moszIsoyWxos

                            If Not SamePointXY(foinist1, foinist2, 0.000001) Then _
                                isoipsiiSegments.Add(Tuple.Create(foinist1, foinist2))
                        End If
                    End If
                End If
            Next

            ' Αν δεν υπάρχει επιτρεπόμενο segment, προχωράμε 
            If isoipsiiSegments.Count = 0 Then Continue For

            ' Ενώνουμε τα segments σε πολυγραμμές (ανοιχτές ή κλειστές) 
            Dim ClosedPolygons As List(Of List(Of DtmPoint)) = AssemblePolylines(isoipsiiSegments, 1000000.0, 0.000001)


            ' AssemblePolylines has joined this level's segments at shared rounded endpoints.
            ' Levels producing no polyline are skipped.
            If ClosedPolygons Is Nothing OrElse ClosedPolygons.Count = 0 Then Continue For

            ' Clamps smoothing to 0..2 passes: 5 becomes 2 and −1 becomes 0.
            Dim evo123k As Integer = Math.Max(0, Math.Min(2, eksomalinsi))
            If evo123k > 0 Then
                For pi As Integer = 0 To ClosedPolygons.Count - 1
                    ' AssemblePolylines removes the repeated closing point of a loop, so
                    ' IsClosedPolyline may no longer see matching ends. A segment joining head and
                    ' tail then identifies the loop instead.
                    Dim closed As Boolean = IsClosedPolyline(ClosedPolygons(pi), 1000000.0) OrElse EndsJoinedBySegment(ClosedPolygons(pi), isoipsiiSegments, 1000000.0)
                    ClosedPolygons(pi) = SmoothPolyline(ClosedPolygons(pi), evo123k, closed, ari8moszIsoyWxos)
                Next
            End If

            ' Τύπος ισοϋψούς (κύρια ή δευτερεύουσα)
            Dim isoipsisTypPk As isoipsisType_
            ' With step 1 the Kiso step is 5. Elevation 15 gives ratio 3 and type Kiso, while 17
            ' gives 3.4 and type Diso. Multiples are counted from elevation 0.
            If IsMultipleOf(ari8moszIsoyWxos, vimaKyriasIsoipsis, 0.0000001) Then isoipsisTypPk = isoipsisType_.Kiso Else isoipsisTypPk = isoipsisType_.Diso

            For Each poly In ClosedPolygons

                If poly Is Nothing OrElse poly.Count < 2 Then Continue For

                ' Εξασφαλίζεται ότι κάθε point έχει Z = ari8moszIsoyWxos
                For κ As Integer = 0 To poly.Count - 1
                    ' Z is set on a copy and written back into the list, since DtmPoint is a
                    ' structure.
                    Dim pt = poly(κ)
                    pt.Z = ari8moszIsoyWxos
                    poly(κ) = pt
                Next

                Dim newIsoipsis As New Isoipsis()
                newIsoipsis.Vertices = poly
                newIsoipsis.elevation = ari8moszIsoyWxos
                newIsoipsis.IsoipsisType = isoipsisTypPk
                listOfIsoipsis.Add(newIsoipsis)
            Next

        Next


    End Sub


    ''' <summary>
    ''' The third argument is a scale factor, not a distance: coordinates are multiplied by it and
    ''' rounded, as in PointKey.
    ''' </summary>
    Private Shared Function ContourPointKey(x As Double, y As Double, tol As Double) As String
        Return Math.Round(x * tol).ToString() & "|" & Math.Round(y * tol).ToString()
    End Function

    ''' <summary>
    ''' Compares X and Y separately with an inclusive tolerance; Z is ignored.
    ''' </summary>
    Private Shared Function SamePointXY(a As DtmPoint, b As DtmPoint, tol As Double) As Boolean
        Return Math.Abs(a.X - b.X) <= tol AndAlso Math.Abs(a.Y - b.Y) <= tol
    End Function

    Private Shared Function DistanceSquared(a As DtmPoint, b As DtmPoint) As Double
        Dim dx As Double = a.X - b.X
        Dim dy As Double = a.Y - b.Y
        Return dx * dx + dy * dy
    End Function

    ''' <summary>
    ''' The tolerance applies to the ratio, not the height: with vima 5 and tol 1e-7, a Z within
    ''' 5e-7 of a multiple counts.
    ''' </summary>
    Private Shared Function IsMultipleOf(Zvalue As Double, vima As Double, tol As Double) As Boolean
        If vima <= 0 Then Return False
        Dim ratio As Double = Zvalue / vima
        Dim diff As Double = Math.Abs(ratio - Math.Round(ratio))
        Return diff <= tol
    End Function

    ''' <summary>
    ''' Classifies one triangle edge against the plane Z = h. If both ends lie within eps of h, the
    ''' edge is added as a segment; if one end does, that end is added as a point. Ends strictly on
    ''' opposite sides add the interpolated crossing, and ends on the same side add nothing. Every
    ''' added point gets Z = h.
    ''' </summary>
    Private Shared Sub IntersectEdgeWithLevel(
    a As DtmPoint,
    b As DtmPoint,
    h As Double,
    ByRef pointaki8mos As List(Of DtmPoint),
    ByRef degmata As List(Of Tuple(Of DtmPoint, DtmPoint)),
    eps As Double
)
        ' za and zb are the heights of the level above each end; opposite signs mean the edge
        ' crosses the level.
        Dim za As Double = h - a.Z
        Dim zb As Double = h - b.Z
        Dim aOnPlane As Boolean = Math.Abs(za) <= eps
        Dim bOnPlane As Boolean = Math.Abs(zb) <= eps

        If aOnPlane AndAlso bOnPlane Then
            ' Η ακμή βρίσκεται πάνω στην ισοϋψή: την κρατάμε ως segment
            Dim ap1 As DtmPoint = a
            ap1.Z = h
            Dim bp1 As DtmPoint = b
            bp1.Z = h
            degmata.Add(Tuple.Create(ap1, bp1))
            Return
        ElseIf aOnPlane AndAlso Not bOnPlane Then
            ' Ένα σημείο είναι στο isoipsis 
            Dim ap2 As DtmPoint = a
            ap2.Z = h
            pointaki8mos.Add(ap2)
        ElseIf bOnPlane AndAlso Not aOnPlane Then
            Dim bp3 As DtmPoint = b
            bp3.Z = h
            pointaki8mos.Add(bp3)
        ElseIf (za > 0 AndAlso zb < 0) OrElse (za < 0 AndAlso zb > 0) Then
            ' Εδώ υπολογίζουμε το new point της ισοϋψούς
            Dim t As Double = za / (za - zb)
            ' t = za / (za − zb) is the fraction of the way from a to b. With a.Z = 100, b.Z = 110
            ' and h = 104, za = 4, zb = −6 and t = 0.4, so the point lies 40% along the edge.
            Dim neoSimeio As New DtmPoint With {
            .X = a.X + t * (b.X - a.X),
            .Y = a.Y + t * (b.Y - a.Y),
            .Z = h,
            .id = ""
        }
            pointaki8mos.Add(neoSimeio)
        End If
    End Sub


    ''' <summary>
    ''' Indexes segments by the rounded key of each endpoint, then grows a polyline from each unused
    ''' segment, first forward from its tail and then backward from its head. At each node it takes
    ''' the first unused segment in index order. Each segment ends up in exactly one polyline, and a
    ''' loop's repeated start point is removed.
    ''' </summary>
    Private Shared Function AssemblePolylines(
    segs As List(Of Tuple(Of DtmPoint, DtmPoint)),
    tolScale As Double,
    tolZero As Double) As List(Of List(Of DtmPoint))
        Dim polygons As New List(Of List(Of DtmPoint))()
        If segs Is Nothing OrElse segs.Count = 0 Then Return polygons

        ' Mapping 
        Dim nodeToEdg As New Dictionary(Of String, List(Of Integer))()
        For i As Integer = 0 To segs.Count - 1
            Dim seg = segs(i)
            Dim key1 = ContourPointKey(seg.Item1.X, seg.Item1.Y, tolScale)
            Dim key2 = ContourPointKey(seg.Item2.X, seg.Item2.Y, tolScale)
            If Not nodeToEdg.ContainsKey(key1) Then nodeToEdg(key1) = New List(Of Integer)()
            If Not nodeToEdg.ContainsKey(key2) Then nodeToEdg(key2) = New List(Of Integer)()
            nodeToEdg(key1).Add(i)
            nodeToEdg(key2).Add(i)
        Next

        ' Marks consumed segments so no segment appears in two polylines.
        Dim usedSegs(segs.Count - 1) As Boolean

        ' Παίρνουμε ανά segment (αν ελεύθερο) και επεκτείνουμε το polygon 
        For i As Integer = 0 To segs.Count - 1

            If usedSegs(i) Then Continue For

            Dim seg = segs(i)
            usedSegs(i) = True

            Dim poly As New List(Of DtmPoint)()
            poly.Add(seg.Item1) : poly.Add(seg.Item2)
            Dim tailKey As String = ContourPointKey(poly(poly.Count - 1).X, poly(poly.Count - 1).Y, tolScale)
            Dim extended = True
            While extended
                extended = False
                Dim edgeIndices As List(Of Integer) = Nothing
                If nodeToEdg.TryGetValue(tailKey, edgeIndices) Then
                    For Each j In edgeIndices
                        If usedSegs(j) Then Continue For
                        Dim segJ = segs(j)
                        Dim k1 = ContourPointKey(segJ.Item1.X, segJ.Item1.Y, tolScale)
                        Dim k2 = ContourPointKey(segJ.Item2.X, segJ.Item2.Y, tolScale)
                        ' The segment is attached at whichever end matches the tail, and its other
                        ' end becomes the new tail, so polyline direction does not depend on
                        ' segment direction.
                        If k1 = tailKey Then
                            poly.Add(segJ.Item2)
                            usedSegs(j) = True
                            tailKey = k2
                            extended = True
                            Exit For
                        ElseIf k2 = tailKey Then
                            poly.Add(segJ.Item1)
                            usedSegs(j) = True
                            tailKey = k1
                            extended = True
                            Exit For
                        End If
                    Next
                End If
            End While

            ' Επεκτείνουμε και από την άλλη πλευρά
            Dim headKey As String = ContourPointKey(poly(0).X, poly(0).Y, tolScale)
            ' Extending from the head catches open lines whose first segment lay in the middle.
            ' For a simple loop, the tail walk has already used the segment that reaches the head.
            extended = True

            While extended

                extended = False
                Dim edgeIndices As List(Of Integer) = Nothing
                If nodeToEdg.TryGetValue(headKey, edgeIndices) Then
                    For Each j In edgeIndices
                        If usedSegs(j) Then Continue For
                        Dim segJ = segs(j)
                        Dim k1 = ContourPointKey(segJ.Item1.X, segJ.Item1.Y, tolScale)
                        Dim k2 = ContourPointKey(segJ.Item2.X, segJ.Item2.Y, tolScale)
                        If k1 = headKey Then
                            ' Insert(0) shifts the whole list each time, so long lines built
                            ' mostly backward cost quadratic time.
                            poly.Insert(0, segJ.Item2)
                            usedSegs(j) = True
                            headKey = k2
                            extended = True
                            Exit For
                        ElseIf k2 = headKey Then
                            poly.Insert(0, segJ.Item1)
                            usedSegs(j) = True
                            headKey = k1
                            extended = True
                            Exit For
                        End If
                    Next
                End If
            End While

            ' When the ends share a key the last point repeats the first and is dropped, leaving
            ' the loop implicitly closed.
            If IsClosedPolyline(poly, tolScale) AndAlso poly.Count > 2 Then
                Dim p1 = poly(poly.Count - 1)
                Dim p0 = poly(0)
                If SamePointXY(p0, p1, tolZero) Then
                    poly.RemoveAt(poly.Count - 1)
                End If
            End If

            If poly.Count >= 2 Then polygons.Add(poly)

        Next

        Return polygons
    End Function

    ''' <summary>
    ''' Needs at least three points and compares rounded keys, so ends within the rounding step
    ''' count as the same point.
    ''' </summary>
    Private Shared Function IsClosedPolyline(poly As List(Of DtmPoint), tol As Double) As Boolean
        If poly Is Nothing OrElse poly.Count < 3 Then Return False
        Dim startKey As String = ContourPointKey(poly(0).X, poly(0).Y, tol)
        Dim endKey As String = ContourPointKey(poly(poly.Count - 1).X, poly(poly.Count - 1).Y, tol)

        Return startKey = endKey
    End Function

    ''' <summary>
    ''' Scans every segment of the level for one that joins head and tail in either direction.
    ''' </summary>
    Private Shared Function EndsJoinedBySegment(poly As List(Of DtmPoint), segs As List(Of Tuple(Of DtmPoint, DtmPoint)), tolScale As Double) As Boolean
        If poly Is Nothing OrElse poly.Count < 3 OrElse segs Is Nothing Then Return False
        Dim headKey As String = ContourPointKey(poly(0).X, poly(0).Y, tolScale)
        Dim tailKey As String = ContourPointKey(poly(poly.Count - 1).X, poly(poly.Count - 1).Y, tolScale)
        For Each seg In segs
            Dim k1 As String = ContourPointKey(seg.Item1.X, seg.Item1.Y, tolScale)
            Dim k2 As String = ContourPointKey(seg.Item2.X, seg.Item2.Y, tolScale)
            If (k1 = headKey AndAlso k2 = tailKey) OrElse (k1 = tailKey AndAlso k2 = headKey) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each smoothing pass replaces every edge A→B with points at 1/4 and 3/4 along it. Closed
    ''' lines wrap around and double their point count per pass, while open lines keep their end
    ''' points and grow from n to 2n points. Fewer than three points, or no passes, return an
    ''' unchanged copy. New points carry zFixed and no id.
    ''' </summary>
    Private Shared Function SmoothPolyline(
    inputPts As List(Of DtmPoint),
    passes As Integer,
    isClosed As Boolean,
    zFixed As Double
) As List(Of DtmPoint)
        Dim smout123th As List(Of DtmPoint)
        If passes > 0 AndAlso inputPts IsNot Nothing AndAlso inputPts.Count >= 3 Then
            smout123th = New List(Of DtmPoint)(inputPts)
            For k = 1 To passes
                Dim newPoints As New List(Of DtmPoint)()
                If isClosed Then
                    Dim n As Integer = smout123th.Count
                    For i As Integer = 0 To n - 1
                        Dim A = smout123th(i)
                        Dim B = smout123th((i + 1) Mod n)

                        Dim q As New DtmPoint()
                        ' Example: edge A(0,0)–B(4,0) gives q(1,0) and r(3,0), cutting off the
                        ' corners at A and B.
                        q.X = 0.75 * A.X + 0.25 * B.X
                        q.Y = 0.75 * A.Y + 0.25 * B.Y
                        q.Z = zFixed

                        Dim r As New DtmPoint()
                        r.X = 0.25 * A.X + 0.75 * B.X
                        r.Y = 0.25 * A.Y + 0.75 * B.Y
                        r.Z = zFixed

                        newPoints.Add(q)
                        newPoints.Add(r)
                    Next
                Else
                    ' Keeping the original end points stops an open line from shrinking at both
                    ' ends on every pass.
                    newPoints.Add(New DtmPoint With {.X = smout123th(0).X, .Y = smout123th(0).Y, .Z = zFixed})
                    For i As Integer = 0 To smout123th.Count - 2
                        Dim A = smout123th(i)
                        Dim B = smout123th(i + 1)

                        Dim q As New DtmPoint()
                        q.X = 0.75 * A.X + 0.25 * B.X
                        q.Y = 0.75 * A.Y + 0.25 * B.Y
                        q.Z = zFixed

                        Dim r As New DtmPoint()
                        r.X = 0.25 * A.X + 0.75 * B.X
                        r.Y = 0.25 * A.Y + 0.75 * B.Y
                        r.Z = zFixed

                        newPoints.Add(q)
                        newPoints.Add(r)
                    Next
                    newPoints.Add(New DtmPoint With {.X = smout123th(smout123th.Count - 1).X, .Y = smout123th(smout123th.Count - 1).Y, .Z = zFixed})
                End If
                ' The next pass works on this pass's output, so two passes give four times the
                ' points on a closed line.
                smout123th = newPoints
            Next
        Else
            smout123th = New List(Of DtmPoint)(inputPts)
        End If
        Return smout123th
    End Function

End Class
