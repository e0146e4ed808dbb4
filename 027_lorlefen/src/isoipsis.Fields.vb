Imports dt_dl4.scEntities

' Fields of the isoipsis form that its code uses; the caller fills the points.
Partial Public Class isoipsis

    ''' <summary>True: the contours come from a TIN surface (ptsTin, ptsTinForContours, DHigFilePath2017).</summary>
    Public flagDrawTin As Boolean
    Public ptsTin As New List(Of scPoint)
    Public ptsTinForContours As New List(Of scPoint)
    Public DHigFilePath2017 As String = ""
    ''' <summary>False: the contours come from surveyed points.</summary>
    Public polyic_ktimatologiou1 As New List(Of scPoint)
    Public pointsForContours As New List(Of scPoint)
    Private textbox_print_minimenu_general As String = ""

End Class
