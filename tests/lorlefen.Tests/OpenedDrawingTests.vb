Imports CadStandIn
Imports lorlefen

''' <summary>
''' Jobs on a surveyor's own drawing (a DXF read in as the CAD opens it) and on the DXF the drawing exports: the
''' point label height (Αλλαγή Ύψους Text Σημείων), the text list (Λίστα Text Σχεδίου) beside a multi-line declaration
''' (Δηλώσεις-Όροι Δόμησης), contours read back as Αναγραφή Υψομέτρου Ισοϋψών reads them.
''' </summary>
Partial Public Class TextsKmlTests

    ''' <summary>Five survey point blocks (attributes Α/Α, ΥΨΟΣ, ΚΩΔ at label height 1.2) written as a DXF and read into the drawing.</summary>
    Private Shared Sub OpenSurveyDxf()
        Dim dxf As New Text.StringBuilder("0|SECTION|2|ENTITIES|")
        For i = 1 To 5
            Dim at = $"10|{X0 + i * 10}|20|{Y0 + i * 5}|30|{100 + i}|"
            dxf.Append($"0|INSERT|8|POINTS|66|1|2|SurveyPoint|{at}")
            For Each a In {("Α/Α", CStr(i)), ("ΥΨΟΣ", CStr(100 + i)), ("ΚΩΔ", "K")}
                dxf.Append($"0|ATTRIB|8|POINTS|{at}40|1.2|2|{a.Item1}|1|{a.Item2}|")
            Next
            dxf.Append("0|SEQEND|")
        Next
        Dim file = Temp(".dxf")
        IO.File.WriteAllText(file, dxf.Append("0|ENDSEC|0|EOF").Replace("|", vbCrLf).ToString())
        Drawing.ImportDxf(file)
    End Sub

    <Fact>
    Public Sub PointLabelsOfAnOpenedDrawingTakeTheGivenHeightInPlace()
        Cad("2.5", "1.0")
        OpenSurveyDxf()
        Using main As New Form1()
            Assert.Contains("resized", Dialogs(Sub() Click(main, "ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem_Click")).Single())
            ' Again in the same session, over the selection set the first run made.
            Assert.Contains("resized", Dialogs(Sub() Click(main, "ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem_Click")).Single())
        End Using
        Dim points = Entities("INSERT")
        Assert.Equal(5, points.Count)
        For i = 1 To 5
            Dim p = points(i - 1)
            Assert.Equal({X0 + i * 10, Y0 + i * 5, 100.0 + i}, p.Coords)
            Assert.All(p.Attributes.Keys, Sub(tag) Assert.Equal(1.0, p.AttributeHeight(tag), 9))
        Next
    End Sub

    <Fact>
    Public Sub TextsAreListedBesideAMultiLineDeclaration()
        Cad(X0 & "," & Y0)
        SampleDrawing()
        Using form As New Form_Diloseis()
            form.Show()
            Ctl(Of TextBox)(form, "TextBox1").Text = "ΟΛ/Α1" & vbCrLf & "ΑΓ/2,3"
            Dialogs(Sub() Click(form, "Button1_Click"))
        End Using
        Assert.Single(Entities("MTEXT"))
        Using form As New Form_ListTexts()
            Assert.Empty(Dialogs(Sub() form.Show()))
            Assert.Equal("T5", CStr(Ctl(Of DataGridView)(form, "DTGVtetxs").Item(0, 4).Value))
        End Using
    End Sub

    <Fact>
    Public Sub ContoursOfTheDrawingAreReadBackWithTheirVertices()
        Dim acad = Cad()
        Dim layer = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45860)
        acad.LayerAdd(layer)
        acad.LayerActive(layer)
        acad.AddContourLine(New Double() {X0, Y0, X0 + 10, Y0 + 5, X0 + 20, Y0}, 120.5)
        Dim file = Temp(".dxf")
        acad.exportDwgToDxf(file)
        Dim contours As New List(Of Class_DxfToCad.LWPolyline)
        Assert.True(Class_DxfToCad.GetIsoipsisFromDxf(file, contours))
        Dim c = contours.Single()
        Assert.Equal({X0, Y0, X0 + 10, Y0 + 5, X0 + 20, Y0}, c.korifes.SelectMany(Function(p) {p.x, p.y}))
        Assert.Equal(120.5, c.elevation)
    End Sub

End Class
