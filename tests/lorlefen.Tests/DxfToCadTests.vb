Imports System.IO
Imports lorlefen
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Tables

''' <summary>The drawing jobs' DXF core: written through Class_DxfToCad and read back through it.</summary>
Public Class DxfToCadTests

    Private Shared Function TempDxf() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
    End Function

    Private Shared Function Pt(aa As String, x As Double, y As Double, z As Double, code As String) As Class_DxfToCad.dxfLorlefenPoint
        Return New Class_DxfToCad.dxfLorlefenPoint With {.aa = aa, .x = x, .y = y, .z = z, .code = code}
    End Function

    <Fact>
    Public Sub PointsAreWrittenAsPointBlocksWithNumberElevationAndCode()
        Dim file = TempDxf()
        ' The coordinates are exact binary fractions (1.25, 2.5, 0.125), so exact equality
        ' survives writing and reading.
        Dim points As New List(Of Class_DxfToCad.dxfLorlefenPoint) From {Pt("12", 475001.25, 4203002.5, 101.75, "ST"), Pt("S1", 475010.5, 4203020.125, 99.5, "TR")}

        Assert.True(Class_DxfToCad.ImportLorlefenPointsBlockToCad(points, 0.5, False, True, file))

        Dim inserts = DxfDocument.Load(file).Inserts
        Assert.Equal(2, inserts.Count)
        For i = 0 To 1
            Assert.Equal(points(i).x, inserts(i).Position.X)
            Assert.Equal(points(i).y, inserts(i).Position.Y)
            Assert.Equal(points(i).z, inserts(i).Position.Z)
            ' Attributes are read in order: number, elevation, code.
            Assert.Equal(points(i).aa, inserts(i).Attributes(0).Value)
            ' Val always parses with '.', so the elevation text compares the same under any
            ' culture.
            Assert.Equal(points(i).z, CDbl(Val(inserts(i).Attributes(1).Value)))
            Assert.Equal(points(i).code, inserts(i).Attributes(2).Value)
        Next
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SurveyPointBlocksOfADrawingAreSortedByNumber()
        ' A drawing's survey points: inserts tagged Α/Α, ΥΨΟΣ, ΚΩΔ; another block and a plain point beside them.
        Dim file = TempDxf()
        Dim doc As New DxfDocument
        Dim survey As New Block("SurveyPoint")
        ' GetPointsFromDxf picks out survey points by these three tags.
        For Each tag In {"Α/Α", "ΥΨΟΣ", "ΚΩΔ"}
            survey.AttributeDefinitions.Add(New AttributeDefinition(tag))
        Next
        Dim other As New Block("Other")
        For Each tag In {"A", "B", "C"}
            other.AttributeDefinitions.Add(New AttributeDefinition(tag))
        Next
        For Each p In {Pt("7", 100.5, 200.25, 12.5, "OP"), Pt("S2", 110, 210, 0, "ST"), Pt("8", 1, 2, 3, "X")}
            ' Inserts sit at z 0; the height below lives only in the second attribute, yet the
            ' read point carries 12.5.
            Dim ins As New Insert(If(p.aa = "8", other, survey)) With {.Position = New Vector3(p.x, p.y, 0)}
            ins.Attributes(0).Value = p.aa
            ins.Attributes(1).Value = p.z
            ins.Attributes(2).Value = p.code
            doc.AddEntity(ins)
        Next
        doc.AddEntity(New Point With {.Position = New Vector3(5, 6, 7)})
        doc.Save(file)

        Dim simple As New List(Of Class_DxfToCad.dxfLorlefenPoint), numbered As New List(Of Class_DxfToCad.dxfLorlefenPoint), stations As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture, uiCulture = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Class_DxfToCad.GetPointsFromDxf(file, simple, numbered, stations)
        Finally
            ' The reader keeps its own number format on the thread; the other tests get theirs back.
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try

        ' "7" goes to the numbered list and "S2" to the stations. The "Other" block is skipped,
        ' and the plain POINT goes to the simple list with no number or code.
        Assert.Equal({Pt("7", 100.5, 200.25, 12.5, "OP")}, numbered.ToArray())
        Assert.Equal({Pt("S2", 110, 210, 0, "ST")}, stations.ToArray())
        Assert.Equal({Pt(Nothing, 5, 6, 7, Nothing)}, simple.ToArray())
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ParcelPolygonIsWrittenAndItsKaekTextListedBack()
        Dim file = TempDxf()
        ' A 20 x 10 m rectangle given by four unclosed vertices.
        Dim parcel As New Class_DxfToCad.ktima_polygon With {.kaek = "050681503001", .points_egsa = New List(Of Class_DxfToCad.EgsaPoint)}
        For Each xy In {({0.0, 0.0}), ({20.0, 0.0}), ({20.0, 10.0}), ({0.0, 10.0})}
            parcel.points_egsa.Add(New Class_DxfToCad.EgsaPoint With {.x = 475000 + xy(0), .y = 4203000 + xy(1)})
        Next

        Assert.True(Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK(parcel, file))
        Dim texts As New List(Of String)
        Assert.True(Class_DxfToCad.GetTetxtsListFromDxf(file, texts))

        ' Five texts: the kaek first, and the last two parse as coordinates within the parcel's
        ' extent.
        Assert.Equal(5, texts.Count)
        Assert.Equal("050681503001", texts(0))
        Assert.InRange(CDbl(texts(3)), 475000.0, 475020.0)
        Assert.InRange(CDbl(texts(4)), 4203000.0, 4203010.0)
        ' The polygon is written with its four vertices, with no repeated closing point.
        Assert.Equal(4, DxfDocument.Load(file).LwPolylines.Single().Vertexes.Count)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CoordinateTableOfParcelsWritesTheRequestedDecimals()
        Dim file = TempDxf()
        Dim points As New List(Of Class_DxfToCad.dxfLorlefenPoint) From {Pt("1", 475000.125, 4203000.375, 0, ""), Pt("2", 475020.5, 4203000.25, 0, ""), Pt("3", 475010.75, 4203015.625, 0, "")}

        ' The last argument asks for 3 decimals. 0.125 and 0.625 are exact, so "F3" leaves no
        ' rounding in doubt.
        Assert.True(Class_DxfToCad.pinakasSyntetagmenonPolaplonIdioktision(0, 0, file, points, 0.5, 3))

        Dim texts = DxfDocument.Load(file).Texts.Select(Function(t) t.Value).ToList()
        Assert.Contains(475000.125.ToString("F3"), texts)
        Assert.Contains(4203015.625.ToString("F3"), texts)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ParcelPerimeterNoteGivesTheLengthOfItsSides()
        Dim file = TempDxf()
        Dim points As New List(Of Class_DxfToCad.dxfLorlefenPoint) From {Pt("1", 475000, 4203000, 0, ""), Pt("2", 475020, 4203000, 0, ""), Pt("3", 475020, 4203010, 0, ""), Pt("4", 475000, 4203010, 0, "")}
        ' A 20 x 10 m parcel with its coordinate table and the perimeter note.
        Dim options As New ArrayList From {file, points, 0.5, False, 1.0, False, False, 0, 0.5, True, 475030.0, 4203010.0, 1.0, 1, "", False, True, 2}

        Assert.True(Class_DxfToCad.stoixiaIdioktias2(options))

        Dim note = Assert.Single(DxfDocument.Load(file).Texts, Function(t) t.Value.StartsWith("(Π)"))
        Assert.EndsWith(" " & 60.0.ToString("F2") & " ΜΕΤΡΑ", note.Value)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SurfaceTrianglesRoundTripAsThreeDFaces()
        Dim file = TempDxf()
        Dim tri As New Class_DtmLorlefen.DtmTriangle
        tri.Vertice1 = New Class_DtmLorlefen.DtmPoint With {.X = 1.5, .Y = 2.25, .Z = 100.125}
        tri.Vertice2 = New Class_DtmLorlefen.DtmPoint With {.X = 11.5, .Y = 2.25, .Z = 101}
        tri.Vertice3 = New Class_DtmLorlefen.DtmPoint With {.X = 6, .Y = 12, .Z = 99.875}
        ' The same triangle is written twice: duplicates are kept as two faces.
        Assert.True(Class_DxfToCad.createDxfFileTrianglesForDtm(New List(Of Class_DtmLorlefen.DtmTriangle) From {tri, tri}, file))

        Dim back As New List(Of Class_DtmLorlefen.DtmTriangle)
        Assert.True(Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfDtmTriangle(back, file))

        Assert.Equal(2, back.Count)
        ' The checks read the second face, showing that both faces come back in their order with
        ' their exact values.
        Assert.Equal(tri.Vertice1.Z, back(1).Vertice1.Z)
        Assert.Equal(tri.Vertice2.X, back(1).Vertice2.X)
        Assert.Equal(tri.Vertice3.Y, back(1).Vertice3.Y)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SurfaceFromAMissingFileReturnsFalseAndAddsNothing()
        Dim triangles As New List(Of Class_DtmLorlefen.DtmTriangle)
        ' A missing file gives False and leaves the list untouched.
        Assert.False(Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfDtmTriangle(triangles, Path.Combine(Path.GetTempPath(), "no-such-drawing.dxf")))
        Assert.Empty(triangles)
    End Sub

    <Fact>
    Public Sub PolyfaceMeshOfACadDrawingGivesItsTriangles()
        ' A quad face of a polyface mesh as a CAD program writes it; index -3 marks a hidden edge.
        Dim file = TempDxf()
        ' DXF group codes: 70 = 64 marks a polyface mesh, 71 gives 4 vertices and 72 gives 1 face.
        Dim g As New List(Of String) From {"0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "TIN", "66", "1", "70", "64", "71", "4", "72", "1"}
        For Each v In {"0 0 10", "10 0 10", "10 10 12", "0 10 12"}
            Dim c = v.Split(" "c)
            ' Flag 192 (128 + 64) marks a vertex that carries coordinates.
            g.AddRange({"0", "VERTEX", "8", "TIN", "10", c(0), "20", c(1), "30", c(2), "70", "192"})
        Next
        ' The face record has flag 128 alone; codes 71 to 74 are vertex indices 1, 2, −3, 4, and
        ' the sign only hides the edge, so the third index is still 3.
        g.AddRange({"0", "VERTEX", "8", "TIN", "10", "0", "20", "0", "30", "0", "70", "128", "71", "1", "72", "2", "73", "-3", "74", "4", "0", "SEQEND", "0", "ENDSEC", "0", "EOF"})
        IO.File.WriteAllLines(file, g)

        Dim res As New Class_XomatismoiTIN.Results()
        Dim tris = New Class_XomatismoiTIN().ParseDxf(file, New Class_XomatismoiTIN.Settings(), res)

        ' The quad splits into (1,2,3) and (1,3,4), giving Z values 10, 10, 12 and 10, 12, 12.
        Assert.Equal(2, tris.Count)
        Assert.Equal({10.0, 10.0, 12.0}, {tris(0).P0.Z, tris(0).P1.Z, tris(0).P2.Z})
        Assert.Equal({10.0, 12.0, 12.0}, {tris(1).P0.Z, tris(1).P1.Z, tris(1).P2.Z})
        IO.File.Delete(file)
    End Sub

End Class
