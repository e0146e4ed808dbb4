' Shared plane-geometry helpers: a point record, a circle vertex count, a two-point distance, a
' point-on-segment test built on that distance, and a text angle turned so it never points
' leftward.
Imports GcadInternalLib
Imports System.Runtime.InteropServices

Module Module1

	Public Structure simio
		Dim onoma_simiou As String
		Dim x As Double
		Dim y As Double
		Dim z As Double
		Dim kodikos_simiou As String
	End Structure

	Public CircleVertices As Integer = 8

	''' <summary>
	''' Returns how far the two point-to-end distances exceed the segment length. This is not a
	''' perpendicular distance, and it is 0 on the segment. For segment (0,0)-(4,0) and point (2,1),
	''' the result is 2.23607+2.23607-4 = 0.47214.
	''' </summary>
	Public Function distance_point_from_line_segment(ByVal xstart As Double, ByVal ystart As Double, ByVal xend As Double, ByVal yend As Double, ByVal pointx As Double, ByVal pointy As Double) As Double
		Dim xs As Double = Math.Round(xstart, 3), ys As Double = Math.Round(ystart, 3)
		Dim xe As Double = Math.Round(xend, 3), ye As Double = Math.Round(yend, 3)
		Dim x As Double = Math.Round(pointx, 3), y As Double = Math.Round(pointy, 3)
		Dim deikths As Double

		Dim d_segment As Double = distance_2_points(xs, ys, xe, ye)
		Dim d_Point_start As Double = distance_2_points(x, y, xe, ye)
		Dim d_point_end As Double = distance_2_points(x, y, xs, ys)

		deikths = Math.Abs(d_segment - (d_point_end + d_Point_start))

		Return deikths
	End Function

	Public Function distance_2_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
		Dim dist As Double = Math.Sqrt((Math.Pow((x1 - x2), 2) + Math.Pow((y1 - y2), 2)))
		Return Math.Round(dist, 5)
	End Function

	'Gives polar angle ( angle beetween text x-axis and its insertion point ) in RAD
	Public Function text_rotation(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
		' Atan2 is moved into 0..2π, and then angles strictly between π/2 and 3π/2 get π added. So
		' a direction of π becomes 2π, and results may exceed 2π.
		Dim dX, dY, dRelativeX, dRelativeY As Double
		dX = x2 - x1
		dY = y2 - y1
		dRelativeX = dX
		dRelativeY = dY
		text_rotation = Math.Atan2(dRelativeY, dRelativeX)
		If (text_rotation < 0) Then text_rotation = text_rotation + 2.0 * Math.PI
		If (Math.PI / 2 < text_rotation And text_rotation < 3 * Math.PI / 2) Then text_rotation = text_rotation + Math.PI
	End Function

End Module
