' Form1 members that the menu pieces Form1.PointsMenu.vb and Form1.PerpendicularLineAndCadastre.vb use and no other piece of Form1 declares.
Partial Public Class Form1

    ''' <summary>The point picked for "Πληροφορίες Σημείου (PointID)"; Form_pointID reads it.</summary>
    Friend Shared SelectedPoint As PointPtr

    ''' <summary>Plane geometry of the points picked in the CAD (X east, Y north).</summary>
    Private NotInheritable Class GeometryUtils
        ''' <summary>The path a → b → c turns clockwise, to the right.</summary>
        Public Shared Function IsClockwise(a As PointPtr, b As PointPtr, c As PointPtr) As Boolean
            Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X) < 0
        End Function
    End Class

End Class
