' Members that the pieces of this connector call and that no other piece declares.
Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands

        ' Colour index texts of the four layers that ColorIndxers reads.
        Private envX_StylosXon_gr, envX_SxediaseisOnomata_gr, envX_topothetikaSimia_gr, envX_perigrammiStoixeioy As String

        ' selectAllEntitiesWindow: its selection set, its prompt, and its option bits (1: select with a window).
        Private Const SELECTIONSET_NAME As String = "SelectAllEntitiesWindow"
        Private Const SELECT_STATUS_MSG As String = "Select all entities with a window"
        Private Const selectAllEntitiesWindow_Options As Integer = 1

        ' Segments of the ring that stands for a circle in the KML export (36: 10 degree steps).
        Friend Const circleSegments As Integer = 36

        ' The gate of ReverseLines, getCoordinatesFromLwPolyline and AddElevationStringToContourLine: the product's licence state (registered or in trial).
        Private Function checkIoValidity() As Boolean
            Return LicenceState.IsActive()
        End Function

        ' Distance from (px, py) to the segment (x1, y1)-(x2, y2).
        Private Shared Function distance_point2_line(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
            Dim dx As Double = x2 - x1, dy As Double = y2 - y1
            Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy))
            t = Math.Max(0, Math.Min(1, t))
            Return Math.Sqrt((x1 + t * dx - px) ^ 2 + (y1 + t * dy - py) ^ 2)
        End Function

        ' Direction of the segment (x1, y1)-(x2, y2) from the x axis, in radians.
        Private Shared Function angle_lineX(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Atan2(y2 - y1, x2 - x1)
        End Function

    End Class

End Class

Namespace gs2wgFinalise

    ' A vertex of a reversed polyline (ReverseLines): a value, so each one added to a list keeps its own x, y.
    Public Structure typePoint_Coordinates3D
        Public xCoord As Double
        Public yCoord As Double
    End Structure

End Namespace
