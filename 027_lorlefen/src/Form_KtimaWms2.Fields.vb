' Fields of Form_KtimaWms2 that its code uses and no other file declares.
Partial Public Class Form_KtimaWms2
    ''' <summary>The two corners picked in the drawing (x, y, z).</summary>
    Private List_coordinates_EGSA87 As Double()
    Private List_coordinates2_EGSA87 As Double()
End Class
