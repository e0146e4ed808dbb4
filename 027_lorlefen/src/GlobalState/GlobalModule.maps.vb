' Members of the global module that the map and image jobs use.
Namespace GlobalState
    Partial Module GlobalModule
        ''' <summary>Georeferencing (Form1.GeoreferenceImage): image points and true points, x,y per pair.</summary>
        Public GeorefImagePoints As New List(Of Double)
        Public GeorefTruePoints As New List(Of Double)
        ''' <summary>The picked raster's bounding box (min, max), insertion point, size in pixels, file and scale.</summary>
        Public RasterMinPoint As Double()
        Public RasterMaxPoint As Double()
        Public RasterInsertionPoint As Double()
        Public RasterWidth As Double
        Public RasterHeight As Double
        Public RasterPath As String = ""
        Public RasterScale As Double

        ''' <summary>The cadastre WMS area (Form1 "Κτηματολόγιο wms", Form_KtimaWms2): the two picks and the EGSA87 box.</summary>
        Public wmsFirstPoint As Double()
        Public wmsSecondPoint As Double()
        Public wmsMinX As Double
        Public wmsMinY As Double
        Public wmsMaxX As Double
        Public wmsMaxY As Double
        ''' <summary>The development switch the WMS form reads; off in the program.</summary>
        Public ApplicationDevelopment As Boolean

        ''' <summary>The folder where form_KtimaMapCrop2 saves the cropped map images (beside the WMS downloads).</summary>
        Public newImage As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Ktimatologio_Map_Image")

        ''' <summary>The web map that Form_xartisKtimatologiou_Theasi2 opens (its three pages) and the CAD pick it starts with.</summary>
        Public Enum MapKind
            Theasi1
            Theasi2
            Theasi3
        End Enum
        Public Enum ToolKind
            None
            Point
            Polygon
            Area
        End Enum
        Public MapSource As MapKind
        Public SelectedTool As ToolKind
        ''' <summary>The two corners of the area picked in the CAD for the web map.</summary>
        Public AreaPoint1 As Double()
        Public AreaPoint2 As Double()

        ''' <summary>The georeferenced image to insert (Form1 "Γεωαναφορά Εικόνας") and its world file.</summary>
        Public m_ImagePath As String = ""
        Public my_Global_Path As String = ""

        ''' <summary>Date and time as file-name text, e.g. 20261214_153012.</summary>
        Public Sub getDateTimeString(ByRef text As String)
            text = DateTime.Now.ToString("yyyyMMdd_HHmmss")
        End Sub
    End Module
End Namespace
