' Members that the pieces of this connector call and that no other piece declares.
Partial Public Class bricscad_2025

    Partial Public Class Class_CadCommands

        Partial Public Class myCircle
            ' Segments of the ring that stands for a circle in the KML export (36: 10 degree steps).
            Private Const iVertexCount As Integer = 36
        End Class

    End Class

End Class

Namespace Global.GeometryLib

    Friend Module GeometryFunctions

        ' A vertex of a reversed polyline (ReverseLines): a value, so each one added to a list keeps its own X, Y.
        Public Structure tyx3D
            Public X As Double
            Public Y As Double
        End Structure

        ' Distance from (px, py) to the segment (x1, y1)-(x2, y2).
        Public Function DistancePointToSegment(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
            Dim dx As Double = x2 - x1, dy As Double = y2 - y1
            Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy))
            t = Math.Max(0, Math.Min(1, t))
            Return Math.Sqrt((x1 + t * dx - px) ^ 2 + (y1 + t * dy - py) ^ 2)
        End Function

        ' Direction of the segment (x1, y1)-(x2, y2) from the x axis, in radians.
        Public Function SegmentAngle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Atan2(y2 - y1, x2 - x1)
        End Function

    End Module

End Namespace
