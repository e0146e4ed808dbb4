' nanoCAD connector 004 (no label in selectCadVersion) against the nanoCAD stand-in.
Imports Nc = nanocad_5.nanocad_5.Class_CadCommands

''' <summary>
''' Takes the nanoCAD connector through layers, drawing, prompts, a DXF round trip and KML export on
''' the shared Drawing.
''' </summary>
Public Class NanocadConnectorTests

    Private Function Connected() As Nc
        Dim c As New Nc
        Assert.True(c.connect2Cad())
        Return c
    End Function

    <Fact>
    Public Sub Connects_to_the_standin_and_not_without_it()
        Fresh()
        Connected()
        ' Without CadHosts.dll in its domain folder the connector must not connect.
        Assert.False(ConnectsWithout("CadHosts.dll", GetType(Nc)))
    End Sub

    <Fact>
    Public Sub Layers_get_their_rgb_colour_and_lineweight()
        Fresh()
        Dim c = Connected()
        c.LayerAddWithColorAndLineWeight("ROADS", "AutoCad 2010-2012", "250,2,3", "", 30)
        c.LayerActive("ROADS")
        c.layerOnOff("ROADS", False)
        ' The nearly pure red "250,2,3" ends up as colour index 1, and the lineweight 30 is kept.
        Assert.Equal({1, 30}, {Drawing.Layers("ROADS").Color, Drawing.Layers("ROADS").Lineweight})
        Assert.Equal("ROADS", c.GetActiveLayerName())
        Assert.False(c.IsLayerOn("ROADS"))
    End Sub

    <Fact>
    Public Sub A_layer_without_a_colour_is_created()
        Fresh()
        Connected().LayerAddWithColorAndLineWeight("GRID", "AutoCad 2010-2012")
        Assert.True(Drawing.Layers.ContainsKey("GRID"))
    End Sub

    <Fact>
    Public Sub Draws_entities()
        Fresh()
        Dim c = Connected()
        c.AddText("A1", {10.0, 20.0, 0.0}, 2.5)
        c.AddPoint({1.0, 2.0, 3.0})
        c.AddContourLine({0.0, 0.0, 5.0, 5.0}, 120.0)
        Assert.Equal("A1", Only("TEXT").Text)
        Assert.Equal(New Double() {1, 2, 3}, Only("POINT").Coords)
        ' Here a contour becomes a lightweight polyline holding 120 as its Elevation, not a 3D
        ' polyline with z at each vertex.
        Assert.Equal(120.0, Only("LWPOLYLINE").Elevation)
    End Sub

    <Fact>
    Public Sub Reversed_polyline_keeps_its_elevation_and_arcs()
        ' "all" answers the selection prompt of ReverseLines, and the queue is empty after it.
        Fresh("all")
        Dim c = Connected()
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, False, 12.0)
        Only("LWPOLYLINE").Bulges(0) = 0.5
        c.ReverseLines()
        Dim p = Only("LWPOLYLINE")
        ' (0,0),(10,0),(10,5) reversed is (10,5),(10,0),(0,0) with z 12 kept; the arc on the first
        ' segment moves to segment 1 and its bulge changes sign from 0.5 to -0.5.
        Assert.Equal(New Double() {10, 5, 12, 10, 0, 12, 0, 0, 12}, p.Coords)
        Assert.Equal(-0.5, p.Bulges(1))
    End Sub

    <Fact>
    Public Sub Point_blocks_are_written_and_read_back()
        Fresh()
        Dim c = Connected()
        For Each l In {"Lorlefen_ΣΗΜΕΙΟ", "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ", "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ", "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ", "Lorlefen_Point"}
            c.LayerAdd(l)
        Next
        ' The row is name@X@Y@Z@code and must be read back unchanged into points.
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"12@480000@4200000@35.5@well"}, 0)
        Dim points As New List(Of String), stations As New List(Of String)
        c.getListOfLorlefenPoints(points, stations, 0)
        Assert.Equal({"12@480000@4200000@35.5@well"}, points.ToArray())
    End Sub

    <Fact>
    Public Sub Prompts_take_the_queued_answers_and_Esc_takes_the_cancel_path()
        ' "3,4" answers GetPoint and "pick 5,0" the first GetLineCoordinates, so the second call
        ' finds the queue empty.
        Fresh("3,4", "pick 5,0")
        Dim c = Connected()
        c.AddLine({0.0, 0.0, 0.0}, {10.0, 0.0, 0.0})
        Assert.Equal(New Double() {3, 4, 0}, c.GetPoint("p"))
        Assert.Equal({"0,0", "10,0"}, c.GetLineCoordinates().ToArray())
        ' Esc on the second pick surfaces as a COMException.
        Assert.Throws(Of Runtime.InteropServices.COMException)(Function() c.GetLineCoordinates())
    End Sub

    <Fact>
    Public Sub Exports_the_drawing_to_dxf_and_imports_it_back()
        Fresh()
        Dim c = Connected()
        c.AddCircle({1.0, 2.0, 0.0}, 3.0)
        Dim dxf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        c.exportDwgToDxf(dxf)
        ' Reset empties the drawing, so the circle found next can come only from the DXF file.
        Drawing.Reset()
        c.LoadDxfTodWG_File(dxf)
        Assert.Equal(3.0, Only("CIRCLE").Radius)
    End Sub

    <Fact>
    Public Sub Exports_the_picked_entities_to_kml()
        Fresh("pick 480050,4200050", "")
        Dim c = Connected()
        c.AddLine({480000.0, 4200000.0, 0.0}, {480100.0, 4200100.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        ' KML lists longitude first, and coordinates around 480000,4200000 must come out as 23.x
        ' and 37.x degrees.
        Assert.Matches("<coordinates>\s*23\.\d+,37\.\d+", File.ReadAllText(kml))
    End Sub

    <Fact>
    Public Sub Imported_points_go_to_kml_on_their_layer()
        Fresh("all", "")
        Dim c = Connected()
        ' No point layers are created first, yet the imported point must reach the KML in a folder
        ' named for its layer Lorlefen_ΣΗΜΕΙΟ.
        c.createLorlefenReferencePointAndAddPoints(2.0, True, New List(Of String) From {"12@480000@4200000@35.5@well"}, 0)
        c.LayerAdd("A&B")
        c.LayerActive("A&B")
        c.AddLine({480000.0, 4200000.0, 0.0}, {480100.0, 4200100.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        Dim folders = Xml.Linq.XDocument.Load(kml).Descendants().Where(Function(e) e.Name.LocalName = "Folder")
        Assert.Contains("Lorlefen_ΣΗΜΕΙΟ", folders.Select(Function(f) f.Elements().First().Value))
        ' Each folder's first element holds the layer name, and "A&B" must come back intact after
        ' the XML parse.
        Assert.Contains("A&B", folders.Select(Function(f) f.Elements().First().Value))
    End Sub

    <Fact>
    Public Sub Kml_document_writes_its_own_paths_and_path_styles()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        ' The KML document is built by hand with no drawing, to check that styles and paths are
        ' written as their own elements.
        Dim d As New Nc.Document
        d.name(kml)
        d.addPathStyle(New Nc.pathStyle With {.styleName = "road", .color = "ff0000ff", .lineWidth = 2})
        d.addPath(New Nc.Path With {.name = "edge", .styleName = "road", .tessellate = "1", .altitudeMode = "clampToGround", .coordinates = New List(Of Double) From {23.7, 37.9, 0}})
        d.save()
        Dim text = File.ReadAllText(kml)
        Assert.Contains("<Style id=""road"">", text)
        Assert.Contains("<name>edge</name>", text)
    End Sub

End Class
