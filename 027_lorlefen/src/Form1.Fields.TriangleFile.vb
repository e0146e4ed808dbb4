' Form1 members that the menu piece Form1.PointsMenu.vb uses and no other piece of Form1 declares.
Partial Public Class Form1

    ''' <summary>The triangle file LoadTriangles_Click read last; OpenIsoipsis_Click needs one.</summary>
    Private CurrentFile As String = ""

    ''' <summary>The triangles LoadTriangles_Click reads, one a line.</summary>
    Private NotInheritable Class Topography
        Public NotInheritable Class Calc
            Public Structure Triangle
                Public P1, P2, P3 As dt_dl4.scEntities.scPoint
            End Structure
            Public Shared Triangles As New List(Of Triangle)
        End Class
    End Class

End Class
