' Replacement for the Triangulator library that 007_dtdl4 and 033_dtdl3 import (no registry serves it):
' a plain Bowyer-Watson Delaunay triangulation in plan (x, y), written from those callers. Only the
' members they call: Geometry.Point, Geometry.Triangle (p1..p3 are indexes into the input list, in
' input order) and Delauney.Triangulate.

Namespace Triangulator.Geometry

    Public Class Point
        Public X As Double
        Public Y As Double

        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub
    End Class

    Public Class Triangle
        Public p1 As Integer
        Public p2 As Integer
        Public p3 As Integer

        Public Sub New(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer)
            Me.p1 = p1
            Me.p2 = p2
            Me.p3 = p3
        End Sub
    End Class

End Namespace

Namespace Triangulator

    Public Class Delauney

        ''' <summary>
        ''' Delaunay triangles of the points in plan, counter-clockwise. A point whose x,y repeats an
        ''' earlier one is left out (the earlier index is used); all-collinear input gives no triangle.
        ''' Fewer than 3 points throw ArgumentException.
        ''' </summary>
        Public Shared Function Triangulate(ByVal points As List(Of Geometry.Point)) As List(Of Geometry.Triangle)
            If points Is Nothing OrElse points.Count < 3 Then
                Throw New ArgumentException("At least 3 points are needed for a triangulation.", "points")
            End If
            Dim n As Integer = points.Count
            ' Work relative to the centre of the extent, so that large grid coordinates keep their precision.
            Dim minX As Double = points(0).X, maxX As Double = points(0).X
            Dim minY As Double = points(0).Y, maxY As Double = points(0).Y
            For Each p In points
                minX = Math.Min(minX, p.X) : maxX = Math.Max(maxX, p.X)
                minY = Math.Min(minY, p.Y) : maxY = Math.Max(maxY, p.Y)
            Next
            Dim cx As Double = (minX + maxX) / 2, cy As Double = (minY + maxY) / 2
            Dim d As Double = Math.Max(maxX - minX, maxY - minY)
            If d = 0 Then d = 1
            Dim xs(n + 2) As Double, ys(n + 2) As Double
            For i = 0 To n - 1
                xs(i) = points(i).X - cx
                ys(i) = points(i).Y - cy
            Next
            ' A super triangle far around all points; triangles touching it are dropped at the end.
            xs(n) = -100 * d : ys(n) = -100 * d
            xs(n + 1) = 100 * d : ys(n + 1) = -100 * d
            xs(n + 2) = 0 : ys(n + 2) = 100 * d

            Dim tris As New List(Of Integer())
            tris.Add(New Integer() {n, n + 1, n + 2})
            Dim seen As New HashSet(Of String)

            For i = 0 To n - 1
                If Not seen.Add(points(i).X.ToString("R") & "|" & points(i).Y.ToString("R")) Then Continue For
                Dim bad As New List(Of Integer())
                Dim kept As New List(Of Integer())
                For Each t In tris
                    If InCircle(xs, ys, t, i) Then bad.Add(t) Else kept.Add(t)
                Next
                ' The cavity's border: directed edges of bad triangles whose reverse is not in another bad one.
                Dim edges As New HashSet(Of Long)
                For Each t In bad
                    For k = 0 To 2
                        edges.Add(EdgeKey(t(k), t((k + 1) Mod 3)))
                    Next
                Next
                For Each t In bad
                    For k = 0 To 2
                        Dim a As Integer = t(k), b As Integer = t((k + 1) Mod 3)
                        If Not edges.Contains(EdgeKey(b, a)) Then kept.Add(New Integer() {a, b, i})
                    Next
                Next
                tris = kept
            Next

            Dim result As New List(Of Geometry.Triangle)
            For Each t In tris
                If t(0) < n AndAlso t(1) < n AndAlso t(2) < n Then result.Add(New Geometry.Triangle(t(0), t(1), t(2)))
            Next
            Return result
        End Function

        Private Shared Function EdgeKey(ByVal a As Integer, ByVal b As Integer) As Long
            Return CLng(a) * 4294967296L + b
        End Function

        ' True when point i lies strictly inside the circumcircle of the counter-clockwise triangle t.
        Private Shared Function InCircle(ByVal xs() As Double, ByVal ys() As Double, ByVal t() As Integer, ByVal i As Integer) As Boolean
            Dim adx As Double = xs(t(0)) - xs(i), ady As Double = ys(t(0)) - ys(i)
            Dim bdx As Double = xs(t(1)) - xs(i), bdy As Double = ys(t(1)) - ys(i)
            Dim cdx As Double = xs(t(2)) - xs(i), cdy As Double = ys(t(2)) - ys(i)
            Dim det As Double = (adx * adx + ady * ady) * (bdx * cdy - cdx * bdy) -
                                (bdx * bdx + bdy * bdy) * (adx * cdy - cdx * ady) +
                                (cdx * cdx + cdy * cdy) * (adx * bdy - bdx * ady)
            Return det > 0
        End Function

    End Class

End Namespace
