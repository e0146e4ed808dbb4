' Fields of Form_KtimaWms2 that the first commit uses and does not hold (gaps/lorlefen.md 1.5).
Partial Public Class Form_KtimaWms2
    ''' <summary>The two corners picked in the drawing (x, y, z).</summary>
    Private List_coordinates_EGSA87 As Double()
    Private List_coordinates2_EGSA87 As Double()
End Class
