' Computes cut and fill earth volumes from triangulated surfaces read from DXF files, either
' against a horizontal level H or between two surfaces, and renders colour-shaded heatmap PNGs of
' the height difference. ParseDxf turns 3D faces and polyface mesh faces into a flat list of Tri,
' and each run and export method starts from that list, dropping triangles whose plan area is
' below a threshold. The plane runs measure dh = H − Z per vertex, while the TIN-to-TIN run
' intersects triangle pairs in plan with Sutherland–Hodgman clipping and compares the two
' triangles' planes on the overlap. Volumes and statistics come back in a Results value, and both
' heatmaps share DhColor, TriNormal, Shade and DrawLegend for colouring and the legend bar.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports netDxf
Imports netDxf.Entities

''' <summary>
''' The class holds no instance fields, so one instance can serve repeated runs; the geometry
''' helpers are Shared while the colouring and drawing helpers are instance methods.
''' </summary>
Public Class Class_XomatismoiTIN

    ' --------- Tunable thresholds (σε μέτρα/μ²) ---------
    Public Class Settings
        ''' <summary>
        ''' EpsXY and EpsZ are read only by IsSamePoint when ParseDxf decides whether a 3D face's
        ''' third and fourth corners coincide; the run methods copy their own optional arguments
        ''' into a Settings, so these defaults apply only where a caller leaves a property unset, as
        ''' both heatmap exports do for the two tolerances.
        ''' </summary>
        Public Property EpsXY As Double = 0.0000001
        Public Property EpsZ As Double = 0.000001
        ''' <summary>
        ''' ParseDxf does not read MinTriArea; each run filters triangles against its own minTriArea
        ''' argument instead.
        ''' </summary>
        Public Property MinTriArea As Double = 0.00000001
    End Class

    ' --------- Light 3D types ---------
    Public Structure Vec3
        Public X, Y, Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure

    ''' <summary>
    ''' Vertices are stored in the order given and no winding is enforced, so the area and normal
    ''' code below take absolute values or flip signs to be independent of it.
    ''' </summary>
    Public Structure Tri
        Public P0, P1, P2 As Vec3
        Public Sub New(a As Vec3, b As Vec3, c As Vec3)
            P0 = a : P1 = b : P2 = c
        End Sub

        ' XY area (m²)
        Public Function AreaXY() As Double
            Dim ax = P0.X, ay = P0.Y
            Dim bx = P1.X, by = P1.Y
            Dim cx = P2.X, cy = P2.Y
            ' Shoelace term equal to twice the signed plan area, whose sign follows the winding.
            ' Example: (0,0), (1,0), (0,1) gives 0·(0−1) + 1·(1−0) + 0·(0−0) = 1, so the area is
            ' 0.5.
            Dim aAreaDbl = ax * (by - cy) + bx * (cy - ay) + cx * (ay - by)
            Return Math.Abs(aAreaDbl) * 0.5

        End Function
    End Structure

    Public Structure OverlayCell
        Public X1 As Double
        Public Y1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public X3 As Double
        Public Y3 As Double
        Public MeanDh As Double
        Public Volume As Double
        Public Sign As Integer
    End Structure

    ' --------- Results (ΚΑΙ τα 2 ονόματα ιδιοτήτων για συμβατότητα) ---------
    Public Structure Results
        Public Cut_m3 As Double
        Public Fill_m3 As Double
        Public Net_m3 As Double
        Public MinDh As Double
        Public MeanDh As Double
        Public MaxDh As Double
        Public Message As String

        ' aliases 
        Public UsedTriangles As Integer
        Public IgnoredTriangles As Integer
        Public CountUsed As Integer
        Public CountIgnored As Integer

    End Structure

    ' ==================================================================================
    '  UTIL: σημείο XY με διαφορά ύψους Z  (m)
    ' ==================================================================================
    Private Structure Q3
        Public X As Double
        Public Y As Double
        ''' <summary>
        ''' ClipPolyAgainst and IntegrateVolume read only this field for depth, so negating it turns
        ''' a fill clip into a cut clip.
        ''' </summary>
        Public Z As Double
        Public Sub New(a As Double, b As Double, c As Double)
            X = a : Y = b : Z = c
        End Sub
    End Structure

    ''' <summary>
    ''' Plan-only point used by the TIN-to-TIN intersection, where heights are recovered afterwards
    ''' from each triangle's plane.
    ''' </summary>
    Private Structure Pt2
        Public X, Y As Double
        Public Sub New(a As Double, b As Double)
            X = a : Y = b
        End Sub
    End Structure

    ''' <summary>
    ''' Same cross-product area as TriArea2D, taking raw coordinates so the Q3 fan pieces need no
    ''' Pt2 conversion.
    ''' </summary>
    Private Shared Function CalcT_Area_2p_xor(ByVal ax As Double, ByVal ay As Double, ByVal bx As Double, ByVal by As Double, ByVal cx As Double, ByVal cy As Double) As Double

        Return 0.5 * Math.Abs((bx - ax) * (cy - ay) - (by - ay) * (cx - ax))

    End Function

    ''' <summary>
    ''' Returns the volume between Z = 0 and the linear surface through the polygon's Z values; area
    ''' × mean corner Z is exact for each planar fan piece. Clipping a triangle against one
    ''' half-plane yields a convex polygon, so fanning from vertex 0 covers it without overlap. Fan
    ''' pieces below minArea are dropped, so slivers add nothing.
    ''' </summary>
    Private Shared Function IntegrateVolume(poly As List(Of Q3), minArea As Double) As Double

        ' Διαιρεί το (κομμένο) πολύγωνο σε τρίγωνα από την κορυφή 0 και αθροίζει εμβαδόν × μέσο Z

        ' Παράλειψη πολύ μικρών/αμφίβολων πολυγώνων
        If poly Is Nothing OrElse poly.Count < 3 Then Return 0.0R
        Dim pA = poly(0)
        Dim fResult As Double = 0.0R
        For i = 1 To poly.Count - 2
            Dim pB As Q3 = poly(i), pC As Q3 = poly(i + 1)
            Dim APoly = CalcT_Area_2p_xor(pA.X, pA.Y, pB.X, pB.Y, pC.X, pC.Y)
            If APoly < minArea Then Continue For

            Dim aMid = (pA.Z + pB.Z + pC.Z) / 3.0R
            fResult += APoly * aMid
        Next

        Return fResult

    End Function

    ''' <summary>
    ''' t = 0 returns a and t = 1 returns b; X, Y and Z are interpolated together so the point stays
    ''' on the segment in 3D.
    ''' </summary>
    Private Shared Function ClipLerp(a As Q3, b As Q3, t As Double) As Q3
        ' Lerp/ γραμμική παρεμβολή
        Dim c As New Q3(a.X + t * (b.X - a.X), a.Y + t * (b.Y - a.Y), a.Z + t * (b.Z - a.Z))
        Return c
    End Function

    ''' <summary>
    ''' Sutherland–Hodgman walk over each edge from the previous vertex (starting with the last) to
    ''' the current one: inside→inside keeps the end, outside→inside adds the crossing then the end,
    ''' inside→outside adds only the crossing, outside→outside adds nothing. Trace with dist 0 for
    ''' (0,0,1), (2,0,−1), (0,2,1): output is (0,0,1), (1,0,0), (1,1,0), (0,2,1).
    ''' </summary>
    Private Shared Function ClipPolyAgainst(src As List(Of Q3), dist As Double) As List(Of Q3)

        ' Κλίψιμο του πολυγώνου στο ημιεπίπεδο Z >= dist
        '  σημείο εντός αν Z >= dist

        Dim d As New List(Of Q3)(src)
        ' Three passes apply the same condition, each to the previous pass's output; once every
        ' vertex has Z ≥ dist a pass returns the polygon unchanged and in the same order.
        For iter = 0 To 2
            ' An empty polygon ends the passes early and comes back empty, which IntegrateVolume
            ' turns into 0.
            If d.Count = 0 Then Exit For
            Dim out As New List(Of Q3)()
            Dim pStart As Q3 = d(d.Count - 1)
            ' τελευταίο του πολυγώνου εισόδου
            Dim sInStart As Boolean = (pStart.Z >= dist)

            For Each pEnd As Q3 In d
                Dim sInEnd = (pEnd.Z >= dist)
                If sInEnd Then
                    If Not sInStart Then
                        ' μετάβαση προς τα μέσα: σημείο τομής
                        Dim ddeltaA = pEnd.Z - pStart.Z
                        ' t = (dist − Zstart)/(Zend − Zstart) places the crossing where Z reaches
                        ' dist along the edge; a difference below 1e-20 falls back to the midpoint
                        ' instead of dividing by it.
                        Dim tA As Double = If(Math.Abs(ddeltaA) < 1.0E-20, 0.5, (dist - pStart.Z) / ddeltaA)
                        ' Z is pinned to dist after interpolation so rounding cannot leave the
                        ' crossing just below the threshold, where a later pass would treat it as
                        ' outside.
                        Dim xA = ClipLerp(pStart, pEnd, tA) : xA.Z = dist
                        out.Add(xA)
                    End If
                    out.Add(pEnd)
                Else
                    ' μετάβαση προς τα έξω: σημείο τομής
                    If sInStart Then
                        Dim ddeltaB = pEnd.Z - pStart.Z
                        ' Same crossing formula as the entry case, measured from the inside start
                        ' vertex.
                        Dim tB As Double = If(Math.Abs(ddeltaB) < 1.0E-20, 0.5, (dist - pStart.Z) / ddeltaB)
                        Dim xB = ClipLerp(pStart, pEnd, tB) : xB.Z = dist
                        out.Add(xB)
                    End If
                End If
                ' επόμενη ακμή
                pStart = pEnd : sInStart = sInEnd
            Next
            ' αντικαθιστούμε το "d" με το κομμένο πολύγωνο
            d = out
        Next
        Return d
    End Function

    ''' <summary>
    ''' Reads 3D faces and then polyface mesh faces into one triangle list in file order; nothing is
    ''' filtered by area or merged here. res is replaced by a fresh Results on every path, so
    ''' anything the caller stored in it beforehand is lost.
    ''' </summary>
    Public Function ParseDxf(path As String, settings As Settings, ByRef res As Results) As List(Of Tri)
        Dim tris As New List(Of Tri)()
        Dim doc As DxfDocument = DxfDocument.Load(path)
        ' If loading yields no document the list comes back empty, which the callers handle as a
        ' run with nothing to measure.
        If doc Is Nothing Then
            res = New Results() With {.Message = ""}
            Return tris
        End If

        For Each face As Face3d In doc.Faces3d
            Dim v1 As Vector3 = face.FirstVertex
            Dim v2 As Vector3 = face.SecondVertex
            Dim v3 As Vector3 = face.ThirdVertex
            Dim v4 As Vector3 = face.FourthVertex
            ' A 3D face whose fourth corner equals its third within EpsXY/EpsZ is one triangle;
            ' otherwise the quad is split along the v1–v3 diagonal into (v1,v2,v3) and (v1,v3,v4).
            If IsSamePoint(v3, v4, settings.EpsXY, settings.EpsZ) Then
                tris.Add(New Tri(New Vec3(v1.X, v1.Y, v1.Z), New Vec3(v2.X, v2.Y, v2.Z), New Vec3(v3.X, v3.Y, v3.Z)))
            Else
                tris.Add(New Tri(New Vec3(v1.X, v1.Y, v1.Z), New Vec3(v2.X, v2.Y, v2.Z), New Vec3(v3.X, v3.Y, v3.Z)))
                tris.Add(New Tri(New Vec3(v1.X, v1.Y, v1.Z), New Vec3(v3.X, v3.Y, v3.Z), New Vec3(v4.X, v4.Y, v4.Z)))
            End If
        Next

        For Each mesh As PolyfaceMesh In doc.PolyfaceMeshes
            Dim verts = mesh.Vertexes
            Dim faces = mesh.Faces
            For Each pf As PolyfaceMeshFace In faces
                ' Vertex indexes are 1-based into mesh.Vertexes and their sign is dropped with
                ' Math.Abs, so only the position in the list matters; an index of 0 or past the
                ' end of the list throws.
                Dim idx As List(Of Short) = pf.VertexIndexes
                If idx.Count >= 3 Then
                    Dim pa As Vector3 = verts(Math.Abs(idx(0)) - 1).Position
                    Dim pb As Vector3 = verts(Math.Abs(idx(1)) - 1).Position
                    Dim pc As Vector3 = verts(Math.Abs(idx(2)) - 1).Position
                    tris.Add(New Tri(New Vec3(pa.X, pa.Y, pa.Z), New Vec3(pb.X, pb.Y, pb.Z), New Vec3(pc.X, pc.Y, pc.Z)))
                End If
                ' A non-zero fourth index makes the face a quad, split along the same first–third
                ' diagonal as 3D faces, giving (a,c,d).
                If idx.Count >= 4 AndAlso Math.Abs(idx(3)) <> 0 Then
                    Dim qa As Vector3 = verts(Math.Abs(idx(0)) - 1).Position
                    Dim qc As Vector3 = verts(Math.Abs(idx(2)) - 1).Position
                    Dim qd As Vector3 = verts(Math.Abs(idx(3)) - 1).Position
                    tris.Add(New Tri(New Vec3(qa.X, qa.Y, qa.Z), New Vec3(qc.X, qc.Y, qc.Z), New Vec3(qd.X, qd.Y, qd.Z)))
                End If
            Next
        Next

        res = New Results() With {.Message = String.Format("", tris.Count)}
        Return tris
    End Function

    ''' <summary>
    ''' Per-axis tolerance test rather than a distance: X and Y differences are each compared with
    ''' epsXY and Z with epsZ, equality included.
    ''' </summary>
    Private Function IsSamePoint(a As Vector3, b As Vector3, epsXY As Double, epsZ As Double) As Boolean
        Return Math.Abs(a.X - b.X) <= epsXY AndAlso Math.Abs(a.Y - b.Y) <= epsXY AndAlso Math.Abs(a.Z - b.Z) <= epsZ
    End Function

    ''' <summary>
    ''' Plane comparison without clipping: a triangle's whole plan area is booked to fill or cut by
    ''' the sign of its mean dh = H − Z, so a triangle straddling the level contributes only its
    ''' net. Example: plan (0,0), (2,0), (0,2) with dh 1, −1, 1 has area 2 and mean dh 1/3, giving
    ''' 0.667 fill and no cut, whereas DebugRun_TinVsPlane with epsZ near 0 gives 5/6 fill and 1/6
    ''' cut with the same net.
    ''' </summary>
    Public Function DebugRun_TinVsPlane_OLD(pathTin As String, H As Double, Optional epsXY As Double = 0.0000001, Optional epsZ As Double = 0.000001, Optional minTriArea As Double = 0.00000001, Optional logger As Action(Of String) = Nothing) As Results
        Dim res As New Results()
        Dim st As New Settings() With {.EpsXY = epsXY, .EpsZ = epsZ, .MinTriArea = minTriArea}
        ' ParseDxf replaces res, so every counter starts from zero here.
        Dim tris = ParseDxf(pathTin, st, res)
        If tris Is Nothing OrElse tris.Count = 0 Then
            res.Message = ""
            Return res
        End If

        Dim cut = 0.0R
        Dim fill = 0.0R
        Dim minDh = Double.PositiveInfinity
        Dim maxDh = Double.NegativeInfinity
        Dim sumDh = 0.0R
        Dim used = 0

        For Each t In tris
            Dim area = t.AreaXY()
            If area < minTriArea Then Continue For
            ' Positive dh means the level H lies above the surface and is booked as fill; negative
            ' dh is booked as cut.
            Dim d0 = H - t.P0.Z
            Dim d1 = H - t.P1.Z
            Dim d2 = H - t.P2.Z
            ' MinDh and MaxDh range over vertex values, while sumDh adds one mean per triangle, so
            ' MeanDh is an unweighted average over triangles rather than over area.
            minDh = Math.Min(minDh, Math.Min(d0, Math.Min(d1, d2)))
            maxDh = Math.Max(maxDh, Math.Max(d0, Math.Max(d1, d2)))
            Dim meanDh = (d0 + d1 + d2) / 3.0R
            Dim vol = meanDh * area
            If vol > 0 Then fill += vol Else cut += -vol
            sumDh += meanDh
            used += 1
        Next

        res.Cut_m3 = cut
        res.Fill_m3 = fill
        res.Net_m3 = fill - cut
        res.MinDh = If(Double.IsInfinity(minDh), 0.0R, minDh)
        res.MaxDh = If(Double.IsInfinity(maxDh), 0.0R, maxDh)
        res.MeanDh = If(used = 0, 0.0R, sumDh / used)
        res.CountUsed = used
        ' Ignored is everything parsed minus what passed the area test; the alias assignments
        ' below set the same values again.
        res.CountIgnored = Math.Max(0, If(tris Is Nothing, 0, tris.Count) - used)
        res.Message = ""
        If logger IsNot Nothing Then logger.Invoke(String.Format("", used, cut, fill))
        res.UsedTriangles = used
        res.IgnoredTriangles = Math.Max(0, If(tris Is Nothing, 0, tris.Count) - used)
        res.CountUsed = res.UsedTriangles
        res.CountIgnored = res.IgnoredTriangles
        Return res
    End Function

    ''' <summary>
    ''' Splits each triangle by clipping on the Q3 Z field, so fill covers only the part where H − Z
    ''' ≥ epsZ and cut only the part where Z − H ≥ epsZ; the band in between adds to neither.
    ''' Clipped pieces are integrated with dh at its actual values, not reduced by epsZ, and the two
    ''' sides of a straddling triangle are booked separately.
    ''' </summary>
    Public Function DebugRun_TinVsPlane(pathTin As String, H As Double, Optional epsXY As Double = 0.001, Optional epsZ As Double = 0.005, Optional minTriArea As Double = 0.0001, Optional logger As Action(Of String) = Nothing) As Results
        Dim res As New Results()
        Dim st As New Settings() With {.EpsXY = epsXY, .EpsZ = epsZ, .MinTriArea = minTriArea}
        Dim tris = ParseDxf(pathTin, st, res)
        If tris Is Nothing OrElse tris.Count = 0 Then
            res.Message = ""
            Return res
        End If

        Dim cut = 0.0R
        Dim fill = 0.0R
        Dim minDh = Double.PositiveInfinity
        Dim maxDh = Double.NegativeInfinity
        Dim sumDh = 0.0R
        Dim counted = 0
        Dim used = 0
        Dim ignored = 0

        For Each t In tris
            Dim area = t.AreaXY()
            If area < minTriArea Then
                ignored += 1
                Continue For
            End If
            ' Q3 keeps plan X/Y and replaces Z by dh = H − Z, so the clipper and integrator below
            ' work on the difference surface directly.
            Dim q0 As New Q3(t.P0.X, t.P0.Y, H - t.P0.Z)
            Dim q1 As New Q3(t.P1.X, t.P1.Y, H - t.P1.Z)
            Dim q2 As New Q3(t.P2.X, t.P2.Y, H - t.P2.Z)
            ' The statistics take every triangle that passed the area test, including those whose
            ' dh stays within ±epsZ and adds no volume.
            Dim lo = Math.Min(q0.Z, Math.Min(q1.Z, q2.Z))
            Dim hi = Math.Max(q0.Z, Math.Max(q1.Z, q2.Z))
            If lo < minDh Then minDh = lo
            If hi > maxDh Then maxDh = hi
            sumDh += (q0.Z + q1.Z + q2.Z) / 3.0R
            counted += 1

            ' FILL: τμήμα με dh >= epsZ
            Dim fillPoly As New List(Of Q3) From {q0, q1, q2}
            Dim fillClip = ClipPolyAgainst(fillPoly, epsZ)
            Dim fillVol = IntegrateVolume(fillClip, minTriArea)
            ' A side that clips away entirely integrates to 0 and is skipped by the > 0 test.
            If fillVol > 0 Then fill += fillVol

            ' CUT: τμήμα με -dh >= epsZ
            Dim cutPoly As New List(Of Q3) From {New Q3(q0.X, q0.Y, -q0.Z), New Q3(q1.X, q1.Y, -q1.Z), New Q3(q2.X, q2.Y, -q2.Z)}
            Dim cutClip = ClipPolyAgainst(cutPoly, epsZ)
            Dim cutVol = IntegrateVolume(cutClip, minTriArea)
            If cutVol > 0 Then cut += cutVol
            ' used counts triangles that reached the clipping stage whether or not either side
            ' produced volume, so used + ignored equals the parsed count.
            used += 1
        Next

        res.Cut_m3 = cut
        res.Fill_m3 = fill
        res.Net_m3 = fill - cut
        res.MinDh = If(Double.IsInfinity(minDh), 0.0R, minDh)
        res.MaxDh = If(Double.IsInfinity(maxDh), 0.0R, maxDh)
        res.MeanDh = If(counted = 0, 0.0R, sumDh / counted)
        res.UsedTriangles = used
        res.IgnoredTriangles = ignored
        res.CountUsed = used
        res.CountIgnored = ignored
        res.Message = ""
        If logger IsNot Nothing Then logger.Invoke(String.Format("", used, ignored, cut, fill, res.Net_m3, res.MinDh, res.MaxDh))
        Return res
    End Function

    ''' <summary>
    ''' Compares surface B against surface A: every valid A triangle is tested against every valid B
    ''' triangle whose plan box touches it, their plan overlap is found by clipping, and on that
    ''' overlap the two triangle planes give dh = zB − zA. Positive dh is booked as fill and
    ''' negative as cut, so B above A counts as fill. The pair loop is quadratic in the triangle
    ''' counts, with the box test as its only pruning.
    ''' </summary>
    Public Function DebugRun_TinVsTin(pathA As String, pathB As String, Optional epsXY As Double = 0.001, Optional epsZ As Double = 0.005, Optional minTriArea As Double = 0.0001, Optional logger As Action(Of String) = Nothing) As Results
        Dim st As New Settings() With {.EpsXY = epsXY, .EpsZ = epsZ, .MinTriArea = minTriArea}
        Dim res As New Results()
        Dim resA As New Results()
        Dim resB As New Results()
        Dim trisA = ParseDxf(pathA, st, resA)
        Dim trisB = ParseDxf(pathB, st, resB)
        If trisA Is Nothing OrElse trisB Is Nothing OrElse trisA.Count = 0 OrElse trisB.Count = 0 Then
            res.Message = ""
            Return res
        End If

        ' Area filtering happens before pairing, so ignored sums dropped triangles from both
        ' files.
        Dim validA = trisA.Where(Function(t) t.AreaXY() >= minTriArea).ToList()
        Dim validB = trisB.Where(Function(t) t.AreaXY() >= minTriArea).ToList()
        Dim ignored = trisA.Count - validA.Count + (trisB.Count - validB.Count)

        Dim cut = 0.0R
        Dim fill = 0.0R
        Dim minDh = Double.PositiveInfinity
        Dim maxDh = Double.NegativeInfinity
        Dim sumDh = 0.0R
        Dim samples = 0
        Dim pairs = 0
        Dim cells = 0

        ' Boxes are computed once per triangle so the inner loop does four comparisons before the
        ' costlier clip.
        Dim boxesA = validA.Select(Function(t) TriBounds(t)).ToList()
        Dim boxesB = validB.Select(Function(t) TriBounds(t)).ToList()

        ' επίπεδα z = kx*x + ky*y + k0 των δύο τριγώνων
        Dim kxA As Double, kyA As Double, k0A As Double
        Dim kxB As Double, kyB As Double, k0B As Double

        For i = 0 To validA.Count - 1
            Dim triA = validA(i)
            Dim boxA = boxesA(i)
            ' A triangle with zero plan area has no plane z = kx·x + ky·y + k0 and is skipped
            ' together with all its pairs.
            If Not TryPlane(triA, kxA, kyA, k0A) Then Continue For
            For j = 0 To validB.Count - 1
                Dim boxB = boxesB(j)
                If Not BoundsOverlap(boxA, boxB) Then Continue For
                Dim triB = validB(j)
                ' epsXY goes to the half-plane test of the clipper, where it is compared with a
                ' raw cross product rather than a distance.
                Dim poly = ClipTriangles(triA, triB, epsXY)
                If poly Is Nothing OrElse poly.Count < 3 Then Continue For
                Dim polyArea = PolygonArea(poly)
                ' Overlaps below minTriArea, such as pairs that only share an edge, are dropped
                ' before any height is evaluated.
                If polyArea < minTriArea Then Continue For
                If Not TryPlane(triB, kxB, kyB, k0B) Then Continue For
                pairs += 1

                ' The overlap is convex, so a fan from its first corner splits it into cells; both
                ' planes are linear on each cell, so area × mean corner dh is exact.
                Dim p0 = poly(0)
                For k = 1 To poly.Count - 2
                    Dim p1 = poly(k)
                    Dim p2 = poly(k + 1)
                    Dim area = TriArea2D(p0, p1, p2)
                    If area < minTriArea Then Continue For

                    ' Heights come from the planes at the cell corners rather than from triangle
                    ' vertices, because cell corners are generally clip points inside the
                    ' triangles.
                    Dim zA0 = kxA * p0.X + kyA * p0.Y + k0A
                    Dim zA1 = kxA * p1.X + kyA * p1.Y + k0A
                    Dim zA2 = kxA * p2.X + kyA * p2.Y + k0A
                    Dim zB0 = kxB * p0.X + kyB * p0.Y + k0B
                    Dim zB1 = kxB * p1.X + kyB * p1.Y + k0B
                    Dim zB2 = kxB * p2.X + kyB * p2.Y + k0B
                    Dim d0 = zB0 - zA0
                    Dim d1 = zB1 - zA1
                    Dim d2 = zB2 - zA2

                    minDh = Math.Min(minDh, Math.Min(d0, Math.Min(d1, d2)))
                    maxDh = Math.Max(maxDh, Math.Max(d0, Math.Max(d1, d2)))
                    sumDh += (d0 + d1 + d2) / 3.0R
                    samples += 1
                    cells += 1

                    ' Cells whose mean |dh| is at most epsZ still feed the statistics but add no
                    ' volume; here the tolerance acts on the whole cell's mean, whereas the plane
                    ' run clips at the contour.
                    Dim meanDh = (d0 + d1 + d2) / 3.0R
                    If Math.Abs(meanDh) <= epsZ Then Continue For
                    Dim vol = meanDh * area
                    If vol > 0 Then fill += vol Else cut += -vol
                Next
            Next
        Next

        res.Cut_m3 = cut
        res.Fill_m3 = fill
        res.Net_m3 = fill - cut
        res.MinDh = If(Double.IsInfinity(minDh), 0.0R, minDh)
        res.MaxDh = If(Double.IsInfinity(maxDh), 0.0R, maxDh)
        res.MeanDh = If(samples = 0, 0.0R, sumDh / samples)
        ' UsedTriangles counts triangle pairs with a usable overlap and CountUsed counts fan
        ' cells, so the two differ in this run.
        res.UsedTriangles = pairs
        res.IgnoredTriangles = ignored
        res.CountUsed = cells
        res.CountIgnored = ignored
        res.Message = ""
        If logger IsNot Nothing Then logger.Invoke(String.Format("", pairs, cells, cut, fill, res.Net_m3))
        Return res
    End Function

    ' Όρια XY τριγώνου: (minX, minY, maxX, maxY)
    Private Shared Function TriBounds(a As Tri) As (Double, Double, Double, Double)
        Dim minX = Math.Min(a.P0.X, Math.Min(a.P1.X, a.P2.X))
        Dim minY = Math.Min(a.P0.Y, Math.Min(a.P1.Y, a.P2.Y))
        Dim maxX = Math.Max(a.P0.X, Math.Max(a.P1.X, a.P2.X))
        Dim maxY = Math.Max(a.P0.Y, Math.Max(a.P1.Y, a.P2.Y))
        Return (minX, minY, maxX, maxY)
    End Function

    ''' <summary>
    ''' Closed-interval test: boxes that only touch at an edge or corner count as overlapping and go
    ''' on to clipping.
    ''' </summary>
    Private Shared Function BoundsOverlap(a As (Double, Double, Double, Double), b As (Double, Double, Double, Double)) As Boolean
        Return a.Item1 <= b.Item3 AndAlso a.Item3 >= b.Item1 AndAlso a.Item2 <= b.Item4 AndAlso a.Item4 >= b.Item2
    End Function

    ' Επίπεδο z = kx*x + ky*y + k0 που περνά από τις κορυφές του τριγώνου
    Private Shared Function TryPlane(a As Tri, ByRef kx As Double, ByRef ky As Double, ByRef k0 As Double) As Boolean
        Dim x1 = a.P0.X, y1 = a.P0.Y, z1 = a.P0.Z
        Dim x2 = a.P1.X, y2 = a.P1.Y, z2 = a.P1.Z
        Dim x3 = a.P2.X, y3 = a.P2.Y, z3 = a.P2.Z
        ' det is twice the signed plan area; Cramer's rule on the three vertex equations gives kx
        ' and ky, and k0 follows from the first vertex. Example: (0,0,0), (1,0,1), (0,1,2) give
        ' det 1, kx 1, ky 2, k0 0, so z = x + 2y.
        Dim det = x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)
        ' A near-zero det means zero plan area, so no single z exists over the plan; the outputs
        ' are left untouched and the caller skips the triangle.
        If Math.Abs(det) < 1.0E-20 Then Return False
        kx = (z1 * (y2 - y3) + z2 * (y3 - y1) + z3 * (y1 - y2)) / det
        ky = (z1 * (x3 - x2) + z2 * (x1 - x3) + z3 * (x2 - x1)) / det
        k0 = z1 - kx * x1 - ky * y1
        Return True
    End Function

    Private Shared Function TriArea2D(a As Pt2, b As Pt2, c As Pt2) As Double
        Return 0.5 * Math.Abs((b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X))
    End Function

    ' Ορίσμα προσήμου (Cross orientation)
    Private Shared Function Cross2D(a As Pt2, b As Pt2, c As Pt2) As Double
        ' Positive when a→b→c turns counter-clockwise (c left of a→b), negative when clockwise,
        ' zero when collinear; the value is twice the signed triangle area.
        Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
    End Function

    ' Τομή δύο τριγώνων στο XY (Sutherland–Hodgman)
    Private Shared Function ClipTriangles(a As Tri, b As Tri, eps As Double) As List(Of Pt2)
        ' Both triangles are put in counter-clockwise order first; ClipHalfPlane keeps the left
        ' side of each clipper edge, so a clockwise clipper would keep the outside.
        Dim poly As New List(Of Pt2) From {New Pt2(a.P0.X, a.P0.Y), New Pt2(a.P1.X, a.P1.Y), New Pt2(a.P2.X, a.P2.Y)}
        If Cross2D(poly(0), poly(1), poly(2)) < 0 Then poly.Reverse()

        Dim clipper As Pt2() = {New Pt2(b.P0.X, b.P0.Y), New Pt2(b.P1.X, b.P1.Y), New Pt2(b.P2.X, b.P2.Y)}
        If Cross2D(clipper(0), clipper(1), clipper(2)) < 0 Then
            Dim tmp = clipper(1)
            clipper(1) = clipper(2)
            clipper(2) = tmp
        End If

        ' The subject is clipped by the three clipper edges in turn; fewer than 3 corners means no
        ' area overlap and returns an empty list at once.
        For k = 0 To 2
            Dim edgeA = clipper(k)
            Dim edgeB = clipper((k + 1) Mod 3)
            poly = ClipHalfPlane(poly, edgeA, edgeB, eps)
            If poly.Count < 3 Then Return New List(Of Pt2)()
        Next
        Return poly
    End Function

    ''' <summary>
    ''' Same edge walk as ClipPolyAgainst but in plan: a point counts as inside when Cross2D(a, b,
    ''' P) ≥ −eps, so points slightly right of the line are kept. The cross product grows with the
    ''' length of a→b, so eps is not a distance.
    ''' </summary>
    Private Shared Function ClipHalfPlane(subject As List(Of Pt2), a As Pt2, b As Pt2, eps As Double) As List(Of Pt2)

        ' Κρατά το τμήμα του πολυγώνου subject που βρίσκεται αριστερά της ευθείας a→b
        Dim eResult As New List(Of Pt2)()
        If subject.Count = 0 Then Return eResult
        Dim eLeft = Function(P As Pt2) Cross2D(a, b, P) >= -eps
        ' When an edge runs parallel to the clip line, LineIntersect reports no crossing and the
        ' edge's end point is used in its place.
        Dim IntAB = Function(pStart As Pt2, pEnd As Pt2) As Pt2
                        Dim IX, eIY As Double
                        If LineIntersect(pStart, pEnd, a, b, IX, eIY) Then Return New Pt2(IX, eIY)
                        Return pEnd
                    End Function
        Dim CurrentA As Pt2 = subject(subject.Count - 1)
        Dim CurrentBeon = eLeft(CurrentA)
        For Each NextB In subject
            Dim NextBeon = eLeft(NextB)
            If NextBeon Then
                If Not CurrentBeon Then eResult.Add(IntAB(CurrentA, NextB))
                eResult.Add(NextB)
            Else
                If CurrentBeon Then eResult.Add(IntAB(CurrentA, NextB))
            End If
            CurrentA = NextB : CurrentBeon = NextBeon
        Next
        Return eResult
    End Function

    ''' <summary>
    ''' Intersects the infinite lines through a–b and c–e; t is the parameter along a→b, so the
    ''' point may lie outside the segment. Example: a (0,0), b (2,0), c (1,−1), e (1,1) give d = 4,
    ''' t = (1·2 − (−1)·0)/4 = 0.5, point (1,0).
    ''' </summary>
    Private Shared Function LineIntersect(a As Pt2, b As Pt2, c As Pt2, e As Pt2, ByRef f As Double, ByRef g As Double) As Boolean
        ' Σημείο Τομής Ευθειών
        Dim dx1 = b.X - a.X, dy1 = b.Y - a.Y
        Dim dx2 = e.X - c.X, dy2 = e.Y - c.Y
        Dim d = dx1 * dy2 - dy1 * dx2
        ' For parallel lines the outputs are set to the midpoint of a–b and False is returned;
        ' ClipHalfPlane does not use these outputs in that case.
        If Math.Abs(d) < 1.0E-20 Then f = (a.X + b.X) * 0.5 : g = (a.Y + b.Y) * 0.5 : Return False
        Dim t = ((c.X - a.X) * dy2 - (c.Y - a.Y) * dx2) / d
        f = a.X + t * dx1 : g = a.Y + t * dy1
        Return True
    End Function

    ''' <summary>
    ''' Shoelace formula over the closed ring, the last corner wrapping to the first; Abs makes it
    ''' independent of orientation. Example: the unit square gives sum 2 and area 1.
    ''' </summary>
    Private Shared Function PolygonArea(poly As List(Of Pt2)) As Double
        Dim n = poly.Count
        If n < 3 Then Return 0.0R
        Dim sum = 0.0R
        For i = 0 To n - 1
            Dim j = (i + 1) Mod n
            sum += poly(i).X * poly(j).Y - poly(i).Y * poly(j).X
        Next
        Return 0.5 * Math.Abs(sum)
    End Function

    ''' <summary>
    ''' Fills each valid triangle with a colour for its mean dh = H − Z (red above, blue below via
    ''' DhColor), darkened by a hillshade from the triangle's normal and outlined faintly, then adds
    ''' the legend and saves a PNG. Returns True only if the file exists afterwards; any exception,
    ''' including a parse or save failure, yields False.
    ''' </summary>
    Public Function ExportHeatmap_TinVsPlane(pathTin As String, H As Double, outPng As String, Optional minTriArea As Double = 0.00000001, Optional imgWidth As Integer = 1400, Optional marginPx As Integer = 20, Optional legendExtraRight As Integer = 140) As Boolean
        Dim nx, ny, nz As Double
        Try
            ' Only MinTriArea is set; the face-merging tolerances keep the Settings defaults.
            Dim st As New Settings() With {.MinTriArea = minTriArea}
            Dim res As New Results()
            Dim tris = ParseDxf(pathTin, st, res)
            If tris Is Nothing OrElse tris.Count = 0 Then Return False

            Dim minX = Double.PositiveInfinity
            Dim minY = Double.PositiveInfinity
            Dim maxX = Double.NegativeInfinity
            Dim maxY = Double.NegativeInfinity
            Dim used As New List(Of Tri)()

            For Each t In tris
                Dim area = t.AreaXY()
                If area < minTriArea Then Continue For
                used.Add(t)
                minX = Math.Min(minX, Math.Min(t.P0.X, Math.Min(t.P1.X, t.P2.X)))
                minY = Math.Min(minY, Math.Min(t.P0.Y, Math.Min(t.P1.Y, t.P2.Y)))
                maxX = Math.Max(maxX, Math.Max(t.P0.X, Math.Max(t.P1.X, t.P2.X)))
                maxY = Math.Max(maxY, Math.Max(t.P0.Y, Math.Max(t.P1.Y, t.P2.Y)))
            Next
            If used.Count = 0 Then Return False

            ' Spans are floored at 1 so a tiny extent cannot inflate the scale. The width fixes
            ' the scale and the height follows the aspect ratio: imgWidth 1400 and margin 20 give
            ' drawW 1360, a 680 m X span gives 2 px/m, and a 300 m Y span then gives drawH 600 and
            ' a 1540 × 640 bitmap with the default 140 px legend strip.
            Dim spanX = Math.Max(1.0R, maxX - minX)
            Dim spanY = Math.Max(1.0R, maxY - minY)
            Dim drawW = Math.Max(1, imgWidth - 2 * marginPx)
            Dim scale = drawW / spanX
            Dim drawH = CInt(Math.Ceiling(spanY * scale))
            Dim bmpW = imgWidth + legendExtraRight
            Dim bmpH = drawH + 2 * marginPx

            Using bmp As New Bitmap(bmpW, bmpH, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.Clear(Color.White)
                    Dim lo = Double.PositiveInfinity
                    Dim hi = Double.NegativeInfinity

                    ' The dh range is gathered over all triangles before drawing, so every
                    ' triangle is coloured against the same lo/hi scale.
                    For Each t In used
                        lo = Math.Min(lo, Math.Min(H - t.P0.Z, Math.Min(H - t.P1.Z, H - t.P2.Z)))
                        hi = Math.Max(hi, Math.Max(H - t.P0.Z, Math.Max(H - t.P1.Z, H - t.P2.Z)))
                    Next

                    For Each t In used
                        Dim d0 = H - t.P0.Z
                        Dim d1 = H - t.P1.Z
                        Dim d2 = H - t.P2.Z
                        lo = Math.Min(lo, Math.Min(d0, Math.Min(d1, d2)))
                        hi = Math.Max(hi, Math.Max(d0, Math.Max(d1, d2)))
                        Dim meanDh = (d0 + d1 + d2) / 3.0R
                        Dim baseColor = DhColor(meanDh, lo, hi)
                        TriNormal(t.P0.X, t.P0.Y, t.P0.Z, t.P1.X, t.P1.Y, t.P1.Z, t.P2.X, t.P2.Y, t.P2.Z, nx, ny, nz)
                        Dim fillColor = Shade(baseColor, nx, ny, nz)
                        ' Plan X maps right from minX and Y is flipped as maxY − Y because bitmap
                        ' rows grow downward; both axes share one scale so shapes keep their
                        ' proportions.
                        Dim pt0 As New PointF(CSng(marginPx + (t.P0.X - minX) * scale), CSng(marginPx + (maxY - t.P0.Y) * scale))
                        Dim pt1 As New PointF(CSng(marginPx + (t.P1.X - minX) * scale), CSng(marginPx + (maxY - t.P1.Y) * scale))
                        Dim pt2 As New PointF(CSng(marginPx + (t.P2.X - minX) * scale), CSng(marginPx + (maxY - t.P2.Y) * scale))
                        Dim pts As PointF() = {pt0, pt1, pt2}
                        Using br As New SolidBrush(fillColor)
                            g.FillPolygon(br, pts)
                        End Using
                        ' A black pen at alpha 30 draws a faint edge so neighbouring triangles of
                        ' similar colour stay distinguishable.
                        Using pn As New Pen(Color.FromArgb(30, 0, 0, 0), 1.0F)
                            g.DrawPolygon(pn, pts)
                        End Using
                    Next

                    ' Infinities become 0, and an all-zero range becomes 0..1 so the legend spans
                    ' a non-empty interval.
                    If Double.IsInfinity(lo) Then lo = 0
                    If Double.IsInfinity(hi) Then hi = 0
                    If lo = 0 AndAlso hi = 0 Then hi = 1
                    DrawLegend(g, bmpW, bmpH, lo, hi, marginPx)
                    bmp.Save(outPng, ImageFormat.Png)
                End Using
            End Using
            Return File.Exists(outPng)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No plan intersection is done here: triangles are paired by index in the two lists, dh is B
    ''' minus A at matching vertex slots, and each pair is drawn with A's geometry and A's normal.
    ''' Pairing stops at the shorter list, and a pair is skipped when either triangle is below
    ''' minTriArea.
    ''' </summary>
    Public Function ExportHeatmap_TinVsTin(pathA As String, pathB As String, outPng As String, Optional minTriArea As Double = 0.00000001, Optional imgWidth As Integer = 1400, Optional marginPx As Integer = 20, Optional legendExtraRight As Integer = 140) As Boolean
        Dim nx, ny, nz As Double
        Try
            Dim st As New Settings() With {.MinTriArea = minTriArea}
            Dim resA As New Results()
            Dim resB As New Results()
            Dim trisA = ParseDxf(pathA, st, resA)
            Dim trisB = ParseDxf(pathB, st, resB)
            If trisA Is Nothing OrElse trisB Is Nothing OrElse trisA.Count = 0 OrElse trisB.Count = 0 Then Return False

            Dim count = Math.Min(trisA.Count, trisB.Count)
            Dim minX = Double.PositiveInfinity
            Dim minY = Double.PositiveInfinity
            Dim maxX = Double.NegativeInfinity
            Dim maxY = Double.NegativeInfinity
            Dim pairs As New List(Of (Tri, Tri))()

            For i = 0 To count - 1
                Dim triA = trisA(i)
                Dim triB = trisB(i)
                Dim minArea = Math.Min(triA.AreaXY(), triB.AreaXY())
                If minArea < minTriArea Then Continue For
                pairs.Add((triA, triB))
                ' Bounds include B's vertices as well, so the frame covers both triangles of each
                ' pair even though only A is drawn.
                Dim verts As Vec3() = {triA.P0, triA.P1, triA.P2, triB.P0, triB.P1, triB.P2}
                For Each v As Vec3 In verts
                    If v.X < minX Then minX = v.X
                    If v.Y < minY Then minY = v.Y
                    If v.X > maxX Then maxX = v.X
                    If v.Y > maxY Then maxY = v.Y
                Next
            Next
            If pairs.Count = 0 Then Return False

            Dim spanX = Math.Max(1.0R, maxX - minX)
            Dim spanY = Math.Max(1.0R, maxY - minY)
            Dim drawW = Math.Max(1, imgWidth - 2 * marginPx)
            Dim scale = drawW / spanX
            Dim drawH = CInt(Math.Ceiling(spanY * scale))
            Dim bmpW = imgWidth + legendExtraRight
            Dim bmpH = drawH + 2 * marginPx

            Using bmp As New Bitmap(bmpW, bmpH, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.Clear(Color.White)
                    Dim lo = Double.PositiveInfinity
                    Dim hi = Double.NegativeInfinity

                    For Each pr In pairs
                        lo = Math.Min(lo, Math.Min(pr.Item2.P0.Z - pr.Item1.P0.Z, Math.Min(pr.Item2.P1.Z - pr.Item1.P1.Z, pr.Item2.P2.Z - pr.Item1.P2.Z)))
                        hi = Math.Max(hi, Math.Max(pr.Item2.P0.Z - pr.Item1.P0.Z, Math.Max(pr.Item2.P1.Z - pr.Item1.P1.Z, pr.Item2.P2.Z - pr.Item1.P2.Z)))
                    Next

                    For Each pr In pairs
                        Dim ta As Tri = pr.Item1
                        Dim tb As Tri = pr.Item2
                        Dim d0 = tb.P0.Z - ta.P0.Z
                        Dim d1 = tb.P1.Z - ta.P1.Z
                        Dim d2 = tb.P2.Z - ta.P2.Z
                        lo = Math.Min(lo, Math.Min(d0, Math.Min(d1, d2)))
                        hi = Math.Max(hi, Math.Max(d0, Math.Max(d1, d2)))
                        Dim meanDh = (d0 + d1 + d2) / 3.0R
                        Dim baseColor = DhColor(meanDh, lo, hi)
                        TriNormal(ta.P0.X, ta.P0.Y, ta.P0.Z, ta.P1.X, ta.P1.Y, ta.P1.Z, ta.P2.X, ta.P2.Y, ta.P2.Z, nx, ny, nz)
                        Dim fillColor = Shade(baseColor, nx, ny, nz)
                        Dim pt0 As New PointF(CSng(marginPx + (ta.P0.X - minX) * scale), CSng(marginPx + (maxY - ta.P0.Y) * scale))
                        Dim pt1 As New PointF(CSng(marginPx + (ta.P1.X - minX) * scale), CSng(marginPx + (maxY - ta.P1.Y) * scale))
                        Dim pt2 As New PointF(CSng(marginPx + (ta.P2.X - minX) * scale), CSng(marginPx + (maxY - ta.P2.Y) * scale))
                        Dim pts As PointF() = {pt0, pt1, pt2}
                        Using br As New SolidBrush(fillColor)
                            g.FillPolygon(br, pts)
                        End Using
                        Using pn As New Pen(Color.FromArgb(30, 0, 0, 0), 1.0F)
                            g.DrawPolygon(pn, pts)
                        End Using
                    Next

                    If Double.IsInfinity(lo) Then lo = 0
                    If Double.IsInfinity(hi) Then hi = 0
                    If lo = 0 AndAlso hi = 0 Then hi = 1
                    DrawLegend(g, bmpW, bmpH, lo, hi, marginPx)
                    bmp.Save(outPng, ImageFormat.Png)
                End Using
            End Using
            Return File.Exists(outPng)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Ανοίγει το χρώμα προς το λευκό κατά f (0..1)
    Private Function Lighten(a As Color, f As Double) As Color
        ' Moves each channel a fraction f of the way to 255: f 0 keeps the colour and f 1 gives
        ' white; 147 with f 0.35 becomes 147 + 108·0.35 = 184.8, rounded to 185.
        Dim r = CInt(a.R + (255 - a.R) * f)
        Dim gr = CInt(a.G + (255 - a.G) * f)
        Dim bl = CInt(a.B + (255 - a.B) * f)
        Return Color.FromArgb(Math.Min(255, r), Math.Min(255, gr), Math.Min(255, bl))
    End Function

    ' Χρώμα για dh: θετικό -> κόκκινο, αρνητικό -> μπλε
    Private Function DhColor(value As Double, minV As Double, maxV As Double) As Color
        ' The scale is symmetric about 0, using the larger of |min| and |max|, so equal |dh| gets
        ' equal intensity on both sides and 0 maps to white. Example: value 2 with min −1 and max
        ' 4 gives n 0.5, green and blue 255·(1 − 0.425) ≈ 146.6 → 147, and Lighten(0.35) then
        ' gives (255,185,185).
        Dim range = Math.Max(Math.Abs(minV), Math.Abs(maxV))
        If range <= 0 Then range = 1
        Dim n = Math.Max(-1.0R, Math.Min(1.0R, value / range))
        Dim r, gr, bl As Integer
        If n >= 0 Then
            r = 255
            ' The 0.85 factor keeps full-scale values off pure red or blue: at n = 1 the other two
            ' channels stay at 38 before lightening.
            gr = CInt(255.0R * (1.0R - n * 0.85))
            bl = CInt(255.0R * (1.0R - n * 0.85))
        Else
            bl = 255
            gr = CInt(255.0R * (1.0R + n * 0.85))
            r = CInt(255.0R * (1.0R + n * 0.85))
        End If
        Dim c = Color.FromArgb(Math.Max(0, Math.Min(255, r)), Math.Max(0, Math.Min(255, gr)), Math.Max(0, Math.Min(255, bl)))
        Return Lighten(c, 0.35)
    End Function

    ' Μοναδιαίο κάθετο διάνυσμα τριγώνου
    Private Sub TriNormal(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, x3 As Double, y3 As Double, z3 As Double, ByRef nx As Double, ByRef ny As Double, ByRef nz As Double)
        ' Cross product of the edges P0→P1 and P0→P2, then normalised; a degenerate triangle
        ' leaves a zero vector, which Shade turns into its minimum factor 0.7.
        Dim ux = x2 - x1
        Dim uy = y2 - y1
        Dim uz = z2 - z1
        Dim vx = x3 - x1
        Dim vy = y3 - y1
        Dim vz = z3 - z1
        nx = uy * vz - uz * vy
        ny = uz * vx - ux * vz
        nz = ux * vy - uy * vx
        ' The normal is turned to face upward whatever the vertex order in plan.
        If nz < 0 Then nx = -nx : ny = -ny : nz = -nz
        Dim norm = Math.Sqrt(nx * nx + ny * ny + nz * nz)
        If norm > 0 Then
            nx = nx / norm
            ny = ny / norm
            nz = nz / norm
        End If
    End Sub

    ' Σκίαση (hillshade) με φως από (0.4, 0.4, 0.8)
    Private Function Shade(a As Color, nx As Double, ny As Double, nz As Double) As Color
        ' The light vector is normalised (length √0.96 ≈ 0.98); the factor k runs from 0.7 for
        ' faces turned away to 1.0 for faces facing the light. A flat face with normal (0,0,1)
        ' gets dot ≈ 0.816 and k ≈ 0.945.
        Dim lx = 0.4
        Dim ly = 0.4
        Dim lz = 0.8
        Dim norm = Math.Sqrt(lx * lx + ly * ly + lz * lz)
        lx /= norm
        ly /= norm
        lz /= norm
        Dim dot = nx * lx + ny * ly + nz * lz
        Dim k = 0.7 + 0.3 * Math.Max(0.0R, dot)
        Dim r = CInt(a.R * k)
        Dim gr = CInt(a.G * k)
        Dim bl = CInt(a.B * k)
        r = Math.Max(0, Math.Min(255, r))
        gr = Math.Max(0, Math.Min(255, gr))
        bl = Math.Max(0, Math.Min(255, bl))
        Return Color.FromArgb(r, gr, bl)
    End Function

    ' Υπόμνημα χρωμάτων στα δεξιά της εικόνας
    Private Sub DrawLegend(g As Graphics, width As Integer, height As Integer, minV As Double, maxV As Double, margin As Integer)
        ' Draws the bar inside the right margin, one pixel row per line, coloured by DhColor with
        ' the same min/max as the triangles so legend and map colours match. barH is at least 100
        ' px even when the image is shorter; labels sit right-aligned 8 px left of the bar.
        Dim barW = 26
        Dim barH = Math.Max(100, height - 2 * margin)
        Dim barX = width - margin - barW
        Dim barY = margin
        Dim rect As New Rectangle(barX, barY, barW, barH)

        For i = 0 To barH - 1
            ' f goes from 1 on the first row to 0 on the last, so v sweeps linearly from maxV at
            ' the top down to minV at the bottom.
            Dim f = 1.0R - i / Math.Max(1.0R, barH - 1.0R)
            Dim v = minV + f * (maxV - minV)
            Dim c = DhColor(v, minV, maxV)
            Using pn As New Pen(c)
                g.DrawLine(pn, barX, barY + i, barX + barW - 1, barY + i)
            End Using
        Next

        Using pn As New Pen(Color.Black, 1.0F)
            g.DrawRectangle(pn, rect)
        End Using

        Using fnt As New Font("", 14.0F, FontStyle.Bold)
            Using fntTitle As New Font("", 13.0F, FontStyle.Bold)
                Using br As New SolidBrush(Color.Black)
                    ' Three labels mark maxV, the midpoint value and minV, aligned to the bar's
                    ' top, centre and bottom.
                    Dim sMax = maxV.ToString("")
                    Dim sMid = ((minV + maxV) * 0.5).ToString("")
                    Dim sMin = minV.ToString("")
                    Dim xRight As Single = barX - 8
                    g.DrawString(sMax, fnt, br, xRight - g.MeasureString(sMax, fnt).Width, CSng(barY - 2))
                    g.DrawString(sMid, fnt, br, xRight - g.MeasureString(sMid, fnt).Width, (barY + barH \ 2) - g.MeasureString(sMid, fnt).Height / 2.0F)
                    g.DrawString(sMin, fnt, br, xRight - g.MeasureString(sMin, fnt).Width, (barY + barH) - g.MeasureString(sMin, fnt).Height + 2.0F)

                    Dim title = ""
                    ' The title sits a further bar width left of the bar and a third of the way
                    ' down, offset by its own measured width.
                    Dim tx As Single = (barX - barW) - g.MeasureString(title, fntTitle).Width - 5.0F
                    Dim ty As Single = (barY + barH \ 3) - g.MeasureString(title, fntTitle).Height / 2.0F
                    g.DrawString(title, fntTitle, br, tx, ty)
                End Using
            End Using
        End Using
    End Sub

End Class
