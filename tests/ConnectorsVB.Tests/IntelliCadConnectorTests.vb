' IntelliCAD-family VB connectors against the IntelliCAD stand-in, each created as Form1.selectCadVersion does:
' 028 ("elmeTo 2026 Premium 64-bit") for the jobs, 035 ("elmeTo 2025 64-bit") and 021 where they differ.
Imports Nn = norreNor.norreNor.Class_CadCommands_elmeTo
Imports Vv = valdaVik.ixneNex.Class_CadCommands_elmeTo

''' <summary>
''' Nn serves the jobs and Vv is tested only where its behaviour differs; all the connectors share
''' the one Drawing that Fresh resets.
''' </summary>
Public Class IntelliCadConnectorTests

    Private Function Connected() As Nn
        Dim c As New Nn
        Assert.True(c.connect2Cad())
        Return c
    End Function

    <Fact>
    Public Sub Connects_to_the_standin_and_not_without_it()
        Fresh()
        Connected()
        ' The Vv and Pelvodex connectors must also attach; only Nn is checked without
        ' IntelliCADHost.dll.
        Assert.True(New Vv().connect2Cad())
        Assert.True(New ClassLibrary1.pelvodex2020_build_200617.Class_CadCommands_Pelvodex().connect2Cad())
        Assert.False(ConnectsWithout("IntelliCADHost.dll", GetType(Nn)))
    End Sub

    <Fact>
    Public Sub Layers_are_added_with_colour_and_lineweight_made_current_and_switched_off()
        Fresh()
        Dim c = Connected()
        c.LayerAddWithColorAndLineWeight("ROADS", "", "0,0,255", "", 30)
        c.LayerActive("ROADS")
        c.layerOnOff("ROADS", False)
        ' This connector keeps the requested lineweight 30 along with colour index 5 for
        ' "0,0,255".
        Assert.Equal({5, 30}, {Drawing.Layers("ROADS").Color, Drawing.Layers("ROADS").Lineweight})
        Assert.Equal("ROADS", c.GetActiveLayerName())
        Assert.False(c.IsLayerOn("ROADS"))
        Assert.True(c.LayerExists("ROADS"))
        ' Layer "0" is listed ahead of the new layer, so the list holds the drawing's existing
        ' layers too.
        Assert.Equal({"0", "ROADS"}, c.GetListOfAllLayersName())
    End Sub

    <Fact>
    Public Sub Draws_entities_on_the_current_layer()
        Fresh()
        Dim c = Connected()
        c.LayerAdd("SURVEY")
        c.LayerActive("SURVEY")
        c.AddText("A1", {10.0, 20.0, 0.0}, 2.5)
        c.AddPoint({1.0, 2.0, 3.0})
        c.AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0, 10.0, 5.0}, True)
        c.AddContourLine({0.0, 0.0, 5.0, 5.0}, 120.0)
        c.AddCircle({5.0, 5.0, 0.0}, 2.0)
        Dim t = Only("TEXT")
        Assert.Equal({"A1", "SURVEY"}, {t.Text, t.Layer})
        Assert.Equal(New Double() {1, 2, 3}, Only("POINT").Coords)
        Assert.True(Only("LWPOLYLINE").Closed)
        ' With no elevation given, each vertex of the polyline gets z 0.
        Assert.Equal(New Double() {0, 0, 0, 10, 0, 0, 10, 5, 0}, Only("LWPOLYLINE").Coords)
        ' A contour becomes a 3D polyline whose every vertex carries the elevation 120 as z.
        Assert.Equal(New Double() {0, 0, 120, 5, 5, 120}, Only("POLYLINE3D").Coords)
        Assert.Equal(2.0, Only("CIRCLE").Radius)
        Assert.All(Drawing.Entities, Sub(e) Assert.Equal("SURVEY", e.Layer))
    End Sub

    <Fact>
    Public Sub Polylines_are_drawn_at_the_given_elevation()
        Fresh()
        Connected().AddLightWeightPolyline({0.0, 0.0, 10.0, 0.0}, False, 12.5)
        Dim v As New Vv
        Assert.True(v.connect2Cad())
        v.AddLightWeightPolyline({0.0, 5.0, 10.0, 5.0}, False, 12.5)
        ' Coords(2) is the z of the first vertex; both connectors must put it at 12.5.
        Assert.All(Drawing.Entities, Sub(e) Assert.Equal(12.5, e.Coords(2)))
    End Sub

    <Fact>
    Public Sub Reads_the_points_of_the_drawing()
        Fresh()
        Dim c = Connected()
        Drawing.Add("POINT", 1, 2, 3)
        Drawing.Add("LINE", 0, 0, 0, 1, 1, 0)
        Drawing.Add("POINT", 4, 5, 6)
        Dim pts As New ArrayList
        c.getListOfCadPoints(pts, 0)
        ' Only POINT entities are collected, in drawing order, each as an x,y,z array; the LINE
        ' between them is skipped.
        Assert.Equal({New Double() {1, 2, 3}, New Double() {4, 5, 6}}, pts.Cast(Of Double()).ToArray())
    End Sub

    <Fact>
    Public Sub Prompts_take_the_queued_answers_and_Esc_takes_the_cancel_path()
        ' "x" is not a number, so GetReal passes over it and takes "2.5"; "Ye" goes to the keyword
        ' prompt and "a b" to GetString, after which nothing is left.
        Fresh("3,4", "x", "2.5", "Ye", "a b")
        Dim c = Connected()
        Assert.Equal(New Double() {3, 4, 0}, c.GetPoint("p"))
        Assert.Equal(2.5, c.GetReal("h"))
        ' "Ye" is the start of the keyword "Yes", and the full keyword is returned.
        Assert.Equal("Yes", c.GetKeyWord("Yes No", "?"))
        ' GetString returns only the text up to the first space.
        Assert.Equal("a", c.GetString("s"))
        ' With the queue empty, GetKeyWord reports Esc by returning "error", while GetReal on the
        ' next line throws.
        Assert.Equal("error", c.GetKeyWord("Yes No", "?"))
        Assert.ThrowsAny(Of Exception)(Function() c.GetReal("h"))
    End Sub

    <Fact>
    Public Sub Exports_the_drawing_to_dxf_and_inserts_it_back_exploded()
        Fresh()
        Dim c = Connected()
        c.AddLine({1.0, 2.0, 0.0}, {3.0, 4.0, 0.0})
        ' A bare file name, so the DXF is written to and read from the current directory.
        Dim dxf As String = Guid.NewGuid().ToString("N") & ".dxf"
        c.exportDwgToDxf(dxf)
        Drawing.Reset()
        c.LoadDxfTodWG_File(dxf)
        Assert.Equal(New Double() {1, 2, 0, 3, 4, 0}, Only("LINE").Coords)
        ' No INSERT remains, because the imported DXF is exploded into its entities.
        Assert.DoesNotContain(Drawing.Entities, Function(e) e.Type = "INSERT")
    End Sub

    <Fact>
    Public Sub Point_blocks_carry_the_point_rows_as_attributes()
        Fresh()
        Dim c = Connected()
        For Each l In {"Lorlefen_ΣΗΜΕΙΟ", "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ", "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ", "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ", "Lorlefen_Point"}
            c.LayerAdd(l)
        Next
        c.createLorlefenPointBlockAndAddPoints(2.0, True, New List(Of String) From {"P7@480000@4200000@35.5@well"}, 0)
        Dim b = Only("INSERT")
        Assert.Equal(New Double() {480000, 4200000, 35.5}, b.Coords)
        ' The attributes hold the row's name, elevation and code in that order; X, Y and Z go to
        ' the block's insertion point instead.
        Assert.Equal({"P7", "35.5", "well"}, b.Attributes.Values.ToArray())
        Assert.Equal("Lorlefen_Point", b.Layer)
    End Sub

    <Fact>
    Public Sub Reference_points_go_into_a_drawing_with_no_block_defined()
        Fresh()
        Dim c = Connected()
        ' PurgeDrawing runs first, so no point block is defined when the reference points are
        ' added.
        c.PurgeDrawing()
        c.LayerAdd("Lorlefen_Point")
        c.createLorlefenReferencePointAndAddPoints(2.0, True, New List(Of String) From {"P7@480000@4200000@35.5@well"}, 0)
        Assert.Equal(New Double() {480000, 4200000, 35.5}, Only("INSERT").Coords)
    End Sub

    <Fact>
    Public Sub Writes_the_kml_of_the_selected_layers()
        Fresh("pick 480000,4200000", "")
        Dim c = Connected()
        c.LayerAdd("ROADS")
        c.LayerActive("ROADS")
        c.AddLine({480000.0, 4200000.0, 0.0}, {480100.0, 4200100.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        Assert.Contains("<kml", File.ReadAllText(kml))
    End Sub

    <Fact>
    Public Sub ElmeTo_2025_inserts_the_dxf_as_a_block_while_the_licence_is_active()
        Fresh()
        Drawing.Add("CIRCLE", 1, 2, 0).Radius = 3
        ' The drawing writes the DXF itself, so only Vv's import path is under test.
        Drawing.SaveDxf("plan.dxf")
        Drawing.Reset()
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        c.LoadDxfTodWG_File("plan.dxf")
        Assert.Equal(New Double() {1, 2, 0}, Only("CIRCLE").Coords)
    End Sub

    <Fact>
    Public Sub ElmeTo_2025_exports_the_whole_drawing_after_a_window_export()
        ' The two answers are the corners of the export window, -1,-1 to 5,5, which holds the
        ' first line but not the one at 100,100.
        Fresh("-1,-1", "5,5")
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        Drawing.Add("LINE", 1, 2, 0, 3, 4, 0)
        Drawing.Add("LINE", 100, 100, 0, 101, 101, 0)
        c.exportSelectionDwgToDxf("window.dxf", 0)
        c.exportDwgToDxf("all.dxf")
        Drawing.Reset()
        c.LoadDxfTodWG_File("all.dxf")
        ' Both lines must come back, so the earlier window export must not narrow what
        ' exportDwgToDxf writes.
        Assert.Equal(2, Drawing.Entities.Where(Function(e) e.Type = "LINE").Count())
    End Sub

    <Fact>
    Public Sub ElmeTo_2025_kml_file_named_with_an_ampersand_is_well_formed()
        Fresh("pick 480000,4200000", "")
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        c.AddLine({480000.0, 4200000.0, 0.0}, {480100.0, 4200100.0, 0.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & " A & B.kml")
        c.FromAutocadEntitiesToKmlEntities(1, 2, "clampToGround", "", 1, True, True, True, True, True, True, True, False, kml)
        ' Load succeeds only on well-formed XML, and ToString writes the ampersand of the file
        ' name back as &amp;.
        Assert.Contains("A &amp; B.kml</name>", Xml.Linq.XDocument.Load(kml).ToString())
    End Sub

    <Fact>
    Public Sub Valdavik_returns_no_break_lines_when_it_cancels_a_selection_holding_a_circle()
        ' One pick at the line, one at the circle, then an empty answer to finish the selection.
        Fresh("pick 0,0", "pick 20,20", "")
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        Drawing.Add("LINE", 0, 0, 1, 4, 3, 2)
        Drawing.Add("CIRCLE", 20, 20, 0).Radius = 1
        ' On each idle tick this closes any modal form, so a dialog shown on the cancel path
        ' cannot block the test.
        Dim closer As EventHandler = Sub(s, e) Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        AddHandler Windows.Forms.Application.Idle, closer
        Try
            Assert.Empty(c.SelectBreakLinesForDtm())
        Finally
            ' The handler is removed in Finally so it cannot close forms in later tests.
            RemoveHandler Windows.Forms.Application.Idle, closer
        End Try
    End Sub

    <Fact>
    Public Sub Valdavik_aligns_a_bottom_centre_text_to_the_bottom()
        Fresh()
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        c.AddText2("A1", {10.0, 20.0, 0.0}, 2.5, "BottomCenter")
        Assert.Equal(13, Only("TEXT").Alignment)
    End Sub

    <Fact>
    Public Sub Valdavik_returns_the_scale_of_the_picked_image()
        Fresh("pick 0,0")
        Drawing.Add("IMAGE", 0, 0, 0).Scale = 2
        Dim c As New Vv
        Assert.True(c.connect2Cad())
        Dim scale As Double
        ' The scale argument is passed by reference and receives the picked image's scale; the
        ' other arguments are filled with empty values.
        c.getImageProperties(New Double(2) {}, New Double(2) {}, New Double(2) {}, 0, 0, "", scale, "", "image")
        Assert.Equal(2.0, scale)
    End Sub

    <Fact>
    Public Sub Valdavik_kml_document_writes_its_own_paths_and_their_styles()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        Dim d As New Vv.Document
        d.SetName(kml)
        d.addPathStyle(New Vv.pathStyle With {.styleName = "line1", .color = "ff0000ff", .lineWidth = 2})
        d.addPath(New Vv.Path With {.name = "", .styleName = "line1", .tessellate = "1", .altitudeMode = "clampToGround", .coordinates = New List(Of Double) From {23.7, 38.0, 0, 23.8, 38.1, 0}})
        d.save()
        Dim text As String = File.ReadAllText(kml)
        ' No whitespace is expected between a Style and its LineStyle, or between styleUrl and
        ' LineString.
        Assert.Contains("<Style id=""line1""><LineStyle>", text)
        Assert.Contains("<styleUrl>#line1</styleUrl><LineString>", text)
    End Sub

End Class

' 021 ("PelvoDex 2023/24 64-bit") where its own lines differ.
Public Class PelvodexBuild200617ConnectorTests

    ''' <summary>
    ''' The values are those of the AutoCAD text alignment enumeration: BC 13 bottom centre, BL 12
    ''' bottom left, TR 8 top right, TC 7 top centre and TL 6 top left.
    ''' </summary>
    <Theory>
    <InlineData("BC", 13)>
    <InlineData("BL", 12)>
    <InlineData("TR", 8)>
    <InlineData("TC", 7)>
    <InlineData("TL", 6)>
    Public Sub A_text_is_aligned_as_its_code_says(code As String, alignment As Integer)
        Fresh()
        Dim c As New ClassLibrary1.pelvodex2020_build_200617.Class_CadCommands_Pelvodex
        Assert.True(c.connect2Cad())
        c.AddText2("A1", {10.0, 20.0, 0.0}, 2.5, code)
        Assert.Equal(alignment, Only("TEXT").Alignment)
    End Sub

End Class
