Imports System.Globalization
Imports System.IO
Imports lorlefen

''' <summary>More jobs that stopped on a join: the map area pick, the point sent to the web map, the KAEK messages, the drone MRK export, the multi-parcel cancel.</summary>
Public Class MapKaekAndDroneJoinsTests

    ''' <summary>
    ''' Base easting and northing for the drawing and the picks below; the other coordinates are
    ''' offsets from it.
    ''' </summary>
    Private Const X0 As Double = 476000, Y0 As Double = 4206000

    ''' <summary>Runs the action, closing every modal window it opens; returns the texts of their labels.</summary>
    Private Shared Function Answering(action As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' A Windows Forms timer ticks only while a message loop runs, so the closing happens
        ' inside the modal loop of each dialog that the action opens, and the action then returns.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' The open forms are copied with ToList before any is closed,
                                   ' because closing a form changes Application.OpenForms during
                                   ' the loop.
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                       ' Each closed window adds one entry of its label texts
                                       ' joined by "|", so the list's length is the number of
                                       ' dialogs shown.
                                       seen.Add(String.Join("|", f.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>The AutoCAD 2025 connector on a fresh stand-in drawing whose prompts take these answers.</summary>
    Private Shared Sub AutoCad(ParamArray answers As String())
        StandIn(answers)
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
    End Sub

    <Fact>
    Public Sub MapAreaPickSendsThePolylineToTheMap()
        ' Only CurrentCulture is saved; the finally block puts this one value back into both the
        ' culture and the UI culture.
        Dim culture = CultureInfo.CurrentCulture
        ' The answer is the midpoint of the polyline's bottom edge, 476050,4206000. Both numbers
        ' are whole, so the current culture adds no decimal separator to the joined text.
        AutoCad("pick " & X0 + 50 & "," & Y0)
        ' Three vertices: (X0,Y0), (X0+100,Y0) and (X0+100,Y0+80), all at zero height. The vertex
        ' count of 6 checked below comes from this polyline.
        CadStandIn.Drawing.Add("LWPOLYLINE", X0, Y0, 0, X0 + 100, Y0, 0, X0 + 100, Y0 + 80, 0)
        Try
            Using main As New Form1()
                Answering(Sub() Click(main, "ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem_Click"))
                ' The handler leaves one map window open and not modal, so Answering does not
                ' close it. Single fails if there are none or more than one.
                Application.OpenForms.OfType(Of Form_GoogleMap_2)().Single().Close()
            End Using
            Assert.True(Module_global.GoToPolylineClick)
            Assert.Equal(6, Module_global.SelectedPolylineVertices.Count)
            ' The expected value is latwgs of the vertex with the largest easting and northing,
            ' (476100,4206080), compared to 9 decimals.
            Assert.Equal(New gs2wg.Class1().latwgs(X0 + 100, Y0 + 80), Module_global.PolylineMaxX, 9)
        Finally
            ' The connector is shared module state, so it is cleared for the tests that follow.
            Module_global.cadCommands = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PointFromTheQuickToolsReachesTheOpenMap()
        Dim culture = CultureInfo.CurrentCulture
        AutoCad()
        ' Zeroing the shared latitude first shows that the value asserted below was set by this
        ' run.
        Module_global.SelectedPointLat = 0
        Try
            Using map As New Form_GoogleMap_2(), tools As New Form_Tools()
                map.Show()
                ' coords is reached through the type name, so it is shared and must be set before
                ' the button reads it.
                Form_Tools.coords.X = X0 : Form_Tools.coords.Y = Y0
                Click(tools, "BtnGmap_Click")
                ' The timer's handler is called directly, so the test does not wait for the timer
                ' to tick.
                Click(map, "Timer_GoToPoint_ID_Tick")
            End Using
            Assert.Equal(New gs2wg.Class1().latwgs(X0, Y0), Module_global.SelectedPointLat, 7)
            Assert.Equal(0, CInt(Module_global.SelectedPointData(0)))
        Finally
            Module_global.cadCommands = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ForestMapsButtonOfTheQuickToolsSaysSoWhenTheCrossHairFileIsHeldOpen()
        AutoCad()
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Lorlefen_settings")
        Directory.CreateDirectory(folder)
        ' The FileStream below opens the file with FileShare.None, so any other open of it fails
        ' while the stream exists. OpenOrCreate makes the file if it is missing, and it is left in
        ' place afterwards.
        Try
            ' Another program holds the cross-hair file open.
            Using tools As New Form_Tools(), held As New FileStream(folder & "\CrossHair.dat", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                ' The button must still answer with exactly one modal message while the file is
                ' locked.
                Assert.Single(Answering(Sub() Click(tools, "BtnDasikoiXartes_Click")))
            End Using
        Finally
            Module_global.cadCommands = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub FailedKaekImportSaysSo()
        AutoCad()
        Try
            Using form As New Form_InsertKaek()
                Dim shown = Answering(Sub() Click(form, "BtnImportToCad_Click"))
                Assert.Contains("Αποτυχία εισαγώγης Κτήματος", shown.Single())
            End Using
        Finally
            Module_global.cadCommands = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' An empty name gives the invariant culture; el-GR writes decimals with a comma.
    ''' </summary>
    <Theory>
    <InlineData("")>
    <InlineData("el-GR")>
    Public Sub DronePositionsKeepTheirDecimals(culture As String)
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' One MRK line holding the photo's latitude, longitude and barometer height of 150. The
        ' photo beside it is an empty file, so only its name is there.
        File.WriteAllLines(Path.Combine(dir, "flight.MRK"), {"DJI_20240601120001_0001_POINT1_ GPS(38.00012345,23.72954321,0) BAROMETER:150.000 ATTITUDE(1.5,-1.5,90.0) GIMBAL(-90,0,0)"})
        File.WriteAllBytes(Path.Combine(dir, "DJI_0001_V.JPG"), {})
        ' The photo's own position through the program's transform (rounded to 3 decimals first, it was 40 m off in E).
        Dim exact As Double() = Nothing
        ScreensTests.WithGrids(Sub()
                                   ' Latitude comes before longitude here, and the height is the
                                   ' MRK barometer value.
                                   exact = Class_CoordsTransformHepos2Egsa.From_Lat_Lon_Z_Hepos_2_E_N_H_egsa_with_correctionGrid_And_OrtometricHeight(38.00012345, 23.72954321, 150)
                                   ' The list is read alike under a culture with a decimal comma.
                                   Dim threadCulture = CultureInfo.CurrentCulture
                                   ' The culture is changed only for the form's run. The finally
                                   ' block puts it back before the export file is parsed.
                                   CultureInfo.CurrentCulture = New CultureInfo(culture)
                                   Try
                                       Using form As New Form_DRONE_MRK()
                                           form.Show()
                                           ScreensTests.Answering(Sub() Click(form, "Button1_Click"), form, dir)
                                           ' WebODM output and KML output are chosen before the
                                           ' export.
                                           form.RBwebodm.Checked = True
                                           form.CboxKml.Checked = True
                                           ScreensTests.Answering(Sub() Click(form, "BtnExport_Click"), form)
                                       End Using
                                   Finally
                                       CultureInfo.CurrentCulture = threadCulture
                                   End Try
                               End Sub)
        ' The second line of the export, split on tabs. Fields 1 and 2 are read as easting and
        ' northing.
        Dim gcp = File.ReadAllLines(Path.Combine(dir, "exportWebOdmGcpFromRel.txt"))(1).Split(ControlChars.Tab)
        ' Parsing with the invariant culture holds only if the export wrote a decimal point, and
        ' that is what the el-GR case checks.
        Dim e = Double.Parse(gcp(1), CultureInfo.InvariantCulture), n = Double.Parse(gcp(2), CultureInfo.InvariantCulture)
        ' Both coordinates must agree with the transform to within 1 mm.
        Assert.InRange(e - exact(0), -0.001, 0.001)
        Assert.InRange(n - exact(1), -0.001, 0.001)
        ' The project's converter (a 3-parameter datum shift, not HEPOS) agrees within its metre.
        Dim converter As New wg2gs.Classwg2gs()
        ' This converter takes longitude first, the opposite order to the HEPOS call above. The
        ' tolerance is 1 m.
        Assert.InRange(e - converter.xegsa(23.72954321, 38.00012345), -1, 1)
        Assert.InRange(n - converter.yegsa(23.72954321, 38.00012345), -1, 1)
        ' The KML takes the MRK file's base name.
        Assert.True(File.Exists(Path.Combine(dir, "flight.kml")))
    End Sub

    ''' <summary>Runs what is posted to it at once, keeping what it throws (an Async Sub's failure arrives here).</summary>
    Private Class Recording
        Inherits Threading.SynchronizationContext
        Public ReadOnly Thrown As New List(Of Exception)
        ''' <summary>
        ''' Post runs the callback at once on the calling thread instead of queuing it. An exception
        ''' from an Async Sub continuation is recorded here and does not tear down the run.
        ''' </summary>
        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            Try
                d(state)
            Catch ex As Exception
                Thrown.Add(ex)
            End Try
        End Sub
    End Class

    <Fact>
    Public Sub DronePhotoLineWithoutPositionIsLeftOffTheMap()
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The second MRK line has no GPS part, and there are two photo files for the two lines.
        File.WriteAllLines(Path.Combine(dir, "flight.MRK"), {"DJI_20240601120001_0001_POINT1_ GPS(38.0001,23.7295,0) BAROMETER:150.000 ATTITUDE(1.5,-1.5,90.0) GIMBAL(-90,0,0)", "no position"})
        File.WriteAllBytes(Path.Combine(dir, "DJI_0001_V.JPG"), {})
        File.WriteAllBytes(Path.Combine(dir, "DJI_0002_V.JPG"), {})
        Dim context = Threading.SynchronizationContext.Current, posted As New Recording()
        ' With AutoInstall off, creating the form does not replace the Recording context with a
        ' Windows Forms one.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(posted)
        Try
            Using form As New Form_DRONE_MRK()
                form.Show()
                ScreensTests.Answering(Sub() Click(form, "Button1_Click"), form, dir)
                ' Both photos get a grid row, including the one whose line has no position.
                Assert.Equal(2, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
            End Using
        Finally
            WindowsFormsSynchronizationContext.AutoInstall = True
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
        ' No exception reached the context from the form's asynchronous work.
        Assert.Empty(posted.Thrown)
    End Sub

    <Fact>
    Public Sub CancelledPickOfSeveralParcelsEndsQuietly()
        AutoCad()
        Try
            Using form As New Form_stixia_idioktisias()
                form.CbEpilogiPolaplonIdioktision.Checked = True
                Assert.Empty(Answering(Sub() Click(form, "Button1_Click")))
            End Using
        Finally
            Module_global.cadCommands = Nothing
        End Try
    End Sub

End Class
