' GstarCAD connectors 032 ("gcad 2026 64-bit") and 014 ("gcad 2018 64-bit") against the GstarCAD stand-ins.
Imports Gc = GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
Imports Gc2018 = GstarCAD_2018.GstarCAD_2018x64_180626.Class_CadCommands_GstarCAD

''' <summary>
''' The 2026 connector and the 2018 one both work on the same shared Drawing, so one of them can
''' read or change what the other wrote.
''' </summary>
Public Class GstarcadConnectorTests

    Private Function Connected() As Gc
        Dim c As New Gc
        Assert.True(c.connect2Cad())
        Return c
    End Function

    <Fact>
    Public Sub Connects_to_the_standin_and_not_without_it()
        Fresh()
        Connected()
        ' The 2026 connector must fail to connect in a domain whose folder lacks CadHosts.dll.
        Assert.False(ConnectsWithout("CadHosts.dll", GetType(Gc)))
    End Sub

    <Fact>
    Public Sub The_2018_connector_attaches_through_its_own_type_library()
        Fresh()
        ' The 2018 connector attaches on its own, and the line it draws must reach the same
        ' drawing.
        Dim c As New Gc2018
        Assert.True(c.connect2Cad())
        c.AddLine({0.0, 0.0, 0.0}, {5.0, 5.0, 0.0})
        Assert.Equal(New Double() {0, 0, 0, 5, 5, 0}, Only("LINE").Coords)
    End Sub

    <Fact>
    Public Sub Layers_are_added_made_current_and_switched_off()
        Fresh()
        Dim c = Connected()
        c.LayerAddWithColorAndLineWeight("ROADS", "", "0,0,255", "", 30)
        c.LayerActive("ROADS")
        c.layerOnOff("ROADS", False)
        Assert.Equal(30, Drawing.Layers("ROADS").Lineweight)
        Assert.Equal("ROADS", c.GetActiveLayerName())
        Assert.False(c.IsLayerOn("ROADS"))
        Assert.Contains("ROADS", c.GetListOfAllLayersName())
    End Sub

    <Fact>
    Public Sub A_new_layer_takes_the_requested_colour_and_the_default_lineweight()
        Fresh()
        Connected().LayerAddWithColorAndLineWeight("WATER", "", "0,0,255", "", 50)
        ' "0,0,255" becomes colour index 5, blue in the standard index palette; the lineweight 50
        ' asked for is not kept and the layer holds -3, while the 30 in the test above is kept.
        Assert.Equal({5, -3}, {Drawing.Layers("WATER").Color, Drawing.Layers("WATER").Lineweight})
    End Sub

    <Fact>
    Public Sub Draws_entities()
        Fresh()
        Dim c = Connected()
        c.AddText("A1", {10.0, 20.0, 0.0}, 2.5, "center")
        c.AddCircle({1.0, 1.0, 0.0}, 4.0)
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, True)
        ' No layer was made current, so the text goes on layer "0".
        Assert.Equal({"A1", "0"}, {Only("TEXT").Text, Only("TEXT").Layer})
        Assert.Equal(4.0, Only("CIRCLE").Radius)
        Assert.True(Only("LWPOLYLINE").Closed)
    End Sub

    <Fact>
    Public Sub Polylines_are_drawn_at_the_given_elevation()
        Fresh()
        Connected().AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0}, False, 12.5)
        Dim c2018 As New Gc2018
        Assert.True(c2018.connect2Cad())
        c2018.AddLightWeightPolyline({0.0, 5.0, 10.0, 5.0}, False, 7.0)
        ' Coords hold x,y,z for each vertex, so index 5 is the z of the second vertex: 12.5 from
        ' the 2026 connector and 7.0 from the 2018 one.
        Assert.Equal({12.5, 7.0}, Drawing.Entities.Select(Function(e) e.Coords(5)).ToArray())
    End Sub

    <Fact>
    Public Sub Reversing_a_contour_keeps_its_elevation_and_arcs()
        ' Each ReverseLines call takes a pick on the polyline and then an empty answer to finish,
        ' so the queue holds two such rounds.
        Fresh("pick 5,0", "", "pick 5,0", "")
        Dim c = Connected()
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, False, 120.0)
        Only("LWPOLYLINE").Bulges(0) = 0.5
        c.ReverseLines()
        Dim p = Only("LWPOLYLINE")
        ' Reversing (0,0),(10,0),(10,5) gives (10,5),(10,0),(0,0) with z 120 kept; the arc that
        ' ran first from (0,0) to (10,0) is now the second segment, run the other way, so its
        ' bulge 0.5 becomes -0.5.
        Assert.Equal(New Double() {10, 5, 120, 10, 0, 120, 0, 0, 120}, p.Coords)
        Assert.Equal(-0.5, p.Bulges(1))
        Dim c2018 As New Gc2018
        Assert.True(c2018.connect2Cad())
        c2018.ReverseLines()
        p = Only("LWPOLYLINE")
        ' The 2018 connector reverses the same polyline back, and the arc returns to segment 0
        ' with bulge 0.5.
        Assert.Equal(New Double() {0, 0, 120, 10, 0, 120, 10, 5, 120}, p.Coords)
        Assert.Equal(0.5, p.Bulges(0))
    End Sub

    <Fact>
    Public Sub Point_blocks_are_written_and_read_back()
        Fresh()
        Dim c = Connected()
        For Each l In {"Lorlefen_ΣΗΜΕΙΟ", "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ", "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ", "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ", "Lorlefen_Point"}
            c.LayerAdd(l)
        Next
        ' Each row is name@X@Y@Z@code; reading back puts the "12" row in points and the "S1" row
        ' in stations, each unchanged.
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"12@480000@4200000@35.5@well", "S1@480010@4200010@36@base"}, 0)
        Dim points As New List(Of String), stations As New List(Of String)
        c.getListOfLorlefenPoints(points, stations, 0)
        Assert.Equal({"12@480000@4200000@35.5@well"}, points.ToArray())
        Assert.Equal({"S1@480010@4200010@36@base"}, stations.ToArray())
    End Sub

    <Fact>
    Public Sub Prompts_take_the_queued_answers_and_Esc_takes_the_cancel_path()
        ' The answers go in order to GetPoint, then GetCorner, then a pick on the polyline for the
        ' first GetLineCoordinates, so the second call finds the queue empty.
        Fresh("3,4", "1,1", "pick 5,0")
        Dim c = Connected()
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0})
        ' A typed "3,4" comes back with z filled in as 0.
        Assert.Equal(New Double() {3, 4, 0}, c.GetPoint("p"))
        Assert.Equal(New Double() {1, 1, 0}, c.GetCorner({0.0, 0.0, 0.0}, "c"))
        Assert.Equal({"0,0", "10,0"}, c.GetLineCoordinates().ToArray())
        ' Esc on the second pick surfaces as a COMException rather than an empty result.
        Assert.Throws(Of Runtime.InteropServices.COMException)(Function() c.GetLineCoordinates())
    End Sub

    <Fact>
    Public Sub Exports_the_drawing_to_dxf_and_imports_it_back()
        Fresh()
        Dim c = Connected()
        c.Add3DFace({0.0, 0.0, 1.0}, {1.0, 0.0, 1.0}, {1.0, 1.0, 2.0}, {0.0, 1.0, 2.0})
        Dim dxf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        c.exportDwgToDxf(dxf)
        ' Only the drawing is emptied; the answer queue is left as it was.
        Drawing.Reset()
        c.LoadDxfTodWG_File(dxf)
        ' The four corners survive the round trip as twelve coordinates, z values 1 and 2
        ' included.
        Assert.Equal(New Double() {0, 0, 1, 1, 0, 1, 1, 1, 2, 0, 1, 2}, Only("3DFACE").Coords)
    End Sub

    <Fact>
    Public Sub Survey_blocks_with_some_of_their_tags_give_only_their_own_labels()
        Fresh("all", "")
        Dim c = Connected()
        c.LayerAdd("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
        ' Only the middle block carries IPSOMETRO=10; the other two have only AA.
        For Each tags In {"AA=2", "AA=1 IPSOMETRO=10 KODIKOS=K", "AA=3"}
            Dim b = Drawing.Add("INSERT", 480000.0, 4200000.0, 0.0)
            b.BlockName = "LorlefenPoint"
            For Each t In tags.Split(" "c)
                b.Attributes(t.Split("="c)(0)) = t.Split("="c)(1)
            Next
        Next
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        ' Exactly one <name>10</name> means the blocks without IPSOMETRO take no label from a
        ' neighbour.
        Assert.Single(Text.RegularExpressions.Regex.Matches(File.ReadAllText(kml), "<name>10</name>"))
    End Sub

    <Fact>
    Public Sub A_layer_name_with_an_ampersand_gives_well_formed_kml()
        Fresh("pick 480050,4200050", "")
        Dim c = Connected()
        c.LayerAdd("ROADS & PATHS")
        c.LayerActive("ROADS & PATHS")
        c.AddLine({480000.0, 4200000.0, 0.0}, {480100.0, 4200100.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        ' XDocument.Load throws on a bare ampersand, so a successful load shows the layer name was
        ' escaped; the parser gives it back as "ROADS & PATHS" in the folder's first element.
        Assert.Equal("ROADS & PATHS", Xml.Linq.XDocument.Load(kml).Descendants().First(Function(e) e.Name.LocalName = "Folder").Elements().First().Value)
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
        ' The drawing coordinates must be turned into degrees: KML lists longitude first, and the
        ' test expects 23.x and then 37.x.
        Assert.Matches("<coordinates>\s*23\.\d+,37\.\d+", File.ReadAllText(kml))
    End Sub

    <Fact>
    Public Sub Kml_document_writes_its_own_paths_and_path_styles()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        ' Uses the KML Document class nested in the connector directly, with no drawing.
        Dim d As New Gc.Document
        d.name(kml)
        d.addPathStyle(New Gc.pathStyle With {.styleName = "road", .color = "ff0000ff", .lineWidth = 2})
        d.addPath(New Gc.Path With {.name = "edge", .styleName = "road", .tessellate = "1", .altitudeMode = "clampToGround", .coordinates = New List(Of Double) From {23.7, 37.9, 0}})
        d.save()
        Dim text = File.ReadAllText(kml)
        Assert.Contains("<Style id=""road"">", text)
        Assert.Contains("<name>edge</name>", text)
    End Sub

End Class
