Imports System.IO
Imports System.Text.RegularExpressions
Imports CadStandIn
Imports lorlefen

''' <summary>
''' A job through an IntelliCAD-family C# connector (IntelliCadShared/ConnectorBase.cs), made by selectCadVersion from
''' its label, on the CAD stand-in's drawing and input queue.
''' </summary>
Public Class IntelliCadJobsTests

    <Fact>
    Public Sub KmlOfAPelvoDex2025DrawingIsWrittenThroughItsOwnKmlWriter()
        StandIn("all", "")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Module_global.cadVer = "PelvoDex 2024/25 64-bit"
        Using main As New Form1()
            main.selectCadVersion()
        End Using
        Assert.True(CBool(Module_global.cadCommands.connect2Cad()))
        Drawing.AddLayer("PLOT")
        Drawing.ActiveLayer = "PLOT"
        Drawing.Add("LWPOLYLINE", 476000, 4206000, 0, 476030, 4206000, 0, 476030, 4206040, 0).Closed = True
        Drawing.AddLayer("TEXTS")
        Drawing.ActiveLayer = "TEXTS"
        For Each t In {"T1", "T2"}
            Dim e = Drawing.Add("TEXT", 476010, 4206010, 0)
            e.Text = t
            e.Height = 1.5
        Next
        Dim kml = Temp(".kml")
        Assert.Equal({"Operation completed!"}, TextsKmlTests.ExportKml(kml).Select(Function(s) s.Split("|"c)(2)))
        Dim text = File.ReadAllText(kml)
        System.Xml.Linq.XDocument.Parse(text)
        ' The closed polyline returns to its first vertex; each text is a placemark named after it, its style given
        ' by reference, as the connector's own writer writes it.
        Dim path = Regex.Match(text, "<LineString>.*?<coordinates>([^<]*)</coordinates>", RegexOptions.Singleline).Groups(1).Value.Split({" "c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(4, path.Length)
        Assert.Equal(path(0), path(3))
        For Each c In path
            Dim v = c.Split(","c).Select(Function(n) Double.Parse(n, Globalization.CultureInfo.InvariantCulture)).ToArray()
            Assert.InRange(v(0), 23.6, 23.9)
            Assert.InRange(v(1), 37.9, 38.1)
        Next
        Assert.Equal({"PLOT", "TEXTS"}, Regex.Matches(text, "<Folder>\s*<name>([^<]*)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
        Assert.Equal({"T1", "T2"}, Regex.Matches(text, "<Placemark>\s*<name>(T\d)</name>\s*<styleUrl>#").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
    End Sub

End Class
