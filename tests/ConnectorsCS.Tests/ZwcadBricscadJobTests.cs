// lorlefen's KML export (Form_ToKml) on the C# ZWCAD (017, "ZwCad 2023") and BricsCAD (037, "BricsCAD 2023")
// connectors: called through the VB late binder, as lorlefen calls cadCommands, with its names and argument shapes, on
// the stand-in.
using System;
using System.IO;
using System.Text.RegularExpressions;
using CadStandIn;
using Microsoft.VisualBasic.CompilerServices;
using Xunit;
using static CadStandInHelpers;
using Zw2023 = zwcad2023_x64_23_10_2022_08_18.zwcad2023_x64_23_10_2022_08_18.Class_CadCommands_Zwcad;
using Brics = bricscad_2023.bricscad_2023.Class_CadCommands;

public class ZwcadBricscadJobTests
{
    static object Call(object cadCommands, string member, params object[] arguments) =>
        NewLateBinding.LateGet(cadCommands, null, member, arguments, null, null, null);

    /// <summary>A closed polyline on PLOT and a text on TEXTS, picked by the user ("all") and written to KML.</summary>
    static void ExportsThePolylineAndTheText(object cadCommands)
    {
        Fresh("all", "");
        Assert.True((bool)Call(cadCommands, "connect2Cad"));
        Drawing.ActiveLayer = Drawing.AddLayer("PLOT").Name;
        Drawing.Add("LWPOLYLINE", 476000, 4206000, 0, 476030, 4206000, 0, 476030, 4206040, 0).Closed = true;
        Drawing.ActiveLayer = Drawing.AddLayer("TEXTS").Name;
        Drawing.Add("TEXT", 476010, 4206010, 0).Text = "K-1";
        string kml = TempFile(".kml");

        Call(cadCommands, "selectEntitiesToExportToKml");
        Call(cadCommands, "IndexAllEntities");
        Call(cadCommands, "FromAutocadEntitiesToKmlEntities", 1, 2.0, "clampToGround", "-t", 1.0, true, true, true, true, true, true, true, true, kml, 1.0);

        string text = File.ReadAllText(kml);
        Assert.Contains("<name>PLOT</name>", text);
        Assert.Contains("<name>TEXTS</name>", text);
        Assert.Contains("<name>K1</name>", text);
        // the closed polyline as a ring in WGS84 (longitude first): three vertices and the first again
        string[] ring = Regex.Match(text, "<LineString>.*?<coordinates>([^<]*)</coordinates>").Groups[1].Value.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
        Assert.Equal(4, ring.Length);
        Assert.Equal(ring[0], ring[3]);
        Assert.Matches(@"^23\.7\d+,38\.0\d+,0$", ring[0]);
        // the text's and the polyline's styles are told apart by their ids
        var ids = new System.Collections.Generic.HashSet<string>();
        foreach (Match id in Regex.Matches(text, "<Style id=\"([^\"]*)\"")) Assert.True(ids.Add(id.Groups[1].Value), id.Value);
    }

    [Fact]
    public void Zwcad2023_exports_the_drawings_polylines_and_texts_to_kml() => ExportsThePolylineAndTheText(new Zw2023());

    [Fact]
    public void Bricscad2023_exports_the_drawings_polylines_and_texts_to_kml() => ExportsThePolylineAndTheText(new Brics());

    [Fact]
    public void Zwcad2023_writes_a_text_placemarks_colour_and_height_in_a_label_style()
    {
        object cadCommands = new Zw2023();
        Fresh("all", "");
        Assert.True((bool)Call(cadCommands, "connect2Cad"));
        Drawing.Add("TEXT", 476010, 4206010, 0).Text = "K1";
        string kml = TempFile(".kml");
        Call(cadCommands, "selectEntitiesToExportToKml");
        Call(cadCommands, "IndexAllEntities");
        Call(cadCommands, "FromAutocadEntitiesToKmlEntities", 1, 2.0, "clampToGround", "-t", 1.0, true, true, true, true, true, true, true, false, kml, 1.5);
        Assert.Matches(@"<LabelStyle><color>\w{8}</color><scale>1\.5</scale></LabelStyle>", File.ReadAllText(kml));
    }
}
