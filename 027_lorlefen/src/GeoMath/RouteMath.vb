' Finds where a 3D segment reaches a given elevation by moving from its start along the segment's
' horizontal bearing. InterpolatePoint scales the horizontal length by the elevation's share of
' the Z difference, then calls CalculateBearing to turn that offset into X and Y steps.
Imports lorlefen
Imports Point3D = lorlefen.GlobalState.GlobalModule.Point3D
Namespace Global.GeoMath
    Module RouteMath
        Public Structure Bounds
            Public Height As Double
            Public Min As Point3D
            Public Max As Point3D
        End Structure
        ''' <summary>
        ''' InterpolatePoint measures from Start, so swapping the two ends changes which point the
        ''' offset is added to.
        ''' </summary>
        Public Structure Segment
            Public Start As Point3D
            Public [End] As Point3D
        End Structure
        Function InterpolatePoint(ByVal line As Segment, ByVal elevation As Double) As Point3D
            Dim result As New Point3D
            Dim startZ As Double
            Dim endZ As Double
            Dim targetZ As Double
            Dim deltaZ As Double
            Dim distance As Double
            Dim offset As Double
            ' Only X and Y go into the length, so offset is a horizontal run; an elevation outside
            ' the Z range gives an offset beyond either end, as nothing clamps it.
            distance = Delaunay.DelaunayHelper.Distance(line.Start.X, line.Start.Y, line.[End].X, line.[End].Y)
            startZ = line.Start.Z
            endZ = line.[End].Z
            If elevation = startZ Then
                result.X = line.Start.X
                result.Y = line.Start.Y
                result.Z = elevation
            ElseIf endZ > startZ Then
                deltaZ = endZ - startZ
                targetZ = elevation
                ' E.g. Start (0,0,10), End (3,4,20), elevation 15: length 5, offset 2.5, bearing
                ' 0.6435 gives X 1.5 and Y 2.0.
                offset = (targetZ - startZ) * distance / deltaZ
                result.X = line.Start.X + offset * System.Math.Sin(CalculateBearing(line.Start, line.[End]))
                result.Y = line.Start.Y + offset * System.Math.Cos(CalculateBearing(line.Start, line.[End]))
                result.Z = elevation
            ElseIf startZ > endZ Then
                deltaZ = startZ - endZ
                targetZ = elevation
                offset = (startZ - targetZ) * distance / deltaZ
                result.X = line.Start.X + offset * System.Math.Sin(CalculateBearing(line.Start, line.[End]))
                result.Y = line.Start.Y + offset * System.Math.Cos(CalculateBearing(line.Start, line.[End]))
                result.Z = elevation
            ElseIf startZ = endZ Then
                result.X = line.Start.X
                result.Y = line.Start.Y
                result.Z = elevation
            End If
            Return result
        End Function
        Function CalculateBearing(ByVal fromPoint As Point3D, ByVal toPoint As Point3D) As Double
            Dim dx As Double
            Dim angle As Double
            dx = toPoint.X - fromPoint.X
            angle = System.Math.Atan2(toPoint.Y - fromPoint.Y, dx)
            If angle < 0 Then angle += 2 * System.Math.PI
            ' Atan2 counts counter-clockwise from +X, and 5π/2 minus it counts clockwise from +Y,
            ' which matches Sin for X and Cos for Y above; due east goes from 0 to 5π/2, then to
            ' π/2.
            angle = System.Math.PI / 2 * 5 - angle
            If angle > 2 * System.Math.PI Then angle -= 2 * System.Math.PI
            Return angle
        End Function
    End Module
End Namespace
