' Plane-geometry helpers on raw X, Y doubles: rounded distance, a between-points test built on it,
' and a direction angle in radians.
Option Explicit On
Imports GstarCAD_2018
Namespace Global.GeometryHelpers

Module Module1

    Public DecimalDigits As Integer = 8

    Structure PointData
        Public name As String
        Public x As Double
        Public y As Double
        Public z As Double
        Public description As String
    End Structure

    ''' <summary>
    ''' Rounds inputs to 3 decimals, then returns |d12 − (d31 + d32)|, which is 0 only when point 3
    ''' lies on segment 1–2. With (0,0) and (4,0), point (2,0) gives 0 and (2,1) gives 0.47214.
    ''' Point (6,0), on the line but outside the segment, gives 4.
    ''' </summary>
    Function CollinearDeviation(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Double

        Dim d12 As Double, d31 As Double, d32 As Double
        Dim ex1 As Double, ey1 As Double
        Dim ex2 As Double, ey2 As Double
        Dim ex3 As Double, ey3 As Double

        ex1 = Math.Round(x1, 3)
        ey1 = Math.Round(y1, 3)
        ex2 = Math.Round(x2, 3)
        ey2 = Math.Round(y2, 3)
        ex3 = Math.Round(x3, 3)
        ey3 = Math.Round(y3, 3)

        d12 = Distance(ex1, ey1, ex2, ey2)
        d32 = Distance(ex3, ey3, ex2, ey2)
        d31 = Distance(ex3, ey3, ex1, ey1)
        Dim S As Double
        S = Math.Abs(d12 - (d31 + d32))

        Return S
    End Function

    Function Distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        'x1,y1表示第一个点的X,Y坐标，x2,y2表示第二个点的X,Y坐标
        Distance = Math.Round(Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2), 5)
    End Function

    Function Azimuth(ByVal sp_x As Double, ByVal sp_y As Double, ByVal ep_x As Double, ByVal ep_y As Double) As Double
        '计算方位角

        Dim dx As Double = ep_x - sp_x
        Dim dy As Double = ep_y - sp_y
        Dim angle As Double
        Const pi As Double = Math.PI
        angle = Math.Atan2(dy, dx)
        If angle < 0 Then
            angle = (angle + 2 * pi)
        End If
        ' Angles pointing left are turned by π, so results lie in [0, π/2] or [3π/2, 5π/2): dx =
        ' −1, dy = −1 gives 5π/4, then 9π/4.
        If ((pi / 2 < angle) And (angle < 3 * pi / 2)) Then
            angle = angle + pi
        End If
        Return angle
    End Function

End Module
End Namespace
