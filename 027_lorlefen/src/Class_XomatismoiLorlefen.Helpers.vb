' Helpers of Class_XomatismoiLorlefen that its pieces call and no other piece declares,
' written from their callers.
Partial Public Class Class_XomatismoiLorlefen

    ''' <summary>Each triangle of the surface as its own closed ring (first vertex repeated at the end).</summary>
    Private Shared Function gettriangulateChannel(surface As List(Of xTriangle)) As List(Of List(Of xPoint))
        Return surface.Select(Function(t) New List(Of xPoint) From {t.Vertice1, t.Vertice2, t.Vertice3, t.Vertice1}).ToList()
    End Function

    ''' <summary>
    ''' The surface look-ups of the section calculations (SurfaceLookup: point on or next to a triangle, point
    ''' append that skips doubles), with eps as the tolerance for coincident points and degenerate lengths.
    ''' </summary>
    Private Shared Function SurfaceTools(eps As Double) As SurfaceLookup
        Dim tools As New SurfaceLookup(Nothing) With {.duplicateTolerance = eps, .degenerateTolerance = eps, .edgeTolerance = eps}
        tools.elevationInTriangle = AddressOf tools.TriangleElevation
        tools.elevationOnSurface = AddressOf tools.SurfaceElevation
        tools.projectionOnSegment = AddressOf tools.ProjectOnSegment
        Return tools
    End Function

End Class
