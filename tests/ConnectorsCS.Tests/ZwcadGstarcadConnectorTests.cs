// The C# ZWCAD connectors 017 ("ZwCad 2023 64-bit") and 005, and the C# GstarCAD connector 019, against the
// ZWCAD and GstarCAD stand-ins: what each does where it differs from the family's VB connectors.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using CadStandIn;
using Xunit;
using static CadStandInHelpers;
using Zw2023 = zwcad2023_x64_23_10_2022_08_18.zwcad2023_x64_23_10_2022_08_18.Class_CadCommands_Zwcad;
using Zw005 = ClassLibrary1.CadAddInHost.Class_CadCommands_Zwcad;
using Gc019 = ClassLibrary1.MivaRio.Class_CadCommands_GstarCAD;

/// <summary>
/// Each test starts from Fresh, given the answers the connector's prompts will receive, such as
/// "pick 5,0" or an empty string, then checks what the connector did through Drawing and Only.
/// </summary>
public class ZwcadGstarcadConnectorTests
{
    [Fact]
    public void Zwcad2023_connects_and_not_without_the_standin()
    {
        Fresh();
        Assert.True(new Zw2023().connect2Cad());
        // The same connector type must fail to connect once CadHosts.dll is out of its reach, so
        // the success above depends on that library.
        Assert.False(ConnectsWithout("CadHosts.dll", typeof(Zw2023)));
    }

    [Fact]
    public void Zwcad2023_exports_to_dxf_and_imports_back()
    {
        Fresh();
        var c = new Zw2023();
        c.connect2Cad();
        c.AddText2("A1", new[] { 1.0, 2.0, 0.0 }, 2.5, "topcenter");
        string dxf = TempFile(".dxf");
        c.exportDwgToDxf(dxf);
        // Clearing the drawing before the import means the text found next can only have come back
        // from the DXF file.
        Drawing.Reset();
        c.LoadDxfTodWG_File(dxf);
        // The lowercase "topcenter" still comes back as code 7, the value the GstarCAD theory
        // expects for "TopCenter".
        Assert.Equal(7, Only("TEXT").Alignment);
        Assert.Equal(new[] { 1.0, 2.0, 0.0 }, Only("TEXT").Coords);
    }

    [Fact]
    public void Zwcad2023_selects_break_lines_again_and_again()
    {
        // Two pick-and-empty pairs, one pair for each of the two selection calls below.
        Fresh("pick 1,1", "", "pick 1,1", "");
        var c = new Zw2023();
        c.connect2Cad();
        Drawing.Add("LINE", 0, 0, 0, 2, 2, 5);
        c.SelectBreakLinesForDtm2();
        // Only the second selection's result is checked: element 1 lists the line as
        // "x1,y1,z1,x2,y2,z2", so a repeated selection must still find it.
        var lines = (List<string>)c.SelectBreakLinesForDtm2()[1];
        Assert.Equal(new[] { "0,0,0,2,2,5" }, lines);
    }

    [Fact]
    public void Zwcad2023_reads_a_picked_polyline_and_a_picked_line()
    {
        Fresh("pick 5,0", "pick 0,9");
        var c = new Zw2023();
        c.connect2Cad();
        Drawing.Add("LWPOLYLINE", 0, 0, 0, 10, 0, 0, 10, 5, 0);
        Drawing.Add("LINE", 0, 9, 1, 4, 9, 2);
        var coords = new List<double>();
        // Each call reads one picked entity and appends its x,y pairs, without z: the polyline
        // adds 0,0,10,0,10,5 and the line adds 0,9,4,9.
        Assert.Equal(1, c.GetLineCoordinates3(ref coords));
        Assert.Equal(1, c.GetLineCoordinates3(ref coords));
        Assert.Equal(new double[] { 0, 0, 10, 0, 10, 5, 0, 9, 4, 9 }, coords);
    }

    [Fact]
    public void Zwcad2023_draws_the_polyline_at_the_given_elevation()
    {
        Fresh();
        var c = new Zw2023();
        c.connect2Cad();
        // The vertices are a flat x,y array, and the third argument becomes the polyline's
        // elevation.
        c.AddLightWeightPolyline(new[] { 0.0, 0.0, 10.0, 0.0 }, false, 12.5);
        Assert.Equal(12.5, Only("LWPOLYLINE").Elevation);
    }

    [Fact]
    public void Connector005_cannot_connect_its_progid_is_hidden()
    {
        Fresh();
        // A failed connection shows up as false, not as an exception.
        Assert.False(new Zw005().connect2Cad());
    }

    [Fact]
    public void Gstarcad019_connects_draws_and_reads_and_not_without_the_standin()
    {
        Fresh("pick 5,0");
        var c = new Gc019();
        Assert.True(c.connect2Cad());
        c.AddLightWeightPolyline(new[] { 0.0, 0.0, 10.0, 0.0 });
        double length = 0;
        // Vertices come back as "x,y" strings, and the ref length is 10 for the single 10-unit
        // segment.
        Assert.Equal(new[] { "0,0", "10,0" }, c.GetLineCoordinates(ref length));
        Assert.Equal(10.0, length);
        Assert.False(ConnectsWithout("CadHosts.dll", typeof(Gc019)));
    }

    /// <summary>
    /// Each alignment name maps to a numeric code, while the stored coordinates stay at the given
    /// point.
    /// </summary>
    [Theory]
    [InlineData("MiddleRight", 11)]
    [InlineData("MiddleLeft", 9)]
    [InlineData("TopRight", 8)]
    [InlineData("TopCenter", 7)]
    [InlineData("TopLeft", 6)]
    [InlineData("BottomRight", 14)]
    [InlineData("BottomCenter", 13)]
    [InlineData("BottomLeft", 12)]
    public void Gstarcad019_places_a_text_by_the_point_its_alignment_names(string alignment, int code)
    {
        Fresh();
        var c = new Gc019();
        c.connect2Cad();
        c.AddText("A1", new[] { 1.0, 2.0, 0.0 }, 2.5, alignment);
        Assert.Equal(code, Only("TEXT").Alignment);
        Assert.Equal(new[] { 1.0, 2.0, 0.0 }, Only("TEXT").Coords);
    }
}
