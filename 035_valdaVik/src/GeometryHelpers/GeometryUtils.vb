' Plane-geometry helpers on x, y doubles: point distance, a collinearity gap built on it, and a
' bearing folded into a left-to-right reading direction, plus a record for positioned text on a
' layer.
Imports valdaVik
Namespace Global.GeometryHelpers
    Module GeometryUtils
        Public DefaultPrecision As Integer = 8

        ''' <summary>
        ''' The gap is zero when point 3 lies on segment 1–2 after rounding the inputs to three
        ''' decimals. For example, (0,0), (4,0), (1,0) gives 4 − (1 + 3) = 0, while (1,1) instead of
        ''' (1,0) gives about 0.576.
        ''' </summary>
        Public Function TriangleInequalityGap(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double) As Double
            Dim rx1 As Double = Math.Round(x1, 3)
            Dim rx2 As Double
            Dim ry1 As Double = Math.Round(y1, 3)
            rx2 = Math.Round(x2, 3)
            Dim ry2 As Double = Math.Round(y2, 3)
            Dim rx3 As Double = Math.Round(x3, 3)
            Dim ry3 As Double = Math.Round(y3, 3)
            Dim dist12 As Double = ComputeDistance(rx1, ry1, rx2, ry2)
            Dim dist32 As Double = ComputeDistance(rx3, ry3, rx2, ry2)
            Dim dist31 As Double = ComputeDistance(rx3, ry3, rx1, ry1)
            Return Math.Abs(dist12 - (dist31 + dist32))
        End Function

        Public Function ComputeDistance(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Round(Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2), 5)
        End Function

        Public Function ComputeBearing(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Dim dx As Double = x2 - x1
            Dim angle As Double = Math.Atan2(y2 - y1, dx)
            If angle < 0 Then
                angle += 2 * Math.PI
            End If
            ' Angles strictly between π/2 and 3π/2 are turned by π, so a due-left direction
            ' becomes 2π. Results lie in [0, π/2] or [3π/2, 5π/2).
            If Math.PI / 2 < angle And angle < 3 * Math.PI / 2 Then
                angle += Math.PI
            End If
            Return angle
        End Function

        Public Structure LabelRecord
            Public Text As String
            Public X As Double
            Public Y As Double
            Public Z As Double
            Public Layer As String
        End Structure
    End Module
End Namespace
