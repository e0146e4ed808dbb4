''' <summary>
''' The plain survey types the library and lorlefen share. They are value types: the code copies
''' them, reuses one variable for several list entries and compares triangles by value.
''' </summary>
Namespace scEntities

    Public Structure scPoint
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure

    Public Structure scPoint2d
        Public x As Double
        Public y As Double
    End Structure

    Public Structure scLine
        Public p1 As scPoint
        Public p2 As scPoint
    End Structure

    Public Structure scTriangle
        Public vertex1 As scPoint
        Public vertex2 As scPoint
        Public vertex3 As scPoint
    End Structure

    ''' <summary>
    ''' One contour line in plan with its height. A closed line repeats its first vertex at the end.
    ''' </summary>
    Public Class scPolyLine
        Public Vertices As New List(Of scPoint2d)
        Public Elevation As Double
    End Class

End Namespace
