Imports System.IO
Imports System.Reflection
Imports lorlefen
Imports System.Drawing

''' <summary>The web-map and map-image jobs, run through their forms and workers without a browser.</summary>
Public Class MapsTests

    ''' <summary>The CAD as the map forms call it (late bound): picks from a queue, DXFs and rasters recorded.</summary>
    Public Class RecordingCad
        ''' <summary>
        ''' GetPoint and GetCorner each take the next queued pick in order. Dequeue on an empty
        ''' queue throws InvalidOperationException.
        ''' </summary>
        Public Picks As New Queue(Of Double())
        ''' <summary>
        ''' Both DXF paths land in this one list, so a test cannot tell which of the two methods was
        ''' called.
        ''' </summary>
        Public Inserted As New List(Of String)
        ''' <summary>
        ''' Each entry is {path, insertion, scale, rotation}; the tests read it by index.
        ''' </summary>
        Public Rasters As New List(Of Object())
        ''' <summary>
        ''' connect2Cad returns this flag, and setting it to False stands for a drawing that is not
        ''' open.
        ''' </summary>
        Public DrawingOpen As Boolean = True
        Public Function connect2Cad() As Boolean
            Return DrawingOpen
        End Function
        Public Function GetPoint(prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
        Public Function GetCorner(first As Double(), prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
        Public Function Import_DXF_File() As Boolean
            Return True
        End Function
        Public Sub Cad_string_systemvariable_echo(path As String)
            Inserted.Add(path)
        End Sub
        Public Sub LoadDxfTodWG_File(path As String)
            Inserted.Add(path)
        End Sub
        Public Sub AddRaster(path As String, insertion As Double(), scale As Double, rotation As Double)
            Rasters.Add({path, insertion, scale, rotation})
        End Sub
        ''' <summary>
        ''' The zoom calls only need to exist for late binding; they record nothing.
        ''' </summary>
        Public Sub command_zoom_window(p1 As Double(), p2 As Double())
        End Sub
        Public Sub command_zoom_center()
        End Sub
        Public Sub zoomWindow(p1 As Double(), p2 As Double())
        End Sub
    End Class

    ''' <summary>Runs body while a timer closes the program's message windows, as a user's OK does.</summary>
    Private Shared Sub AnsweringMessages(body As Action)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' Only Form_Lorlefen_msg3 windows are closed; other modal
                                   ' dialogs stay open.
                                   For Each f In Application.OpenForms.OfType(Of Form_Lorlefen_msg3)().ToList()
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            body()
        End Using
    End Sub

    ''' <summary>A forest-map shapefile: three square polygons, two of code 1110101 and one of 1110704 (field 2).</summary>
    Private Shared Function ForestShapefile() As String
        Dim shp = Temp(".shp")
        Dim factory As New NetTopologySuite.Geometries.GeometryFactory()
        Dim codes = {"1110101", "1110101", "1110704"}
        Dim features As New List(Of NetTopologySuite.Features.IFeature)
        For i = 0 To 2
            ' The squares are 50 by 50 with lower left corners at x = 476000, 476100 and 476200,
            ' all at y = 4206000.
            Dim x = 476000 + i * 100.0, y = 4206000.0
            ' The ring repeats its first coordinate at the end to close it. It runs clockwise, the
            ' shapefile order for outer rings.
            Dim square = factory.CreatePolygon({New NetTopologySuite.Geometries.Coordinate(x, y), New NetTopologySuite.Geometries.Coordinate(x, y + 50),
                New NetTopologySuite.Geometries.Coordinate(x + 50, y + 50), New NetTopologySuite.Geometries.Coordinate(x + 50, y), New NetTopologySuite.Geometries.Coordinate(x, y)})
            Dim attributes As New NetTopologySuite.Features.AttributesTable()
            attributes.Add("ID", i + 1)
            attributes.Add("NAME", "P" & i)
            ' KOD is the third attribute, index 2 counting from zero.
            attributes.Add("KOD", codes(i))
            features.Add(New NetTopologySuite.Features.Feature(square, attributes))
        Next
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(features, shp)
        Return shp
    End Function

    <Fact>
    Public Sub ForestShapefileIsImportedIntoTheCadWithALayerPerCode()
        Dim cad As New RecordingCad
        Module_global.cadCommands = cad
        Using form As New Form_ImportShpFileDasikouxarti()
            form.Show()
            form.ReadShapeFile(ForestShapefile())
            ' Only the message windows are closed, so the import must open no other modal dialog.
            AnsweringMessages(Sub() Click(form, "Btn_importToCad_Click"))
        End Using
        ' Exactly one DXF must have been handed to the CAD, and it is read back with netDxf.
        Dim lines = netDxf.DxfDocument.Load(Assert.Single(cad.Inserted)).LwPolylines.ToList()
        Assert.Equal(3, lines.Count)
        ' Two layers appear for the two codes, with the name formed from the code and a
        ' description.
        Assert.Equal(2, lines.Where(Function(l) l.Layer.Name = "1110101 Afentiki_Grammi_Dasou").Count())
        ' 476200 is the left edge of the third square (i = 2), the only one with code 1110704.
        Assert.Equal(476200, lines.Single(Function(l) l.Layer.Name = "1110704 Dasos").Vertexes.Min(Function(v) v.Position.X))
    End Sub

    ''' <summary>Opens the georeferencing form on the pairs as Form1.GeoreferenceImage leaves them, and fits.</summary>
    Private Shared Function Georeference(imagePoints As Double(), truePoints As Double(), similarity As Boolean) As Form_GeoreferenceImage
        ' The lists hold flat x,y values, one pair per point. They are cleared first because they
        ' are module state left over from earlier calls.
        Module_global.GeorefImagePoints.Clear() : Module_global.GeorefImagePoints.AddRange(imagePoints)
        Module_global.GeorefTruePoints.Clear() : Module_global.GeorefTruePoints.AddRange(truePoints)
        Dim form As New Form_GeoreferenceImage()
        form.Show()
        ' DoEvents lets the form's Load and Shown work finish before the controls are touched.
        Application.DoEvents()
        ' The similarity choice must be set before the fit, which reads it.
        If similarity Then Ctl(Of RadioButton)(form, "RB_omoitotitas").Checked = True
        Click(form, "Btn_calculate_parameters_Click")
        Return form
    End Function

    ' A square of image points and its true points under x' = 2x + 100, y' = y + 200: an affine map, no similarity.
    Private Shared ReadOnly Square As Double() = {0, 0, 10, 0, 10, 10, 0, 10}
    ''' <summary>
    ''' Under x' = 2x + 100 and y' = y + 200, the corners map as (0,0)-&gt;(100,200),
    ''' (10,0)-&gt;(120,200), (10,10)-&gt;(120,210) and (0,10)-&gt;(100,210).
    ''' </summary>
    Private Shared ReadOnly Stretched As Double() = {100, 200, 120, 200, 120, 210, 100, 210}

    <Fact>
    Public Sub GeoreferencingFitsTheControlPointsAndShowsTheRms()
        Using form = Georeference(Square, Stretched, False)
            ' The affine fit reproduces the stretch exactly, so both rms values are 0.
            Assert.Equal("X-rms: 0", Ctl(Of Label)(form, "LB_XRMS").Text)
            Assert.Equal("Y-rms: 0", Ctl(Of Label)(form, "LB_YRMS").Text)
            Assert.True(Ctl(Of Button)(form, "Btn_georef_image").Enabled)
        End Using
        Using form = Georeference(Square, Stretched, True)
            ' The best similarity has scale 1.5 and no rotation, taking centroid (5,5) to
            ' (110,205). Point 2 is fitted at (117.5,197.5) against a true (120,200), so every
            ' pair misses by 2.5 in X and Y. That gives rms 2.5, and -2.5 in the second row is
            ' fitted minus true.
            Assert.Equal("X-rms: 2.5", Ctl(Of Label)(form, "LB_XRMS").Text)
            Assert.Equal("Y-rms: 2.5", Ctl(Of Label)(form, "LB_YRMS").Text)
            Assert.Equal("-2.5", Ctl(Of DataGridView)(form, "DataGridView1").Rows(1).Cells(5).Value)
        End Using
    End Sub

    <Fact>
    Public Sub GeoreferencingGridHasOneFilledRowPerPair()
        Using form = Georeference(Square, Stretched, False)
            ' The grid's new-entry row is left out, so only the pairs are counted.
            Dim rows = Ctl(Of DataGridView)(form, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow)
            Assert.Equal({"1", "2", "3", "4"}, rows.Select(Function(r) CStr(r.Cells(0).Value)))
        End Using
    End Sub

    <Fact>
    Public Sub TwoPairsAreTooFewForAffineSoSimilarityIsUsed()
        ' An affine transform needs three pairs. Two pairs fix a similarity exactly: (10,0) maps
        ' to (0,-10), a quarter turn at scale 1, so the rms is 0.
        Using form = Georeference({0, 0, 10, 0}, {100, 200, 100, 190}, False)
            Assert.False(Ctl(Of RadioButton)(form, "RB_afinikos").Enabled)
            Assert.True(Ctl(Of RadioButton)(form, "RB_omoitotitas").Checked)
            Assert.Equal("X-rms: 0", Ctl(Of Label)(form, "LB_XRMS").Text)
        End Using
    End Sub

    ''' <summary>Runs body on a shown form and puts back the thread culture that the form's Load changes.</summary>
    Private Shared Sub KeepingCulture(body As Action)
        ' Both cultures are saved because the form's Load changes them.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture, uiCulture = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            body()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try
    End Sub

    <Fact>
    Public Sub CadastreWmsUrlHoldsTheWgsBoxAndTheLongerSideGets1200Pixels()
        Dim converter As New Class_coordinatesTransformation_GpsToolkit(), inv = Globalization.CultureInfo.InvariantCulture
        Dim url As String = Nothing
        KeepingCulture(Sub()
                           Using form As New Form_KtimaWms2()
                               form.Show()
                               url = form.urlForKtimaImage(476000, 4206000, 476300, 4206200)
                           End Using
                       End Sub)
        ' Each corner is transformed separately, and the box lists index 1 before index 0 of each
        ' result.
        Dim lower = converter.transform_EGSA87_to_WGS84(476000, 4206000), upper = converter.transform_EGSA87_to_WGS84(476300, 4206200)
        ' The invariant culture keeps decimal points in the box whatever the thread culture is.
        Dim box = String.Join(",", {lower(1), lower(0), upper(1), upper(0)}.Select(Function(v) v.ToString(inv)))
        ' The area is 300 by 200 m. The longer side gets 1200 pixels, which is 4 a metre, so the
        ' height is 200 × 4 = 800.
        Assert.Equal("https://gis.ktimanet.gr/wms/ktbasemap/default.aspx?language=ell&bbox=" & box & "&width=1200&height=800", url)
    End Sub

    <Fact>
    Public Sub WmsImageIsStretchedToTheAreaAndPlacedAtItsLowerLeftCorner()
        Dim cad As New RecordingCad
        Module_global.cadCommands = cad
        Dim file = Temp(".jpg")
        ' The image starts square, 600 by 600, while the area is 3:2.
        Using square As New Bitmap(600, 600)
            square.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        Dim placed As Boolean
        KeepingCulture(Sub()
                           Using form As New Form_KtimaWms2()
                               form.Show()
                               placed = form.insertImageToCad(file, 476000, 4206000, 476300, 4206200)
                           End Using
                       End Sub)
        Assert.True(placed)
        Dim raster = Assert.Single(cad.Rasters)
        Assert.Equal(file, raster(0))
        ' The image goes in at the area's lower left corner with zero height.
        Assert.Equal({476000.0, 4206000.0, 0.0}, CType(raster(1), Double()))
        ' The scale equals the area's width in drawing units, 476300 − 476000 = 300.
        Assert.Equal(300.0, CDbl(raster(2)), 6)
        Using stretched = Image.FromFile(file)
            ' The file is rewritten keeping its width: 600 × 200 / 300 gives a height of 400.
            Assert.Equal(New Size(600, 400), stretched.Size)
        End Using
    End Sub

    ''' <summary>Runs body, then lets the form's awaits finish, while a timer closes every modal window that opens as a user's OK does; returns their texts.</summary>
    Private Shared Function ClosingDialogs(body As Action, Optional settle As Integer = 0) As List(Of String)
        Dim seen As New List(Of String)
        ' The function is first declared as Nothing so that the lambda can call itself. It gathers
        ' a control's text and then its children's, depth first.
        Dim texts As Func(Of Control, IEnumerable(Of String)) = Nothing
        texts = Function(c) {c.Text}.Concat(c.Controls.Cast(Of Control)().SelectMany(texts))
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                       seen.Add(String.Join("|", texts(f)))
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            body()
            ' With settle above 0, messages keep being pumped for that many milliseconds, so
            ' awaits and timers finish while the closing timer is still alive. The default of 0
            ' skips the wait.
            Dim until = DateTime.Now.AddMilliseconds(settle)
            While DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Using
        Return seen
    End Function

    ''' <summary>A 400 x 300 map image with its sidecar corners (1 drawing unit a pixel, lower left at 476000, 4206000).</summary>
    Private Shared Function CapturedMap(withCorners As Boolean) As String
        Dim png = Temp(".png")
        Using map As New Bitmap(400, 300)
            map.Save(png, Imaging.ImageFormat.Png)
        End Using
        ' The sidecar is JSON, not a world file. It lists the corners upper left, upper right,
        ' lower right, lower left, a 400 by 300 rectangle at 1 unit a pixel.
        If withCorners Then File.WriteAllText(Path.ChangeExtension(png, ".jgw"),
            "{""point1"":{""x"":476000,""y"":4206300},""point2"":{""x"":476400,""y"":4206300},""point3"":{""x"":476400,""y"":4206000},""point4"":{""x"":476000,""y"":4206000}}")
        Return png
    End Function

    ''' <summary>Opens the crop form on a captured map, sets the crop margins (left, right, top, bottom) and saves.</summary>
    Private Shared Function Crop(png As String, cad As RecordingCad) As String
        Module_global.cadCommands = cad
        ' A fresh path that does not exist yet. The crop is saved under it and the path is
        ' returned, so tests can check it.
        Module_global.newImage = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Using form As New form_KtimaMapCrop2(png)
            form.Show()
            ' Names are paired with margins: 100 pixels left and right, 50 top and bottom.
            For Each margin In {"_cropLeftPx", "_cropRightPx", "_cropTopPx", "_cropBottomPx"}.Zip({100, 100, 50, 50}, Function(n, v) Tuple.Create(n, v))
                ' The margins are private fields, so they are set by reflection.
                form.GetType().GetField(margin.Item1, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, margin.Item2)
            Next
            ClosingDialogs(Sub() Click(form, "BtnSave_Click"))
        End Using
        Return Module_global.newImage
    End Function

    <Fact>
    Public Sub CroppedMapImageIsSavedAndPlacedByItsWorldCorners()
        Dim cad As New RecordingCad
        Dim folder = Crop(CapturedMap(True), cad)
        Dim raster = Assert.Single(cad.Rasters)
        Assert.Equal(folder, Path.GetDirectoryName(CStr(raster(0))))
        ' The crop's lower left corner is 476000 + 100 (left margin) and 4206000 + 50 (bottom
        ' margin).
        Assert.Equal({476100.0, 4206050.0, 0.0}, CType(raster(1), Double()))
        ' The width left is 400 − 100 − 100 = 200 pixels, at 1 unit a pixel that is 200 units.
        Assert.Equal(200.0, CDbl(raster(2)), 6)
        Using cropped = Image.FromFile(CStr(raster(0)))
            ' The height left is 300 − 50 − 50 = 200, so the crop is square.
            Assert.Equal(New Size(200, 200), cropped.Size)
        End Using
    End Sub

    <Fact>
    Public Sub CropIsNotPlacedWithoutItsWorldFileOrWithoutAnOpenDrawing()
        Dim cad As New RecordingCad
        ' Without the corners file nothing is written to the new path and nothing is placed.
        Assert.False(Directory.Exists(Crop(CapturedMap(False), cad)))
        Assert.Empty(cad.Rasters)
        ' connect2Cad returns False here, so the crop is not placed.
        Dim closed As New RecordingCad With {.DrawingOpen = False}
        Crop(CapturedMap(True), closed)
        Assert.Empty(closed.Rasters)
    End Sub

    ''' <summary>Opens the cadastre map viewer and clicks its "pick a point in the CAD" button; returns the messages shown.</summary>
    Private Shared Function PickPointForMap(pick As Double()) As List(Of String)
        Dim cad As New RecordingCad
        ' Exactly one pick is queued.
        cad.Picks.Enqueue(pick)
        Module_global.cadCommands = cad
        Module_global.MapSource = Module_global.MapKind.Theasi1
        Dim seen As List(Of String) = Nothing
        KeepingCulture(Sub()
                           Using form As New Form_xartisKtimatologiou_Theasi2()
                               ' 500 ms of settling lets the button's asynchronous work reach its
                               ' messages.
                               seen = ClosingDialogs(Sub()
                                                         form.Show()
                                                         Click(form, "Btn_SelectPoint_Click")
                                                     End Sub, 500)
                           End Using
                       End Sub)
        ' The queue must be empty, so the button took the pick. A second pick would have thrown on
        ' the empty queue.
        Assert.Empty(cad.Picks)
        Return seen
    End Function

    <Fact>
    Public Sub PointPickedInTheCadGoesToTheCadastreMapOnlyInsideTheGreekGrid()
        Dim reached = PickPointForMap({476000, 4206000, 0})
        Assert.DoesNotContain(reached, Function(m) m.Contains("αποδεκτές τιμές") OrElse m.Contains("Δοκιμάστε ξανά"))
        ' X = 50000 is below the 80000 lower bound named in the message.
        Dim outside = PickPointForMap({50000, 4206000, 0})
        Assert.Contains(outside, Function(m) m.Contains("Διόρθωσε τη Χ συντεταγμένη") AndAlso m.Contains("μεταξύ 80000 και 1050000"))
    End Sub

    ''' <summary>A 200 x 100 image with a world file of 0.5 units a pixel, upper-left pixel centre at (476000.25, 4206049.75).</summary>
    Private Shared Function GeoreferencedImage(worldFile As String) As String
        Dim jpeg = Temp(".jpeg")
        Using picture As New Bitmap(200, 100)
            picture.Save(jpeg, Imaging.ImageFormat.Jpeg)
        End Using
        ' The world file shares the image's name with the extension changed to .jgw.
        File.WriteAllText(Path.ChangeExtension(jpeg, ".jgw"), worldFile)
        Return jpeg
    End Function

    ''' <summary>Opens the georeferenced-image import as Form1's menu item does and clicks OK when it is enabled.</summary>
    Private Shared Function ImportGeoreferenced(jpeg As String, cad As RecordingCad) As Boolean
        Module_global.cadCommands = cad
        Module_global.m_ImagePath = jpeg
        Module_global.my_Global_Path = ""
        Dim enabled As Boolean
        KeepingCulture(Sub()
                           Using form As New Form_import_georef_image()
                               ClosingDialogs(Sub()
                                                  form.Show()
                                                  Dim ok = Ctl(Of Button)(form, "Btn_Ok")
                                                  ' Enabled is read before any click, so a refused
                                                  ' world file returns False and nothing is clicked.
                                                  enabled = ok.Enabled
                                                  If enabled Then ok.PerformClick()
                                              End Sub)
                           End Using
                       End Sub)
        Return enabled
    End Function

    <Fact>
    Public Sub GeoreferencedImageIsInsertedWhereItsWorldFilePutsIt()
        Dim cad As New RecordingCad
        ' World-file order is x size, two rotation terms, y size, then the centre of the upper
        ' left pixel. The upper left edge is (476000.25 − 0.25, 4206049.75 + 0.25) = (476000,
        ' 4206050).
        Dim jpeg = GeoreferencedImage(String.Join(vbLf, {"0.5", "0", "0", "-0.5", "476000.25", "4206049.75"}))
        Assert.True(ImportGeoreferenced(jpeg, cad))
        Dim raster = Assert.Single(cad.Rasters)
        Assert.Equal(jpeg, raster(0))
        ' The bottom edge is 4206050 − 100 × 0.5 = 4206000, so the image goes in at
        ' (476000,4206000).
        Assert.Equal({476000.0, 4206000.0, 0.0}, CType(raster(1), Double()))
        ' The scale is the width in drawing units, 200 pixels × 0.5 = 100.
        Assert.Equal(100.0, CDbl(raster(2)), 6)
        ' With no drawing open the OK still runs, but no raster is added.
        Dim closed As New RecordingCad With {.DrawingOpen = False}
        ImportGeoreferenced(jpeg, closed)
        Assert.Empty(closed.Rasters)
    End Sub

    <Theory>
    <InlineData(".jpg", ".jpw")>
    <InlineData(".TIF", ".tfw")>
    <InlineData(".png", ".pgw")>
    Public Sub TheWorldFileBesideAJpgTifOrPngImageIsFound(extension As String, worldFile As String)
        Dim image = Temp(extension)
        Using picture As New Bitmap(200, 100)
            ' The bytes are PNG whatever the extension, so the case checks only how the world file
            ' is found by name.
            picture.Save(image, Imaging.ImageFormat.Png)
        End Using
        ' The world file's extension is lower case even when the image's is ".TIF".
        File.WriteAllText(Path.ChangeExtension(image, worldFile), String.Join(vbLf, {"0.5", "0", "0", "-0.5", "476000.25", "4206049.75"}))
        Dim cad As New RecordingCad
        Assert.True(ImportGeoreferenced(image, cad))
        Assert.Equal({476000.0, 4206000.0, 0.0}, CType(Assert.Single(cad.Rasters)(1), Double()))
    End Sub

    <Fact>
    Public Sub RotatedOrNonSquarePixelWorldFilesAreRefused()
        Dim cad As New RecordingCad
        ' Rotation terms of 0.1 make the import refuse the file.
        Assert.False(ImportGeoreferenced(GeoreferencedImage(String.Join(vbLf, {"0.5", "0.1", "0.1", "-0.5", "476000", "4206050"})), cad))
        ' Pixels 0.5 wide and 0.25 tall are not square, and the import refuses them too.
        Assert.False(ImportGeoreferenced(GeoreferencedImage(String.Join(vbLf, {"0.5", "0", "0", "-0.25", "476000", "4206050"})), cad))
        Assert.Empty(cad.Rasters)
    End Sub

End Class
