Imports System.IO
Imports System.Reflection
Imports lorlefen
Imports lorlefen.Class_XomatismoiLorlefen
Imports netDxf
Imports netDxf.Entities

''' <summary>Earthworks by cross-sections, TIN volumes with log and heat map, and the long section.</summary>
Public Class EarthworksTests

    Private Const X0 As Double = 475000, Y0 As Double = 4203000

    ''' <summary>The CAD as the jobs call it (cadCommands): the axis it hands out, the point picked, the DXFs inserted.</summary>
    Public Class CadDouble
        Public Axis As Double(), Inserted As New List(Of String)
        Public Function connect2Cad() As Boolean
            Return True
        End Function
        Public Sub myAppActivate()
        End Sub
        Public Sub myCadUpdate()
        End Sub
        Public Sub getCoordinatesFromLwPolyline(ByRef coords As Double(), ByRef message As String, prompt As String)
            coords = Axis
            message = "Successful"
        End Sub
        Public Function GetLineCoordinates3(ByRef coords As List(Of Double)) As Integer
            coords.AddRange(Axis)
            Return 1
        End Function
        Public Function GetPoint(prompt As String) As Double()
            Return {X0, Y0 - 200, 0}
        End Function
        Public Sub LoadDxfTodWG_File(path As String)
            Inserted.Add(path)
        End Sub
        Public Function GetLineCoordinates(ByRef length As Double) As List(Of String)
            length = Math.Sqrt((Axis(Axis.Length - 2) - Axis(0)) ^ 2 + (Axis(Axis.Length - 1) - Axis(1)) ^ 2)
            Return Enumerable.Range(0, Axis.Length \ 2).Select(Function(k) Axis(2 * k) & "," & Axis(2 * k + 1)).ToList()
        End Function
    End Class

    ''' <summary>A TIN of 3DFACEs on a 10 m grid over the rectangle, z from the local x and y.</summary>
    Private Shared Function TinDxf(xa As Double, xb As Double, ya As Double, yb As Double, z As Func(Of Double, Double, Double)) As String
        Dim doc As New DxfDocument
        Dim v = Function(x As Double, y As Double) New Vector3(X0 + x, Y0 + y, z(x, y))
        For x = xa To xb - 10 Step 10
            For y = ya To yb - 10 Step 10
                doc.AddEntity(New Face3d With {.FirstVertex = v(x, y), .SecondVertex = v(x + 10, y), .ThirdVertex = v(x + 10, y + 10), .FourthVertex = v(x + 10, y + 10)})
                doc.AddEntity(New Face3d With {.FirstVertex = v(x, y), .SecondVertex = v(x + 10, y + 10), .ThirdVertex = v(x, y + 10), .FourthVertex = v(x, y + 10)})
            Next
        Next
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        doc.Save(file)
        Return file
    End Function

    Private Shared Function Field(target As Object, name As String) As FieldInfo
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>Runs a form's click handler as the button does, closing the modal messages it shows.</summary>
    Private Shared Sub Click(form As Form, handler As String)
        Using closer As New Timer With {.Interval = 300}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form AndAlso f.Modal).ToList().ForEach(Sub(f) f.Close())
            closer.Start()
            form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
        End Using
    End Sub

    ''' <summary>The axis along the middle of the 40 m wide strip, 100 m long.</summary>
    Private Shared ReadOnly Axis As Double() = {X0, Y0 + 20, X0 + 100, Y0 + 20}

    <Fact>
    Public Sub CrossSectionsOfAPlaneOneMetreAboveFlatGroundGiveItsVolume()
        Dim ground = TinDxf(-10, 110, 0, 40, Function(x, y) 100)
        Dim cad As New CadDouble With {.Axis = Axis}
        Module_global.cadCommands = cad
        Using form As New Form_xomatismoiNEW()
            form.Show()
            Click(form, "Btn_SelectAkosna_Click")
            Field(form, "arxikiEpifaneiaFilePath").SetValue(form, ground)
            Field(form, "arxikiEpifaneiaTriangles").SetValue(form, Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(ground))
            form.RB_SelectArxikiEpifaneia.Checked = True
            form.RB_TelikiEpifaneiaEpipedo.Checked = True
            form.Tb_IpsometroTelikisEpipedisEpifaneias.Text = "101"
            form.TB_ApostasiDiatomon.Text = "20"
            form.Tb_platosAristera.Text = "30"
            form.Tb_platosDeksia.Text = "30"
            Click(form, "Btn_OK_Click")

            ' Six sections 20 m apart, each 40 m wide (clipped to the surfaces) and 1 m of fill.
            Dim table = CType(Field(form, "pinakasDiatomon").GetValue(form), List(Of pinakasdiatomis))
            Assert.Equal(6, table.Count)
            Assert.All(table, Sub(r) Assert.Equal(40, r.epixomaepifaneia, 2))
            Assert.All(table, Sub(r) Assert.Equal(0, r.orygmaEpifaneia, 2))
            ' By hand: 1 m x 100 m x 40 m.
            Assert.Equal(4000, table.Sum(Function(r) r.epixomaOgos), 1)
            Assert.Equal(0, table.Sum(Function(r) r.orygmaOgos), 1)
        End Using
        Assert.Single(cad.Inserted)
        Assert.True(DxfDocument.Load(cad.Inserted(0)).LwPolylines.Count >= 6)
    End Sub

    <Fact>
    Public Sub AFlatRunLeavesTheLoadedFinalSurfaceForTheNextRun()
        Dim ground = TinDxf(-10, 110, 0, 40, Function(x, y) 100)
        Dim design = TinDxf(-10, 110, 0, 40, Function(x, y) 102)
        Module_global.cadCommands = New CadDouble With {.Axis = Axis}
        Using form As New Form_xomatismoiNEW()
            form.Show()
            Click(form, "Btn_SelectAkosna_Click")
            Field(form, "arxikiEpifaneiaFilePath").SetValue(form, ground)
            Field(form, "arxikiEpifaneiaTriangles").SetValue(form, Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(ground))
            Field(form, "telikiEpifaneiaFilePath").SetValue(form, design)
            Field(form, "telikiEpifaneiaTriangles").SetValue(form, Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(design))
            form.RB_SelectArxikiEpifaneia.Checked = True
            form.RB_TelikiEpifaneiaEpipedo.Checked = True
            form.Tb_IpsometroTelikisEpipedisEpifaneias.Text = "101"
            form.TB_ApostasiDiatomon.Text = "20"
            form.Tb_platosAristera.Text = "30"
            form.Tb_platosDeksia.Text = "30"
            Click(form, "Btn_OK_Click")
            ' Back to the loaded final surface, 2 m above the ground: 2 m x 100 m x 40 m.
            form.RB_TelikiEpifaneiaEpipedo.Checked = False
            form.RB_SelectTelikiEpifaneia.Checked = True
            Click(form, "Btn_OK_Click")
            Dim table = CType(Field(form, "pinakasDiatomon").GetValue(form), List(Of pinakasdiatomis))
            Assert.Equal(8000, table.Sum(Function(r) r.epixomaOgos), 1)
        End Using
    End Sub

    <Theory>
    <InlineData(100)>
    <InlineData(10)>
    Public Sub OldEarthworksScreenDrawsTheSectionsOfTwoFaceSurfaces(vertexSpacing As Integer)
        ' The straight axis along the strip, with a vertex every vertexSpacing m.
        Dim cad As New CadDouble With {.Axis = Enumerable.Range(0, 100 \ vertexSpacing + 1).SelectMany(Function(k) {X0 + k * vertexSpacing, Y0 + 20.0}).ToArray()}
        Module_global.cadCommands = cad
        Using form As New Form_xomatismoi()
            form.Show()
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            Click(form, "Button4_Click")
            Field(form, "Epifaneia_Yo").SetValue(form, Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfTrigono(TinDxf(-10, 110, 0, 40, Function(x, y) 100)))
            Field(form, "Epifaneia_Ypo").SetValue(form, Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfTrigono(TinDxf(-10, 110, 0, 40, Function(x, y) 101)))
            CrossSectionTools.CrossSections.Flag2 = True : CrossSectionTools.CrossSections.Flag3 = True
            form.TextBox5.Text = "20"
            form.TextBox3.Text = "10"
            form.TextBox4.Text = "10"
            Click(form, "Button5_Click")
        End Using
        Assert.Single(cad.Inserted)
        Dim texts = DxfDocument.Load(cad.Inserted(0)).Texts.Select(Function(t) t.Value).ToList()
        ' Six sections 20 m apart, 1 m x 20 m each; by hand 1 m x 100 m x 20 m = 2000 m3.
        Assert.Equal({"0+000", "0+020", "0+040", "0+060", "0+080", "0+100"}, texts.Where(Function(t) t.StartsWith("0+")).Distinct())
        Assert.Equal({"Σύνολα:", "0", "2000"}, texts.Skip(texts.Count - 3))
    End Sub

    <Fact>
    Public Sub OldEarthworksScreenRefusesASectionSpacingOfZero()
        Dim cad As New CadDouble With {.Axis = Axis}
        Module_global.cadCommands = cad
        Using form As New Form_xomatismoi()
            form.Show()
            Click(form, "Button4_Click")
            form.TextBox5.Text = "0"
            Dim dialogs = PointsTests.ClosingDialogs(Sub() Click(form, "Button5_Click"), form)
            Assert.Contains(dialogs, Function(d) d.Contains("Only digits permitted"))
        End Using
        Assert.Empty(cad.Inserted)
    End Sub

    <Fact>
    Public Sub SectionAreasAreSplitWhereTheSurfacesCross()
        ' Ground falls 2 m across the 40 m strip through the design level: 20 m2 of cut and 20 m2 of fill a section.
        Dim ground = DxfToTriangles(TinDxf(-10, 110, 0, 40, Function(x, y) 100 + 0.1 * (y - 20)))
        Dim design = createSurfaceFromOrioEpifaneiasKaiIpsometro(calculateEksoterikoOrioEpifaneias(ground, 0), 100)
        Dim orio = calculateKoinoOrio2Epifaneion(ground, design)
        Dim lines = calculateGrammesDiatomonEosToKoinoOrio(Axis, 25, orio, False)

        Dim sections = calculateDiatomes(ground, design, orio, lines)

        Assert.Equal({"0+000", "0+025", "0+050", "0+075", "0+100"}, sections.Select(Function(d) d.xiliometrikiThesi))
        Assert.All(sections, Sub(d) Assert.Equal(20, d.embadonOrygmatos, 3))
        Assert.All(sections, Sub(d) Assert.Equal(20, d.embadonEpixosis, 3))
    End Sub

    <Fact>
    Public Sub SectionsAlsoStandAtAxisVerticesNotTooCloseToAStation()
        ' An L-shaped axis 47 + 30 m long, sections every 20 m: the corner at 47 is 7 m from a station, so it gets one.
        Dim lines = calculateGrammesDiatomon({0, 0, 47, 0, 47, 30}, 20, 5, 5, True)

        Dim along = lines.Select(Function(l) If(l.centerPoint.Y = 0, l.centerPoint.X, 47 + l.centerPoint.Y))
        Assert.Equal({0.0, 20, 40, 47, 60, 77}, along.Select(Function(d) Math.Round(d, 6)))
        ' The corner's section halves the corner's angle.
        Dim corner = lines(3)
        Assert.Equal(47 - 5 / Math.Sqrt(2), corner.leftPoint.X, 6)
        Assert.Equal(5 / Math.Sqrt(2), corner.leftPoint.Y, 6)
    End Sub

    <Fact>
    Public Sub FlatSurfaceOnANotchedOutlineCoversOnlyTheOutline()
        ' A 40 m square with a V notch from (10,40) and (30,40) down to (20,20), whose tip lies on the diagonal (0,40)-(40,0).
        Dim P = Function(x As Double, y As Double) New xPoint With {.X = X0 + x, .Y = Y0 + y, .Z = 100}
        Dim ground As New List(Of xTriangle)
        For Each t In {({0, 0, 40, 0, 20, 20}), ({40, 0, 40, 40, 30, 40}), ({40, 0, 30, 40, 20, 20}), ({0, 0, 20, 20, 10, 40}), ({0, 0, 10, 40, 0, 40})}
            ground.Add(New xTriangle With {.Vertice1 = P(t(0), t(1)), .Vertice2 = P(t(2), t(3)), .Vertice3 = P(t(4), t(5))})
        Next

        Dim flat = createSurfaceFromOrioEpifaneiasKaiIpsometro(calculateEksoterikoOrioEpifaneias(ground, 0), 101)

        ' By hand: 1600 m2 less the notch's 200 m2.
        Assert.Equal(1400, flat.Sum(Function(t) Math.Abs((t.Vertice2.X - t.Vertice1.X) * (t.Vertice3.Y - t.Vertice1.Y) - (t.Vertice2.Y - t.Vertice1.Y) * (t.Vertice3.X - t.Vertice1.X)) / 2), 6)
    End Sub

    <Fact>
    Public Sub LineEndingInsideAUShapeIsClippedFromItsLastEntry()
        ' A U open at the top between x 10 and 20: the line at y 20 enters at 0, leaves at 10 and enters again at 20.
        Dim P = Function(x As Double, y As Double) New xPoint With {.X = x, .Y = y}
        Dim u = {P(0, 0), P(30, 0), P(30, 30), P(20, 30), P(20, 10), P(10, 10), P(10, 30), P(0, 30)}.ToList()
        Dim outL, outR As xPoint

        Assert.True(ClipSegmentRespectingEndpoints(P(-5, 20), P(25, 20), u, outL, outR))

        Assert.Equal({20.0, 20, 25, 20}, {outL.X, outL.Y, outR.X, outR.Y})
    End Sub

    <Fact>
    Public Sub StationsUnderAHundredMetresHaveThreeMetreDigits()
        Dim lines = calculateGrammesDiatomon(Axis, 20, 5, 5, False)

        Assert.Equal({"0+000.000", "0+020.000", "0+040.000", "0+060.000", "0+080.000", "0+100.000"}, lines.Select(Function(l) l.xiliometrikiThesi))
    End Sub

    <Fact>
    Public Sub GroundTicksUnderEachSectionStartOnABandLine()
        ' Ground at 100 and design at 101: three-digit elevations, so the bands' elevation rows are 3 text heights.
        Dim ground = DxfToTriangles(TinDxf(-10, 110, 0, 40, Function(x, y) 100))
        Dim design = createSurfaceFromOrioEpifaneiasKaiIpsometro(calculateEksoterikoOrioEpifaneias(ground, 0), 101)
        Dim orio = calculateKoinoOrio2Epifaneion(ground, design)
        Dim lines = calculateGrammesDiatomon(Axis, 50, 30, 30, False)
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")

        Assert.True(Class_DxfToCad.DrawDiatomesFromXomatismoiLorlefen({X0, Y0 - 200}, file, lines, calculateDiatomes(ground, design, orio, lines), orio, 1, New List(Of pinakasdiatomis)))

        Dim segments = DxfDocument.Load(file).LwPolylines.Where(Function(l) l.Vertexes.Count = 2).Select(Function(l) l.Vertexes.Select(Function(v) v.Position).ToArray()).ToList()
        Dim bands = segments.Where(Function(s) s(0).Y = s(1).Y).Select(Function(s) s(0).Y).ToList()
        ' Ticks run 2 text heights down from their top: the existing and the final ground's, for each section.
        Dim ticks = segments.Where(Function(s) s(0).X = s(1).X AndAlso s(0).Y - s(1).Y = 2).ToList()
        Assert.NotEmpty(ticks)
        Assert.All(ticks, Sub(s) Assert.Contains(s(0).Y, bands))
    End Sub

    <Fact>
    Public Sub SpacingUnderASectionSpansTheCentreLineBetweenItsTwoTicks()
        ' The axis 25 m from the strip's edge: the 10 m grid lines cross the section 5 m either side of its centre.
        Dim ground = DxfToTriangles(TinDxf(-10, 110, 0, 40, Function(x, y) 100))
        Dim design = createSurfaceFromOrioEpifaneiasKaiIpsometro(calculateEksoterikoOrioEpifaneias(ground, 0), 101)
        Dim orio = calculateKoinoOrio2Epifaneion(ground, design)
        Dim lines = calculateGrammesDiatomon({X0, Y0 + 25, X0 + 100, Y0 + 25}, 200, 30, 30, False).Take(1).ToList()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")

        Assert.True(Class_DxfToCad.DrawDiatomesFromXomatismoiLorlefen({X0, Y0 - 200}, file, lines, calculateDiatomes(ground, design, orio, lines), orio, 1, New List(Of pinakasdiatomis)))

        ' Each spacing is written midway along its band, half the spacing right of the tick it starts at.
        Dim doc = DxfDocument.Load(file)
        Dim ticks = doc.LwPolylines.Where(Function(l) l.Vertexes.Count = 2 AndAlso l.Vertexes(0).Position.X = l.Vertexes(1).Position.X AndAlso l.Vertexes(0).Position.Y - l.Vertexes(1).Position.Y = 2).Select(Function(l) l.Vertexes(0).Position).ToList()
        For Each band In ticks.GroupBy(Function(t) t.Y)
            Dim xs = band.Select(Function(t) t.X).OrderBy(Function(x) x).ToList()
            Dim labels = doc.Texts.Where(Function(t) t.Rotation = 0 AndAlso t.Position.Y = band.Key - 1).Select(Function(t) Math.Round(t.Position.X, 6)).OrderBy(Function(x) x)
            Assert.Equal(xs.Skip(1).Select(Function(x, i) Math.Round((x + xs(i)) / 2, 6)), labels)
        Next
    End Sub

    <Fact>
    Public Sub FewerThanThreeOrTwoPointsAreRefused()
        Dim ground = DxfToTriangles(TinDxf(0, 20, 0, 20, Function(x, y) 100))
        Dim lines = calculateGrammesDiatomon(Axis, 20, 5, 5, False)

        Assert.Empty(calculateGrammesDiatomon({X0, Y0}, 20, 5, 5, False))
        Assert.Empty(calculateKoinoOrio2Epifaneion(ground, New List(Of xTriangle)))
        Dim twoPoints = New List(Of xPoint) From {New xPoint With {.X = X0, .Y = Y0}, New xPoint With {.X = X0 + 20, .Y = Y0}}
        Dim sections = calculateDiatomes(ground, ground, twoPoints, lines)
        Assert.Equal(lines.Count, sections.Count)
        Assert.All(sections, Sub(d) Assert.Empty(d.PerigrammaDiatomis))
    End Sub

    Private Shared Function DxfToTriangles(file As String) As List(Of xTriangle)
        Return Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(file)
    End Function

    ''' <summary>Runs the TIN volumes screen on the two surfaces (a DXF path, or a plane height) and returns the log and the run folder.</summary>
    Private Shared Function RunTin(initial As Object, final As Object, ByRef run As String) As String()
        Dim results = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "LORLEFEN", "ResultsVTR")
        Dim before = If(Directory.Exists(results), Directory.GetDirectories(results), {})
        Using form As New Form_xomatismoiTIN()
            form.Show()
            If TypeOf initial Is String Then form.RB_SelectArxikiEpifaneia.Checked = True : form.Tb_NameArxikiEpifaneia.Text = CStr(initial) Else form.RB_ArxikiEpifaneiaEpipedo.Checked = True : form.NUD__IpsometroArxikisEpipedisEpifaneias.Value = CDec(initial)
            If TypeOf final Is String Then form.RB_SelectTelikiEpifaneia.Checked = True : form.Tb_NameTelikiEpifaneia.Text = CStr(final) Else form.RB_TelikiEpifaneiaEpipedo.Checked = True : form.NUD_IpsometroTelikisEpipedisEpifaneias.Value = CDec(final)
            Click(form, "Btn_OK_Click")
        End Using
        run = Directory.GetDirectories(results).Except(before).Single()
        Assert.Single(Directory.GetFiles(run, "DebugHeatmap_*.png"))
        Return File.ReadAllLines(Directory.GetFiles(run, "DebugLog_*.txt").Single())
    End Function

    Private Shared Function LogValue(log As String(), label As String) As Double
        Return Double.Parse(log.Single(Function(l) l.Contains(label)).Split(":"c)(1).Trim().Split(" "c)(0), Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub TinAgainstAPlaneWritesTheVolumeLogAndTheHeatMap()
        Dim run As String = Nothing
        Dim log = RunTin(TinDxf(0, 100, 0, 40, Function(x, y) 100), 101D, run)

        ' By hand: 1 m of fill over 100 m x 40 m.
        Assert.Equal(4000, LogValue(log, "Ogos  (m3)"))
        Assert.Equal(0, LogValue(log, "Kivos (m3)"))
        Assert.Equal(4000, LogValue(log, "Emvadon Koinou Oriou"))
    End Sub

    <Fact>
    Public Sub HeatMapColoursEachTriangleByTheWholeSurfacesRange()
        ' Ground rising 1 m per 10 m, 5 to 15 m above the plane: its first 10 m strip alone spans
        ' only 5 to 6 m, so the same first triangle must come out paler in the whole map.
        Dim colourOfFirstTriangle = Function(width As Double) As Drawing.Color
                                        Dim png = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
                                        Assert.True(New Class_XomatismoiTIN().ExportHeatmap_TinVsPlane(TinDxf(0, width, 0, 40, Function(x, y) 100 + 0.1 * x), 95, png))
                                        Dim c As Drawing.Color
                                        Using bmp As New Drawing.Bitmap(png)
                                            Dim scale = 1360 / width
                                            c = bmp.GetPixel(CInt(20 + 20 / 3 * scale), CInt(20 + (40 - 10 / 3) * scale))
                                        End Using
                                        IO.File.Delete(png)
                                        Return c
                                    End Function
        Dim inStrip = colourOfFirstTriangle(10), inWhole = colourOfFirstTriangle(100)

        Assert.True(inWhole.G > inStrip.G + 40, $"{inStrip} {inWhole}")
    End Sub

    <Fact>
    Public Sub TinAgainstTinGivesCutFillAndTheCommonArea()
        ' The design TIN covers only x 0..50 of the ground, which falls 2 m across the strip through its level.
        Dim run As String = Nothing
        Dim log = RunTin(TinDxf(0, 100, 0, 40, Function(x, y) 100 + 0.1 * (y - 20)), TinDxf(0, 50, 0, 40, Function(x, y) 100), run)

        Assert.Equal(1000, LogValue(log, "Kivos (m3)"))
        Assert.Equal(1000, LogValue(log, "Ogos  (m3)"))
        Assert.Equal(2000, LogValue(log, "Emvadon Koinou Oriou"))
    End Sub

    <Fact>
    Public Sub SlantedAxisWhoseLengthIsAWholeNumberOfSpacingsEndsOnOneStation()
        ' A 50 m axis along the direction 7 : 24, stations every 10 m.
        Dim axisPoints As New List(Of Class_Mikotomi.mikPoint) From {New Class_Mikotomi.mikPoint With {.x = X0, .y = Y0}, New Class_Mikotomi.mikPoint With {.x = X0 + 14, .y = Y0 + 48}}
        Dim stations As New List(Of Class_Mikotomi.mikPoint)
        Assert.True(Class_Mikotomi.calculateDiatomesMikotomis(stations, axisPoints, New List(Of Class_Mikotomi.mikTriangle), Class_Mikotomi.diatomiType.anaEpilegmenoMikos, "", 1, 10))
        Assert.Equal({0.0, 10, 20, 30, 40, 50}, stations.Select(Function(s) Math.Round(s.apostasiApoArxiAksona, 6)))
    End Sub

    <Fact>
    Public Sub LongSectionTakesTheStationsFromTheSurfaceAndDrawsTheTable()
        ' Ground rises 5 m over the 100 m axis.
        Dim ground = TinDxf(-10, 110, 0, 40, Function(x, y) 100 + 0.05 * x)
        Dim cad As New CadDouble With {.Axis = Axis}
        Module_global.cadCommands = cad
        Using form As New Form_mikotomi()
            form.Show()
            Click(form, "Btn_selectMikotomiLine_Click")
            Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfMikTriangle(CType(Field(form, "listOfMikrotriangleForMikotomi").GetValue(form), List(Of Class_Mikotomi.mikTriangle)), ground)
            form.NudApostasiDiatomon.Value = 20
            Click(form, "BtnSxediasiMikotomis_Click")

            Dim stations = CType(Field(form, "listOfMikotomiDistwAkron").GetValue(form), List(Of Class_Mikotomi.mikPoint))
            Assert.Equal({0.0, 20, 40, 60, 80, 100}, stations.Select(Function(s) Math.Round(s.apostasiApoArxiAksona, 6)))
            Assert.Equal({100.0, 101, 102, 103, 104, 105}, stations.Select(Function(s) Math.Round(s.z, 6)))
        End Using
        ' The stations on the plan as survey point blocks, then the profile drawing and its table.
        Assert.Equal(2, cad.Inserted.Count)
        Assert.Equal(6, DxfDocument.Load(cad.Inserted(0)).Inserts.Count)
        Assert.NotEmpty(DxfDocument.Load(cad.Inserted(1)).Texts)
    End Sub

End Class
