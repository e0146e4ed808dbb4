' Members of the global module that Form_GoogleMap_2 and Form_Gmap_Settings use.
Namespace GlobalState
    Partial Module GlobalModule

        ''' <summary>A point in geographic degrees: latitude and longitude.</summary>
        Public Structure LatLng
            Public Lat As Double
            Public Lng As Double
        End Structure

        ''' <summary>The area picked in the CAD for the Google map: its four corners in WGS84 (bottom left, top left, top right, bottom right).</summary>
        Public BottomLeftLatLng, TopLeftLatLng, TopRightLatLng, BottomRightLatLng As LatLng
        ''' <summary>The same area in EGSA87: bottom left, top left and bottom right corner, its width and height, and whether it is set.</summary>
        Public BottomLeftEgsa, TopLeftEgsa, BottomRightEgsa As Point3D
        Public AreaWidth, AreaHeight As Double
        Public AreaIsSet As Boolean
        ''' <summary>Set when Form1's area pick has opened the map with the area.</summary>
        Public FormLoadedSuccessfully As Boolean
        ''' <summary>The two points picked for the area.</summary>
        Public gmapFirstPoint, gmapSecondPoint As Double()
        ''' <summary>The ground size of one map view (the tile), in metres along X and Y.</summary>
        Public TileWidth, TileHeight As Double
        ''' <summary>The tile settings (Form_Gmap_Settings): wait between tiles in seconds, overlap X and Y in percent.</summary>
        Public TileWaitSeconds, TileOverlapX, TileOverlapY As Integer
        ''' <summary>The page the map browser opens.</summary>
        Public MapPageUrl As String = ""
        ''' <summary>Texts of the area pick: the CAD is not ready, and the end of the pick prompt.</summary>
        Public CadNotReadyMessage As String = ""
        Public AreaPickPromptSuffix As String = ""
        Public efE1bBGVwW, epJ1CbXKyY As Double

        ''' <summary>Requests that Form1's map commands leave for an open Form_GoogleMap_2: pick an area, go to the polyline (go to the point: SelectedPointData(0) = 1).</summary>
        Public SelectAreaButtonClick As Boolean
        Public GoToPolylineClick As Boolean
        ''' <summary>The point and the polyline (lat, lng, lat, lng...) to show, with the polyline's bounds.</summary>
        Public SelectedPointLat, SelectedPointLng As Double
        Public SelectedPolylineVertices As New List(Of Double)
        Public PolylineMinX, PolylineMinY, PolylineMaxX, PolylineMaxY As Double

        ''' <summary>The reference system of the Google map (WGS84).</summary>
        Public srid As String = "4326"
        ''' <summary>Messages of the map form whose text the files do not hold.</summary>
        Public msg_no_active_document As String = ""
        Public saveOffMessage As String = ""
        Public string_errorConversionSystemReferencing As String = ""
        Public string_errorReadingOfAcadCommandLinePoint As String = ""
        Public string_messageOutOfEGSA87RangeValues As String = ""
        Public string_messageOutOfEGSA87RangeValues_messageBoxDescription As String = ""

        ''' <summary>A corner of the picked area as Form_Gmap_Settings reads it.</summary>
        Public Structure GridCorner
            Public North As Double
            Public East As Double
        End Structure
        Public ReadOnly Property bottomLeftPoint As GridCorner
            Get
                Return New GridCorner With {.East = BottomLeftEgsa.X, .North = BottomLeftEgsa.Y}
            End Get
        End Property
        Public ReadOnly Property TopLeftPoint As GridCorner
            Get
                Return New GridCorner With {.East = TopLeftEgsa.X, .North = TopLeftEgsa.Y}
            End Get
        End Property
        Public ReadOnly Property BottomRightPoint As GridCorner
            Get
                Return New GridCorner With {.East = BottomRightEgsa.X, .North = BottomRightEgsa.Y}
            End Get
        End Property
        Public ReadOnly Property TopRightPoint As GridCorner
            Get
                Return New GridCorner With {.East = BottomRightEgsa.X, .North = TopLeftEgsa.Y}
            End Get
        End Property

    End Module
End Namespace
