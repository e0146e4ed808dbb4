// The one shared copy of the IntelliCAD C# connectors' completed halves, compiled into each of the eight
// connector assemblies (009, 010, 011, 012, 020, 024, 026, 030) as a linked file. Each connector class
// derives from ConnectorBase (009, which has its own layer, drawing, zoom and point members, from ConnectorCore)
// and overrides App with its own IntelliCAD.Application field. The members lorlefen calls that no connector
// file holds are written here as the fullest IntelliCAD connector (035_valdaVik) writes them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace IntelliCadShared
{
    // Prompt, the my* entity types, and the members every connector of the family lacks.
    public abstract class ConnectorCore
    {

        protected abstract IntelliCAD.Application App { get; }

        protected static IntelliCAD.Point Pt(double[] c) => new IntelliCAD.Point { x = c[0], y = c[1], z = c[2] };

        /// <summary>The lite version, as 035's IsActLiteVersion: the product's licence is no longer active (LicenceState).</summary>
        protected static bool IsActLiteVersion => !LicenceState.IsActive();

        public void Prompt(string myPrompt)
        {
            App.ActiveDocument.Utility.Prompt(myPrompt);
            App.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
        }

        public string myCadPath()
        {
            return App.ActiveDocument.Path;
        }

        /// <summary>myPromt1 is the keyword list; any failure of the prompt, Esc included, gives "-1".</summary>
        public string GetKeyWord(string myPromt1, string myPromt2)
        {
            try
            {
                App.ActiveDocument.Utility.InitializeUserInput(0, myPromt1);
                return App.ActiveDocument.Utility.GetKeyword("Enter an option " + myPromt2);
            }
            catch (Exception)
            {
                return "-1";
            }
        }

        public string GetString(string myPromt)
        {
            return App.ActiveDocument.Utility.GetString(false, myPromt);
        }

        /// <summary>returnedMessage: "Cancel" (the pick failed), "Not Polyline Object Selected", or "OK" ("[Πολύγωνο]" when closed) with the x,y pairs.</summary>
        public void getCoordinatesFromLwPolyline(ref double[] pinakasSyntetagmenon, ref string returnedMessage, string myPrompt)
        {
            object entity = null;
            IntelliCAD.Point picked = new IntelliCAD.Point();
            try
            {
                App.ActiveDocument.Utility.GetEntity(ref entity, ref picked, myPrompt);
            }
            catch (Exception)
            {
                returnedMessage = "Cancel";
                return;
            }
            if (((IntelliCAD.Entity)entity).EntityName != "AcDbPolyline")
            {
                returnedMessage = "Not Polyline Object Selected";
                return;
            }
            pinakasSyntetagmenon = (double[])App.Library.ConvertPointsToArray(((IntelliCAD.LWPolyline)entity).Coordinates, false);
            // A closed polyline answers with the keyword of the DTM boundary prompt, as 035 does.
            returnedMessage = ((IntelliCAD.LWPolyline)entity).Closed ? "[Πολύγωνο]" : "OK";
        }

        /// <summary>The vertices of a picked polyline or line as "x , y" (3 decimals); LineLength gets its length.</summary>
        public List<string> GetLineCoordinates(ref double LineLength)
        {
            return PickedLineVertices(ref LineLength, false);
        }

        /// <summary>As GetLineCoordinates; a closed polyline repeats its first vertex at the end.</summary>
        public List<string> GetLineCoordinates2()
        {
            double length = 0;
            return PickedLineVertices(ref length, true);
        }

        private List<string> PickedLineVertices(ref double lineLength, bool closeRing)
        {
            var pointsList = new List<string>();
            object entity = null;
            IntelliCAD.Point picked = new IntelliCAD.Point();
            App.ActiveDocument.Utility.GetEntity(ref entity, ref picked, "Select Line:");
            Prompt("GetLineCoordinates");
            string name = ((IntelliCAD.Entity)entity).EntityName;
            Func<double, double, string> xy = (x, y) => Conversions.ToString(Math.Round(x, 3)) + " , " + Conversions.ToString(Math.Round(y, 3));
            if (name == "AcDbPolyline")
            {
                var polyline = (IntelliCAD.LWPolyline)entity;
                var c = (double[])App.Library.ConvertPointsToArray(polyline.Coordinates, false);
                for (int i = 0; i + 1 < c.Length; i += 2) pointsList.Add(xy(c[i], c[i + 1]));
                if (closeRing && polyline.Closed) pointsList.Add(xy(c[0], c[1]));
                lineLength = polyline.Length;
            }
            else if (name == "AcDbLine")
            {
                var line = (IntelliCAD.Line)entity;
                pointsList.Add(xy(line.StartPoint.x, line.StartPoint.y));
                pointsList.Add(xy(line.EndPoint.x, line.EndPoint.y));
                lineLength = line.Length;
            }
            else
            {
                App.ActiveDocument.Utility.Prompt("Select only Lines, please");
            }
            return pointsList;
        }

        /// <summary>The image at InsertionPoint (x, y, z), scaled by klimaka and rotated by rotation.</summary>
        public void AddRaster(string ImagePath, double[] InsertionPoint, double klimaka, double rotation)
        {
            App.ActiveDocument.ModelSpace.AddImage(ImagePath, Pt(InsertionPoint), klimaka, rotation).Update();
        }

        public void ZoomExtents()
        {
            App.ZoomExtents();
        }

        /// <summary>Centres the view on the drawing: with no centre or height given, those of its extents.</summary>
        public void command_zoom_center()
        {
            App.ZoomExtents();
        }

        public object _GetSystemVariable(string name)
        {
            return App.ActiveDocument.GetVariable(name);
        }

        public void _SetSystemVariable(string name, object value)
        {
            App.ActiveDocument.SetVariable(name, value);
        }

        /// <summary>
        /// The IntelliCAD connectors insert a DXF file as a block (LoadDxfTodWG_File) and write no lisp file for it,
        /// so there is none to delete.
        /// </summary>
        public void DeleteLorlefenLispFile5()
        {
        }

        #region KML export: select, index, write

        private IntelliCAD.SelectionSet kmlSelection;
        private readonly List<mylayer> kmlLayers = new List<mylayer>();
        private readonly List<mylayer> selectedLayers = new List<mylayer>();
        private readonly List<mylwPoliline> lwPolylines = new List<mylwPoliline>();
        private readonly List<myPoint> points = new List<myPoint>();
        private readonly List<my3dPolyline> polylines3d = new List<my3dPolyline>();
        private readonly List<myLine> lines = new List<myLine>();
        private readonly List<myText> texts = new List<myText>();
        private readonly List<myMText> mtexts = new List<myMText>();
        private readonly List<myCircle> circles = new List<myCircle>();
        private readonly List<my3dFace> faces3d = new List<my3dFace>();

        /// <summary>The set and the layer list that selectEntitiesToExportToKml fills (a connector with its own keeps its own fields).</summary>
        protected virtual IntelliCAD.SelectionSet KmlSelection => kmlSelection;
        protected virtual List<mylayer> KmlLayers => kmlLayers;

        /// <summary>Keeps every layer's colour index, state and lineweight, then lets the user pick the entities.</summary>
        public virtual void selectEntitiesToExportToKml()
        {
            if (IsActLiteVersion) return;
            Prompt("Select the entities to export to kml");
            kmlLayers.Clear();
            foreach (IntelliCAD.Layer layer in App.ActiveDocument.Layers)
                kmlLayers.Add(new mylayer { LayerName = layer.Name, LayerColor = layer.color.ColorIndex.ToString(), LayerOn = layer.LayerOn, layerFreeze = layer.Freeze, Layerlineweight = ((int)layer.Lineweight).ToString() });
            // A set left by an earlier run makes Add fail: it is deleted and added again, empty.
            try
            {
                kmlSelection = App.ActiveDocument.SelectionSets.Add("Pickfirstset");
            }
            catch (Exception)
            {
                App.ActiveDocument.SelectionSets.Item("Pickfirstset").Delete();
                kmlSelection = App.ActiveDocument.SelectionSets.Add("Pickfirstset");
            }
            kmlSelection.SelectOnScreen();
        }

        /// <summary>Reads the picked entities into the lists by type; the selected layers are those that hold one of them.</summary>
        public void IndexAllEntities()
        {
            lwPolylines.Clear(); points.Clear(); polylines3d.Clear(); lines.Clear(); texts.Clear(); mtexts.Clear(); circles.Clear(); faces3d.Clear();
            var set = KmlSelection;
            for (int i = 0; i < set.Count; i++)
            {
                var e = set.Item(i);
                string color = e.color.ColorIndex.ToString();
                string weight = ((int)e.Lineweight).ToString();
                switch (e)
                {
                    case IntelliCAD.LWPolyline p:
                        // The elevation is the z of the first vertex.
                        var xyz = (double[])App.Library.ConvertPointsToArray(p.Coordinates, true);
                        lwPolylines.Add(new mylwPoliline { Closed = p.Closed, Coordinates = (double[])App.Library.ConvertPointsToArray(p.Coordinates, false), Elevation = xyz[2], LayerName = p.Layer, lineweight = weight, Color = color });
                        break;
                    case IntelliCAD.PointEntity p:
                        var at = (double[])App.Library.ConvertPointsToArray(p.Coordinates, true);
                        points.Add(new myPoint { x = at[0], y = at[1], z = at[2], Color = color, LayerName = p.Layer });
                        break;
                    case IntelliCAD.Polyline3D p:
                        polylines3d.Add(new my3dPolyline { Closed = p.Closed, Coordinates = (double[])App.Library.ConvertPointsToArray(p.Coordinates, true), LayerName = p.Layer, lineweight = weight, Color = color });
                        break;
                    case IntelliCAD.Line l:
                        lines.Add(new myLine { x1 = l.StartPoint.x, y1 = l.StartPoint.y, z1 = l.StartPoint.z, x2 = l.EndPoint.x, y2 = l.EndPoint.y, z2 = l.EndPoint.z, LayerName = l.Layer, Color = color });
                        break;
                    case IntelliCAD.Text t:
                        texts.Add(new myText { x = t.InsertionPoint.x, y = t.InsertionPoint.y, z = t.InsertionPoint.z, Height = t.Height, Color = color, LayerName = t.Layer, TextString = FilterTextString(t.TextString) });
                        break;
                    case IntelliCAD.MText t:
                        mtexts.Add(new myMText { x = t.InsertionPoint.x, y = t.InsertionPoint.y, z = t.InsertionPoint.z, Height = t.Height, Color = color, LayerName = t.Layer, TextString = FilterTextString(t.TextString) });
                        break;
                    case IntelliCAD.Circle c:
                        circles.Add(new myCircle { x = c.Center.x, y = c.Center.y, z = c.Center.z, Radius = c.Radius, Color = color, LayerName = c.Layer, lineweight = weight });
                        break;
                    case IntelliCAD.Face3D f:
                        var v = (double[])App.Library.ConvertPointsToArray(f.Coordinates, true);
                        faces3d.Add(new my3dFace { x1 = v[0], y1 = v[1], z1 = v[2], x2 = v[3], y2 = v[4], z2 = v[5], x3 = v[6], y3 = v[7], z3 = v[8], x4 = v[9], y4 = v[10], z4 = v[11], Color = color, LayerName = f.Layer, lineweight = weight });
                        break;
                    case IntelliCAD.BlockInsert b:
                        IndexPointBlock(b);
                        break;
                }
            }
            var used = new HashSet<string>(lwPolylines.Select(x => x.LayerName).Concat(points.Select(x => x.LayerName)).Concat(polylines3d.Select(x => x.LayerName))
                .Concat(lines.Select(x => x.LayerName)).Concat(texts.Select(x => x.LayerName)).Concat(mtexts.Select(x => x.LayerName))
                .Concat(circles.Select(x => x.LayerName)).Concat(faces3d.Select(x => x.LayerName)));
            selectedLayers.Clear();
            selectedLayers.AddRange(KmlLayers.Where(l => used.Contains(l.LayerName)));
        }

        private static string Hidden(int id) => e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(id);

        /// <summary>
        /// A block carrying one of the point block's three attribute tags gives a point and the three texts, on the
        /// product's own layers and in their layers' colours (tags and layer names are hidden strings).
        /// </summary>
        private void IndexPointBlock(IntelliCAD.BlockInsert block)
        {
            int[] tags = { 11228, 11236, 11258 }, textLayers = { 11292, 11328, 11364 }, colorLayers = { 11398, 11414, 11450, 11486 }, defaults = { 11520, 11540, 11560, 11580 };
            var found = new IntelliCAD.Attribute[3];
            foreach (IntelliCAD.Attribute a in block.GetAttributes())
            {
                int k = Array.FindIndex(tags, t => a.TagString == Hidden(t));
                if (k >= 0) found[k] = a;
            }
            if (found.All(a => a == null)) return;
            var colors = new string[4];
            try
            {
                for (int k = 0; k < 4; k++) colors[k] = App.ActiveDocument.Layers.Item(Hidden(colorLayers[k])).TrueColor.ColorIndex.ToString();
            }
            catch (Exception)
            {
                colors = defaults.Select(Hidden).ToArray();
            }
            var at = block.InsertionPoint;
            points.Add(new myPoint { x = at.x, y = at.y, z = at.z, Color = colors[0], LayerName = Hidden(11276) });
            for (int k = 0; k < 3; k++)
            {
                var p = found[k]?.InsertionPoint ?? new IntelliCAD.Point();
                texts.Add(new myText { x = p.x, y = p.y, z = p.z, Height = found[k]?.Height ?? 0, Color = colors[k + 1], LayerName = Hidden(textLayers[k]), TextString = FilterTextString(found[k]?.TextString ?? "") });
            }
        }

        /// <summary>Keeps letters, digits, space and = ( ) . , only.</summary>
        private static string FilterTextString(string text)
        {
            return new string(text.Where(c => char.IsLetterOrDigit(c) || " =().,".IndexOf(c) >= 0).ToArray());
        }

        /// <summary>
        /// Writes the indexed entities to the KML file KmlFileSavePath, in WGS84: one folder per selected layer that is on
        /// and thawed, one style per entity, texts as labelled placemarks, circles as rings of 8 segments.
        /// </summary>
        public void FromAutocadEntitiesToKmlEntities(int TessellateLine, double LineWidth, string AltitudeMode, string KmlIconPath, double IconSize, bool CheckBoxExpPoints,
            bool CheckBoxExpLines, bool CheckBoxExpText, bool CheckBoxExpMText, bool CheckBoxExpPolylines, bool CheckBoxExp3dFaces, bool CheckBoxExpCircles,
            bool KeepDwgHeight, string KmlFileSavePath, double KmlTextHeight = 1)
        {
            var gr = new gs2wg.Class1();
            int pointStyles = 1, lineStyles = 1, textStyles = 1;
            var kml = new StringBuilder();
            kml.AppendLine("<?xml version='1.0' encoding='utf-8'?>").AppendLine("<kml xmlns=\"http://earth.google.com/kml/2.1\">").AppendLine("<Document>")
                .AppendLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(KmlFileSavePath)) + "</name>").AppendLine("<visibility>1</visibility>").AppendLine("<open>1</open>")
                .AppendLine("<LookAt>").AppendLine("<longitude>0</longitude>").AppendLine("<latitude>0</latitude>").AppendLine("<altitude>0</altitude>")
                .AppendLine("<range>10000000</range>").AppendLine("<tilt>0</tilt>").AppendLine("<heading>0</heading>").AppendLine("</LookAt>")
                .AppendLine("<Style id=\"sh_noname_copy0\">").AppendLine("<IconStyle>").AppendLine("</IconStyle>").AppendLine("<LabelStyle>").AppendLine("</LabelStyle>")
                .AppendLine("<LineStyle>").AppendLine("<color>ff00aa00</color>").AppendLine("</LineStyle>").AppendLine("<ListStyle>").AppendLine("</ListStyle>").AppendLine("</Style>");
            foreach (var layer in selectedLayers.Where(l => l.LayerOn && !l.layerFreeze))
            {
                var marks = new List<KmlMark>();
                var paths = new List<KmlPath>();
                Action<string, double, double, double, string, double, string, double> placemark = (name, x, y, z, color, iconScale, iconPath, labelScale) =>
                    marks.Add(new KmlMark { Style = name == null ? "placemarkstyle" + pointStyles++ : "textstyle" + textStyles++, Name = name, Lon = gr.lonwgs(x, y), Lat = gr.latwgs(x, y), Z = z,
                        Color = ColorHex(layer.LayerName, color), IconScale = iconScale, IconPath = iconPath, LabelScale = labelScale });
                // xyz holds x, y, z triples of the drawing; the path holds lon, lat, z.
                Action<IList<double>, string> path = (xyz, color) =>
                {
                    var lonLatZ = new List<double>();
                    for (int i = 0; i + 2 < xyz.Count; i += 3) lonLatZ.AddRange(new[] { gr.lonwgs(xyz[i], xyz[i + 1]), gr.latwgs(xyz[i], xyz[i + 1]), xyz[i + 2] });
                    paths.Add(new KmlPath { Style = "linestyle" + lineStyles++, Color = ColorHex(layer.LayerName, color), Coordinates = lonLatZ });
                };
                Func<string, bool> on = name => name == layer.LayerName;
                if (CheckBoxExpPoints)
                    foreach (var p in points.Where(p => on(p.LayerName))) placemark(null, p.x, p.y, p.z, p.Color, IconSize, KmlIconPath, 0);
                if (CheckBoxExpLines)
                    foreach (var l in lines.Where(l => on(l.LayerName))) path(new[] { l.x1, l.y1, l.z1, l.x2, l.y2, l.z2 }, l.Color);
                if (CheckBoxExpText)
                    foreach (var t in texts.Where(t => on(t.LayerName))) placemark(t.TextString, t.x, t.y, t.z, t.Color, 0, "", KeepDwgHeight ? t.Height : KmlTextHeight);
                if (CheckBoxExpMText)
                    foreach (var t in mtexts.Where(t => on(t.LayerName))) placemark(t.TextString, t.x, t.y, t.z, t.Color, 0, "", KeepDwgHeight ? t.Height : KmlTextHeight);
                if (CheckBoxExpPolylines)
                {
                    foreach (var p in polylines3d.Where(p => on(p.LayerName))) path(p.Coordinates, p.Color);
                    foreach (var p in lwPolylines.Where(p => on(p.LayerName)))
                    {
                        // x, y pairs at the polyline's elevation; a closed one returns to its first vertex.
                        var xyz = new List<double>();
                        for (int i = 0; i + 1 < p.Coordinates.Length; i += 2) xyz.AddRange(new[] { p.Coordinates[i], p.Coordinates[i + 1], p.Elevation });
                        if (p.Closed) xyz.AddRange(new[] { p.Coordinates[0], p.Coordinates[1], p.Elevation });
                        path(xyz, p.Color);
                    }
                }
                if (CheckBoxExp3dFaces)
                    foreach (var f in faces3d.Where(f => on(f.LayerName))) path(new[] { f.x1, f.y1, f.z1, f.x2, f.y2, f.z2, f.x3, f.y3, f.z3, f.x4, f.y4, f.z4 }, f.Color);
                if (CheckBoxExpCircles)
                    foreach (var c in circles.Where(c => on(c.LayerName)))
                        path(Enumerable.Range(0, 9).SelectMany(k => new[] { c.x + c.Radius * Math.Sin(2 * Math.PI * (k % 8) / 8), c.y + c.Radius * Math.Cos(2 * Math.PI * (k % 8) / 8), c.z }).ToList(), c.Color);
                kml.Append(KmlFolder(layer.LayerName, marks, paths, AltitudeMode, TessellateLine, LineWidth));
            }
            kml.AppendLine("</Document>").AppendLine("</kml>");
            File.WriteAllText(KmlFileSavePath, kml.ToString());
        }

        /// <summary>A placemark of the KML export in WGS84, with the name of its own style, its colour (aabbggrr), icon and label scale.</summary>
        protected class KmlMark { public string Style, Name, Color, IconPath; public double Lon, Lat, Z, IconScale, LabelScale; }
        /// <summary>A path of the KML export as lon, lat, z triples, with the name of its own style and its colour.</summary>
        protected class KmlPath { public string Style, Color; public List<double> Coordinates; }

        /// <summary>
        /// One layer's folder of the KML export: the styles, then the placemarks, then the paths. A connector with KML
        /// classes of its own (010, 020, 024) writes it through them.
        /// </summary>
        protected virtual string KmlFolder(string layerName, List<KmlMark> marks, List<KmlPath> paths, string altitudeMode, int tessellate, double lineWidth)
        {
            var kml = new StringBuilder("<Folder><name>" + System.Security.SecurityElement.Escape(layerName) + "</name>");
            foreach (var m in marks)
                kml.Append("<Style id=\"" + m.Style + "\"><IconStyle><scale>" + Kml(m.IconScale) + "</scale><Icon><href>" + m.IconPath + "</href></Icon></IconStyle>"
                    + "<LabelStyle><color>" + m.Color + "</color><scale>" + Kml(m.LabelScale) + "</scale></LabelStyle></Style>");
            foreach (var p in paths)
                kml.Append("<Style id=\"" + p.Style + "\"><LineStyle><color>" + p.Color + "</color><width>" + Kml(lineWidth) + "</width></LineStyle></Style>");
            foreach (var m in marks)
                kml.Append("<Placemark><name>" + System.Security.SecurityElement.Escape(m.Name) + "</name><styleUrl>#" + m.Style + "</styleUrl><Point><altitudeMode>" + altitudeMode + "</altitudeMode><coordinates>"
                    + Kml(m.Lon) + "," + Kml(m.Lat) + "," + Kml(m.Z) + "</coordinates></Point></Placemark>");
            foreach (var p in paths)
            {
                kml.Append("<Placemark><name></name><styleUrl>#" + p.Style + "</styleUrl><LineString><tessellate>" + tessellate + "</tessellate><altitudeMode>" + altitudeMode + "</altitudeMode><coordinates>");
                for (int i = 0; i + 2 < p.Coordinates.Count; i += 3) kml.Append(Kml(p.Coordinates[i]) + "," + Kml(p.Coordinates[i + 1]) + "," + Kml(p.Coordinates[i + 2]) + " ");
                kml.Append("</coordinates></LineString></Placemark>");
            }
            return kml.Append("</Folder>").ToString();
        }

        private static string Kml(double n) => n.ToString(System.Globalization.CultureInfo.InvariantCulture);

        /// <summary>The KML colour (aabbggrr) of a colour index, or of the layer's colour for "ByLayer"; outside 0-255 gives entry 0.</summary>
        private string ColorHex(string layerName, string colorName)
        {
            string[] names = { "UnreadableColorName", "Red", "Yellow", "Green", "Cyan", "Blue", "Magenta", "White" };
            if (colorName == "ByLayer") colorName = KmlLayers.FirstOrDefault(l => l.LayerName == layerName)?.LayerColor ?? Hidden(11600);
            int named = Array.IndexOf(names, colorName);
            int index = named == 0 ? 7 : named;
            if (named < 0 && !int.TryParse(colorName, out index)) index = 0;
            index = Math.Abs(index);
            if (index > 255) index = 0;
            var table = new System.Resources.ResourceManager("IntelliCadShared.Resources", typeof(ConnectorCore).Assembly).GetString("hexcolors");
            return table.Split('\r')[index];
        }

        #endregion

        public class mylayer
        {
            public string LayerColor;
            public string LayerName;
            public bool LayerOn;
            public bool layerFreeze;
            public bool LayerLock;
            public string Layerlineweight;
        }
        public class mylwPoliline
        {
            public string LayerName;
            public string Color;
            public string lineweight;
            public double Elevation;
            public bool Closed;
            public double[] Coordinates;
        }
        public class myPoint
        {
            public double x, y, z;
            public string LayerName;
            public string Color;
        }
        public class myLine
        {
            public double x1, y1, z1, x2, y2, z2;
            public string LayerName;
            public string Color;
        }
        public class my3dPolyline
        {
            public string LayerName;
            public string Color;
            public string lineweight;
            public bool Closed;
            public double[] Coordinates;
        }
        public struct myText
        {
            public double x, y, z;
            public string LayerName;
            public string Color;
            public string TextString;
            public double Height;
        }
        public struct myMText
        {
            public double x, y, z;
            public string LayerName;
            public string Color;
            public string TextString;
            public double Height;
        }
        public class myCircle
        {
            public double x, y, z;
            public string LayerName;
            public string Color;
            public double Radius;
            public string lineweight;
        }
        public class my3dFace
        {
            public double x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4;
            public string LayerName;
            public string Color;
            public string lineweight;
        }
    }

    // The drawing half that 009 holds in its own file and the other seven lack: points, layers, texts, lines,
    // polylines, zoom and the view's update on the connector's application.
    public abstract class ConnectorBase : ConnectorCore
    {
        public void myCadUpdate()
        {
            App.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
        }

        public double[] GetPoint(string myPromt)
        {
            IntelliCAD.Point point = App.ActiveDocument.Utility.GetPoint(null, myPromt);
            Prompt("\r\n");
            return new double[] { point.x, point.y, point.z };
        }

        /// <summary>The point is picked relative to StartPoint (x, y, z).</summary>
        public double[] GetPoint2(string myPromt, double[] StartPoint)
        {
            IntelliCAD.Point point = App.ActiveDocument.Utility.GetPoint(Pt(StartPoint), myPromt);
            Prompt("-get one point");
            return new double[] { point.x, point.y, point.z };
        }

        public double[] GetCorner(double[] FirstPoint, string myPromt)
        {
            IntelliCAD.Point point = App.ActiveDocument.Utility.GetCorner(Pt(FirstPoint), myPromt);
            Prompt("\r\n");
            return new double[] { point.x, point.y, point.z };
        }

        public double GetReal(string myPromt)
        {
            return App.ActiveDocument.Utility.GetReal(myPromt);
        }

        public void LayerAdd(string layerName)
        {
            App.ActiveDocument.Layers.Add(layerName);
            myCadUpdate();
        }

        /// <summary>The layer must exist: Item fails for an unknown name.</summary>
        public void LayerActive(string layerName)
        {
            App.ActiveDocument.ActiveLayer = App.ActiveDocument.Layers.Item(layerName);
        }

        public List<string> GetListOfAllLayersName()
        {
            var layers = App.ActiveDocument.Layers;
            var names = new List<string>();
            for (int i = 0; i < layers.Count; i++) names.Add(layers.Item(i).Name);
            return names;
        }

        public string GetActiveLayerName()
        {
            return App.ActiveDocument.ActiveLayer.Name;
        }

        public bool IsLayerOn(string LayerName)
        {
            return App.ActiveDocument.Layers.Item(LayerName).LayerOn;
        }

        public void layerOnOff(string LayerName, bool OnOff)
        {
            App.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff;
            myCadUpdate();
        }

        /// <summary>Names are compared case-sensitively.</summary>
        public bool LayerExists(string LayerName)
        {
            foreach (IntelliCAD.Layer layer in App.ActiveDocument.Layers)
                if (layer.Name == LayerName) return true;
            return false;
        }

        /// <summary>
        /// A text at inpoint (x, y, z). alignment names a horizontal/vertical alignment (case-sensitive; any other keeps
        /// the left baseline); a non-zero rotation is set; a non-zero RotateAngle turns the text about RotateBasePoint.
        /// </summary>
        public void AddText(string TextString, double[] inpoint, double textHeight, string alignment = "default", double rotation = 0, double[] RotateBasePoint = null, double RotateAngle = 0)
        {
            if (IsActLiteVersion) return;
            IntelliCAD.Point point = Pt(inpoint);
            IntelliCAD.Text text = App.ActiveDocument.ModelSpace.AddText(TextString, point, textHeight);
            IntelliCAD.HorizontalAlignment? h = null;
            IntelliCAD.VerticalAlignment? v = null;
            switch (alignment)
            {
                case "VicCentered": case "center": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter; break;
                case "middle": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle; break;
                case "middleright": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle; break;
                case "rightup": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop; break;
                case "middleleft": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle; break;
                case "right": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight; break;
                case "centerup": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop; break;
                case "middlemiddle": h = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter; v = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle; break;
            }
            if (h != null)
            {
                text.HorizontalAlignment = h.Value;
                if (v != null) text.VerticalAlignment = v.Value;
                // Once aligned, the text is placed by its alignment point: the same point keeps it at inpoint.
                text.TextAlignmentPoint = point;
            }
            if (rotation != 0) text.Rotation = rotation;
            if (RotateAngle != 0) text.Rotate(Pt(RotateBasePoint), RotateAngle);
            text.Update();
        }

        public void AddLine(double[] StartPoint, double[] EndPoint)
        {
            if (IsActLiteVersion) return;
            App.ActiveDocument.ModelSpace.AddLine(Pt(StartPoint), Pt(EndPoint)).Update();
        }

        /// <summary>PinakasSyntetagmenon holds x, y pairs; zoomToLine fits the view to the new polyline.</summary>
        public void AddLightWeightPolyline(double[] PinakasSyntetagmenon, bool closed = false, double elevation = 0.0, bool zoomToLine = false)
        {
            IntelliCAD.LWPolyline polyline = App.ActiveDocument.ModelSpace.AddLightWeightPolyline(App.Library.ConvertArrayToPoints(PinakasSyntetagmenon, false));
            polyline.Closed = closed;
            polyline.Elevation = elevation;
            polyline.Update();
            if (zoomToLine)
            {
                IntelliCAD.Point min = new IntelliCAD.Point(), max = new IntelliCAD.Point();
                polyline.GetBoundingBox(ref min, ref max);
                App.ZoomWindow(min, max);
            }
        }

        /// <summary>p1 and p2 (x, y, z) are opposite corners of the view.</summary>
        public void zoomWindow(double[] p1, double[] p2)
        {
            App.ZoomWindow(Pt(p1), Pt(p2));
        }

        /// <summary>Brings the CAD window forward; fails when no window has that title.</summary>
        public void myAppActivate()
        {
            Interaction.AppActivate("AutoCAD_APPLICATION");
        }
    }
}
