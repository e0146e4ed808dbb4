' Members of the one global module that the DTM and contour files need.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>The message shown when no CAD drawing answers.</summary>
        Public NoCadConnectionMessage As String = "Δεν υπάρχει σύνδεση με το CAD."

        ''' <summary>The elevation range and points of a GPS survey for the terrain model (Form_Zvalues_for_dtm).</summary>
        Public Zmin_gps As Double
        Public Zmax_gps As Double
        Public DtmPoints_gps As New List(Of Class_DtmLorlefen.DtmPoint)

        ''' <summary>The filter last chosen in Form_DtmSelectedPoints.</summary>
        Public Zmin_selectionRedactor As Decimal
        Public Zmax_selectionRedactor As Decimal
        Public Radious_selectionRedactor As Decimal

        ''' <summary>A named 3-D point (DelaunayHelper, ArcHelper, CrossSections, Common.Globals).</summary>
        Public Structure Point3D
            Public Name As String
            Public X As Double
            Public Y As Double
            Public Z As Double
        End Structure

    End Module

End Namespace
