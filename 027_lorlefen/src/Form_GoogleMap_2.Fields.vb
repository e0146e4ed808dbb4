' Fields, types and helpers of Form_GoogleMap_2 that its pieces use and no other file declares.
Imports Area = lorlefen.GlobalState.GlobalModule

Partial Public Class Form_GoogleMap_2

    ''' <summary>An EGSA87 point (easting, northing).</summary>
    Public Class Class_acadApplication_er_cogo
        Public East_X As Double
        Public North_Y As Double
    End Class

    ''' <summary>A corner of the map view as the page reports it.</summary>
    Public Class Class_mapBounds_EastNorth
        Public Lat As Double
        Public Lng As Double
    End Class

    ''' <summary>A vertex of the picked polyline.</summary>
    Private Structure VertexTable
        Public x As Double
        Public y As Double
        Public Bulge As String
        Public Str As String
    End Structure

    ''' <summary>The centres of the map tiles to import, row by row from the top left.</summary>
    Public e_form_location_EastNorth As New List(Of Class_acadApplication_er_cogo)
    Private count_tile_to_draw As Integer
    Private StopImportingImages As Boolean
    Private lat_pointmarker, lng_pointmarker As Double
    Private e_form_googleMap_gotoPoint_ID_LAT, e_form_googleMap_gotoPoint_ID_LON As Double

    ''' <summary>The corners of the picked area (Area.BottomLeftEgsa, TopLeftEgsa, BottomRightEgsa).</summary>
    Private ReadOnly Property e_Form_topOrio_X_Y As Class_acadApplication_er_cogo
        Get
            Return New Class_acadApplication_er_cogo With {.East_X = Area.BottomLeftEgsa.X, .North_Y = Area.BottomLeftEgsa.Y}
        End Get
    End Property
    Private ReadOnly Property e_form_lefttopOrio_X_Y As Class_acadApplication_er_cogo
        Get
            Return New Class_acadApplication_er_cogo With {.East_X = Area.TopLeftEgsa.X, .North_Y = Area.TopLeftEgsa.Y}
        End Get
    End Property
    Private ReadOnly Property e_bRight_X_Y As Class_acadApplication_er_cogo
        Get
            Return New Class_acadApplication_er_cogo With {.East_X = Area.BottomRightEgsa.X, .North_Y = Area.BottomRightEgsa.Y}
        End Get
    End Property
    ''' <summary>The area's bottom-left and top-right corners, in EGSA87 and in WGS84 (X longitude, Y latitude).</summary>
    Private ReadOnly Property CadSW As PointPtr
        Get
            Return New PointPtr With {.X = Area.BottomLeftEgsa.X, .Y = Area.BottomLeftEgsa.Y}
        End Get
    End Property
    Private ReadOnly Property CadNE As PointPtr
        Get
            Return New PointPtr With {.X = Area.BottomRightEgsa.X, .Y = Area.TopLeftEgsa.Y}
        End Get
    End Property
    Private ReadOnly Property GoogleSW As PointPtr
        Get
            Return New PointPtr With {.X = Area.BottomLeftLatLng.Lng, .Y = Area.BottomLeftLatLng.Lat}
        End Get
    End Property
    Private ReadOnly Property GoogleNE As PointPtr
        Get
            Return New PointPtr With {.X = Area.TopRightLatLng.Lng, .Y = Area.TopRightLatLng.Lat}
        End Get
    End Property

    ''' <summary>Distance between two points.</summary>
    Private Class DistanceAngle
        Public Shared Function Dist(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        End Function
    End Class

    ''' <summary>The image redrawn at the given size.</summary>
    Private Function GetThumbImage(img As Image, size As Size) As Image
        Return New Bitmap(img, size)
    End Function

End Class
