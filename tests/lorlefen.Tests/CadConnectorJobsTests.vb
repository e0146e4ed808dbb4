Imports lorlefen

''' <summary>
''' Jobs that reach the CAD through the members every connector holds (system variables, selection export, the DTM
''' boundary), on the VB connectors that Form1.selectCadVersion creates for these labels, against the CAD stand-ins.
''' </summary>
Public Class CadConnectorJobsTests

    ''' <summary>Runs the action with the connector the label selects, as Form1 holds it; returns the texts of the dialogs it showed.</summary>
    Private Shared Function WithCad(label As String, action As Action(Of Form1)) As List(Of String)
        Module_global.cadVer = label
        Using main As New Form1()
            main.selectCadVersion()
            Return PointsTests.ClosingDialogs(Sub() action(main), main)
        End Using
    End Function

    <Theory>
    <InlineData("AutoCAD 2025 64-bit")>
    <InlineData("AutoCAD 2021 64-bit")>
    <InlineData("gcad 2018 64-bit")>
    <InlineData("gcad 2026 64-bit")>
    <InlineData("ZwCad 2025 64-bit")>
    <InlineData("BricsCAD 2025 64-bit")>
    <InlineData("elmeTo 2025 64-bit")>
    <InlineData("elmeTo 2026 Premium 64-bit")>
    <InlineData("PelvoDex 2023/24 64-bit")>
    Public Sub PointLayerSwitchesAreTheDrawingsSystemVariables(label As String)
        ' Layer Σημείων: a switch whose variable is on opens ticked; unticking it turns the variable off in the drawing.
        StandIn()
        CadStandIn.Drawing.Variables("ZDPLAYERS") = True
        CadStandIn.Drawing.Variables("GZFZPLAYER") = False
        WithCad(label, Sub(main)
                           Using form As New Form_LayersPoint()
                               form.Show()
                               Dim box = Ctl(Of CheckBox)(form, "CheckBox1")
                               Assert.True(box.Enabled AndAlso box.Checked)
                               Assert.False(Ctl(Of CheckBox)(form, "CheckBox3").Enabled)
                               Assert.False(Ctl(Of CheckBox)(form, "CheckBox2").Enabled)
                               box.Checked = False
                           End Using
                       End Sub)
        Assert.Equal(False, CadStandIn.Drawing.Variables("ZDPLAYERS"))
    End Sub

    <Theory>
    <InlineData("AutoCAD 2025 64-bit")>
    <InlineData("gcad 2018 64-bit")>
    <InlineData("gcad 2026 64-bit")>
    <InlineData("ZwCad 2025 64-bit")>
    Public Sub PointsPickedOnScreenAreExported(label As String)
        ' D2 → Σημεία → Εξαγωγή Σημείων → Με Επιλογή Σημείων: the connector exports what the user picks, the program writes
        ' the numbered points of that export.
        StandIn("pick 476010,4206010", "pick 476020,4206020", "")
        For i = 1 To 3
            Dim p = CadStandIn.Drawing.Add("INSERT", 476000 + i * 10, 4206000 + i * 10, 0)
            p.BlockName = "LorlefenPoint" : p.Attributes("Α/Α") = CStr(i) : p.Attributes("ΥΨΟΣ") = "100" : p.Attributes("ΚΩΔ") = "K"
        Next
        Dim dxf = Temp(".dxf"), file = Temp(".lorlefen")
        WithCad(label, Sub(main)
                           Assert.True(CBool(Module_global.cadCommands.connect2Cad()))
                           Module_global.cadCommands.exportSelectionDwgToDxf(dxf, 0)
                       End Sub)
        Assert.Equal(2, Form_export_points.WritePointsFile(dxf, file))
        Assert.Equal({"1", "2"}, IO.File.ReadAllLines(file).Select(Function(l) l.Split(","c)(0)))
    End Sub

    <Fact>
    Public Sub PointExportDoesNothingOnceTheTrialIsOver()
        ' With the trial over (first run 31 days back), AutoCAD 2025's selection export asks for no pick and writes no DXF.
        StandIn("pick 476010,4206010", "pick 476020,4206020", "")
        Dim dxf = Temp(".dxf")
        WithCad("AutoCAD 2025 64-bit", Sub(main)
                                           Assert.True(CBool(Module_global.cadCommands.connect2Cad()))
                                           StartTests.WithFirstRun(31, Sub() Module_global.cadCommands.exportSelectionDwgToDxf(dxf, 0))
                                       End Sub)
        Assert.False(IO.File.Exists(dxf))
    End Sub

    <Theory>
    <InlineData("AutoCAD 2025 64-bit")>
    <InlineData("AutoCAD 2021 64-bit")>
    <InlineData("gcad 2026 64-bit")>
    <InlineData("ZwCad 2025 64-bit")>
    <InlineData("BricsCAD 2025 64-bit")>
    <InlineData("elmeTo 2025 64-bit")>
    <InlineData("ZwCad 2023 64-bit")>
    <InlineData("BricsCAD 2023 64-bit")>
    <InlineData("ICAD 2023 64-bit")>
    Public Sub DtmBoundaryTakesAClosedPolylineAndRefusesAnOpenOne(label As String)
        For Each closed In {False, True}
            StandIn("pick 10,0")
            CadStandIn.Drawing.Add("LWPOLYLINE", 0, 0, 0, 20, 0, 0, 20, 20, 0, 0, 20, 0).Closed = closed
            Class_DtmLorlefen.selectedPointsForDtm.Clear()
            Class_DtmLorlefen.selectedPointsForDtm.AddRange({New Class_DtmLorlefen.DtmPoint With {.X = 5, .Y = 5}, New Class_DtmLorlefen.DtmPoint With {.X = 15, .Y = 5}, New Class_DtmLorlefen.DtmPoint With {.X = 10, .Y = 15}})
            Dim shown = WithCad(label, Sub(main) Click(main, "ΕπιλογήΟριογραμμήςToolStripMenuItem_Click"))
            Dim refused = shown.Any(Function(t) t.Contains("Η πολύγωνική γραμμή πρέπει να είναι κλειστή."))
            Assert.Equal(Not closed, refused)
            Assert.Equal(If(closed, 4, 0), Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine.Count)
        Next
    End Sub

End Class
