' Members that the pieces of this connector call and that no other piece declares.
Partial Public Class acad2025_x64

    Partial Public Class Class_CadCommands

        ' The colour text that rgbkmlcolor starts from; every branch there sets its own.
        Private basicColor As String = ""

        ' Segments of the ring that stands for a circle in the KML export (36: 10 degree steps).
        Friend Const circleSegments As Integer = 36

        ' The lite version, as 035's IsActLiteVersion: True once the product's licence is no longer active (LicenceState).
        ' exportDwgToDxf, exportSelectionDwgToDxf, AddText2 and selectEntitiesToExportToKml run only while it is False.
        Private ReadOnly Property isp As Boolean
            Get
                Return Not LicenceState.IsActive()
            End Get
        End Property

        ' A vertex of a reversed polyline (ReverseLines): a value, so each one added to a list keeps its own x, y.
        Private Structure Syntetagmeni
            Public x As Double
            Public y As Double
        End Structure

        ' Distance from (px, py) to the segment (x1, y1)-(x2, y2).
        Private Shared Function Pythagorio(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
            Dim dx As Double = x2 - x1, dy As Double = y2 - y1
            Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy))
            t = Math.Max(0, Math.Min(1, t))
            Return Math.Sqrt((x1 + t * dx - px) ^ 2 + (y1 + t * dy - py) ^ 2)
        End Function

        ' Direction of the segment (x1, y1)-(x2, y2) from the x axis, in radians.
        Private Shared Function GetAngleBetwen2Points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Atan2(y2 - y1, x2 - x1)
        End Function

    End Class

End Class
