' AutoCAD connectors 001 ("AutoCAD 2025 64-bit"), 015 ("AutoCAD 2021 64-bit") and 025 (no label) against the AutoCAD stand-ins.
Imports Acad = ClassLibrary1.acad2025_x64.Class_CadCommands
Imports Acad21 = ClassLibrary1.acad2021_x64_300.Class_CadCommands
Imports Acad09 = ClassLibrary1.acad2009_x32_300.Class_CadCommands

Public Class AutocadConnectorTests

    ''' <summary>
    ''' Every test using the 2025 connector goes through here, so a failed connect2Cad stops the
    ''' test at once instead of failing later on a detached object.
    ''' </summary>
    Private Function Connected() As Acad
        Dim c As New Acad
        Assert.True(c.connect2Cad())
        Return c
    End Function

    <Fact>
    Public Sub Connect_to_the_standin_and_not_without_it()
        Fresh()
        Connected()
        Assert.True(New Acad21().connect2Cad())
        Assert.True(New Acad09().connect2Cad())
        Assert.False(ConnectsWithout("AcadHost.dll", GetType(Acad)))
        Assert.False(ConnectsWithout("AcadHost.dll", GetType(Acad21)))
        Assert.False(ConnectsWithout("AcadHost.Interop.dll", GetType(Acad09)))
    End Sub

    <Fact>
    Public Sub Layers_get_colour_lineweight_and_become_current()
        Fresh()
        Dim c = Connected()
        ' The colour string "255,0,0" is packed with red in the high byte, giving &HFF0000, and
        ' the last argument 30 is stored unchanged as the lineweight.
        c.LayerAddWithColorAndLineWeight("ROADS", "2010", "255,0,0", "", 30)
        c.LayerAdd("TXT")
        c.LayerActive("ROADS")
        c.layerOnOff("TXT", False)
        Assert.Equal({&HFF0000, 30}, {Drawing.Layers("ROADS").Rgb, Drawing.Layers("ROADS").Lineweight})
        Assert.Equal("ROADS", c.GetActiveLayerName())
        Assert.False(c.IsLayerOn("TXT"))
        Assert.True(c.LayerExists("TXT"))
        ' Layer "0" comes first, then the added layers in the order they were made; switching TXT
        ' off does not take it out of the list.
        Assert.Equal({"0", "ROADS", "TXT"}, c.GetListOfAllLayersName().ToArray())
    End Sub

    <Fact>
    Public Sub A_layer_of_the_coloured_version_without_a_colour_is_created()
        Fresh()
        ' Given only a name and a version string, with no colour or lineweight, both the 2025 and
        ' the 2021 connector must still create the layer.
        Connected().LayerAddWithColorAndLineWeight("GRID", "2010")
        Dim c21 As New Acad21
        Assert.True(c21.connect2Cad())
        c21.LayerAddWithColorAndLineWeight("GRID21", "acad2021_x64_300")
        Assert.Equal({True, True}, {Drawing.Layers.ContainsKey("GRID"), Drawing.Layers.ContainsKey("GRID21")})
    End Sub

    <Fact>
    Public Sub Draws_entities_on_the_current_layer()
        Fresh()
        Dim c = Connected()
        c.LayerAdd("DRAW")
        c.LayerActive("DRAW")
        ' "topright" must come back as alignment 8, AutoCAD's value for top right, and the
        ' rotation 0.5 is kept as given.
        c.AddText("A1", {10.0, 20.0, 0.0}, 2.5, "topright", 0.5)
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, True, 12.0)
        c.AddCircle({5.0, 5.0, 0.0}, 2.0)
        c.Add3DFace({0.0, 0.0, 1.0}, {1.0, 0.0, 1.0}, {1.0, 1.0, 2.0}, {0.0, 1.0, 2.0})
        Dim t = Only("TEXT")
        Assert.Equal({"A1", "DRAW"}, {t.Text, t.Layer})
        Assert.Equal(8, t.Alignment)
        Assert.Equal(0.5, t.Rotation)
        Dim p = Only("LWPOLYLINE")
        Assert.True(p.Closed)
        Assert.Equal(12.0, p.Elevation)
        ' Coordinates are stored as x, y, z triples with the elevation 12 as every z, so skipping
        ' six values leaves the third vertex 10, 5, 12.
        Assert.Equal(New Double() {10, 5, 12}, p.Coords.Skip(6).ToArray())
        Assert.Equal(2.0, Only("CIRCLE").Radius)
        ' Four corners of three values each give 12 coordinates.
        Assert.Equal(12, Only("3DFACE").Coords.Length)
        Assert.All(Drawing.Entities, Sub(e) Assert.Equal("DRAW", e.Layer))
    End Sub

    <Fact>
    Public Sub Point_blocks_carry_their_attributes_and_points_are_read_back()
        Fresh()
        Dim c = Connected()
        For Each l In {"new_point_block", "reference_point_name", "reference_point_elevation_title", "reference_point_elevation_value"}
            c.LayerAdd(l)
        Next
        ' The point string is split on "@" into name, x, y, elevation and description; the block
        ' lands at 480100, 4200200, 35.5 and carries name, elevation and description as its three
        ' attributes.
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"P7@480100@4200200@35.5@CORNER"}, 0)
        c.AddPoint({1.0, 2.0, 3.0})
        Dim insert = Only("INSERT")
        Assert.Equal("New_Point_Block", insert.BlockName)
        Assert.Equal(New Double() {480100, 4200200, 35.5}, insert.Coords)
        Assert.Equal({"P7", "35.5", "CORNER"}, insert.Attributes.Values.ToArray())
        Dim points As New ArrayList
        ' Only the plain point from AddPoint comes back, so the inserted block is not counted as a
        ' CAD point.
        c.getListOfCadPoints(points, 0)
        Assert.Equal(New Double() {1, 2, 3}, points.Cast(Of Double()).Single())
    End Sub

    <Fact>
    Public Sub Point_block_made_twice_keeps_one_set_of_attribute_definitions()
        Fresh()
        Dim c = Connected()
        For Each l In {"new_point_block", "reference_point_name", "reference_point_elevation_title", "reference_point_elevation_value"}
            c.LayerAdd(l)
        Next
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"P7@480100@4200200@35.5@CORNER"}, 0)
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"P8@480110@4200210@36.5@WELL"}, 0)
        ' After two runs the block definition still holds three ATTDEF entries, so the second run
        ' must reuse the definitions rather than add more.
        Assert.Equal(3, Drawing.Blocks("New_Point_Block").Where(Function(e) e.Type = "ATTDEF").Count())
    End Sub

    <Fact>
    Public Sub Reversing_a_contour_keeps_its_elevation_and_arcs()
        ' Each ReverseLines run takes a pick at 5,0 on the polyline and an empty answer that ends
        ' the selection; the first pair serves the 2025 connector, the second the 2021 one.
        Fresh("pick 5,0", "", "pick 5,0", "")
        Dim c = Connected()
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, False, 120.0)
        Only("LWPOLYLINE").Bulges(0) = 0.5
        c.ReverseLines()
        Dim p = Only("LWPOLYLINE")
        ' Reversing turns 0,0 - 10,0 - 10,5 into 10,5 - 10,0 - 0,0 with z kept at 120; the arc on
        ' the old first segment is now the last segment, and its bulge flips from 0.5 to -0.5
        ' because it is run the other way.
        Assert.Equal(New Double() {10, 5, 120, 10, 0, 120, 0, 0, 120}, p.Coords)
        Assert.Equal(-0.5, p.Bulges(1))
        Dim c21 As New Acad21
        Assert.True(c21.connect2Cad())
        c21.ReverseLines()
        p = Only("LWPOLYLINE")
        ' A second reversal, by the 2021 connector, must restore the original order and the bulge
        ' 0.5 on the first segment.
        Assert.Equal(New Double() {0, 0, 120, 10, 0, 120, 10, 5, 120}, p.Coords)
        Assert.Equal(0.5, p.Bulges(0))
    End Sub

    <Fact>
    Public Sub Dtm_points_get_a_decimal_point_and_each_block_its_own_elevation()
        Fresh("0,0", "10,10")
        Dim c As New Acad21
        Assert.True(c.connect2Cad())
        Dim b1 = Drawing.Add("INSERT", 1.5, 2.0, 0.0), b2 = Drawing.Add("INSERT", 3.0, 4.0, 0.0)
        b1.BlockName = "GA_ELEVATION" : b2.BlockName = "GA_ELEVATION"
        b1.Attributes("GA_ELEVATION") = "35"
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' bg-BG writes decimals with a comma, which would clash with the comma between fields, so
        ' values must still come out with a period; the block without a GA_ELEVATION attribute
        ' gets 0.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("bg-BG")
        Try
            Assert.Equal({"1.5,2,35", "3,4,0"}, c.SelectLorlefenPointsForDtm(0).ToArray())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Indexing_takes_a_block_with_only_one_of_the_three_tags()
        Fresh("all", "")
        Dim c = Connected()
        Dim b = Drawing.Add("INSERT", 480000.0, 4200000.0, 0.0)
        b.BlockName = "KOTA"
        b.Attributes("GRUND1") = "12.5"
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        ' A KOTA block with only GRUND1 set is still indexed, and its value becomes the one
        ' selected text.
        Assert.Equal({"12.5"}, c.ListOfSelectedTexts.Select(Function(t) t.TextString).ToArray())
    End Sub

    <Fact>
    Public Sub Reads_the_vertices_of_a_picked_polyline()
        Fresh("pick 5,0")
        Dim c = Connected()
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0})
        Dim length As Double
        ' The picked polyline's vertices come back as "x, y" strings, and its length is the sum of
        ' its segments, 10 + 5 = 15.
        Assert.Equal({"0, 0", "10, 0", "10, 5"}, c.GetLineCoordinates(length).ToArray())
        Assert.Equal(15.0, length)
    End Sub

    <Fact>
    Public Sub Prompts_take_the_answers_and_Esc_ends_the_labelling()
        ' The answers are used in order: a point, a real number, then a pick near the contour at
        ' 5,0.1.
        Fresh("3.5,4.5", "2.25", "pick 5,0.1")
        Dim c = Connected()
        Assert.Equal(New Double() {3.5, 4.5, 0}, c.GetPoint("point"))
        Assert.Equal(2.25, c.GetReal("height"))
        c.LayerAdd("LABELS")
        c.AddContourLine({0.0, 0.0, 10.0, 0.0}, 120.25)
        c.AddElevationStringToContourLine2("LABELS", 1.5)
        Dim label = Only("TEXT")
        Assert.Equal({"120.25", "LABELS"}, {label.Text, label.Layer})
        ' The label shows the contour's elevation 120.25 and sits at the picked point 5,0.1, not
        ' on the line itself.
        Assert.Equal(New Double() {5, 0.1, 0}, label.Coords)
        ' With every answer used up, the next prompt must throw rather than return a default
        ' point.
        Assert.ThrowsAny(Of Exception)(Function() c.GetPoint("no answer left"))
    End Sub

    <Fact>
    Public Sub Exports_the_drawing_to_DXF_and_imports_it_again()
        Fresh()
        Dim c = Connected()
        c.AddLine({0.0, 0.0, 0.0}, {3.0, 4.0, 0.0})
        Dim dxf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        c.exportDwgToDxf(dxf)
        Assert.Contains("LINE", File.ReadAllLines(dxf))
        ' The drawing is reset before the import, so the LINE found afterwards can only come from
        ' the DXF file.
        Fresh()
        c.LoadDxfTodWG_File(dxf)
        Assert.Equal(New Double() {0, 0, 0, 3, 4, 0}, Only("LINE").Coords)
    End Sub

    <Fact>
    Public Sub Autocad2009_exports_the_whole_drawing_four_times_in_a_row()
        Fresh()
        Dim c As New Acad09
        Assert.True(c.connect2Cad())
        c.AddLine({0.0, 0.0, 0.0}, {3.0, 4.0, 0.0})
        Dim dxf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        For i = 1 To 4
            ' The file is removed before each of the four exports, so an earlier round's output
            ' cannot satisfy the check.
            File.Delete(dxf)
            c.exportDwgToDxf(dxf)
            Assert.Contains("LINE", File.ReadAllLines(dxf))
        Next
    End Sub

    <Fact>
    Public Sub Kml_export_writes_the_picked_entities_in_wgs84()
        Fresh("all", "")
        Dim c As New Acad09
        Assert.True(c.connect2Cad())
        c.LayerAdd("PTS")
        c.LayerActive("PTS")
        c.AddPoint({480000.0, 4200000.0, 10.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Assert.True(c.checkEgsa())
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 1.0, "absolute", "", 1.0, True, True, True, True, True, True, True, True, kml)
        ' The pattern takes the first two comma-separated numbers of the first coordinates
        ' element, which KML orders as longitude then latitude.
        Dim coords = Text.RegularExpressions.Regex.Match(File.ReadAllText(kml), "<coordinates>([^,]+),([^,]+),").Groups
        ' The grid point 480000, 4200000 must land between longitude 23.7 and 23.85 and latitude
        ' 37.8 and 38.1; parsing with the invariant culture means a comma decimal in the file
        ' would break the match or the range.
        Assert.InRange(Double.Parse(coords(1).Value, Globalization.CultureInfo.InvariantCulture), 23.7, 23.85)
        Assert.InRange(Double.Parse(coords(2).Value, Globalization.CultureInfo.InvariantCulture), 37.8, 38.1)
    End Sub

    <Fact>
    Public Sub Autocad2009_kml_coordinates_keep_the_period_under_a_comma_culture()
        Dim before = Threading.Thread.CurrentThread.CurrentCulture
        ' el-GR writes decimals with a comma, so rerunning the whole KML test under it checks that
        ' the coordinates keep the period; the culture is restored even when the test fails.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Try
            Kml_export_writes_the_picked_entities_in_wgs84()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    <Fact>
    Public Sub Autocad2009_indexes_a_change_block_that_carries_one_of_its_tags()
        Fresh("all", "")
        Dim c As New Acad09
        Assert.True(c.connect2Cad())
        ' An insert carrying only the attribute1 tag must be indexed so that checkEgsa passes.
        Drawing.Add("INSERT", 480000.0, 4200000.0, 0.0).Attributes("attribute1") = "A1"
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Assert.True(c.checkEgsa())
    End Sub

    <Fact>
    Public Sub Autocad2009_point_blocks_keep_their_tags_and_points_are_read_back()
        Fresh()
        Dim c As New Acad09
        Assert.True(c.connect2Cad())
        c.createLorlefenReferencePointAndAddPoints(2.0, True, New List(Of String) From {"P7@480100@4200200@35@CORNER"}, 0)
        c.createLorlefenReferencePointAndAddPoints(2.0, True, New List(Of String) From {"P8@480200@4200300@36@EDGE"}, 0)
        ' Attributes are sorted by tag so the comparison does not depend on dictionary order.
        Dim labels = Drawing.Entities.Where(Function(e) e.Type = "INSERT").Select(Function(e) String.Join("|", e.Attributes.OrderBy(Function(a) a.Key).Select(Function(a) a.Key & "=" & a.Value)))
        Assert.Equal({"TEST_CODE=P7|TEST_NO=CORNER|TEST_Z=35", "TEST_CODE=P8|TEST_NO=EDGE|TEST_Z=36"}, labels.ToArray())
        c.AddPoint({1.0, 2.0, 3.0})
        Dim points As New ArrayList
        c.getListOfCadPoints(points, 0)
        Assert.Equal(New Double() {1, 2, 3}, points.Cast(Of Double()).Single())
    End Sub

    <Fact>
    Public Sub Autocad2009_reversed_polyline_keeps_its_elevation_and_arcs()
        Fresh("all")
        Dim c As New Acad09
        Assert.True(c.connect2Cad())
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, False, 12.0)
        Only("LWPOLYLINE").Bulges(0) = 0.5
        c.ReverseLines()
        Dim p = Only("LWPOLYLINE")
        Assert.Equal(New Double() {10, 5, 12, 10, 0, 12, 0, 0, 12}, p.Coords)
        Assert.Equal(-0.5, p.Bulges(1))
    End Sub

    <Fact>
    Public Sub Kml_of_a_layer_named_with_an_ampersand_is_well_formed()
        Fresh("all", "")
        Dim c = Connected()
        c.LayerAdd("A & B")
        c.LayerActive("A & B")
        c.AddPoint({480000.0, 4200000.0, 10.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 1.0, "absolute", "", 1.0, True, True, True, True, True, True, True, True, kml)
        ' XDocument.Load throws on a raw ampersand, so loading the file is itself the
        ' well-formedness check; ToString writes the escaped form back.
        Assert.Contains("<name>A &amp; B</name>", Xml.Linq.XDocument.Load(kml).ToString())
    End Sub

    <Fact>
    Public Sub Kml_placemarks_each_find_their_own_style()
        Fresh("all", "")
        Dim c = Connected()
        c.AddPoint({480000.0, 4200000.0, 10.0})
        c.AddText("A1", {480010.0, 4200010.0, 0.0}, 2.5, "topright", 0)
        c.AddLine({480000.0, 4200000.0, 0.0}, {480020.0, 4200020.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 1.0, "absolute", "", 1.0, True, True, True, True, True, True, True, True, kml)
        Dim doc = Xml.Linq.XDocument.Load(kml), ns = doc.Root.Name.Namespace
        Dim ids = doc.Descendants(ns + "Style").Select(Function(s) "#" & s.@id).ToList()
        ' Every Style id must be unique, and each of the three placemarks, for the point, the text
        ' and the line, must name one of them by "#" plus the id in its styleUrl.
        Assert.Equal(ids.Count, ids.Distinct().Count())
        Assert.Equal(3, doc.Descendants(ns + "Placemark").Count(Function(p) ids.Contains(p.Element(ns + "styleUrl").Value)))
    End Sub

    <Fact>
    Public Sub A_point_that_follows_its_layer_reads_colour_seven()
        Dim p As New Acad.myPoint With {.Color = "red"}
        Assert.NotEqual(New Acad.myPoint With {.Color = "white"}.rgbKMLcolor, p.rgbKMLcolor)
        p.Color = "byLayer"
        ' byLayer gives the same KML colour as white, while red gives a different one.
        Assert.Equal(New Acad.myPoint With {.Color = "white"}.rgbKMLcolor, p.rgbKMLcolor)
    End Sub

    <Fact>
    Public Sub Kml_pipeline_runs_on_one_set_of_lists()
        Fresh("all", "")
        Dim c = Connected()
        c.AddPoint({480000.0, 4200000.0, 10.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 1.0, "absolute", "", 1.0, True, True, True, True, True, True, True, True, kml)
        Assert.Contains("<kml", File.ReadAllText(kml))
        Assert.True(c.checkEgsa())
    End Sub

    <Fact>
    Public Sub Autocad2009_kml_document_writes_its_own_paths_and_path_styles()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        Dim d As New Acad09.Document
        d.name(kml)
        d.addPathStyle(New Acad09.pathStyle With {.styleName = "road", .color = "ff0000ff", .lineWidth = 2})
        ' The path refers to its style as "#road", while the style itself is written with the bare
        ' id "road".
        d.addPath(New Acad09.Path With {.name = "edge", .styleName = "#road", .tessellate = "1", .altitudeMode = "clampToGround", .coordinates = New List(Of Double) From {23.7, 37.9, 0}})
        d.save()
        Dim text = File.ReadAllText(kml)
        Assert.Contains("<Style id=""road"">", text)
        Assert.Contains("<name>edge</name>", text)
    End Sub

End Class
