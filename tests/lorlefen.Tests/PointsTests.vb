Imports System.IO
Imports System.Reflection
Imports lorlefen
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Blocks

''' <summary>The points, property-details and grid jobs, run through their forms' handlers with a recording CAD.</summary>
Public Class PointsTests

    ''' <summary>The CAD as the forms call it (late bound): picks come from queues, inserted DXFs are recorded.</summary>
    Public Class RecordingCad
        ''' <summary>
        ''' Picks feeds GetPoint and GetCorner in call order, one entry each. Polyline is what both
        ''' polyline queries return. Inserted collects every DXF path a form asks to insert, so the
        ''' test can load and inspect it. Drawing is the DXF handed out as the open drawing's
        ''' export.
        ''' </summary>
        Public Picks As New Queue(Of Double())
        Public Polyline As Double()
        Public Inserted As New List(Of String)
        Public Drawing As String
        ''' <summary>
        ''' The copy overwrites path, so a job that exports the drawing and then reads the DXF sees
        ''' the prepared file.
        ''' </summary>
        Public Sub exportDwgToDxf(path As String)
            IO.File.Copy(Drawing, path, True)
        End Sub
        Public Function connect2Cad() As Boolean
            Return True
        End Function
        Public Function GetPoint(prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
        Public Function GetCorner(first As Double(), prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
        ''' <summary>
        ''' Always answers with Polyline and the message "Successful", never with a cancelled pick.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef coords As Double(), ByRef message As String, prompt As String)
            coords = Polyline
            message = "Successful"
        End Sub
        ''' <summary>
        ''' Appends to the caller's list instead of replacing it, then returns 1.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef coords As List(Of Double)) As Integer
            coords.AddRange(Polyline)
            Return 1
        End Function
        Public Sub LoadDxfTodWG_File(path As String)
            Inserted.Add(path)
        End Sub
        ''' <summary>
        ''' The refresh after an insert does nothing here.
        ''' </summary>
        Public Sub myCadUpdate()
        End Sub
    End Class

    ''' <summary>Runs the action, closing every dialog it opens and returning the texts the dialogs held.</summary>
    Friend Shared Function ClosingDialogs(action As Action, ParamArray owners As Form()) As List(Of String)
        ' Application.Idle fires when a modal dialog's message loop goes idle, so each dialog the
        ' action opens is caught there. Its controls' texts are joined with "|" and recorded, then
        ' Close lets its ShowDialog return. Forms passed as owners are never closed.
        Dim seen As New List(Of String)
        Dim closer As EventHandler = Sub(s, e)
                                         For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso Not owners.Contains(o)).ToList()
                                             seen.Add(String.Join("|", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                             f.Close()
                                         Next
                                     End Sub
        AddHandler Application.Idle, closer
        Try
            action()
        Finally
            ' Removed in Finally so the handler cannot close dialogs of later tests, even when the
            ' action throws.
            RemoveHandler Application.Idle, closer
        End Try
        Return seen
    End Function

    Private Const X0 As Double = 476000, Y0 As Double = 4206000

    ''' <summary>Ten numbered EGSA87 points, AA,X,Y,Z,code.</summary>
    Private Shared Function PointLines() As List(Of String)
        ' For example i = 1 gives "1,476012.5,4206007.25,101,K1", since 476000 + 12.5 and 4206000
        ' + 7.25.
        Return Enumerable.Range(1, 10).Select(Function(i) i & "," & (X0 + i * 12.5) & "," & (Y0 + i * 7.25) & "," & (100 + i) & ",K" & i).ToList()
    End Function

    ''' <summary>
    ''' Show runs Load first, so the culture is set afterwards or Load's choice would stand. The
    ''' form is then set to split on ",", skip bad lines, and read the given file name from its
    ''' OpenFileDialog.
    ''' </summary>
    Private Shared Function ImportForm(file As String) As Form_import_points
        Dim form As New Form_import_points()
        form.Show()
        ' Load installs a culture whose separators are hidden strings; the file uses ".".
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Ctl(Of RadioButton)(form, "RB_other").Checked = True
        Ctl(Of TextBox)(form, "TextBoxCoordsSpliter").Text = ","
        Ctl(Of CheckBox)(form, "CB_ignoreErros").Checked = True
        Ctl(Of OpenFileDialog)(form, "OpenFileDialog1").FileName = file
        Return form
    End Function

    Private Shared Function GridPoints(form As Form) As List(Of String)
        Dim grid = Ctl(Of DataGridView)(form, "DataGridView1")
        ' Cells are formatted with the invariant culture, so each row compares directly with a
        ' PointLines string. The grid's new row is skipped.
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value, Globalization.CultureInfo.InvariantCulture)))).ToList()
    End Function

    <Fact>
    Public Sub PointsFileIsImportedWithItsBadLineReportedAndWrittenAsPointBlocks()
        Dim file = Temp(".txt")
        Dim lines = PointLines()
        ' Inserted at index 5, between points 5 and 6; "476100.x" does not parse as a number.
        lines.Insert(5, "99,476100.x,4206050,101,K")
        IO.File.WriteAllLines(file, lines)
        Dim form = ImportForm(file)

        Dim dialogs = ClosingDialogs(Sub() form.importPointsToDataGridView(), form)

        ' With CB_ignoreErros checked, the bad line is left out and named in exactly one dialog,
        ' and the ten good lines reach the grid in order.
        Assert.Equal(PointLines(), GridPoints(form))
        Assert.Single(dialogs)
        Assert.Contains("99,476100.x,4206050,101,K", dialogs(0))
        ' The points go to a DXF as one block insert each, number / elevation / code in its attributes.
        Dim rows = GridPoints(form).Select(Function(l) l.Split(","c)).Select(Function(c) New Class_DxfToCad.dxfLorlefenPoint With {.aa = c(0), .x = CDbl(c(1)), .y = CDbl(c(2)), .z = CDbl(c(3)), .code = c(4)}).ToList()
        Dim dxf = Temp(".dxf")
        Assert.True(Class_DxfToCad.ImportLorlefenPointsBlockToCad(rows, 0.5, False, False, dxf))
        Dim inserts = DxfDocument.Load(dxf).Inserts.ToList()
        Assert.Equal(10, inserts.Count)
        ' Attribute 0 holds the number, 1 the elevation and 2 the code, so z is checked through
        ' the attribute rather than the insert's position.
        Assert.Equal(rows.Select(Function(p) p.aa & " " & p.x & " " & p.y & " " & p.z & " " & p.code),
                     inserts.Select(Function(i) CStr(i.Attributes(0).Value) & " " & i.Position.X & " " & i.Position.Y & " " & CStr(i.Attributes(1).Value) & " " & CStr(i.Attributes(2).Value)))
    End Sub

    <Fact>
    Public Sub BadLineStopsTheImportWhenErrorsAreNotIgnored()
        Dim file = Temp(".txt")
        Dim lines = PointLines()
        ' Inserted at index 3, before point 4. With "," as the separator, this semicolon-split
        ' line is a single field and cannot be read as a point.
        lines.Insert(3, "4;476050;4206029")
        IO.File.WriteAllLines(file, lines)
        Dim form = ImportForm(file)
        Ctl(Of CheckBox)(form, "CB_ignoreErros").Checked = False

        Dim dialogs = ClosingDialogs(Sub() form.importPointsToDataGridView(), form)

        ' With errors not ignored, the first bad line stops the import: one dialog names it, and
        ' the grid stays empty, even of the three good lines read before it.
        Assert.Single(dialogs)
        Assert.Contains("4;476050;4206029", dialogs(0))
        Assert.Empty(GridPoints(form))
    End Sub

    <Fact>
    Public Sub ImportLeavesTheChosenFileFreeToBeSavedAgain()
        Dim file = Temp(".txt")
        IO.File.WriteAllLines(file, {"1,476000,4206000", "2;476050;4206029"})
        Dim form = ImportForm(file)
        Ctl(Of CheckBox)(form, "CB_ignoreErros").Checked = False

        ClosingDialogs(Sub() form.importPointsToDataGridView(), form)

        ' Rewriting the file succeeds only if the stopped import released its handle; a handle
        ' left open would make WriteAllLines throw an IOException.
        IO.File.WriteAllLines(file, PointLines())
    End Sub

    <Fact>
    Public Sub DrawingPointsAreListedExportedAndReadBackByTheImport()
        ' A drawing as the CAD saves it: numbered survey points (Α/Α, ΥΨΟΣ, ΚΩΔ), one station, one plain point.
        Dim doc As New DxfDocument()
        ' The definitions' order gives every insert Attributes(0) to (2) as Α/Α, ΥΨΟΣ, ΚΩΔ, which
        ' the loop below fills by index.
        Dim block As New Block("lorlefenPoint")
        For Each tag In {"Α/Α", "ΥΨΟΣ", "ΚΩΔ"}
            block.AttributeDefinitions.Add(New AttributeDefinition(tag))
        Next
        Dim lines = PointLines()
        ' The drawing holds points 10 down to 1, so the list screen must sort them back into
        ' order.
        lines.Reverse()
        lines.Add("S1," & X0 & "," & Y0 & ",99.5,ST")
        For Each l In lines
            Dim c = l.Split(","c)
            ' Inserts sit at Z 0; the elevation travels only in the ΥΨΟΣ attribute.
            Dim ins As New Insert(block) With {.Position = New Vector3(CDbl(c(1)), CDbl(c(2)), 0)}
            ins.Attributes(0).Value = c(0) : ins.Attributes(1).Value = c(3) : ins.Attributes(2).Value = c(4)
            doc.AddEntity(ins)
        Next
        doc.AddEntity(New netDxf.Entities.Point With {.Position = New Vector3(X0 + 1, Y0 + 1, 5)})
        Dim dxf = Temp(".dxf")
        doc.Save(dxf)

        ' Listed: numbered points sorted, the plain point as a surplus row; the station in the second grid.
        Module_global.cadCommands = New RecordingCad With {.Drawing = dxf}
        Dim list As New Form_ListPoints()
        Assert.Empty(ClosingDialogs(Sub() list.Show(), list))
        Dim listed = Ctl(Of DataGridView)(list, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(0).Value IsNot Nothing).ToList()
        ' Points 1 to 10 in order, then "Controll_1" for the plain point; the station S1 is not in
        ' this grid.
        Assert.Equal(PointLines().Select(Function(l) l.Split(","c)(0)).Concat({"Controll_1"}), listed.Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal(X0 + 12.5, CDbl(listed(0).Cells(1).Value))
        Assert.Equal("S1", Ctl(Of DataGridView)(list, "DataGridView2").Rows(0).Cells(0).Value)
        list.Close()

        Dim file = Temp(".lorlefen")
        ' 11 points are written: ten numbered ones plus the station, with the station last. The
        ' plain point is not in the file.
        Assert.Equal(11, Form_export_points.WritePointsFile(dxf, file))
        Dim expected = PointLines()
        expected.Add("S1," & X0 & "," & Y0 & ",99.5,ST")
        Assert.Equal(expected, IO.File.ReadAllLines(file))

        Dim form = ImportForm(file)
        ' The exported file reads back through the import with no dialogs and the same rows, a
        ' full round trip.
        Dim dialogs = ClosingDialogs(Sub() form.importPointsToDataGridView(), form)
        Assert.Empty(dialogs)
        Assert.Equal(expected, GridPoints(form))
    End Sub

    ''' <summary>A closed boundary of six vertices, counter-clockwise, closing vertex repeated.</summary>
    Private Shared ReadOnly Boundary As Double() = {X0, Y0, X0 + 40, Y0, X0 + 60, Y0 + 20, X0 + 50, Y0 + 45, X0 + 20, Y0 + 50, X0 - 5, Y0 + 25, X0, Y0}

    <Fact>
    Public Sub PropertyBoundaryGetsVertexLabelsSideLengthsAndCoordinateTable()
        Dim cad As New RecordingCad With {.Polyline = Boundary}
        ' One pick is queued, at (X0+70, Y0+60), beyond the boundary's largest x and y. A second
        ' GetPoint or GetCorner call would throw.
        cad.Picks.Enqueue({X0 + 70, Y0 + 60, 0})
        Module_global.cadCommands = cad
        Dim form As New Form_stixia_idioktisias()
        form.Show()
        ' The boxes are ticked inside ClosingDialogs, so any dialog their change handlers open is
        ' closed.
        ClosingDialogs(Sub()
                           For Each cb In {"CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4"}
                               Ctl(Of CheckBox)(form, cb).Checked = True
                           Next
                       End Sub, form)
        Ctl(Of RadioButton)(form, "RadioButton1").Checked = True
        Ctl(Of CheckBox)(form, "CheckBox5").Checked = False
        Ctl(Of CheckBox)(form, "CheckBox6").Checked = False
        Ctl(Of CheckBox)(form, "CB_export_pinaka_synt_to_txt").Checked = False

        Dim dialogs = ClosingDialogs(Sub() Click(form, "Button1_Click"), form)

        Assert.Empty(dialogs)
        Assert.Single(cad.Inserted)
        Dim doc = DxfDocument.Load(cad.Inserted(0))
        Dim onLayer = Function(layer As String) doc.Texts.Where(Function(t) t.Layer.Name = layer).Select(Function(t) t.Value).ToList()
        ' Six circles, one per distinct vertex; the repeated closing vertex gets none.
        Assert.Equal(6, doc.Circles.Where(Function(c) c.Layer.Name = "KYKLOI").Count())
        Assert.Equal({"Α", "Β", "Γ", "Δ", "Ε", "Ζ"}, onLayer("ONOMA-SHMEIOU").OrderBy(Function(s) s))
        ' The sides of Boundary are 40, √(20²+20²)=28.28, √(10²+25²)=26.93, √(30²+5²)=30.41,
        ' √(25²+25²)=35.36 and √(5²+25²)=25.50. Rounded to one decimal and sorted, these give the
        ' list shown; commas are turned into dots first.
        Assert.Equal({"25.5", "26.9", "28.3", "30.4", "35.4", "40.0"}, onLayer("DIEYTHYNSEIS").Select(Function(s) s.Replace(",", ".")).OrderBy(Function(s) s))
        Assert.NotEmpty(doc.Texts.Cast(Of EntityObject)().Concat(doc.Lines).Concat(doc.LwPolylines).Where(Function(e) e.Layer.Name = "SXEDIASH_PINAKA"))
    End Sub

    <Fact>
    Public Sub GridIsDrawnForTwoPickedCorners()
        Dim cad As New RecordingCad()
        cad.Picks.Enqueue({X0 + 3, Y0 + 7, 0})
        cad.Picks.Enqueue({X0 + 233, Y0 + 188, 0})
        Module_global.cadCommands = cad
        Dim form As New Form_kannabos2()
        Ctl(Of ComboBox)(form, "ComboBox1").Text = "1/50"

        ClosingDialogs(Sub() Click(form, "Button1_Click"), form)

        Assert.Single(cad.Inserted)
        Dim doc = DxfDocument.Load(cad.Inserted(0))
        Dim labels = doc.Texts.Select(Function(t) t.Value).Concat(doc.Inserts.SelectMany(Function(i) i.Attributes.Select(Function(a) CStr(a.Value)))).ToList()
        ' X0+50 and Y0+150 lie inside the picked rectangle, which runs from X0+3 to X0+233 and
        ' Y0+7 to Y0+188. X0 lies left of the first corner, so it must not be labelled.
        Assert.Contains(CStr(X0 + 50), labels)
        Assert.Contains(CStr(Y0 + 150), labels)
        Assert.DoesNotContain(CStr(X0), labels)
    End Sub

    <Fact>
    Public Sub PolylineVerticesBecomeNumberedPointBlocks()
        Dim cad As New RecordingCad With {.Polyline = {X0, Y0, X0 + 10, Y0 + 5, X0 + 20, Y0}}
        Module_global.cadCommands = cad
        Dim form As New Form_CreatePointsFromPolyline()
        Ctl(Of NumericUpDown)(form, "NUDStartNumber").Value = 7

        ClosingDialogs(Sub() Click(form, "Button1_Click"), form)

        Assert.Single(cad.Inserted)
        Dim inserts = DxfDocument.Load(cad.Inserted(0)).Inserts.ToList()
        ' Three vertices numbered from NUDStartNumber 7 give 7, 8 and 9, and the second insert
        ' sits on the middle vertex at X0+10.
        Assert.Equal({"7", "8", "9"}, inserts.Select(Function(i) CStr(i.Attributes(0).Value)))
        Assert.Equal(X0 + 10, inserts(1).Position.X)
    End Sub

    <Fact>
    Public Sub PointInformationShowsThePickedPointInEgsa87AndWgs84()
        Form1.SelectedPoint.X = X0 : Form1.SelectedPoint.Y = Y0
        Module_global.coordinatesValidationNumber = 1
        Using form As New Form_pointID()
            form.Show()
            ' Pumping once lets anything the form posted while showing run before the text is
            ' read.
            Application.DoEvents()
            Dim text = Ctl(Of RichTextBox)(form, "rtb_1").Text
            Assert.Contains("X,Y = " & X0 & "," & Y0, text)
            Assert.Matches("Φ,Λ = 38\.00394\d*, 23\.72832\d*", text)
        End Using
    End Sub

    <Fact>
    Public Sub OldGridScreenDrawsNodeCrossesAndTheFrame()
        StandIn(X0 & "," & Y0, (X0 + 25) & "," & (Y0 + 25))
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
        Using form As New Form_kannabos()
            form.Show()
            form.ComboBox1.Text = "10m"
            form.CheckBox1.Checked = True
            form.CheckBox2.Checked = True
            ClosingDialogs(Sub() Click(form, "Button1_Click"), form)
        End Using
        ' Nodes at 10 m steps at least 10/3 m inside the corners: x and y 10, 20 → 4 crosses of 2 ticks, and the frame.
        Dim lines = CadStandIn.Drawing.Entities.Where(Function(e) e.Type = "LINE").ToList()
        Assert.Equal(8, lines.Count)
        ' Coords(0), (1) and (3) are the start x, start y and end x. A tick from X0+9.5 to X0+10.5
        ' at Y0+20 is therefore the horizontal arm of the node at (X0+10, Y0+20).
        Assert.Contains(lines, Function(l) l.Coords(0) = X0 + 9.5 AndAlso l.Coords(1) = Y0 + 20 AndAlso l.Coords(3) = X0 + 10.5)
        ' Coords holds x, y, z per vertex. Taking five values and dropping index 2 leaves the
        ' first two vertices' x and y, so the frame starts at (X0,Y0) and runs along the bottom to
        ' (X0+25,Y0).
        Assert.Equal({X0, Y0, X0 + 25, Y0}, CadStandIn.Drawing.Entities.Single(Function(e) e.Type = "LWPOLYLINE").Coords.Take(5).Where(Function(v, i) i <> 2))
    End Sub

    <Theory>
    <InlineData("gcad 2022 64-bit", "ολοκληρώθηκε")>
    <InlineData("AutoCAD 2025 64-bit", "sucessflly resized")>
    Public Sub PointLabelsTakeTheHeightGivenInTheCad(label As String, done As String)
        ' The label-height menu item on a connector that has the job; the CAD is asked for the new height.
        StandIn("0.5")
        For i = 1 To 3
            Dim p = CadStandIn.Drawing.Add("INSERT", X0 + i, Y0, 0)
            ' Every label starts at scale 0.25, so a scale of 0.5 afterwards can only come from
            ' the job.
            p.BlockName = "LorlefenPoint" : p.Scale = 0.25 : p.Height = 0.25 : p.Attributes("N") = CStr(i)
        Next
        ' cadVer is set before selectCadVersion runs, so each InlineData label is tried in turn.
        Module_global.cadVer = label
        Dim shown As List(Of String)
        Using main As New Form1()
            main.selectCadVersion()
            shown = ClosingDialogs(Sub() Click(main, "ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem_Click"), main)
        End Using
        Assert.Contains(shown, Function(t) t.Contains(done))
        Assert.All(CadStandIn.Drawing.Entities, Sub(e) Assert.Equal(0.5, e.Scale, 9))
    End Sub

    ''' <summary>A CAD that refuses the connection, or takes it and fails to insert the DXF.</summary>
    Public Class FailingCad
        Public Connects As Boolean
        Public Function connect2Cad() As Boolean
            Return Connects
        End Function
        ''' <summary>
        ''' Hands back a two-vertex line, so the job gets as far as the insert when the connection
        ''' is taken.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef coords As List(Of Double)) As Integer
            coords.AddRange({X0, Y0, X0 + 10, Y0})
            Return 1
        End Function
        Public Sub LoadDxfTodWG_File(path As String)
            Throw New IOException("insert failed")
        End Sub
    End Class

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PolylineFormShowsAgainWhenTheCadRefusesTheConnectionOrTheInsert(connects As Boolean)
        Module_global.cadCommands = New FailingCad With {.Connects = connects}
        Using form As New Form_CreatePointsFromPolyline()
            form.Show()
            ClosingDialogs(Sub() Click(form, "Button1_Click"), form)
            ' After either a refused connection or a failed insert, the form must still be shown.
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ForestMapsButtonSaysSoWhenTheCrossFileIsHeldOpen()
        Form1.SelectedPoint.X = X0 : Form1.SelectedPoint.Y = Y0
        Module_global.coordinatesValidationNumber = 1
        Dim settings = lorlefen.My.MySettings.Default
        Dim skip = settings.skipChekInternetConnection
        ' The internet check is switched off for this test, and the user's value is put back in
        ' Finally.
        settings.skipChekInternetConnection = True
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "lorlefen_forester")
        Directory.CreateDirectory(folder)
        Try
            ' Another program holds the cross file open.
            Using form As New Form_pointID(), held As New FileStream(folder & "\coordinates_forester.txt", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                form.Show()
                Assert.Single(ClosingDialogs(Sub() Click(form, "BtnDasikoiXartes_Click"), form))
            End Using
        Finally
            settings.skipChekInternetConnection = skip
        End Try
    End Sub

End Class
