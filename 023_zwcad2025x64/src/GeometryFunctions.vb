' Plane geometry the connector's labelling jobs call (Geometry.GeometryFunctions): a 2D vertex, the distance
' of a picked point from a polyline segment, and the direction of a segment for a text along it.
Namespace Geometry

    Public Module GeometryFunctions

        ''' <summary>A vertex; a value type, so that each one added to a list keeps its own coordinates.</summary>
        Public Structure Coordinate2D
            Public X As Double
            Public Y As Double
        End Structure

        ''' <summary>Distance of point (px, py) from the segment (x1, y1)-(x2, y2).</summary>
        Public Function DistancePointToSegment(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
            Dim dx As Double = x2 - x1, dy As Double = y2 - y1
            Dim l2 As Double = dx * dx + dy * dy
            Dim t As Double = If(l2 = 0, 0, Math.Max(0, Math.Min(1, ((px - x1) * dx + (py - y1) * dy) / l2)))
            Return Math.Sqrt((x1 + t * dx - px) ^ 2 + (y1 + t * dy - py) ^ 2)
        End Function

        ''' <summary>Direction of the segment in radians, turned by PI where a text along it would read upside down.</summary>
        Public Function LineRotation(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Dim a As Double = Math.Atan2(y2 - y1, x2 - x1)
            If a < 0 Then a += 2 * Math.PI
            If Math.PI / 2 < a AndAlso a < 3 * Math.PI / 2 Then a -= Math.PI
            Return a
        End Function

    End Module

End Namespace
