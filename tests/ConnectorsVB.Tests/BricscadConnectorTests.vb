' BricsCAD connector 034 ("BricsCAD 2025") against the BricsCAD stand-in.
Imports System.ComponentModel
Imports System.Globalization
Imports Microsoft.Win32
Imports Brics = bricscad_2025.bricscad_2025.Class_CadCommands

''' <summary>
''' Each test calls Fresh first to empty the shared Drawing and queue the user's answers, then
''' checks the layers, the entities or the files the BricsCAD connector writes.
''' </summary>
Public Class BricscadConnectorTests

    ''' <summary>
    ''' Fails the test at once if connect2Cad returns False, so no later step runs on a connector
    ''' that never attached.
    ''' </summary>
    Private Function Connected() As Brics
        Dim c As New Brics
        Assert.True(c.connect2Cad())
        Return c
    End Function

    <Fact>
    Public Sub Connects_to_the_standin_and_not_without_it()
        Fresh()
        Connected()
        ' The same connector type must refuse to connect in a separate domain whose folder lacks
        ' BricscadHost.dll.
        Assert.False(ConnectsWithout("BricscadHost.dll", GetType(Brics)))
    End Sub

    <Theory>
    <InlineData(9, True)>
    <InlineData(40, False)>
    Public Sub The_connector_is_licensed_only_inside_the_trial(daysAgo As Integer, licensed As Boolean)
        ' Keeps the current first-run value (Nothing when absent) so the Finally block can put the
        ' registry back as it was.
        Dim saved = Registry.GetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, Nothing)
        ' Writes a first-run date daysAgo days back in invariant yyyy-MM-dd form: 9 days back must
        ' still be licensed and 40 days back must not.
        Registry.SetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, Date.Today.AddDays(-daysAgo).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        Try
            Assert.Equal(licensed, LicenseManager.IsValid(GetType(Brics)))
        Finally
            ' With no earlier value the written one is deleted; passing False stops DeleteValue
            ' from throwing if it is already gone.
            If saved Is Nothing Then
                Using key = Registry.CurrentUser.OpenSubKey("Software\lorlefen", True)
                    key.DeleteValue(LicenceState.FirstRunValue, False)
                End Using
            Else
                Registry.SetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, saved)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub Layers_get_colour_lineweight_and_become_current()
        Fresh()
        Dim c = Connected()
        c.LayerAddWithColorAndLineWeight("ROADS", "Bricscad", "0,128,255", "", 30)
        c.LayerActive("ROADS")
        c.layerOnOff("ROADS", False)
        ' "0,128,255" is packed as R*65536 + G*256 + B: 0 + 32768 + 255 = 33023, which is &H80FF.
        Assert.Equal({&H80FF, 30}, {Drawing.Layers("ROADS").Rgb, Drawing.Layers("ROADS").Lineweight})
        Assert.Equal("ROADS", c.GetActiveLayerName())
        Assert.False(c.IsLayerOn("ROADS"))
        Assert.Contains("ROADS", c.GetListOfAllLayersName())
    End Sub

    <Fact>
    Public Sub A_layer_without_a_colour_is_created()
        Fresh()
        Connected().LayerAddWithColorAndLineWeight("GRID", "Bricscad")
        Assert.True(Drawing.Layers.ContainsKey("GRID"))
    End Sub

    <Fact>
    Public Sub Draws_entities_on_the_current_layer()
        Fresh()
        Dim c = Connected()
        c.LayerAdd("DRAW")
        c.LayerActive("DRAW")
        c.AddText("A1", {10.0, 20.0, 0.0}, 2.5, "upTop")
        c.AddLine({0.0, 0.0, 0.0}, {3.0, 4.0, 5.0})
        c.AddMtext({1.0, 1.0, 0.0}, 20.0, "note", 1.5)
        Dim t = Only("TEXT")
        Assert.Equal({"A1", "DRAW"}, {t.Text, t.Layer})
        Assert.Equal(7, t.Alignment)
        Assert.Equal(New Double() {0, 0, 0, 3, 4, 5}, Only("LINE").Coords)
        Assert.Equal({"note", "DRAW"}, {Only("MTEXT").Text, Only("MTEXT").Layer})
    End Sub

    <Fact>
    Public Sub Point_blocks_missing_an_attribute_take_none_from_the_block_before()
        ' Two point answers for the selection prompt; both blocks lie between 0,0 and 10,10.
        Fresh("0,0", "10,10")
        Dim c = Connected()
        For Each tags In {"1 KMDA_TAXIMIK=12 KMDA_QUOTA=35.5", "2 KMDA_STASIS=S1"}
            ' The first character of each tag string is the block's X, so the blocks sit at
            ' (1,1,0) and (2,1,0); the rest is KEY=VALUE attributes.
            Dim b = Drawing.Add("INSERT", CDbl(tags(0).ToString()), 1.0, 0.0)
            b.BlockName = "lorlefen_PointBlock"
            For Each t In tags.Substring(2).Split(" "c)
                b.Attributes(t.Split("="c)(0)) = t.Split("="c)(1)
            Next
        Next
        Dim points As New List(Of String), stations As New List(Of String)
        c.getListOfLorlefenPoints(points, stations, 0)
        ' One block lands in each list.
        Assert.Equal({1, 1}, {points.Count, stations.Count})
        ' Each row is "X Y elevation": block 1 gives its KMDA_QUOTA 35.5, while block 2 has no
        ' KMDA_QUOTA and gets 0 rather than the 35.5 of the block read before it.
        Assert.Equal({"1 1 35.5", "2 1 0"}, c.SelectLorlefenPointsForDtm(0).ToArray())
    End Sub

    <Fact>
    Public Sub Labels_picked_contours_until_Esc()
        ' One pick on the contour, then an empty queue, which the prompt takes as Esc and which
        ' ends the labelling loop.
        Fresh("pick 5,0.1")
        Dim c = Connected()
        c.LayerAdd("LABELS")
        c.AddContourLine({0.0, 0.0, 10.0, 0.0}, 88.5)
        c.AddElevationStringToContourLine2("LABELS", 1.5)
        Dim label = Only("TEXT")
        Assert.Equal({"88.5", "LABELS"}, {label.Text, label.Layer})
        ' The label sits at the picked point (5, 0.1) with z 0 and carries the contour's elevation
        ' 88.5 as its text.
        Assert.Equal(New Double() {5, 0.1, 0}, label.Coords)
    End Sub

    <Fact>
    Public Sub Exports_the_drawing_to_DXF_and_imports_it_again()
        Fresh()
        Dim c = Connected()
        c.AddCircle({5.0, 5.0, 0.0}, 2.0)
        Dim dxf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        c.exportDwgToDxf(dxf)
        ' Fresh empties the drawing, so the circle found afterwards can only come from the DXF
        ' file.
        Fresh()
        c.LoadDxfTodWG_File(dxf)
        Assert.Equal(2.0, Only("CIRCLE").Radius)
    End Sub

    <Fact>
    Public Sub Kml_export_writes_a_kml_file()
        ' "all" answers the selection prompt and the empty line closes it.
        Fresh("all", "")
        Dim c = Connected()
        c.AddPoint({480000.0, 4200000.0, 10.0})
        c.selectEntitiesToExportToKml()
        c.IndexAllEntities()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        c.FromAutocadEntitiesToKmlEntities(1, 1.0, "absolute", "", 1.0, True, True, True, True, True, True, True, True, kml)
        Assert.Contains("<kml", File.ReadAllText(kml))
    End Sub

    <Fact>
    Public Sub Kml_document_writes_its_own_paths_and_path_styles()
        Dim kml As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".kml")
        ' Builds a KML document by hand, with no drawing, to check that styles and paths are
        ' written as their own elements.
        Dim d As New Brics.Document
        d.name(kml)
        d.addPathStyle(New Brics.pathStyle With {.styleName = "road", .color = "ff0000ff", .lineWidth = 2})
        d.addPath(New Brics.Path With {.name = "edge", .styleName = "road", .tessellate = "1", .altitudeMode = "clampToGround", .coordinates = New List(Of Double) From {23.7, 37.9, 0}})
        d.save()
        Dim text = File.ReadAllText(kml)
        Assert.Contains("<Style id=""road"">", text)
        Assert.Contains("<name>edge</name>", text)
    End Sub

End Class
