' The tile type that Form_GoogleMap_2 declares its (unused) tile list with; the project names it and does not hold it.
Namespace Global.Helpers
    Public Module Module_Tiles
        Public Class MapTile
        End Class
    End Module
End Namespace
