' Builds cross-section lines along a planar axis polyline, and extracts the outer outline of a
' triangle mesh. calculateGrammesDiatomonEosToKoinoOrio measures the axis by cumulative length and
' places stations at a fixed spacing, plus axis vertices if asked. At each station it casts a
' perpendicular both ways to the nearest crossings with a boundary polygon, and labels the section
' with a km+m chainage string. The two outline methods count how many triangles use each edge,
' chain the once-used edges into closed rings, turn them counterclockwise and keep the ring of
' largest area; calculateEksoterikoOrioEpifaneias can also offset that ring through Clipper2. The
' outlines come back as closed point lists, a form the section method accepts as its boundary
' argument. All methods are Shared and keep their working state in locals and lambdas, so calls
' share nothing and need no order.
Partial Public Class Class_XomatismoiLorlefen

    'παραγει διατομες σε διάστημα απόστασης 'apostasidiatomon
    ''' <param name="aksonasdiatomon">Οι άξονες διατομών</param>
    ''' <param name="apostasidiatomon">Απόσταση μεταξύ διατομών</param>
    ''' <param name="KoinoOrioEpifaneion">Το Κοινό Όριο Επιφανείων</param>
    ''' <param name="sxediasiDiatomonStousKomvousTouAksona">Σχεδίαση διατομών και στους κόμβους του άξονα ή όχι (παραλείπονται κόμβοι σε απόσταση μικρότερη του apostasidiatomon/5 από διατομή)</param>
    ''' <returns>Επιστρέφει μια λίστα με τις γραμμές διατομής</returns>
    Public Shared Function calculateGrammesDiatomonEosToKoinoOrio(aksonasdiatomon() As Double, apostasidiatomon As Double, KoinoOrioEpifaneion As List(Of xPoint), sxediasiDiatomonStousKomvousTouAksona As Boolean) As List(Of GrammiDiatomis)
        ' Result list; every early exit below returns it empty rather than Nothing, so callers can
        ' always iterate the result.
        Dim genkey3arryPoint As New List(Of GrammiDiatomis)


        ' The axis array holds interleaved X,Y values, so it needs an even length and at least two
        ' points. For example, a length of 5 gives (5 \ 2) * 2 = 4, which differs from 5, so the
        ' input is rejected.
        If aksonasdiatomon Is Nothing OrElse aksonasdiatomon.Length < 4 OrElse (aksonasdiatomon.Length \ 2) * 2 <> aksonasdiatomon.Length Then
            Return genkey3arryPoint
        End If

        ' ✅ Έλεγχοι εισόδου
        If KoinoOrioEpifaneion Is Nothing OrElse KoinoOrioEpifaneion.Count < 3 Then
            ' A boundary with fewer than three points cannot enclose an area, so no sections can
            ' end on it.
            Return genkey3arryPoint
        End If

        ' A zero or negative spacing would make Floor(totalLength / apostasidiatomon) in step 4
        ' meaningless, so it is rejected before any geometry work.
        If apostasidiatomon <= 0 Then
            Return genkey3arryPoint
        End If

        ' Shared tolerance for vertex coincidence, zero-length segments, the parallel test in
        ' akraDiatomis and the station-to-segment lookup.
        Dim epsilon = 0.000000001

        ' ✅ Βήμα 1: Μορφοποίηση axis
        Dim nP As Integer = aksonasdiatomon.Length \ 2
        Dim polyline As New List(Of xPoint)(nP)

        For i As Integer = 0 To nP - 1
            ' Z is forced to 0; every later computation in this method is purely 2D.
            polyline.Add(New xPoint With {.X = aksonasdiatomon(2 * i), .Y = aksonasdiatomon(2 * i + 1), .Z = 0})
        Next

        If polyline.Count < 2 Then Return genkey3arryPoint

        ' ✅ Deduplicate: Αφαιρούμε διπλοεντοπισμένους κόμβους (distance < epsilon)
        Dim cleanedVertices As New List(Of xPoint)
        ' The first vertex is always kept. Each later vertex is compared only with the last kept
        ' one, so only consecutive repeats are dropped; a vertex that revisits an earlier,
        ' non-adjacent point stays.
        cleanedVertices.Add(polyline(0))

        For i As Integer = 1 To polyline.Count - 1
            If Math.Abs(polyline(i).X - cleanedVertices.Last().X) > epsilon OrElse
               Math.Abs(polyline(i).Y - cleanedVertices.Last().Y) > epsilon Then
                cleanedVertices.Add(polyline(i))
            End If
        Next

        ' If every axis point coincides, only one survives, and there is no direction to cut
        ' sections across.
        If cleanedVertices.Count < 2 Then Return genkey3arryPoint
        polyline = cleanedVertices

        ' ✅ Βήμα 2: Προ-επεξεργασία KoinoOrioEpifaneion (αντίγραφο + κλειστό)
        Dim clonedEpifaneia As New List(Of xPoint)(KoinoOrioEpifaneion)
        ' The boundary is copied so the caller's list is never changed. It is then closed by
        ' appending its first point when the last differs, so the edge loop in akraDiatomis, which
        ' runs to Count - 2, also tests the closing edge.
        If Math.Abs(clonedEpifaneia(0).X - clonedEpifaneia(clonedEpifaneia.Count - 1).X) > epsilon OrElse
           Math.Abs(clonedEpifaneia(0).Y - clonedEpifaneia(clonedEpifaneia.Count - 1).Y) > epsilon Then
            clonedEpifaneia.Add(clonedEpifaneia(0))
        End If

        ' ✅ Βήμα 3: Προ-υπολογισμος μήκους τμημάτων και αθροιστικού μήκους
        Dim edraseonLengths As New List(Of Double)
        Dim cumulativeLengths As New List(Of Double)
        ' cumulativeLengths has one more entry than edraseonLengths, and entry k is the distance
        ' along the axis to vertex k. For example, points (0,0), (3,4), (3,10) give segment
        ' lengths 5 and 6, and cumulative values 0, 5 and 11.
        cumulativeLengths.Add(0)

        For i As Integer = 0 To polyline.Count - 2
            Dim dx = polyline(i + 1).X - polyline(i).X
            Dim dy = polyline(i + 1).Y - polyline(i).Y
            Dim segmentLength = Math.Sqrt(dx * dx + dy * dy)
            edraseonLengths.Add(segmentLength)
            cumulativeLengths.Add(cumulativeLengths.Last() + segmentLength)
        Next

        Dim totalLength = cumulativeLengths.Last()
        ' An axis whose total length is below epsilon has no stations to place.
        If totalLength < epsilon Then Return genkey3arryPoint

        ' Σημείο του άξονα στη δοσμένη τάπρα και μοναδιαία διεύθυνση του άξονα εκεί
        Dim simeioStinTapra = Function(tapra As Double, stonKomvo As Boolean) As Tuple(Of xPoint, Double, Double)
                                  ' Finds the first segment whose end chainage is at or beyond
                                  ' tapra, defaulting to the last segment when tapra overshoots.
                                  ' With cumulative values 0, 5 and 11, tapra 7 falls on segment
                                  ' 1, giving lamda = (7 - 5) / 6 = 1/3 and the point (3,6).
                                  Dim tmima As Integer = edraseonLengths.Count - 1
                                  For k As Integer = 0 To edraseonLengths.Count - 1
                                      ' When tapra equals a vertex chainage (for example 5), the
                                      ' epsilon makes the earlier segment win, with lamda = 1. The
                                      ' point is then that vertex, and p1 below is the node the
                                      ' bisector step needs.
                                      If tapra <= cumulativeLengths(k + 1) + epsilon Then
                                          tmima = k
                                          Exit For
                                      End If
                                  Next
                                  Dim p0 = polyline(tmima)
                                  Dim p1 = polyline(tmima + 1)
                                  Dim mikos = edraseonLengths(tmima)
                                  Dim ux As Double = 0
                                  Dim uy As Double = 0
                                  Dim lamda As Double = 0
                                  ' A segment shorter than epsilon leaves the direction at (0,0)
                                  ' and lamda at 0. akraDiatomis would then find no crossing, and
                                  ' both section ends would stay at the centre.
                                  If mikos > epsilon Then
                                      ux = (p1.X - p0.X) / mikos
                                      uy = (p1.Y - p0.Y) / mikos
                                      ' The clamp keeps the point on the segment even when tapra
                                      ' lies slightly outside it by rounding or overshoot.
                                      lamda = Math.Max(0, Math.Min(1, (tapra - cumulativeLengths(tmima)) / mikos))
                                  End If
                                  ' Στους κόμβους του άξονα η διεύθυνση είναι η διχοτόμος των δύο τμημάτων
                                  If stonKomvo AndAlso tmima + 1 < edraseonLengths.Count AndAlso edraseonLengths(tmima + 1) > epsilon Then
                                      ' For a node section, the incoming unit vector is added to
                                      ' the outgoing one (p1 to p2) and normalised, giving the
                                      ' bisector. For example, incoming (1,0) and outgoing (0,1)
                                      ' sum to (1,1), which becomes (0.707, 0.707), so the cut is
                                      ' square to neither leg but symmetric to both.
                                      Dim p2 = polyline(tmima + 2)
                                      Dim vx = ux + (p2.X - p1.X) / edraseonLengths(tmima + 1)
                                      Dim vy = uy + (p2.Y - p1.Y) / edraseonLengths(tmima + 1)
                                      Dim vm = Math.Sqrt(vx * vx + vy * vy)
                                      ' Opposite legs (a U-turn) sum to almost zero; the incoming
                                      ' direction is then kept instead of dividing by a near-zero
                                      ' length.
                                      If vm > epsilon Then
                                          ux = vx / vm
                                          uy = vy / vm
                                      End If
                                  End If
                                  ' Linear interpolation between p0 and p1. The direction returned
                                  ' alongside it is a unit vector, except in the zero-length case.
                                  Dim simeio As New xPoint With {.X = p0.X + lamda * (p1.X - p0.X), .Y = p0.Y + lamda * (p1.Y - p0.Y), .Z = 0}
                                  Return Tuple.Create(simeio, ux, uy)
                              End Function

        ' Άκρα της διατομής πάνω στο κοινό όριο (αριστερά, δεξιά) και γωνία κειμένου
        Dim akraDiatomis = Function(kentro As xPoint, ux As Double, uy As Double) As Tuple(Of xPoint, xPoint, Double)
                               ' Both ends start at the centre, so a side whose ray meets no
                               ' boundary edge returns the centre point itself.
                               Dim aristero As xPoint = kentro
                               Dim deksio As xPoint = kentro
                               Dim minAristera As Double = Double.MaxValue
                               Dim minDeksia As Double = Double.MaxValue
                               ' (-uy, ux) is the direction rotated 90° counterclockwise, that is,
                               ' to the left of travel. For example, u = (1,0) gives d = (0,1), so
                               ' positive s points left.
                               Dim dx As Double = -uy
                               Dim dy As Double = ux
                               For k As Integer = 0 To clonedEpifaneia.Count - 2
                                   Dim a = clonedEpifaneia(k)
                                   Dim b = clonedEpifaneia(k + 1)
                                   Dim ex = b.X - a.X
                                   Dim ey = b.Y - a.Y
                                   ' Solves kentro + s·d = a + t·e by Cramer's rule. denom is the
                                   ' cross product of d and e, so near-parallel edges are skipped
                                   ' before dividing.
                                   Dim denom = dx * ey - dy * ex
                                   If Math.Abs(denom) < epsilon Then Continue For
                                   Dim wx = a.X - kentro.X
                                   Dim wy = a.Y - kentro.Y
                                   ' Because d is a unit vector, s is the signed distance from the
                                   ' centre along the section line, and t is the position along
                                   ' the edge (0 to 1). For example, centre (0,0), d = (0,1) and
                                   ' edge (-5,3) to (5,3) give denom = -10, s = 3 and t = 0.5, so
                                   ' the crossing is (0,3).
                                   Dim s = (wx * ey - wy * ex) / denom
                                   Dim t = (wx * dy - wy * dx) / denom
                                   ' The epsilon margin accepts crossings exactly at edge
                                   ' endpoints, so a line through a boundary vertex is not missed
                                   ' between two edges.
                                   If t < -epsilon OrElse t > 1 + epsilon Then Continue For
                                   Dim tomi As New xPoint With {.X = kentro.X + s * dx, .Y = kentro.Y + s * dy, .Z = 0}
                                   ' The nearest crossing on each side wins. A crossing with s = 0
                                   ' (the centre lying on the boundary) qualifies for both the
                                   ' left and the right end.
                                   If s >= 0 AndAlso s < minAristera Then
                                       minAristera = s
                                       aristero = tomi
                                   End If
                                   If s <= 0 AndAlso -s < minDeksia Then
                                       minDeksia = -s
                                       deksio = tomi
                                   End If
                               Next
                               ' Text angle in degrees: the axis bearing minus 90. For example, an
                               ' axis along +X gives -90, and an axis along +Y gives 0.
                               Dim gonia As Double = Math.Atan2(uy, ux) * 180 / Math.PI - 90
                               Return Tuple.Create(aristero, deksio, gonia)
                           End Function

        ' ✅ Βήμα 4: Δημιουργία Tags αθροιστικού μήκους ανά apostasidiatomon
        Dim aThrPredataNola As New SortedSet(Of Double)
        ' Station 0 is always present. The SortedSet keeps stations ordered and drops exact
        ' repeats.
        aThrPredataNola.Add(0)
        ' Stations come from i * spacing rather than repeated addition, so rounding does not build
        ' up. For example, total 11 and spacing 5 give Floor = 2 and stations 0, 5 and 10, and
        ' then 11 is added below.
        Dim eMikOrio As Integer = CInt(Math.Floor(totalLength / apostasidiatomon))
        For i As Integer = 1 To eMikOrio
            aThrPredataNola.Add(i * apostasidiatomon)
        Next
        ' The end of the axis becomes a station unless the last regular station already lies
        ' within 1e-7 of it. For example, total 10 and spacing 5 produce no extra 10.
        If Math.Abs(aThrPredataNola.Max - totalLength) > 0.0000001 Then
            aThrPredataNola.Add(totalLength)
        End If

        ' ✅ Βήμα 5: Tags αθροιστικού μήκους
        Dim sxetikhMonada As List(Of Tuple(Of Double, Boolean))

        sxetikhMonada = New List(Of Tuple(Of Double, Boolean))
        For Each tapra In aThrPredataNola
            ' Item2 = False marks a regular station, and Item2 = True marks an axis vertex. step 6
            ' passes this flag to simeioStinTapra as stonKomvo, so only vertex sections use the
            ' bisector direction.
            sxetikhMonada.Add(Tuple.Create(tapra, False)) ' οριστικές στοιχονομίσεις
        Next


        If sxediasiDiatomonStousKomvousTouAksona = True Then
            ' ✅ Διατομές και στους κόμβους του άξονα, εφόσον δεν είναι πολύ κοντά σε άλλη διατομή
            Dim minDist As Func(Of Double, Double)
            ' Distance is measured only against the regular stations, not against other vertices
            ' already added, so two close axis vertices can both get sections.
            minDist = Function(tapra As Double) As Double
                          ' ✅ Υπολογισμος Ελάχιστης απόστασης από τα predata tags
                          Dim minApostasi As Double = Double.MaxValue
                          For Each predataTag In aThrPredataNola
                              Dim dist = Math.Abs(tapra - predataTag)
                              If dist < minApostasi Then minApostasi = dist
                          Next
                          Return minApostasi
                      End Function
            ' Only interior vertices are considered; the start and end of the axis are already
            ' stations 0 and totalLength.
            For i As Integer = 1 To cumulativeLengths.Count - 2
                Dim cTapra As Double = cumulativeLengths(i)
                ' A vertex closer than a fifth of the spacing to a regular station is skipped. For
                ' example, with spacing 20 the limit is 4: a vertex at 43 is 3 from station 40 and
                ' is skipped, while one at 47 is 7 away and is kept.
                If minDist(cTapra) < apostasidiatomon / 5 Then Continue For
                sxetikhMonada.Add(Tuple.Create(cTapra, True)) ' Ενδιάμεσα σημεία από τους κόμβους του άξονα
            Next
        End If

        ' The sort is by chainage only and the order of equal chainages is not fixed, which is why
        ' the merge below decides by flag rather than by position.
        sxetikhMonada.Sort(Function(a, b) a.Item1.CompareTo(b.Item1))

        Dim cleanedTaprees As New List(Of Tuple(Of Double, Boolean))
        For Each T In sxetikhMonada
            If cleanedTaprees.Count = 0 Then
                cleanedTaprees.Add(T)
            Else
                ' Entries within 1e-7 of each other are merged into one. If the kept entry is a
                ' vertex (True) and the new one is a regular station (False), the station replaces
                ' it, so a coincident regular station wins over a vertex flag.
                If Math.Abs(T.Item1 - cleanedTaprees.Last.Item1) <= 0.0000001 Then
                    Dim rT = cleanedTaprees.Last
                    If rT.Item2 = True AndAlso T.Item2 = False Then
                        cleanedTaprees(cleanedTaprees.Count - 1) = T
                    End If
                Else
                    cleanedTaprees.Add(T)
                End If
            End If
        Next

        ' Makes sure the last entry is the axis end, using a 1e-6 tolerance, looser than the 1e-7
        ' used earlier.
        If cleanedTaprees.Count > 1 Then
            Dim dif = cleanedTaprees.Last.Item1 - totalLength
            If Math.Abs(dif) > 0.000001 Then
                cleanedTaprees.Add(Tuple.Create(totalLength, False))
            End If
            If cleanedTaprees.Count > 1 Then
                Dim third1 = cleanedTaprees(cleanedTaprees.Count - 2).Item1
                Dim third2 = cleanedTaprees(cleanedTaprees.Count - 1).Item1
                Dim difThird = third2 - third1
                ' If the last two sections are closer than a tenth of the spacing, the one before
                ' the end is dropped and the end section stays. For example, with spacing 20 and
                ' total 100.3, station 100 is 0.3 < 2 from the end, so 100 is removed.
                If difThird < apostasidiatomon / 10 Then
                    cleanedTaprees.RemoveAt(cleanedTaprees.Count - 2)
                End If
            End If
        ElseIf cleanedTaprees.Count = 1 Then
            ' With a single entry, the end of the axis is appended unless that entry already is
            ' the end.
            If Math.Abs(cleanedTaprees(0).Item1 - totalLength) > 0.000001 Then
                cleanedTaprees.Add(Tuple.Create(totalLength, False))
            End If
        End If
        sxetikhMonada = cleanedTaprees

        ' ✅ Βήμα 6: Παραγωγή γραμμών διατομής

        Dim counterDiatomon As Integer = 0
        ' Each remaining entry, in chainage order, becomes one section line, numbered from 1 by
        ' counterDiatomon.
        For Each taprasGenika In sxetikhMonada
            Dim taprasGenika2 As Double = taprasGenika.Item1
            Dim rightTagGenikoBool = taprasGenika.Item2
            ' The vertex flag decides the cut direction: a bisector at nodes, the segment
            ' direction elsewhere.
            Dim taprasGenikaHelper = simeioStinTapra(taprasGenika2, rightTagGenikoBool)
            Dim targMesoPoint = taprasGenikaHelper.Item1
            Dim akra = akraDiatomis(targMesoPoint, taprasGenikaHelper.Item2, taprasGenikaHelper.Item3)
            Dim targAristeroPoint = akra.Item1
            Dim targDeksioPoint = akra.Item2
            Dim centerTextRotation = akra.Item3

            counterDiatomon += 1

            ' Υπολογισμος της στοιχονομησης
            Dim kilometriki As Integer = CInt(Math.Round(taprasGenika2, MidpointRounding.AwayFromZero))
            ' The chainage is rounded to whole units, with .5 rounded away from zero, and split
            ' into thousands and remainder. For example, 1234.5 becomes 1235, so kilometer = 1 and
            ' meters = 235.
            Dim kilometer As Integer = kilometriki \ 1000
            Dim meters As Integer = kilometriki Mod 1000
            ' D3 pads the remainder to three digits, so 45 prints as "0+045" and 1235 prints as
            ' "1+235".
            Dim stoixonomisi = kilometer.ToString() & "+" & meters.ToString("D3") '                                                                     ✅ Στοιχονομημένη τιμή

            ' Δημιουργεία της αντικειμενης γραμμης της διατομησ
            genkey3arryPoint.Add(New GrammiDiatomis With {
                .leftPoint = targAristeroPoint,
                .centerPoint = targMesoPoint,
                .rightPoint = targDeksioPoint,
                .ArithmisDiatomis = counterDiatomon,
                .xiliometrikiThesi = stoixonomisi,
                .textRotation = centerTextRotation
            })
        Next

        Return genkey3arryPoint
    End Function

    ' Επιστρέφει το εξωτερικό όριο του 3D συμπλέγματος επιφάνειας, απορρίπτοντας τις εσωτερικές τρύπες.
    ' Χρησιμοποιεί μέτρηση χρήσης ακμών και ανακατασκευή του ορίου από τις ακμές που χρησιμοποιούνται μία φορά.


    Public Shared Function calculateEksoterikoOrioEpifaneias_oldworking(epifaneia1 As List(Of xTriangle)) As List(Of xPoint)

        ' Result list, returned empty for a null or empty mesh, for a mesh with no once-used
        ' edges, or when no ring of at least three points forms.
        Dim koinoOrio = New List(Of xPoint)

        If epifaneia1 Is Nothing OrElse epifaneia1.Count = 0 Then
            Return koinoOrio
        End If

        ' ✅ Epsilon θέσης (σύγκριση σημείων, κλείσιμο polygon)
        Dim epsilonPosition As Double = 0.000000001

        ' ✅ Epsilon geometry matching
        Dim epsilon As Double = 0.000001

        ' ✅ Rounding → ουσιαστικά snapping στο geometry key
        Dim keyOf As Func(Of Double, Double, String) = Function(x As Double, y As Double) _
            $"{x.ToString("F6")}_{y.ToString("F6")}" ' ✅ 6 δεκαδικά για να αποφευχθεί collision

        ' ✅ Υπολογισμος εμβαδού polygon (για σωστή φορά)
        Dim signedArea As Func(Of List(Of xPoint), Double) = Function(poly As List(Of xPoint)) As Double
                                                                 ' Shoelace formula: positive for counterclockwise
                                                                 ' rings. It works on open or closed lists, because
                                                                 ' in a closed ring the explicit closing term pairs a
                                                                 ' point with itself and adds 0. For example, the
                                                                 ' closed unit square (0,0),(1,0),(1,1),(0,1),(0,0)
                                                                 ' sums to 2, giving area 1.
                                                                 If poly Is Nothing OrElse poly.Count < 3 Then
                                                                     Return 0
                                                                 End If
                                                                 Dim a As Double = 0
                                                                 For i As Integer = 0 To poly.Count - 2
                                                                     a += (poly(i).X * poly(i + 1).Y - poly(i + 1).X * poly(i).Y)
                                                                 Next
                                                                 ' ❗ Κλείσιμο polygon — από τελευταίο στο πρώτο
                                                                 a += (poly(poly.Count - 1).X * poly(0).Y - poly(0).X * poly(poly.Count - 1).Y)
                                                                 Return 0.5 * a
                                                             End Function
        ' ✅ Βήμα 1: Μέτρηση χρήσης ακμών (undirected counting)
        Dim edgeCounter As New Dictionary(Of String, Integer)
        ' Stores the first-seen orientation of each undirected edge, so the actual point objects
        ' can be recovered for each key later.
        Dim undirectedEdges As New Dictionary(Of String, Tuple(Of xPoint, xPoint))

        Dim registerUndirectedEdge As Action(Of xPoint, xPoint) = Sub(a As xPoint, b As xPoint)
                                                                      Dim keyA = keyOf(a.X, a.Y)
                                                                      Dim keyB = keyOf(b.X, b.Y)

                                                                      ' Each vertex key rounds X and Y to six decimals, so
                                                                      ' points that round the same are one vertex. Sorting
                                                                      ' the two keys makes A→B and B→A the same edge. An
                                                                      ' edge shared by two triangles reaches count 2; a
                                                                      ' border edge stays at 1.
                                                                      Dim sortedKeys = New String() {keyA, keyB}
                                                                      Array.Sort(sortedKeys)
                                                                      Dim edgeKey = $"{sortedKeys(0)}>>{sortedKeys(1)}"

                                                                      If Not undirectedEdges.ContainsKey(edgeKey) Then
                                                                          undirectedEdges(edgeKey) = New Tuple(Of xPoint, xPoint)(a, b)
                                                                      End If

                                                                      If edgeCounter.ContainsKey(edgeKey) Then
                                                                          edgeCounter(edgeKey) += 1
                                                                      Else
                                                                          edgeCounter(edgeKey) = 1
                                                                      End If
                                                                  End Sub

        ' Each triangle registers its three sides. An edge used by three or more triangles also
        ' ends up with a count above 1 and is not treated as boundary.
        For Each tri In epifaneia1
            registerUndirectedEdge(tri.Vertice1, tri.Vertice2)
            registerUndirectedEdge(tri.Vertice2, tri.Vertice3)
            registerUndirectedEdge(tri.Vertice3, tri.Vertice1)
        Next

        ' ✅ Βήμα 2: Σύλλεξη boundary ακμών
        Dim boundaryEdges As New List(Of Tuple(Of xPoint, xPoint))
        ' Only edges used exactly once are kept. For example, two triangles (0,0),(1,0),(1,1) and
        ' (0,0),(1,1),(0,1) share the diagonal (count 2), so the four square sides remain.
        For Each kv In edgeCounter
            If kv.Value = 1 Then
                boundaryEdges.Add(undirectedEdges(kv.Key))
            End If
        Next

        ' A mesh where every edge is shared, such as a closed shell, has no outline.
        If boundaryEdges.Count = 0 Then
            Return koinoOrio
        End If

        ' ✅ Βήμα 3: Ανακατασκευή polygons από boundary
        Dim adjacencyList As New Dictionary(Of String, List(Of xPoint))

        ' Adjacency is keyed by the rounded vertex key and stores the neighbour points. Each call
        ' already adds both directions, so the paired calls below list every neighbour twice; the
        ' visited-edge check makes the second copy inert.
        Dim addEdgeToAdjacency As Action(Of xPoint, xPoint) = Sub(a As xPoint, b As xPoint)
                                                                  Dim ka = keyOf(a.X, a.Y)
                                                                  Dim kb = keyOf(b.X, b.Y)

                                                                  If Not adjacencyList.ContainsKey(ka) Then
                                                                      adjacencyList(ka) = New List(Of xPoint)
                                                                  End If
                                                                  adjacencyList(ka).Add(b)

                                                                  If Not adjacencyList.ContainsKey(kb) Then
                                                                      adjacencyList(kb) = New List(Of xPoint)
                                                                  End If
                                                                  adjacencyList(kb).Add(a)
                                                              End Sub

        For Each edge In boundaryEdges
            addEdgeToAdjacency(edge.Item1, edge.Item2)
            addEdgeToAdjacency(edge.Item2, edge.Item1)
        Next

        ' visitedEdges is shared across all walks, so each boundary edge joins at most one ring,
        ' and an edge already consumed by an earlier ring does not start a new one.
        Dim visitedEdges As New HashSet(Of String)
        Dim polygons As New List(Of List(Of xPoint))

        For Each edge In boundaryEdges
            Dim start = edge.Item1
            Dim currentPoint = edge.Item2

            Dim ekinisiMinima = keyOf(start.X, start.Y)
            Dim trexonMinima = keyOf(currentPoint.X, currentPoint.Y)
            Dim sortedKeys = New String() {ekinisiMinima, trexonMinima}
            Array.Sort(sortedKeys)
            Dim biDirectionalMinima = $"{sortedKeys(0)}>>{sortedKeys(1)}"
            If visitedEdges.Contains(biDirectionalMinima) Then Continue For

            ' ✅ Ξεκινάμε νέο polygon
            Dim listofConnectedpoints As New List(Of xPoint)
            listofConnectedpoints.Add(start)
            Dim currentNode = start

            ' The walk moves from the current node to the first neighbour whose edge is not yet
            ' visited, marks that edge, and repeats. It stops when the node has no unused edge or
            ' when it gets back to the start point.
            While True
                Dim edgeKey = keyOf(currentNode.X, currentNode.Y)

                If Not adjacencyList.ContainsKey(edgeKey) Then Exit While

                Dim foundNext = False
                For Each candidate In adjacencyList(edgeKey)
                    Dim ekinisiMinima2 = keyOf(currentNode.X, currentNode.Y)
                    Dim trexonMinima2 = keyOf(candidate.X, candidate.Y)
                    Dim sortedKeys2 = New String() {ekinisiMinima2, trexonMinima2}
                    Array.Sort(sortedKeys2)
                    Dim biDirectionalMinima2 = $"{sortedKeys2(0)}>>{sortedKeys2(1)}"
                    If visitedEdges.Contains(biDirectionalMinima2) Then Continue For

                    visitedEdges.Add(biDirectionalMinima2)

                    ' On the first step, a neighbour equal to the start (a zero-length edge) is
                    ' skipped after being marked visited, so the ring does not close immediately.
                    If listofConnectedpoints.Count = 1 AndAlso
               Math.Abs(candidate.X - listofConnectedpoints(0).X) < epsilonPosition AndAlso
               Math.Abs(candidate.Y - listofConnectedpoints(0).Y) < epsilonPosition Then
                        Continue For
                    End If

                    listofConnectedpoints.Add(candidate)
                    currentNode = candidate
                    foundNext = True
                    Exit For
                Next

                If Not foundNext Then Exit While
                ' Closing is tested on raw coordinates within 1e-9, while neighbours are found by
                ' six-decimal keys. A ring whose start coincides only after rounding keeps walking
                ' until its edges run out.
                If Math.Abs(currentNode.X - listofConnectedpoints(0).X) < epsilonPosition AndAlso
               Math.Abs(currentNode.Y - listofConnectedpoints(0).Y) < epsilonPosition Then Exit While
            End While

            ' ✅ Closure & Orientation
            If listofConnectedpoints.Count >= 3 Then
                ' Chains of fewer than three points cannot enclose an area and are dropped. Longer
                ' ones are closed by repeating the first point if needed.
                Dim a = listofConnectedpoints(0)
                Dim b = listofConnectedpoints(listofConnectedpoints.Count - 1)
                If Math.Abs(a.X - b.X) > epsilonPosition OrElse Math.Abs(a.Y - b.Y) > epsilonPosition Then
                    listofConnectedpoints.Add(a)
                End If

                Dim area = signedArea(listofConnectedpoints)
                ' Reversing clockwise rings makes every kept ring counterclockwise, so a positive
                ' area always means the same orientation.
                If area < 0 Then listofConnectedpoints.Reverse()
                polygons.Add(listofConnectedpoints)
            End If

        Next

        If polygons.Count = 0 Then Return New List(Of xPoint)

        ' ✅ Βήμα 4: Επιλογή του μεγαλύτερου polygon
        Dim largestShape As List(Of xPoint) = Nothing
        ' The ring with the largest absolute area wins; holes and smaller separate islands are
        ' discarded. For example, an outer ring of area 100 with an inner hole of area 4 returns
        ' the outer ring.
        Dim largestArea As Double = -1.0

        For Each Shape In polygons
            Dim area As Double = Math.Abs(signedArea(Shape))
            If area > largestArea Then
                largestArea = area
                largestShape = Shape
            End If
        Next Shape

        If largestShape Is Nothing Then Return koinoOrio

        koinoOrio.AddRange(largestShape)
        Return koinoOrio
    End Function
    ''' <summary>
    ''' Runs the same outline steps as calculateEksoterikoOrioEpifaneias_oldworking, then optionally
    ''' offsets the ring with Clipper2. A positive offsetInwards shrinks the ring, a negative one
    ''' grows it, and a value near zero returns the ring with its original points, Z included.
    ''' </summary>
    Public Shared Function calculateEksoterikoOrioEpifaneias(epifaneia1 As List(Of xTriangle), Optional offsetInwards As Double = 0.0) As List(Of xPoint)

        Dim koinoOrio = New List(Of xPoint)

        If epifaneia1 Is Nothing OrElse epifaneia1.Count = 0 Then
            Return koinoOrio
        End If

        ' ✅ Epsilon θέσης (σύγκριση σημείων, κλείσιμο polygon)
        Dim epsilonPosition As Double = 0.000000001

        ' ✅ Epsilon geometry matching
        Dim epsilon As Double = 0.000001

        ' ✅ Rounding → ουσιαστικά snapping στο geometry key
        Dim keyOf As Func(Of Double, Double, String) = Function(x As Double, y As Double) _
            $"{x.ToString("F6")}_{y.ToString("F6")}"

        ' ✅ Υπολογισμος εμβαδού polygon (για σωστή φορά) - Shoelace formula
        Dim signedArea As Func(Of List(Of xPoint), Double) = Function(poly As List(Of xPoint)) As Double
                                                                 If poly Is Nothing OrElse poly.Count < 3 Then
                                                                     Return 0
                                                                 End If
                                                                 Dim areaValue As Double = 0
                                                                 For i As Integer = 0 To poly.Count - 2
                                                                     areaValue += (poly(i).X * poly(i + 1).Y - poly(i + 1).X * poly(i).Y)
                                                                 Next
                                                                 ' Κλείσιμο polygon — από τελευταίο στο πρώτο
                                                                 areaValue += (poly(poly.Count - 1).X * poly(0).Y - poly(0).X * poly(poly.Count - 1).Y)
                                                                 Return 0.5 * areaValue
                                                             End Function

        ' ============================================================
        ' ✅ Βήμα 1: Μέτρηση χρήσης ακμών (undirected counting)
        ' ============================================================
        Dim edgeCounter As New Dictionary(Of String, Integer)
        Dim undirectedEdges As New Dictionary(Of String, Tuple(Of xPoint, xPoint))

        ' Same undirected counting as above: keys use six-decimal rounding, and sorting the key
        ' pair makes the edge direction irrelevant.
        Dim registerUndirectedEdge As Action(Of xPoint, xPoint) = Sub(a As xPoint, b As xPoint)
                                                                      Dim keyA = keyOf(a.X, a.Y)
                                                                      Dim keyB = keyOf(b.X, b.Y)

                                                                      Dim sortedKeys = New String() {keyA, keyB}
                                                                      Array.Sort(sortedKeys)
                                                                      Dim edgeKey = $"{sortedKeys(0)}>>{sortedKeys(1)}"

                                                                      If Not undirectedEdges.ContainsKey(edgeKey) Then
                                                                          undirectedEdges(edgeKey) = New Tuple(Of xPoint, xPoint)(a, b)
                                                                      End If

                                                                      If edgeCounter.ContainsKey(edgeKey) Then
                                                                          edgeCounter(edgeKey) += 1
                                                                      Else
                                                                          edgeCounter(edgeKey) = 1
                                                                      End If
                                                                  End Sub

        For Each tri In epifaneia1
            registerUndirectedEdge(tri.Vertice1, tri.Vertice2)
            registerUndirectedEdge(tri.Vertice2, tri.Vertice3)
            registerUndirectedEdge(tri.Vertice3, tri.Vertice1)
        Next

        ' ============================================================
        ' ✅ Βήμα 2: Σύλλεξη boundary ακμών (edges with usage count = 1)
        ' ============================================================
        Dim boundaryEdges As New List(Of Tuple(Of xPoint, xPoint))
        ' Boundary edges are those counted exactly once; shared interior edges reach 2.
        For Each kv In edgeCounter
            If kv.Value = 1 Then
                boundaryEdges.Add(undirectedEdges(kv.Key))
            End If
        Next

        If boundaryEdges.Count = 0 Then
            Return koinoOrio
        End If

        ' ============================================================
        ' ✅ Βήμα 3: Ανακατασκευή polygons από boundary ακμές
        ' ============================================================
        Dim adjacencyList As New Dictionary(Of String, List(Of xPoint))

        ' Both directions are added inside each call, so the paired calls below list each
        ' neighbour twice; visitedEdges keeps the duplicates from producing extra steps.
        Dim addEdgeToAdjacency As Action(Of xPoint, xPoint) = Sub(a As xPoint, b As xPoint)
                                                                  Dim ka = keyOf(a.X, a.Y)
                                                                  Dim kb = keyOf(b.X, b.Y)

                                                                  If Not adjacencyList.ContainsKey(ka) Then
                                                                      adjacencyList(ka) = New List(Of xPoint)
                                                                  End If
                                                                  adjacencyList(ka).Add(b)

                                                                  If Not adjacencyList.ContainsKey(kb) Then
                                                                      adjacencyList(kb) = New List(Of xPoint)
                                                                  End If
                                                                  adjacencyList(kb).Add(a)
                                                              End Sub

        For Each edge In boundaryEdges
            addEdgeToAdjacency(edge.Item1, edge.Item2)
            addEdgeToAdjacency(edge.Item2, edge.Item1)
        Next

        Dim visitedEdges As New HashSet(Of String)
        Dim polygons As New List(Of List(Of xPoint))

        ' Every boundary edge not yet consumed starts a new walk from its stored first point, so
        ' disconnected outlines and hole rings each become their own ring.
        For Each edge In boundaryEdges
            Dim start = edge.Item1
            Dim currentPoint = edge.Item2

            Dim ekinisiMinima = keyOf(start.X, start.Y)
            Dim trexonMinima = keyOf(currentPoint.X, currentPoint.Y)
            Dim sortedKeys = New String() {ekinisiMinima, trexonMinima}
            Array.Sort(sortedKeys)
            Dim biDirectionalMinima = $"{sortedKeys(0)}>>{sortedKeys(1)}"
            If visitedEdges.Contains(biDirectionalMinima) Then Continue For

            ' ✅ Ξεκινάμε νέο polygon
            Dim listofConnectedpoints As New List(Of xPoint)
            listofConnectedpoints.Add(start)
            Dim currentNode = start

            While True
                Dim edgeKey = keyOf(currentNode.X, currentNode.Y)

                If Not adjacencyList.ContainsKey(edgeKey) Then Exit While

                Dim foundNext = False
                For Each candidate In adjacencyList(edgeKey)
                    Dim ekinisiMinima2 = keyOf(currentNode.X, currentNode.Y)
                    Dim trexonMinima2 = keyOf(candidate.X, candidate.Y)
                    Dim sortedKeys2 = New String() {ekinisiMinima2, trexonMinima2}
                    Array.Sort(sortedKeys2)
                    Dim biDirectionalMinima2 = $"{sortedKeys2(0)}>>{sortedKeys2(1)}"
                    If visitedEdges.Contains(biDirectionalMinima2) Then Continue For

                    visitedEdges.Add(biDirectionalMinima2)

                    ' A first-step neighbour equal to the start is skipped so a zero-length edge
                    ' cannot close the ring at once.
                    If listofConnectedpoints.Count = 1 AndAlso
               Math.Abs(candidate.X - listofConnectedpoints(0).X) < epsilonPosition AndAlso
               Math.Abs(candidate.Y - listofConnectedpoints(0).Y) < epsilonPosition Then
                        Continue For
                    End If

                    listofConnectedpoints.Add(candidate)
                    currentNode = candidate
                    foundNext = True
                    Exit For
                Next

                If Not foundNext Then Exit While
                If Math.Abs(currentNode.X - listofConnectedpoints(0).X) < epsilonPosition AndAlso
               Math.Abs(currentNode.Y - listofConnectedpoints(0).Y) < epsilonPosition Then Exit While
            End While

            ' ✅ Closure & Orientation
            If listofConnectedpoints.Count >= 3 Then
                ' Ensures the ring is explicitly closed; step 5 relies on the last point being a
                ' copy of the first.
                Dim a = listofConnectedpoints(0)
                Dim b = listofConnectedpoints(listofConnectedpoints.Count - 1)
                If Math.Abs(a.X - b.X) > epsilonPosition OrElse Math.Abs(a.Y - b.Y) > epsilonPosition Then
                    listofConnectedpoints.Add(a)
                End If

                Dim area = signedArea(listofConnectedpoints)
                ' After this reversal every ring is counterclockwise, so signedArea of the chosen
                ' ring is at least 0.
                If area < 0 Then listofConnectedpoints.Reverse()
                polygons.Add(listofConnectedpoints)
            End If
        Next

        If polygons.Count = 0 Then Return New List(Of xPoint)

        ' ============================================================
        ' ✅ Βήμα 4: Επιλογή του μεγαλύτερου polygon (εξωτερικό περίγραμμα)
        ' ============================================================
        Dim largestShape As List(Of xPoint) = Nothing
        Dim largestArea As Double = -1.0

        ' The largest absolute area becomes the outer outline; hole rings, being smaller, are
        ' dropped.
        For Each Shape In polygons
            Dim area As Double = Math.Abs(signedArea(Shape))
            If area > largestArea Then
                largestArea = area
                largestShape = Shape
            End If
        Next

        If largestShape Is Nothing Then Return koinoOrio

        ' ============================================================
        ' ✅ Βήμα 5: Offset polygon με Clipper2 (InflatePaths)
        ' ============================================================
        If Math.Abs(offsetInwards) < 0.000000001 Then
            ' Χωρίς offset — επέστρεψε το polygon ως έχει
            koinoOrio.AddRange(largestShape)
        Else
            ' Μετατρέπουμε σε Clipper2 PathD
            Dim pathTemp As New Clipper2Lib.PathD(largestShape.Count - 1)
            ' The closing duplicate is left out because Clipper2 treats paths offset with
            ' EndType.Polygon as closed rings.
            For i As Integer = 0 To largestShape.Count - 2 ' -2 επειδή το τελευταίο είναι duplicate (closed ring)
                pathTemp.Add(New Clipper2Lib.PointD(largestShape(i).X, largestShape(i).Y))
            Next

            ' Προσανατολισμός με το signedArea για την κατεύθυνση του offset
            Dim sArea As Double = signedArea(largestShape)
            ' Για CCW polygons (signedArea >= 0) το αρνητικό delta μικραίνει το polygon (offset προς τα μέσα).
            Dim actualDelta As Double = If(sArea >= 0, -offsetInwards, offsetInwards)

            ' Default Arguments settings for mitering
            Dim miterLimit As Double = 5.0
            ' With a Miter join, sharp corners are extended up to miterLimit times the offset
            ' distance before being cut off. arcTolerance is passed for completeness and shapes
            ' only rounded joins.
            Dim arcTolerance As Double = 0.25

            ' Because the ring is counterclockwise, actualDelta comes out as -offsetInwards, which
            ' shrinks the ring. For example, a 10 x 10 square offset by 1 becomes an 8 x 8 square.
            ' A large inward offset can split the ring into pieces or remove it entirely.
            Dim inflatedPaths As Clipper2Lib.PathsD = Clipper2Lib.Clipper.InflatePaths(
                New Clipper2Lib.PathsD() From {pathTemp},
                actualDelta,
                Clipper2Lib.JoinType.Miter,
                Clipper2Lib.EndType.Polygon,
                miterLimit,
                arcTolerance:=arcTolerance)

            ' An offset that swallows the whole ring yields no path, and the caller gets an empty
            ' outline rather than the unshrunk one.
            If inflatedPaths Is Nothing OrElse inflatedPaths.Count = 0 Then
                Return New List(Of xPoint)
            End If

            ' Επιλογή του μεγαλύτερου παραγόμενου path ως το τελικό όριο
            Dim offsetPath As Clipper2Lib.PathD = Nothing
            Dim maxOffsetArea As Double = -1.0
            For Each pd In inflatedPaths
                ' When the offset splits the ring into several pieces, only the piece with the
                ' largest area is kept.
                Dim approxArea As Double = Math.Abs(Clipper2Lib.Clipper.Area(pd))
                If approxArea > maxOffsetArea Then
                    maxOffsetArea = approxArea
                    offsetPath = pd
                End If
            Next

            If offsetPath Is Nothing Then
                Return koinoOrio
            End If

            ' Μετατρέπουμε το Clipper2 path πίσω σε List(Of xPoint)
            For Each pd In offsetPath
                ' Offset points carry Z = 0, unlike the unshifted branch, which returns the mesh
                ' points with their original heights.
                koinoOrio.Add(New xPoint With {.X = pd.x, .Y = pd.y, .Z = 0})
            Next

            ' Closure
            If koinoOrio.Count > 0 Then
                ' The closing point is added back so the result has the same closed form as the
                ' unshifted branch.
                koinoOrio.Add(koinoOrio(0))
            End If
        End If

        Return koinoOrio
    End Function

End Class
