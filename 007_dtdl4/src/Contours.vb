''' <summary>
''' Contour lines of a surface given by its survey points.
''' </summary>
Public Class Contours

    ''' <summary>
    ''' Triangulates the points, cuts every triangle at each multiple of the interval and joins the
    ''' pieces of one height into polylines, lowest height first. The lines are not smoothed. A vertex
    ''' lying exactly at a contour height counts as above it, so each triangle gives at most one piece
    ''' per height and an edge along the contour is drawn once.
    ''' </summary>
    Public Shared Function CalculateContourLines2(ByVal points As List(Of scPoint), ByVal interval As Double) As List(Of scPolyLine)
        Dim result As New List(Of scPolyLine)
        Dim triangles As List(Of scTriangle) = Triangulation.DelauneyTriangulation_1(points)
        Dim pieces As New SortedDictionary(Of Long, List(Of scPoint2d()))

        For Each t In triangles
            Dim v() As scPoint = {t.vertex1, t.vertex2, t.vertex3}
            Dim zmin As Double = Math.Min(v(0).z, Math.Min(v(1).z, v(2).z))
            Dim zmax As Double = Math.Max(v(0).z, Math.Max(v(1).z, v(2).z))
            For k As Long = CLng(Math.Ceiling(zmin / interval)) To CLng(Math.Floor(zmax / interval))
                Dim h As Double = k * interval
                Dim ends As New List(Of scPoint2d)
                For i = 0 To 2
                    Dim a As scPoint = v(i), b As scPoint = v((i + 1) Mod 3)
                    If (a.z >= h) <> (b.z >= h) Then
                        Dim c As scPoint2d
                        If a.z = h Or b.z = h Then
                            ' A vertex at the height is taken as it is, so that the pieces meeting there join.
                            c.x = If(a.z = h, a.x, b.x) : c.y = If(a.z = h, a.y, b.y)
                        Else
                            c = scMath.CalculatePoint2dCoordsFromTriangleSideAndElevation(a, b, h)
                        End If
                        ends.Add(c)
                    End If
                Next
                If ends.Count = 2 AndAlso Key(ends(0)) <> Key(ends(1)) Then
                    If Not pieces.ContainsKey(k) Then pieces(k) = New List(Of scPoint2d())
                    pieces(k).Add(ends.ToArray())
                End If
            Next
        Next

        For Each level In pieces
            Dim segs As List(Of scPoint2d()) = level.Value
            Dim used(segs.Count - 1) As Boolean
            Dim atPoint As New Dictionary(Of String, List(Of Integer))
            For i = 0 To segs.Count - 1
                For Each p In segs(i)
                    If Not atPoint.ContainsKey(Key(p)) Then atPoint(Key(p)) = New List(Of Integer)
                    atPoint(Key(p)).Add(i)
                Next
            Next
            ' Open lines start at a loose end; what is left afterwards are closed rings.
            For pass = 0 To 1
                For i = 0 To segs.Count - 1
                    If used(i) Then Continue For
                    Dim startEnd As Integer = -1
                    If atPoint(Key(segs(i)(0))).Count = 1 Then startEnd = 0
                    If startEnd < 0 AndAlso atPoint(Key(segs(i)(1))).Count = 1 Then startEnd = 1
                    If pass = 0 AndAlso startEnd < 0 Then Continue For
                    If startEnd < 0 Then startEnd = 0
                    Dim line As New scPolyLine
                    line.Elevation = level.Key * interval
                    line.Vertices.Add(segs(i)(startEnd))
                    Dim cur As Integer = i
                    Dim tip As scPoint2d = segs(i)(1 - startEnd)
                    used(i) = True
                    line.Vertices.Add(tip)
                    Do
                        Dim nxt As Integer = -1
                        For Each j In atPoint(Key(tip))
                            If Not used(j) Then nxt = j : Exit For
                        Next
                        If nxt < 0 Then Exit Do
                        used(nxt) = True
                        tip = If(Key(segs(nxt)(0)) = Key(tip), segs(nxt)(1), segs(nxt)(0))
                        line.Vertices.Add(tip)
                    Loop
                    If Key(tip) = Key(line.Vertices(0)) Then line.Vertices(line.Vertices.Count - 1) = line.Vertices(0)
                    result.Add(line)
                Next
            Next
        Next
        Return result
    End Function

    Private Shared Function Key(ByVal p As scPoint2d) As String
        Return Math.Round(p.x, 6).ToString("R", Globalization.CultureInfo.InvariantCulture) & "|" &
               Math.Round(p.y, 6).ToString("R", Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
