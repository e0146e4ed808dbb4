Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports CadStandIn
Imports lorlefen
Imports Microsoft.Win32

''' <summary>
''' The text, layer, table, dimension, pasted-line and KML jobs, run through their forms' handlers with the
''' AutoCAD connector that selectCadVersion makes, on the CAD stand-in's drawing and input queue.
''' </summary>
Public Class TextsKmlTests

    ''' <summary>
    ''' Every sample coordinate is an offset from this origin, so the expected values in the asserts
    ''' are written relative to it.
    ''' </summary>
    Private Const X0 As Double = 476000, Y0 As Double = 4206000

    ''' <summary>A fresh drawing and connector; the answers are the user's picks, one a line.</summary>
    Friend Shared Function Cad(ParamArray answers As String()) As Object
        StandIn(answers)
        ' Invariant culture keeps the decimal point a dot, so answers such as "476000,4206000"
        ' split on the comma and CStr of a coordinate matches the grid texts.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
        Assert.True(CBool(Module_global.cadCommands.connect2Cad()))
        Return Module_global.cadCommands
    End Function

    ''' <summary>Three polylines, five texts and ten survey point blocks on three layers.</summary>
    Friend Shared Sub SampleDrawing()
        ' The layers must exist before ActiveLayer names them.
        For Each l In {"PLOT", "TEXTS", "POINTS"}
            Drawing.AddLayer(l)
        Next
        Drawing.ActiveLayer = "PLOT"
        ' Each polyline is an L, 30 wide and 40 tall, placed 100 apart; i = 1 runs (X0+100,Y0),
        ' (X0+130,Y0), (X0+130,Y0+40).
        For i = 0 To 2
            Dim x = X0 + i * 100
            Drawing.Add("LWPOLYLINE", x, Y0, 0, x + 30, Y0, 0, x + 30, Y0 + 40, 0)
        Next
        Drawing.ActiveLayer = "TEXTS"
        ' Text i sits at (X0+10i, Y0+5i), so T1 is at (X0+10, Y0+5) with height 1.5.
        For i = 1 To 5
            Dim t = Drawing.Add("TEXT", X0 + i * 10, Y0 + i * 5, 0)
            t.Text = "T" & i
            t.Height = 1.5
        Next
        Drawing.ActiveLayer = "POINTS"
        ' Point i sits at (X0+12.5i, Y0+7.25i) with elevation 100+i; point 4, for example, is at
        ' (X0+50, Y0+29).
        For i = 1 To 10
            Dim p = Drawing.Add("INSERT", X0 + i * 12.5, Y0 + i * 7.25, 100 + i)
            p.BlockName = "POINT"
            p.Attributes("Α/Α") = CStr(i) : p.Attributes("ΥΨΟΣ") = CStr(100 + i) : p.Attributes("ΚΩΔ") = "K" & i
        Next
        ' Layer "0" becomes current again, so entities a job adds go there unless the job picks a
        ' layer.
        Drawing.ActiveLayer = "0"
    End Sub

    ''' <summary>
    ''' Keeps drawing order, so an index into the result follows the order in which entities were
    ''' added.
    ''' </summary>
    Private Shared Function Entities(type As String) As List(Of CadEntity)
        Return Drawing.Entities.Where(Function(e) e.Type = type).ToList()
    End Function

    ''' <summary>
    ''' Runs the action; a file dialog that opens is answered with the file given, every other dialog is
    ''' closed. Returns the texts the closed dialogs held.
    ''' </summary>
    Friend Shared Function Dialogs(action As Action, Optional fileDialog As FileDialog = Nothing, Optional file As String = Nothing) As List(Of String)
        ' The closer runs on timer ticks, which only fire while messages are pumped, either inside
        ' a modal dialog's loop or during DoEvents.
        Dim seen As New List(Of String)
        Dim closer As EventHandler =
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                    ' Reflection reaches the file dialog's private form, file name box and
                    ' open/save handler, so the dialog completes as if the file had been typed and
                    ' the button pressed; that dialog is not recorded in seen.
                    If fileDialog IsNot Nothing AndAlso f Is GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fileDialog) Then
                        CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fileDialog), ComboBox).Text = file
                        GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fileDialog, {Nothing, EventArgs.Empty})
                        Continue For
                    End If
                    ' A form's texts are joined with "|": its caption first, then its child
                    ' controls depth-first. The KML test reads the third item as the message.
                    seen.Add(String.Join("|", AllTexts(f)))
                    f.Close()
                Next
            End Sub
        ' The 50 ms interval lets each dialog open before it is closed; disposing the timer stops
        ' it once the action returns.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, closer
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Private Shared Function AllTexts(c As Control) As IEnumerable(Of String)
        ' Order is the control's own text, then each child's texts in turn, recursively.
        Return {c.Text}.Concat(c.Controls.Cast(Of Control)().SelectMany(Function(k) AllTexts(k)))
    End Function

    <Fact>
    Public Sub TypedTextIsInsertedOnTheChosenLayerAtEachPickUntilEsc()
        ' Two picks are queued; once they run out the insertion loop ends, so exactly two texts
        ' are expected.
        Cad(X0 & "," & Y0, (X0 + 20) & "," & (Y0 + 10))
        ' The layer is added after Cad because Cad starts a fresh drawing.
        Drawing.AddLayer("TEXTS")
        Using form As New Form_addText_2()
            form.Show()
            ' Lets the form's startup work fill the layer list before the list is read.
            Application.DoEvents()
            Dim layers = Ctl(Of ComboBox)(form, "CBLayers")
            Assert.Contains("TEXTS", layers.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
            layers.SelectedItem = "TEXTS"
            Ctl(Of TextBox)(form, "TBinsert").Text = "PLAN:"
            Ctl(Of RadioButton)(form, "RBAlignRight").Checked = True

            Ctl(Of Button)(form, "Button1").PerformClick()
        End Using

        Dim texts = Entities("TEXT")
        Assert.Equal({"PLAN:", "PLAN:"}, texts.Select(Function(t) t.Text))
        Assert.All(texts, Sub(t) Assert.Equal(("TEXTS", 0.5), (t.Layer, t.Height)))
        ' Checks the first text's X against the first pick and the second text's Y against the
        ' second pick.
        Assert.Equal({X0, Y0 + 10}, {texts(0).Coords(0), texts(1).Coords(1)})
        Assert.Equal({11, 11}, texts.Select(Function(t) t.Alignment))
    End Sub

    <Fact>
    Public Sub DrawingTextsAreListedWithLayerAndPosition()
        Cad()
        SampleDrawing()
        Using form As New Form_ListTexts()
            form.Show()
            Dim grid = Ctl(Of DataGridView)(form, "DTGVtetxs")
            ' The sample has five texts, and the grid is expected to report one row more than
            ' that.
            Assert.Equal(6, grid.RowCount)
            Dim first = Enumerable.Range(0, 5).Select(Function(c) CStr(grid.Item(c, 0).Value))
            ' Columns read text, layer, height, X, Y; with invariant culture the height prints as
            ' "1.5" and X as "476010".
            Assert.Equal({"T1", "TEXTS", "1.5", CStr(X0 + 10), CStr(Y0 + 5)}, first)
        End Using
    End Sub

    <Fact>
    Public Sub ADrawingWithoutTextsClosesTheListWithAMessage()
        Cad()
        ' A single line makes the drawing non-empty while leaving it without texts.
        Drawing.Add("LINE", X0, Y0, 0, X0 + 1, Y0, 0)
        Dim form As New Form_ListTexts()
        ' The form is not in a Using block because it may close or dispose itself after the
        ' message.
        Dim shown = Dialogs(Sub() form.Show())
        Assert.Single(shown)
        Assert.True(form.IsDisposed OrElse Not form.Visible)
    End Sub

    <Fact>
    Public Sub DeclarationTextIsInsertedAsMTextAtThePickedPoint()
        Cad(X0 & "," & Y0)
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands() ' as the start makes it: not yet connected
        Using form As New Form_Diloseis()
            form.Show()
            Ctl(Of TextBox)(form, "TextBox1").Text = "ΟΛ/Α1" & vbCrLf & "ΑΓ/2,3"
            Dim shown = Dialogs(Sub() Click(form, "Button1_Click"))
            Assert.Single(shown)
        End Using

        Dim m = Entities("MTEXT").Single()
        ' MText marks line breaks as "\P", so they are turned back into CrLf before comparing.
        Assert.Equal("ΟΛ/Α1" & vbCrLf & "ΑΓ/2,3", m.Text.Replace("\P", vbCrLf))
        Assert.Equal((X0, Y0, 50.0, 0.6), (m.Coords(0), m.Coords(1), m.Width, m.Height))
    End Sub

    <Fact>
    Public Sub LineThroughNumberedPointsIsDrawnFromTheLinesMenu()
        Cad()
        SampleDrawing()
        ' This shared field outlives each form, so it is reset to the tab a fresh start would
        ' hold.
        Form_Tools.fastToolsAction = Form_Tools.FastToolsActionType.MapInfo ' the tab a fresh start holds
        Using main As New Form1()
            Dialogs(Sub()
                        Click(main, "ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem_Click")
                        ' The menu handler opens the tools form; the Using block disposes it once
                        ' the line has been drawn.
                        Using tools = Application.OpenForms.OfType(Of Form_Tools)().Single()
                            Ctl(Of ComboBox)(tools, "CB_daxoristiko").SelectedItem = ","
                            Ctl(Of TextBox)(tools, "TextBoxPoints").Text = "1,4,7"
                            Click(tools, "BtnDrawLine_Click")
                        End Using
                    End Sub)
        End Using
        ' The drawing's three polylines, then the line through points 1, 4 and 7.
        Dim line = Entities("LWPOLYLINE")
        Assert.Equal(4, line.Count)
        ' Keeps X and Y of each vertex (positions 0 and 1 of each triple) and rounds them to
        ' absorb floating error. Points 1, 4 and 7 give (X0+12.5, Y0+7.25), (X0+50, Y0+29) and
        ' (X0+87.5, Y0+50.75).
        Dim xy = line(3).Coords.Where(Function(v, i) i Mod 3 < 2).Select(Function(v) Math.Round(v, 3))
        Assert.Equal({X0 + 12.5, Y0 + 7.25, X0 + 50, Y0 + 29, X0 + 87.5, Y0 + 50.75}, xy)
    End Sub

    ''' <summary>A CAD whose members the handler names by hidden strings: each reads True, each call is kept with its arguments.</summary>
    Public Class HiddenNamesCad
        Inherits Dynamic.DynamicObject
        ''' <summary>
        ''' GetPoint and GetPoint2 are ordinary methods, so calls to them bind directly and consume
        ''' the picks in queue order; any other name falls to TryInvokeMember.
        ''' </summary>
        Public Picks As New Queue(Of Double())
        Public Calls As New List(Of Object())
        Public Function GetPoint(prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
        Public Function GetPoint2(prompt As String, basePoint As Double()) As Double()
            Return Picks.Dequeue()
        End Function
        Public Overrides Function TryGetMember(binder As Dynamic.GetMemberBinder, ByRef result As Object) As Boolean
            ' Every property read yields True, so checks on the CAD's state pass.
            result = True
            Return True
        End Function
        Public Overrides Function TryInvokeMember(binder As Dynamic.InvokeMemberBinder, args As Object(), ByRef result As Object) As Boolean
            ' Only the arguments are kept, not the member name, so the test finds the line call by
            ' its argument count.
            Calls.Add(args)
            result = True
            Return True
        End Function
    End Class

    <Fact>
    Public Sub PerpendicularLineIsDrawnOnTheSideOfTheCheckedPoint()
        ' Checked point A = (3,4), vertex B = (0,0), direction C = (10,0): the line runs from B to (0,5), |AB| long.
        Dim cad As New HiddenNamesCad()
        ' The picks are dequeued in order: checked point A, then vertex B, then direction point C.
        For Each p In {New Double() {3, 4, 0}, New Double() {0, 0, 0}, New Double() {10, 0, 0}}
            cad.Picks.Enqueue(p)
        Next
        Module_global.cadCommands = cad
        Using main As New Form1()
            Click(main, "ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem_Click")
        End Using
        ' The only call with two arguments is taken as the line: its first argument is the far end
        ' and its second the vertex. Rounding to 9 places absorbs the error from the
        ' perpendicular's trigonometry.
        Dim line = cad.Calls.Single(Function(a) a.Length = 2)
        Assert.Equal({0.0, 5.0, 0.0}, CType(line(0), Double()).Select(Function(v) Math.Round(v, 9)))
        Assert.Equal({0.0, 0.0, 0.0}, line(1))
    End Sub

    <Fact>
    Public Sub PickedPolylineVerticesAreSavedToATextFile()
        ' The pick lands on the second polyline's first vertex, so its three vertices are the ones
        ' written.
        Cad("pick " & (X0 + 100) & "," & Y0)
        SampleDrawing()
        Dim file = Temp(".txt")
        Using main As New Form1()
            ' Passing the form's save dialog and the temp path lets Dialogs complete the save to
            ' this file.
            Dialogs(Sub() Click(main, "ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem_Click"), main.SaveFileDialog1, file)
        End Using
        Assert.Equal({"476100, 4206000", "476130, 4206000", "476130, 4206040"}, IO.File.ReadAllLines(file))
    End Sub

    ''' <summary>Form_ToKml's OK with a program registered for .kml, into the given file; the messages it showed.</summary>
    Friend Shared Function ExportKml(kml As String) As List(Of String)
        ' Registers a class for .kml under HKEY_CLASSES_ROOT so the export finds a program for the
        ' file; the Finally block removes the key again.
        Using key = Registry.ClassesRoot.CreateSubKey(".kml")
            key.SetValue("", "kmlfile")
        End Using
        Try
            Dim form As New Form_ToKml()
            form.Show()
            ' The private target path is set directly, so the export writes to the temp file
            ' without a dialog.
            form.GetType().GetField("newFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, kml)
            ' Left unchecked so that no program is started on the written file.
            Ctl(Of CheckBox)(form, "CbOpenKmlFile").Checked = False
            Return Dialogs(Sub()
                               Click(form, "ButtonOk_Click")
                               ' Waits up to 20 seconds for the form to dispose itself after the
                               ' export, pumping messages so the export and the dialog timer both
                               ' keep running.
                               Dim until = Date.Now.AddSeconds(20)
                               Do While Not form.IsDisposed AndAlso Date.Now < until
                                   Application.DoEvents()
                                   Threading.Thread.Sleep(20)
                               Loop
                           End Sub)
        Finally
            Registry.ClassesRoot.DeleteSubKeyTree(".kml")
        End Try
    End Function

    <Fact>
    Public Sub KmlHoldsEveryExportedEntityInWgs84()
        ' The "all" answer selects every entity in the drawing.
        Cad("all")
        SampleDrawing()
        ' The first job after the start: the connector as selectCadVersion makes it, not yet connected.
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
        Dim kml = Temp(".kml")
        ' Exactly one dialog is expected, and the third "|" item of its texts is its message.
        Assert.Equal({"Operation completed!"}, ExportKml(kml).Select(Function(s) s.Split("|"c)(2)))
        Dim text = File.ReadAllText(kml)
        Dim coords = Regex.Matches(text, "<coordinates>\s*([^<]*)</coordinates>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToList()
        ' One coordinates block for each of the 3 polylines and 5 texts; the point blocks add
        ' none.
        Assert.Equal(3 + 5, coords.Count)
        ' Tuples are separated by spaces or line feeds, and each one holds longitude, latitude and
        ' possibly height, separated by commas.
        For Each c In coords.SelectMany(Function(s) s.Split({" "c, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
            Dim v = c.Split(","c).Select(Function(n) Double.Parse(n, Globalization.CultureInfo.InvariantCulture)).ToArray()
            Assert.InRange(v(0), 23.6, 23.9)
            Assert.InRange(v(1), 37.9, 38.1)
        Next
        For Each name In {"PLOT", "TEXTS", "T1", "T5"}
            Assert.Contains(name, text)
        Next
    End Sub

    <Fact>
    Public Sub TableFileCannotBeChosenWithTheHiddenFileFilter()
        Cad()
        Using form As New Form_insert_Pinakas()
            form.Show()
            ' The dialog's filter is a hidden string: the pick ends in the job's own message.
            Assert.Single(Dialogs(Sub() Click(form, "Button1_Click")))
            Assert.Equal(0, Ctl(Of DataGridView)(form, "DataGridView1").RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub TableOfThreeRowsByFourCellsIsDrawnAsGridLinesAndTexts()
        Cad(X0 & "," & Y0)
        Dim cells = {"A;B;C;D", "1;22;3;4", "x;y;zzz;w"}.Select(Function(l) l.Split(";"c)).ToArray()
        Using form As New Form_insert_Pinakas()
            form.Show()
            Dim grid = Ctl(Of DataGridView)(form, "DataGridView1")
            grid.RowCount = 3 : grid.ColumnCount = 4
            For r = 0 To 2
                For c = 0 To 3
                    grid.Item(c, r).Value = cells(r)(c)
                Next
            Next
            ' Draws the table with its top-left corner at the queued pick.
            Click(form, "Button3_Click")
        End Using

        ' Cell height 1: each column is as wide as its longest text, each row two heights deep.
        Dim texts = Entities("TEXT")
        ' Texts come column by column, top to bottom.
        Assert.Equal({"A", "1", "x", "B", "22", "y", "C", "3", "zzz", "D", "4", "w"}, texts.Select(Function(e) e.Text))
        ' Column widths follow the longest texts: 1, 2, 3 and 1. Each text sits at mid-width, so
        ' "A" is at X0+0.5 and "zzz" at X0+3+1.5. Rows are 2 deep with the text at mid-depth, so
        ' row 0 is at Y0-1 and row 2 at Y0-5.
        Assert.Equal({X0 + 0.5, Y0 - 1}, texts(0).Coords.Take(2))
        Assert.Equal({X0 + 1 + 2 + 1.5, Y0 - 5}, texts(8).Coords.Take(2))
        Dim lines = Entities("LINE")
        ' Four columns give 5 vertical lines and three rows give 4 horizontal lines; the bottom
        ' one runs from X0 to X0+7 at Y0-6.
        Assert.Equal(5 + 4, lines.Count)
        Assert.Contains(lines, Function(l) l.Coords(0) = X0 AndAlso l.Coords(1) = Y0 - 6 AndAlso l.Coords(3) = X0 + 7)
    End Sub

    <Fact>
    Public Sub PickedPolylineGetsOneDimensionTextPerSideInsertedFromADxf()
        ' The pick is the midpoint of the first polyline's bottom side, which selects that
        ' polyline.
        Cad("pick " & (X0 + 15) & "," & Y0)
        SampleDrawing()
        Dim before = Entities("TEXT").Count
        Using form As New Form_diastaseis()
            form.Show()
            ' Only the side dimensions are turned on; lengths at the vertices and chainage are
            ' off.
            Ctl(Of CheckBox)(form, "CB_anagrfi_diastaseon").Checked = True
            Ctl(Of CheckBox)(form, "CB_anagrafi_mikous_stous_kombous").Checked = False
            Ctl(Of CheckBox)(form, "CB_xiliometrisi_grammis").Checked = False
            Dialogs(Sub() Click(form, "Btn_OK_Click"))
        End Using

        Dim added = Entities("TEXT").Skip(before).ToList()
        Assert.Equal(2, added.Count)
        ' Each side's text sits by its midpoint: (X0+15, Y0) and (X0+30, Y0+20).
        Assert.InRange(added(0).Coords(0), X0 + 14, X0 + 16)
        Assert.InRange(added(1).Coords(1), Y0 + 19, Y0 + 21)
    End Sub

    <Fact>
    Public Sub PolylineSidesAreLabelledWithTheirLengthsAlongThem()
        ' The pick is the midpoint of the first polyline's vertical side.
        Cad("pick " & (X0 + 30) & "," & (Y0 + 20))
        SampleDrawing()
        Dim before = Entities("TEXT").Count
        Using form As New Form_diastasiologisi_polyline()
            form.Show()
            Click(form, "Button1_Click")
        End Using

        Dim added = Entities("TEXT").Skip(before).ToList()
        Assert.Equal({"30.00", "40.00"}, added.Select(Function(e) e.Text))
        ' A text along the horizontal side has rotation 0 and one along the vertical side has π/2.
        Assert.Equal({0.0, Math.Round(Math.PI / 2, 9)}, added.Select(Function(e) Math.Round(e.Rotation, 9)))
    End Sub

    <Fact>
    Public Sub TheChosenPolylineIsCancelledWithAMessage()
        ' No answer is queued, so the pick is cancelled.
        Cad()
        SampleDrawing()
        Dim count = Drawing.Entities.Count
        Using form As New Form_diastasiologisi_polyline()
            form.Show()
            Assert.Single(Dialogs(Sub() Click(form, "Button1_Click")))
        End Using
        ' The cancelled job leaves the entity count unchanged.
        Assert.Equal(count, Drawing.Entities.Count)
    End Sub

    <Fact>
    Public Sub LayersAreListedAndTheChosenOneIsMadeCurrentAndTurnedOff()
        Using main As New Form1(), form As New Form_Layers()
            ' The manager works while lorlefen's main form is open.
            Dim cultures = {Globalization.CultureInfo.DefaultThreadCurrentCulture, Globalization.CultureInfo.DefaultThreadCurrentUICulture, Globalization.CultureInfo.CurrentUICulture}
            ' Any modal dialog the main form shows while starting up is closed.
            Dialogs(Sub() main.Show())
            Globalization.CultureInfo.DefaultThreadCurrentCulture = cultures(0) : Globalization.CultureInfo.DefaultThreadCurrentUICulture = cultures(1)
            Threading.Thread.CurrentThread.CurrentUICulture = cultures(2)
            ' The connector and drawing are made after the main form's startup, so they replace
            ' whatever it set.
            Cad()
            SampleDrawing()
            form.Show()
            Application.DoEvents()
            Dim list = Ctl(Of ListBox)(form, "LB_layers")
            ' Layer "0" comes first and is selected, followed by the other layers in alphabetical
            ' order.
            Assert.Equal({"0", "PLOT", "POINTS", "TEXTS"}, list.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
            Assert.Equal("0", CStr(list.SelectedItem))
            list.SelectedItem = "PLOT"
            ' The double-click handler is invoked directly with a two-click left-button event.
            form.GetType().GetMethod("LB_layers_MouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {list, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            Assert.Equal("PLOT", Drawing.ActiveLayer)
            Click(form, "LayerONOFFToolStripMenuItem_Click")
            Assert.False(Drawing.Layers("PLOT").On)
        End Using
    End Sub

    <Theory>
    <InlineData("aa_x_y_z_code", ",", "1,476000,4206000,10,K1|2,476030,4206000,11,K2|3,476030,4206040,12,K3")>
    <InlineData("x_y", " ", "476000 4206000|476030 4206000|476030 4206040")>
    <InlineData("x_y", " ", "476000   4206000|476030  4206000||476030 4206040|")>
    Public Sub PastedCoordinatesAreDrawnAsAPolylineOnTheCurrentLayer(layout As String, splitter As String, pasted As String)
        Cad()
        SampleDrawing()
        Drawing.ActiveLayer = "PLOT"
        Dim before = Entities("LWPOLYLINE").Count
        Using form As New Form_sxediasiGrammisApoSimia()
            form.Show()
            ' The radio buttons pick the column layout and separator to match the data row.
            Ctl(Of RadioButton)(form, If(layout = "x_y", "RB_XY", "RB_AAXYZCODE")).Checked = True
            Ctl(Of RadioButton)(form, If(splitter = ",", "RB_komma", "RB_space")).Checked = True
            Ctl(Of RadioButton)(form, "RB_trexonlayer").Checked = True
            Ctl(Of TextBox)(form, "TextBox1").Lines = pasted.Split("|"c)
            ' One message is expected after drawing.
            Assert.Single(Dialogs(Sub() Click(form, "Button1_Click")))
        End Using

        Dim drawn = Entities("LWPOLYLINE").Skip(before).Single()
        Assert.Equal("PLOT", drawn.Layer)
        ' Compares only X and Y of each vertex; Z is dropped.
        Assert.Equal({X0, Y0, X0 + 30, Y0, X0 + 30, Y0 + 40}, Enumerable.Range(0, 3).SelectMany(Function(i) {drawn.Coords(3 * i), drawn.Coords(3 * i + 1)}))
    End Sub

    <Fact>
    Public Sub AnEmptyPasteDrawsNothingAndSaysSo()
        Cad()
        Using form As New Form_sxediasiGrammisApoSimia()
            form.Show()
            Ctl(Of TextBox)(form, "TextBox1").Text = ""
            Assert.Single(Dialogs(Sub() Click(form, "Button1_Click")))
        End Using
        ' Cad started a fresh drawing, so any entity here would have come from the job.
        Assert.Empty(Drawing.Entities)
    End Sub

    <Fact>
    Public Sub WithoutAProgramForKmlFilesTheExportIsRefused()
        Cad("all")
        SampleDrawing()
        Dim kml = Temp(".kml")
        Dim form As New Form_ToKml()
        form.Show()
        form.GetType().GetField("newFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, kml)
        Assert.Single(Dialogs(Sub() Click(form, "ButtonOk_Click")))
        Assert.True(form.Visible)
        Assert.False(File.Exists(kml))
        ' Disposed by hand because it is not in a Using block.
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TheTextListShowsTheTextsSavedInItsCustomTextsDialog()
        Cad()
        Dim saved = Application.UserAppDataPath & "\CustomText.txt"
        Try
            Using form As New Form_addText_2()
                form.Show()
                ' The dialog's save writes its rows to its file; the list reloads when the dialog closes.
                Dialogs(Sub()
                            ' The file is written before the click so the custom texts dialog
                            ' loads these rows; closing that dialog makes the list reload from the
                            ' file.
                            File.WriteAllLines(saved, {"EDITED 1", "EDITED 2"})
                            Click(form, "BtnUserTexts_Click")
                        End Sub)
                Assert.Equal({"EDITED 1", "EDITED 2"}, Ctl(Of ListBox)(form, "LBText").Items.Cast(Of String)())
            End Using
        Finally
            ' Deleted in Finally so the rows do not carry into other tests.
            File.Delete(saved)
        End Try
    End Sub

End Class
