''' <summary>A surface triangle read from a DXF 3DFACE (DxfSurfaceFrom3dFacesTolistOfTrigono).</summary>
Public Class Class_Trigona

    Public Structure Trigono
        Public P1 As Class_XomatismoiLorlefen.xPoint
        Public P2 As Class_XomatismoiLorlefen.xPoint
        Public P3 As Class_XomatismoiLorlefen.xPoint
    End Structure

End Class
