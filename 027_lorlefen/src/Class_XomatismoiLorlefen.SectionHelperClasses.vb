' Provides geometry helpers for working with 2D polylines and triangulated surfaces. cw and cx
' take a distance along a polyline and return a point with a unit direction, using the angle
' bisector at interior vertices. cx also casts a perpendicular line through that point to find the
' nearest crossings with a second polyline on each side, and cw and cx both measure how far a
' distance lies from a clamped grid of steps. cy and cz key points to a rounded grid, count
' undirected edges and build adjacency lists, while da and db hold orientation, point-on-segment
' and point-in-polygon tests. SurfaceLookup interpolates Z inside triangles and falls back to
' triangle edges and then to a slightly nudged point; much of the behaviour in every class comes
' from delegate fields that callers assign, and copy constructors share those delegates and lists
' by reference.
Imports System
Imports System.Runtime.Remoting.Messaging
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports netDxf.Blocks
Imports netDxf.Collections

Partial Public Class Class_XomatismoiLorlefen

    ''' <summary>
    ''' SurfaceLookup.SurfaceElevation matches this signature.
    ''' </summary>
    Friend Delegate Function SurfaceElevationFinder(surface As List(Of xTriangle), qx As Double, qy As Double, ByRef outZ As Double) As Boolean

    ''' <summary>
    ''' SurfaceLookup.ProjectOnSegment matches this signature.
    ''' </summary>
    Friend Delegate Function SegmentProjectionTest(a As xPoint, b As xPoint, p As xPoint, ByRef u As Double) As Boolean

    Partial Friend NotInheritable Class cw
        ''' <summary>
        ''' If both bisector components fall below this threshold, aei treats the bisector as
        ''' vanished and uses the outgoing direction instead.
        ''' </summary>
        Public ady As Double
        ''' <summary>
        ''' Polyline vertices, matched by index with aed, which holds the running distance at each
        ''' vertex. aed needs at least as many entries as adz.
        ''' </summary>
        Public adz As List(Of xPoint)
        ''' <summary>
        ''' Applied to each raw (dx, dy) vector: the incoming edge, the outgoing edge and their sum.
        ''' Its output is tested against ady.
        ''' </summary>
        Public aea As Func(Of Double, Double, Tuple(Of Double, Double))
        Public aeb As Double
        Public aed As List(Of Double)
        ''' <summary>
        ''' Fallback used by aei whenever s does not match an interior vertex.
        ''' </summary>
        Public aee As Func(Of Double, Tuple(Of xPoint, Double, Double))
        Public aef As Double

        ''' <summary>
        ''' Scans only the interior vertices (1 to Count-2), so index-1 and index+1 are always
        ''' valid. A polyline with fewer than three vertices always goes to aee.
        ''' </summary>
        Friend Function aei(s As Double) As Tuple(Of xPoint, Double, Double)
            Dim index As Integer = -1
            For i As Integer = 1 To adz.Count - 2
                If Math.Abs(aed(i) - s) <= 0.000001 Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 Then
                Return aee.Invoke(s)
            End If
            Dim vertex As xPoint = adz(index)
            Dim inX As Double = adz(index).X - adz(index - 1).X
            Dim inY As Double = adz(index).Y - adz(index - 1).Y
            Dim inDir As Tuple(Of Double, Double) = aea.Invoke(inX, inY)
            Dim outX As Double = adz(index + 1).X - adz(index).X
            Dim outY As Double = adz(index + 1).Y - adz(index).Y
            Dim outDir As Tuple(Of Double, Double) = aea.Invoke(outX, outY)
            ' The sum of the incoming and outgoing directions points along the corner's bisector
            ' once it is passed through aea again.
            Dim sumX As Double = inDir.Item1 + outDir.Item1
            Dim sumY As Double = inDir.Item2 + outDir.Item2
            Dim bisector As Tuple(Of Double, Double) = aea.Invoke(sumX, sumY)
            ' A full reversal, such as in (1,0) and out (-1,0), sums to (0,0) and has no bisector,
            ' so the outgoing direction is used.
            If Math.Abs(bisector.Item1) < ady AndAlso Math.Abs(bisector.Item2) < ady Then bisector = outDir
            Return Tuple.Create(vertex, bisector.Item1, bisector.Item2)
        End Function

        ''' <summary>
        ''' Returns the distance from s to the nearest multiple of aef, with that multiple clamped
        ''' to 0..aeb. Example: aef=20, aeb=95, s=93 gives Round(4.65)=5, then 100, clamped to 95,
        ''' so the result is 2. Math.Round rounds halves to even, so s/aef=2.5 snaps to 2, not 3.
        ''' </summary>
        Friend Function aej(s As Double) As Double
            Dim steps As Double = Math.Round(s / aef)
            Dim snapped As Double = steps * aef
            If snapped < 0 Then snapped = 0
            If snapped > aeb Then snapped = aeb
            Return Math.Abs(s - snapped)
        End Function

    End Class

    Friend NotInheritable Class cx
        ''' <summary>
        ''' Polyline vertices. aer needs at least two of them.
        ''' </summary>
        Public aek As List(Of xPoint)
        ''' <summary>
        ''' Total polyline length. It bounds the end case in aer, the clamp in aet and the half-span
        ''' in aes.
        ''' </summary>
        Public ael As Double
        ''' <summary>
        ''' Segment lengths, where aem(i) is the length from aek(i) to aek(i+1).
        ''' </summary>
        Public aem As List(Of Double)
        ''' <summary>
        ''' Running distance at each vertex. aer reads aen(i+1) for every segment i, so it needs one
        ''' more entry than aem.
        ''' </summary>
        Public aen As List(Of Double)
        ''' <summary>
        ''' Minimum length for a bisector or a normal to count as non-zero.
        ''' </summary>
        Public aeo As Double
        ''' <summary>
        ''' Polyline that the perpendicular line in aes is intersected with.
        ''' </summary>
        Public aep As List(Of xPoint)
        Public aeq As Double

        ''' <summary>
        ''' Copies references only, so the lists stay shared with other. A Nothing argument leaves
        ''' every field at its default.
        ''' </summary>
        Public Sub New(other As cx)
            If other IsNot Nothing Then
                aek = other.aek
                ael = other.ael
                aem = other.aem
                aen = other.aen
                aeo = other.aeo
                aep = other.aep
                aeq = other.aeq
            End If
        End Sub

        ''' <summary>
        ''' Returns the point at distance s and a unit direction. Points at or outside the ends are
        ''' pinned to the first or last vertex.
        ''' </summary>
        Friend Function aer(s As Double, isEmbedded As Boolean) As Tuple(Of xPoint, Double, Double)
            ' A zero-length first segment gives the direction (1,0). The start case returns the
            ' vertex object itself, so its Z is kept.
            If s <= 0 Then
                Dim firstDX As Double = aek(1).X - aek(0).X
                Dim firstDY As Double = aek(1).Y - aek(0).Y
                Dim firstLen As Double = Math.Sqrt(firstDX * firstDX + firstDY * firstDY)
                Dim firstUX As Double = If(firstLen > 0, firstDX / firstLen, 1.0)
                Dim firstUY As Double = If(firstLen > 0, firstDY / firstLen, 0.0)
                Return Tuple.Create(aek(0), firstUX, firstUY)
            End If
            ' The end case returns a new point with Z=0 and the direction of the last segment.
            If s >= ael Then
                Dim lastIndex As Integer = aek.Count - 2
                Dim lastDX As Double = aek(lastIndex + 1).X - aek(lastIndex).X
                Dim lastDY As Double = aek(lastIndex + 1).Y - aek(lastIndex).Y
                Dim lastLen As Double = Math.Sqrt(lastDX * lastDX + lastDY * lastDY)
                Dim lastUX As Double = If(lastLen > 0, lastDX / lastLen, 1.0)
                Dim lastUY As Double = If(lastLen > 0, lastDY / lastLen, 0.0)
                Return Tuple.Create(New xPoint With {.X = aek.Last().X, .Y = aek.Last().Y, .Z = 0}, lastUX, lastUY)
            End If
            ' Picks the first segment whose end distance reaches s; segIndex stays 0 if none does.
            ' Example: aen=0,10,25 and s=12: 12<=10 fails, 12<=25 holds, so segIndex=1 and
            ' ratio=(12-10)/15≈0.133.
            Dim segIndex As Integer = 0
            For i As Integer = 0 To aem.Count - 1
                If s <= aen(i + 1) Then
                    segIndex = i
                    Exit For
                End If
            Next
            Dim segStart As Double = aen(segIndex)
            Dim segLength As Double = aem(segIndex)
            ' The ratio is clamped to 0..1, and a zero-length segment yields its start point.
            Dim ratio As Double = If(segLength > 0, (s - segStart) / segLength, 0.0)
            If ratio < 0 Then ratio = 0
            If ratio > 1 Then ratio = 1
            Dim startPoint As xPoint = aek(segIndex)
            Dim endPoint As xPoint = aek(segIndex + 1)
            Dim pointX As Double = startPoint.X + ratio * (endPoint.X - startPoint.X)
            Dim pointY As Double = startPoint.Y + ratio * (endPoint.Y - startPoint.Y)
            Dim station As New xPoint()
            station.X = pointX
            station.Y = pointY
            station.Z = 0
            ' When s sits on an interior vertex, the segment search above picks the segment ending
            ' there with ratio 1, so the station is that vertex. Only the direction changes to the
            ' bisector.
            If isEmbedded Then
                Dim vertexIndex As Integer = -1
                For i As Integer = 1 To aek.Count - 2
                    If Math.Abs(aen(i) - s) <= 0.000001 Then
                        vertexIndex = i
                        Exit For
                    End If
                Next
                If vertexIndex >= 0 Then
                    Dim inX As Double = aek(vertexIndex).X - aek(vertexIndex - 1).X
                    Dim inY As Double = aek(vertexIndex).Y - aek(vertexIndex - 1).Y
                    Dim inLen As Double = Math.Sqrt(inX * inX + inY * inY)
                    Dim inUX As Double = If(inLen > 0, inX / inLen, 1.0)
                    Dim inUY As Double = If(inLen > 0, inY / inLen, 0.0)
                    Dim outX As Double = aek(vertexIndex + 1).X - aek(vertexIndex).X
                    Dim outY As Double = aek(vertexIndex + 1).Y - aek(vertexIndex).Y
                    Dim outLen As Double = Math.Sqrt(outX * outX + outY * outY)
                    Dim outUX As Double = If(outLen > 0, outX / outLen, 1.0)
                    Dim outUY As Double = If(outLen > 0, outY / outLen, 0.0)
                    ' Example: in (1,0) and out (0,1) sum to (1,1) with length ≈1.414, giving
                    ' (0.707,0.707). A near reversal leaves bisLen at or below aeo, and the
                    ' outgoing direction is returned instead.
                    Dim bisX As Double = inUX + outUX
                    Dim bisY As Double = inUY + outUY
                    Dim bisLen As Double = Math.Sqrt(bisX * bisX + bisY * bisY)
                    If bisLen > aeo Then Return Tuple.Create(station, bisX / bisLen, bisY / bisLen)
                    Return Tuple.Create(station, outUX, outUY)
                End If
            End If
            ' Off-vertex stations, or stations when isEmbedded is False, take the direction of
            ' their own segment. A zero-length segment gives (1,0).
            Dim dirX As Double = endPoint.X - startPoint.X
            Dim dirY As Double = endPoint.Y - startPoint.Y
            Dim dirLen As Double = Math.Sqrt(dirX * dirX + dirY * dirY)
            Dim dirUX As Double = If(dirLen > 0, dirX / dirLen, 1.0)
            Dim dirUY As Double = If(dirLen > 0, dirY / dirLen, 0.0)
            Return Tuple.Create(station, dirUX, dirUY)
        End Function

        ''' <summary>
        ''' The normal (ty,-tx) is the tangent turned clockwise, so a negative offset lies left of
        ''' the direction of travel. Returns the nearest crossing with aep on the left, the nearest
        ''' on the right, and the bearing from left to right in degrees.
        ''' </summary>
        Friend Function aes(c As xPoint, tx As Double, ty As Double) As Tuple(Of xPoint, xPoint, Double)
            Dim nx As Double = ty
            Dim ny As Double = -tx
            Dim normLen As Double = Math.Sqrt(nx * nx + ny * ny)
            ' A zero tangent falls back to the normal (0,1).
            If normLen < aeo Then
                nx = 0
                ny = 1
                normLen = 1
            End If
            nx /= normLen
            ny /= normLen
            ' Crossings farther than halfSpan from c on either side lie outside the cast line and
            ' are not found.
            Dim halfSpan As Double = Math.Max(1000, ael * 2)
            Dim startX As Double = c.X - nx * halfSpan
            Dim startY As Double = c.Y - ny * halfSpan
            Dim endX As Double = c.X + nx * halfSpan
            Dim endY As Double = c.Y + ny * halfSpan
            Dim lineDX As Double = endX - startX
            Dim lineDY As Double = endY - startY
            Dim bestLeft As Double = Double.NegativeInfinity
            Dim bestRight As Double = Double.PositiveInfinity
            Dim leftPoint As xPoint = c
            Dim rightPoint As xPoint = c
            For i As Integer = 0 To aep.Count - 2
                Dim x1 As Double = aep(i).X
                Dim y1 As Double = aep(i).Y
                Dim x2 As Double = aep(i + 1).X
                Dim y2 As Double = aep(i + 1).Y
                Dim segDX As Double = x2 - x1
                Dim segDY As Double = y2 - y1
                ' A cross product near zero means the segment is parallel to the cast line, so it
                ' is skipped.
                Dim denom As Double = lineDX * segDY - lineDY * segDX
                If Math.Abs(denom) < 1.0E-12 Then Continue For
                Dim offX As Double = x1 - startX
                Dim offY As Double = y1 - startY
                ' tLine and tSeg are the crossing positions along the cast line and along the
                ' segment. The 1e-12 slack past 0 and 1 lets a crossing exactly at a shared vertex
                ' of aep still register.
                Dim tLine As Double = (offX * segDY - offY * segDX) / denom
                Dim tSeg As Double = (offX * lineDY - offY * lineDX) / denom
                Dim hit As Boolean = tLine >= -1.0E-12 AndAlso tLine <= 1.000000000001 AndAlso tSeg >= -1.0E-12 AndAlso tSeg <= 1.000000000001
                If hit Then
                    Dim hitX As Double = startX + lineDX * tLine
                    Dim hitY As Double = startY + lineDY * tLine
                    ' Signed distance of the crossing from c along the normal. A crossing exactly
                    ' at c has offset 0 and is kept on neither side.
                    Dim offset As Double = (hitX - c.X) * nx + (hitY - c.Y) * ny
                    If offset < 0 Then
                        If offset > bestLeft Then
                            bestLeft = offset
                            leftPoint = New xPoint With {.X = hitX, .Y = hitY, .Z = 0}
                        End If
                    ElseIf offset > 0 Then
                        If offset < bestRight Then
                            bestRight = offset
                            rightPoint = New xPoint With {.X = hitX, .Y = hitY, .Z = 0}
                        End If
                    End If
                End If
            Next
            ' A side with no crossing keeps c as its point. Example: left (0,5) and right (0,-5)
            ' give diff (0,-10), Atan2 gives -90°, and the result is 270°.
            Dim diffX As Double = rightPoint.X - leftPoint.X
            Dim diffY As Double = rightPoint.Y - leftPoint.Y
            Dim angle As Double = Math.Atan2(diffY, diffX)
            Dim degrees As Double = angle * (180 / Math.PI)
            If degrees < 0 Then degrees += 360
            Return Tuple.Create(leftPoint, rightPoint, degrees)
        End Function

        ''' <summary>
        ''' Same snapping as cw.aej, using step aeq and upper limit ael. For example, aeq=25,
        ''' ael=60, s=58 snaps to 50 and returns 8.
        ''' </summary>
        Friend Function aet(s As Double) As Double
            Dim steps As Double = Math.Round(s / aeq)
            Dim snapped As Double = steps * aeq
            If snapped < 0 Then snapped = 0
            If snapped > ael Then snapped = ael
            Return Math.Abs(s - snapped)
        End Function
    End Class

    Friend NotInheritable Class cy
        ''' <summary>
        ''' Grid cell size. Points that round to the same column and row share a key.
        ''' </summary>
        Public aeu As Double
        ''' <summary>
        ''' Point-key function used by afc and afe; afb fits its signature.
        ''' </summary>
        Public aev As Func(Of Double, Double, String)
        ''' <summary>
        ''' An edge is ignored when its ends differ by less than this in both X and Y.
        ''' </summary>
        Public aew As Double
        ''' <summary>
        ''' Edge-key function used by afd and aff; afc fits its signature.
        ''' </summary>
        Public aex As Func(Of xPoint, xPoint, String)
        ''' <summary>
        ''' Number of times each edge key has been added.
        ''' </summary>
        Public aey As Dictionary(Of String, Integer)
        ''' <summary>
        ''' Endpoints from the first time each edge key was added.
        ''' </summary>
        Public aez As Dictionary(Of String, Tuple(Of xPoint, xPoint))
        ''' <summary>
        ''' Points reached from each start-point key, in insertion order and including duplicates.
        ''' </summary>
        Public afa As Dictionary(Of String, List(Of xPoint))

        ''' <summary>
        ''' Shares the dictionaries and delegates with other rather than copying their contents.
        ''' </summary>
        Public Sub New(other As cy)
            If other IsNot Nothing Then
                aeu = other.aeu
                aev = other.aev
                aew = other.aew
                aex = other.aex
                aey = other.aey
                aez = other.aez
                afa = other.afa
            End If
        End Sub

        ''' <summary>
        ''' Divides each coordinate by aeu and rounds it. Example: aeu=0.01 and x=1.234 gives column
        ''' 123.
        ''' </summary>
        Friend Function afb(x As Double, y As Double) As String
            Dim col As Long = CLng(Math.Round(x / aeu))
            Dim row As Long = CLng(Math.Round(y / aeu))
            Return col.ToString() & "" & row.ToString()
        End Function

        ''' <summary>
        ''' Ordering the two point keys ordinally makes the key the same for (a,b) and (b,a), so
        ''' edges are undirected.
        ''' </summary>
        Friend Function afc(a As xPoint, b As xPoint) As String
            Dim keyA As String = aev.Invoke(a.X, a.Y)
            Dim keyB As String = aev.Invoke(b.X, b.Y)
            If String.CompareOrdinal(keyA, keyB) <= 0 Then
                Return keyA & "" & keyB
            Else
                Return keyB & "" & keyA
            End If
        End Function

        ''' <summary>
        ''' A repeated edge only raises its count, and aez keeps the endpoints from the first call.
        ''' </summary>
        Friend Sub afd(p1 As xPoint, p2 As xPoint)
            If Math.Abs(p1.X - p2.X) < aew AndAlso Math.Abs(p1.Y - p2.Y) < aew Then Return
            Dim key As String = aex.Invoke(p1, p2)
            If aey.ContainsKey(key) Then
                aey(key) += 1
            Else
                aey(key) = 1
                aez(key) = Tuple.Create(p1, p2)
            End If
        End Sub

        ''' <summary>
        ''' Appends without checking, so repeated calls add the same target again.
        ''' </summary>
        Friend Sub afe(fromP As xPoint, toP As xPoint)
            Dim key As String = aev.Invoke(fromP.X, fromP.Y)
            If Not afa.ContainsKey(key) Then afa(key) = New List(Of xPoint)()
            afa(key).Add(toP)
        End Sub

        Friend Function aff(a As xPoint, b As xPoint) As String
            Return aex.Invoke(a, b)
        End Function
    End Class

    ''' <summary>
    ''' Mirrors cy field for field and method for method under other names, so the notes on cy apply
    ''' here.
    ''' </summary>
    Friend NotInheritable Class cz
        Public afg As Double
        Public afh As Func(Of Double, Double, String)
        Public afi As Double
        Public afj As Func(Of xPoint, xPoint, String)
        Public afk As Dictionary(Of String, Integer)
        Public afl As Dictionary(Of String, Tuple(Of xPoint, xPoint))
        Public afm As Dictionary(Of String, List(Of xPoint))

        Public Sub New(other As cz)
            If other IsNot Nothing Then
                afg = other.afg
                afh = other.afh
                afi = other.afi
                afj = other.afj
                afk = other.afk
                afl = other.afl
                afm = other.afm
            End If
        End Sub

        ''' <summary>
        ''' Rounds each coordinate to a multiple of afg, the same way as cy.afb.
        ''' </summary>
        Friend Function afn(x As Double, y As Double) As String
            Dim col As Long = CLng(Math.Round(x / afg))
            Dim row As Long = CLng(Math.Round(y / afg))
            Return col.ToString() & "" & row.ToString()
        End Function

        ''' <summary>
        ''' Produces the same key for both point orders, like cy.afc.
        ''' </summary>
        Friend Function afo(a As xPoint, b As xPoint) As String
            Dim keyA As String = afh.Invoke(a.X, a.Y)
            Dim keyB As String = afh.Invoke(b.X, b.Y)
            If String.CompareOrdinal(keyA, keyB) <= 0 Then
                Return keyA & "" & keyB
            Else
                Return keyB & "" & keyA
            End If
        End Function

        ''' <summary>
        ''' Skips edges shorter than afi on both axes; repeats only raise the count in afk.
        ''' </summary>
        Friend Sub afp(p1 As xPoint, p2 As xPoint)
            If Math.Abs(p1.X - p2.X) < afi AndAlso Math.Abs(p1.Y - p2.Y) < afi Then Return
            Dim key As String = afj.Invoke(p1, p2)
            If afk.ContainsKey(key) Then
                afk(key) += 1
            Else
                afk(key) = 1
                afl(key) = Tuple.Create(p1, p2)
            End If
        End Sub

        ''' <summary>
        ''' Appends toP under the key of fromP, keeping any duplicates.
        ''' </summary>
        Friend Sub afq(fromP As xPoint, toP As xPoint)
            Dim key As String = afh.Invoke(fromP.X, fromP.Y)
            If Not afm.ContainsKey(key) Then afm(key) = New List(Of xPoint)()
            afm(key).Add(toP)
        End Sub

        Friend Function afr(a As xPoint, b As xPoint) As String
            Return afj.Invoke(a, b)
        End Function
    End Class

    Friend NotInheritable Class da
        ''' <summary>
        ''' Scores three points. The tests below compare that score with aft.
        ''' </summary>
        Public afs As Func(Of xPoint, xPoint, xPoint, Double)
        Public aft As Double

        Public Sub New(other As da)
            If other IsNot Nothing Then
                afs = other.afs
                aft = other.aft
            End If
        End Sub

        ''' <summary>
        ''' Passes only when the score strictly exceeds aft, so a score equal to aft fails.
        ''' </summary>
        Friend Function afu(a As xPoint, b As xPoint, c As xPoint) As Boolean
            Return afs.Invoke(a, b, c) > aft
        End Function

        ''' <summary>
        ''' p passes when each edge taken in the cyclic order a→b→c scores at least -aft with p.
        ''' Points lying on an edge, which score near zero, are therefore accepted.
        ''' </summary>
        Friend Function afv(a As xPoint, b As xPoint, c As xPoint, p As xPoint) As Boolean
            Dim side1 As Double = afs.Invoke(a, b, p)
            Dim side2 As Double = afs.Invoke(b, c, p)
            Dim side3 As Double = afs.Invoke(c, a, p)
            Return side1 >= -aft AndAlso side2 >= -aft AndAlso side3 >= -aft
        End Function
    End Class

    Friend NotInheritable Class db
        ''' <summary>
        ''' Squared-length threshold below which a segment is treated as a single point.
        ''' </summary>
        Public afw As Double
        ''' <summary>
        ''' Distance tolerance. agb also uses it as slack on the projection parameter past each
        ''' segment end.
        ''' </summary>
        Public afx As Double
        ''' <summary>
        ''' Polygon vertices. Loops pair afy(i) with afy(i+1) only, so the closing edge is tested
        ''' only when the last point repeats the first.
        ''' </summary>
        Public afy As List(Of xPoint)
        ''' <summary>
        ''' Segment test called by agc; agb fits its signature.
        ''' </summary>
        Public afz As Func(Of xPoint, xPoint, xPoint, Boolean)
        ''' <summary>
        ''' Boundary test tried first by agd; agc fits its signature.
        ''' </summary>
        Public aga As Func(Of xPoint, Boolean)

        Public Sub New(other As db)
            If other IsNot Nothing Then
                afw = other.afw
                afx = other.afx
                afy = other.afy
                afz = other.afz
                aga = other.aga
            End If
        End Sub

        ''' <summary>
        ''' param is P's position along S1→S2, from 0 at S1 to 1 at S2. Example: S1(0,0), S2(10,0),
        ''' P(5,0.05) and afx=0.1 give param 0.5, projection (5,0) and distance 0.05, so the result
        ''' is True.
        ''' </summary>
        Friend Function agb(P As xPoint, S1 As xPoint, S2 As xPoint) As Boolean
            Dim segX As Double = S2.X - S1.X
            Dim segY As Double = S2.Y - S1.Y
            Dim relX As Double = P.X - S1.X
            Dim relY As Double = P.Y - S1.Y
            Dim lenSq As Double = segX * segX + segY * segY
            Dim result As Boolean
            If lenSq < afw Then
                result = Math.Sqrt((P.X - S1.X) ^ 2 + (P.Y - S1.Y) ^ 2) <= afx
            Else
                Dim param As Double = (relX * segX + relY * segY) / lenSq
                If param < -afx OrElse param > 1 + afx Then
                    result = False
                Else
                    Dim projX As Double = S1.X + param * segX
                    Dim projY As Double = S1.Y + param * segY
                    result = Math.Sqrt((P.X - projX) ^ 2 + (P.Y - projY) ^ 2) <= afx
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Returns True at the first edge that P lies on.
        ''' </summary>
        Friend Function agc(P As xPoint) As Boolean
            For i As Integer = 0 To afy.Count - 2
                If afz.Invoke(P, afy(i), afy(i + 1)) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Boundary points count as inside through aga. Other points use an even-odd ray cast
        ''' toward +X.
        ''' </summary>
        Friend Function agd(P As xPoint) As Boolean
            If aga.Invoke(P) Then Return True
            Dim inside As Boolean = False
            For i As Integer = 0 To afy.Count - 2
                Dim x1 As Double = afy(i).X
                Dim y1 As Double = afy(i).Y
                Dim x2 As Double = afy(i + 1).X
                Dim y2 As Double = afy(i + 1).Y
                ' The edge must straddle the horizontal line through P, with the strict > counting
                ' a vertex on that line for one of its edges only. The division runs only after
                ' that check passes, so y2-y1 is never zero there. Example: the square
                ' (0,0),(10,0),(10,10),(0,10),(0,0) with P(5,5) toggles once, at x=10, so P is
                ' inside.
                Dim crosses As Boolean = ((y1 > P.Y) <> (y2 > P.Y)) AndAlso P.X < (x2 - x1) * (P.Y - y1) / (y2 - y1 + 0.0) + x1
                If crosses Then inside = Not inside
            Next
            Return inside
        End Function
    End Class

    Friend NotInheritable Class SurfaceLookup

        Public duplicateTolerance As Double
        ''' <summary>
        ''' Compared with the barycentric determinant in TriangleElevation and with a squared length
        ''' in ProjectOnSegment.
        ''' </summary>
        Public degenerateTolerance As Double
        ''' <summary>
        ''' Per-triangle test called by SurfaceElevation; TriangleElevation fits its signature.
        ''' </summary>
        Public elevationInTriangle As Func(Of xTriangle, Double, Double, Tuple(Of Boolean, Double))
        ''' <summary>
        ''' Distance tolerance in ProjectOnSegment, also used there as slack on u past each segment
        ''' end.
        ''' </summary>
        Public edgeTolerance As Double
        Public elevationOnSurface As SurfaceElevationFinder
        Public projectionOnSegment As SegmentProjectionTest

        ''' <summary>
        ''' Shares the delegates with other. A Nothing argument leaves them unset.
        ''' </summary>
        Public Sub New(other As SurfaceLookup)
            If other IsNot Nothing Then
                duplicateTolerance = other.duplicateTolerance
                degenerateTolerance = other.degenerateTolerance
                elevationInTriangle = other.elevationInTriangle
                edgeTolerance = other.edgeTolerance
                elevationOnSurface = other.elevationOnSurface
                projectionOnSegment = other.projectionOnSegment
            End If
        End Sub

        ''' <summary>
        ''' Skips the point when one already lies within duplicateTolerance in both X and Y. The existing point's Z
        ''' is kept.
        ''' </summary>
        Friend Sub AddPointDetectingDoubles(lst As List(Of xPoint), x As Double, y As Double, z As Double)
            ' Linear scan, so building a list point by point costs quadratic time overall.
            For Each existing As xPoint In lst
                If Math.Abs(existing.X - x) <= duplicateTolerance AndAlso Math.Abs(existing.Y - y) <= duplicateTolerance Then Return
            Next
            lst.Add(New xPoint With {.X = x, .Y = y, .Z = z})
        End Sub

        ''' <summary>
        ''' Dividing by det makes the weights correct for either vertex order. A weight slack of
        ''' -1e-9 lets points on edges pass. Example: vertices (0,0,0), (10,0,10), (0,10,20) and
        ''' q=(2,3) give det=100, w=0.5, 0.2, 0.3 and Z=8.
        ''' </summary>
        Friend Function TriangleElevation(tr As xTriangle, qx As Double, qy As Double) As Tuple(Of Boolean, Double)
            Dim x1 As Double = tr.Vertice1.X
            Dim y1 As Double = tr.Vertice1.Y
            Dim x2 As Double = tr.Vertice2.X
            Dim y2 As Double = tr.Vertice2.Y
            Dim x3 As Double = tr.Vertice3.X
            Dim y3 As Double = tr.Vertice3.Y
            Dim det As Double = (y2 - y3) * (x1 - x3) + (x3 - x2) * (y1 - y3)
            Dim result As Tuple(Of Boolean, Double)
            If Math.Abs(det) < degenerateTolerance Then
                result = Tuple.Create(False, 0.0)
            Else
                Dim w1 As Double = ((y2 - y3) * (qx - x3) + (x3 - x2) * (qy - y3)) / det
                Dim w2 As Double = ((y3 - y1) * (qx - x3) + (x1 - x3) * (qy - y3)) / det
                Dim w3 As Double = 1 - w1 - w2
                If w1 >= -0.000000001 AndAlso w2 >= -0.000000001 AndAlso w3 >= -0.000000001 Then
                    Dim elevation As Double = w1 * tr.Vertice1.Z + w2 * tr.Vertice2.Z + w3 * tr.Vertice3.Z
                    result = Tuple.Create(True, elevation)
                Else
                    result = Tuple.Create(False, 0.0)
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' The first containing triangle in list order wins, including for points on a shared edge.
        ''' outZ is written only on success.
        ''' </summary>
        Friend Function SurfaceElevation(surface As List(Of xTriangle), qx As Double, qy As Double, ByRef outZ As Double) As Boolean
            For Each tri As xTriangle In surface
                Dim hit As Tuple(Of Boolean, Double) = elevationInTriangle.Invoke(tri, qx, qy)
                If hit.Item1 Then
                    outZ = hit.Item2
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Same test as db.agb, but it also returns u. u is 0 for a segment shorter than degenerateTolerance, and
        ''' otherwise may reach -edgeTolerance or 1+edgeTolerance.
        ''' </summary>
        Friend Function ProjectOnSegment(A As xPoint, B As xPoint, P As xPoint, ByRef u As Double) As Boolean
            Dim segX As Double = B.X - A.X
            Dim segY As Double = B.Y - A.Y
            Dim relX As Double = P.X - A.X
            Dim relY As Double = P.Y - A.Y
            Dim lenSq As Double = segX * segX + segY * segY
            Dim result As Boolean
            If lenSq < degenerateTolerance Then
                u = 0
                result = Math.Sqrt((P.X - A.X) ^ 2 + (P.Y - A.Y) ^ 2) <= edgeTolerance
            Else
                u = (relX * segX + relY * segY) / lenSq
                If u < -edgeTolerance OrElse u > 1 + edgeTolerance Then
                    result = False
                Else
                    Dim projX As Double = A.X + u * segX
                    Dim projY As Double = A.Y + u * segY
                    result = Math.Sqrt((P.X - projX) ^ 2 + (P.Y - projY) ^ 2) <= edgeTolerance
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Tries three lookups in order: inside a triangle via elevationOnSurface, then on any triangle edge via
        ''' projectionOnSegment, then once more with the point nudged along the inward direction. The first success
        ''' sets outZ.
        ''' </summary>
        Friend Function ElevationOnOrNextToSurface(surface As List(Of xTriangle), P As xPoint, inwardUX As Double, inwardUY As Double, inwardMaxStep As Double, ByRef outZ As Double) As Boolean
            If elevationOnSurface.Invoke(surface, P.X, P.Y, outZ) Then
                Return True
            Else
                ' Edges are tried in triangle order. A shared edge is tested once for each of its
                ' triangles, and the first one within tolerance wins.
                For Each tri As xTriangle In surface
                    Dim edges(2) As Tuple(Of xPoint, xPoint)
                    edges(0) = Tuple.Create(tri.Vertice1, tri.Vertice2)
                    edges(1) = Tuple.Create(tri.Vertice2, tri.Vertice3)
                    edges(2) = Tuple.Create(tri.Vertice3, tri.Vertice1)
                    For k As Integer = 0 To 2
                        Dim param As Double = 0
                        If projectionOnSegment.Invoke(edges(k).Item1, edges(k).Item2, P, param) Then
                            ' param is not clamped to 0..1, so a point within edgeTolerance beyond an edge
                            ' end gets a Z extrapolated slightly past that end.
                            outZ = edges(k).Item1.Z + param * (edges(k).Item2.Z - edges(k).Item1.Z)
                            Return True
                        End If
                    Next
                Next
                ' Step is inwardMaxStep×1e-5, clamped to 1e-6..1e-3. Example: 50 gives 0.0005, 500
                ' gives 0.001 and 0.01 gives 1e-6. The inward vector is not normalised here, so
                ' its length scales the move.
                Dim stepSize As Double = Math.Max(Math.Min(inwardMaxStep * 0.00001, 0.001), 0.000001)
                Dim nudged As New xPoint()
                nudged.X = P.X + inwardUX * stepSize
                nudged.Y = P.Y + inwardUY * stepSize
                nudged.Z = 0
                If elevationOnSurface.Invoke(surface, nudged.X, nudged.Y, outZ) Then Return True Else Return False
            End If
        End Function

    End Class

    Partial Friend NotInheritable Class dd
        ''' <summary>
        ''' These fields match SurfaceLookup's six fields in type and order, and the constructor
        ''' copies them the same way, sharing the delegates.
        ''' </summary>
        Public agp As Double
        Public agq As Double
        Public agr As Func(Of xTriangle, Double, Double, Tuple(Of Boolean, Double))
        Public ags As Double
        Public agt As SurfaceElevationFinder
        Public agu As SegmentProjectionTest

        Public Sub New(other As dd)
            If other IsNot Nothing Then
                agp = other.agp
                agq = other.agq
                agr = other.agr
                ags = other.ags
                agt = other.agt
                agu = other.agu
            End If
        End Sub
    End Class

End Class
