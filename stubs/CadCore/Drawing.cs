// Stand-in for a running CAD program (a host, not in the repository).
// One plain in-memory drawing per process, shared by every stand-in application object,
// with a real ASCII DXF record (SaveDxf) and DXF import (ImportDxf).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace CadStandIn
{
    public class CadLayer
    {
        public string Name;
        public int Color = 7;
        public int Lineweight = -3, Rgb = -1;
        public bool On = true, Frozen, Locked;
    }

    public class CadEntity
    {
        public string Handle, Type, Layer = "0", Text = "", BlockName = "", ImagePath = "";
        public int Color = 256, Lineweight = -1, Alignment, Rgb = -1;
        public double[] Coords = new double[0];
        public bool Closed, Visible = true;
        public double Elevation, Height, Rotation, Radius, Scale = 1, Width;
        public Dictionary<string, string> Attributes = new Dictionary<string, string>();
        /// <summary>An INSERT's attributes' text heights, by tag; a tag not held here has the insert's Height.</summary>
        public Dictionary<string, double> AttributeHeights = new Dictionary<string, double>();
        /// <summary>An LWPOLYLINE's bulges, by vertex index; a vertex not held here has bulge 0.</summary>
        public Dictionary<int, double> Bulges = new Dictionary<int, double>();

        public double AttributeHeight(string tag) { double h; return AttributeHeights.TryGetValue(tag, out h) ? h : Height; }

        /// <summary>Scales the text height, and each attribute's, as scaling the entity does.</summary>
        public void ScaleHeights(double f)
        {
            Height *= f;
            foreach (var k in AttributeHeights.Keys.ToList()) AttributeHeights[k] *= f;
        }
    }

    public static class Drawing
    {
        public static List<CadEntity> Entities = new List<CadEntity>();
        public static Dictionary<string, CadLayer> Layers = NewLayers();
        public static string ActiveLayer = "0";
        public static Dictionary<string, object> Variables = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public static List<string> Commands = new List<string>();
        /// <summary>Block definitions: name → the entities of the block (ATTDEF: Attributes holds tag → default value).</summary>
        public static Dictionary<string, List<CadEntity>> Blocks = new Dictionary<string, List<CadEntity>>(StringComparer.OrdinalIgnoreCase);
        /// <summary>Named selection sets of the drawing.</summary>
        public static Dictionary<string, List<CadEntity>> SelectionSets = new Dictionary<string, List<CadEntity>>(StringComparer.OrdinalIgnoreCase);
        public static string FullName = "";
        static int nextHandle = 0x100;

        /// <summary>The drawing a run opens: the DXF file named by CADSTANDIN_OPEN, read when the drawing is first used.</summary>
        static Drawing()
        {
            var p = Environment.GetEnvironmentVariable("CADSTANDIN_OPEN");
            if (!string.IsNullOrEmpty(p)) { ImportDxf(p); FullName = Path.GetFullPath(p); }
        }

        static Dictionary<string, CadLayer> NewLayers()
        {
            var d = new Dictionary<string, CadLayer>(StringComparer.OrdinalIgnoreCase);
            d["0"] = new CadLayer { Name = "0" };
            return d;
        }

        public static void Reset()
        {
            Entities.Clear(); Layers = NewLayers(); ActiveLayer = "0"; Variables.Clear(); Commands.Clear(); FullName = ""; Blocks.Clear(); SelectionSets.Clear();
        }

        public static CadEntity Add(string type, params double[] coords)
        {
            var e = new CadEntity { Handle = (nextHandle++).ToString("X"), Type = type, Layer = ActiveLayer, Coords = coords ?? new double[0] };
            Entities.Add(e);
            return e;
        }

        public static CadLayer AddLayer(string name)
        {
            CadLayer l;
            if (!Layers.TryGetValue(name, out l)) Layers[name] = l = new CadLayer { Name = name };
            return l;
        }

        public static CadEntity Find(string handle)
        {
            return Entities.FirstOrDefault(e => string.Equals(e.Handle, handle, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Writes the drawing to the file named by CADSTANDIN_RECORD, if that is set.</summary>
        public static void Record()
        {
            var p = Environment.GetEnvironmentVariable("CADSTANDIN_RECORD");
            if (!string.IsNullOrEmpty(p)) SaveDxf(p);
        }

        // ---- DXF writing (R12 layout; LWPOLYLINE, MTEXT and IMAGE as their own entities) ----
        static string N(double v) { return v.ToString("R", CultureInfo.InvariantCulture); }

        public static void SaveDxf(string path) { SaveDxf(path, Entities); }

        public static void SaveDxf(string path, IEnumerable<CadEntity> entities)
        {
            var list = entities.ToList();
            var w = new StringBuilder();
            Action<int, object> g = (c, v) => w.Append(c).Append("\r\n").Append(v is double ? N((double)v) : Convert.ToString(v, CultureInfo.InvariantCulture)).Append("\r\n");
            g(0, "SECTION"); g(2, "HEADER"); g(9, "$ACADVER"); g(1, "AC1009"); g(9, "$CLAYER"); g(8, ActiveLayer); g(0, "ENDSEC");
            g(0, "SECTION"); g(2, "TABLES"); g(0, "TABLE"); g(2, "LAYER"); g(70, Layers.Count);
            foreach (var l in Layers.Values)
            {
                // Each layer is written with linetype CONTINUOUS, because CadLayer keeps no
                // linetype. In DXF, a LAYER record names its own linetype in group 6, so a layer
                // read through ImportDxf loses its linetype when it is saved again.
                g(0, "LAYER"); g(2, l.Name); g(70, (l.Frozen ? 1 : 0) | (l.Locked ? 4 : 0)); g(62, l.On ? l.Color : -l.Color); g(6, "CONTINUOUS"); g(370, l.Lineweight); if (l.Rgb >= 0) g(420, l.Rgb);
            }
            g(0, "ENDTAB"); g(0, "ENDSEC");
            g(0, "SECTION"); g(2, "BLOCKS");
            foreach (var b in list.Where(e => e.Type == "INSERT").Select(e => e.BlockName).Concat(Blocks.Keys).Distinct(StringComparer.OrdinalIgnoreCase))
            {
                List<CadEntity> def;
                // Every block definition is written with base point 0,0,0, and Build does not read
                // the BLOCK's group 10 either. In DXF, a block carries its own base point, and an
                // INSERT places that point at its own insertion point.
                g(0, "BLOCK"); g(8, "0"); g(2, b); g(70, 0); g(10, 0.0); g(20, 0.0); g(30, 0.0);
                if (Blocks.TryGetValue(b, out def)) WriteEntities(g, def);
                g(0, "ENDBLK"); g(8, "0");
            }
            g(0, "ENDSEC");
            g(0, "SECTION"); g(2, "ENTITIES");
            WriteEntities(g, list);
            g(0, "ENDSEC"); g(0, "EOF");
            var dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            File.WriteAllText(path, w.ToString(), Encoding.UTF8);
        }

        static void WriteEntities(Action<int, object> g, IEnumerable<CadEntity> list)
        {
            foreach (var e in list)
            {
                var c = e.Coords;
                Action<int, int> pt = (code, i) => { g(code, i < c.Length ? c[i] : 0.0); g(code + 10, i + 1 < c.Length ? c[i + 1] : 0.0); g(code + 20, i + 2 < c.Length ? c[i + 2] : 0.0); };
                Action<string> head = t => { g(0, t); g(5, e.Handle); g(8, e.Layer); if (e.Color != 256) g(62, e.Color); if (e.Lineweight != -1) g(370, e.Lineweight); if (e.Rgb >= 0) g(420, e.Rgb); if (!e.Visible) g(60, 1); };
                switch (e.Type)
                {
                    case "LWPOLYLINE":
                        // Only group 10 and 20 pairs are written for each vertex, with no group
                        // 42, so any bulges held in the entity's Bulges never reach the file. In
                        // DXF, an LWPOLYLINE vertex can carry a bulge that turns its segment into
                        // an arc.
                        head("LWPOLYLINE"); g(90, c.Length / 3); g(70, e.Closed ? 1 : 0); g(38, e.Elevation);
                        for (int i = 0; i + 1 < c.Length; i += 3) { g(10, c[i]); g(20, c[i + 1]); }
                        break;
                    case "POLYLINE3D":
                        head("POLYLINE"); g(66, 1); g(10, 0.0); g(20, 0.0); g(30, 0.0); g(70, (e.Closed ? 1 : 0) | 8);
                        for (int i = 0; i + 2 < c.Length; i += 3)
                        {
                            g(0, "VERTEX"); g(8, e.Layer); pt(10, i); g(70, 32);
                        }
                        g(0, "SEQEND"); g(8, e.Layer);
                        break;
                    case "TEXT":
                    case "MTEXT":
                        head(e.Type); pt(10, 0); g(40, e.Height); g(50, e.Rotation * 180 / Math.PI);
                        if (e.Type == "MTEXT") { g(41, e.Width); if (e.Alignment != 0) g(71, e.Alignment); }
                        g(1, e.Type == "MTEXT" ? e.Text.Replace("\r\n", "\\P").Replace("\n", "\\P") : e.Text);
                        if (e.Type == "TEXT" && e.Alignment != 0)
                        {
                            int h = e.Alignment < 6 ? e.Alignment : (e.Alignment - 6) % 3, v = e.Alignment < 6 ? 0 : 3 - (e.Alignment - 6) / 3;
                            g(72, h); pt(11, 0); g(73, v);
                        }
                        break;
                    case "CIRCLE":
                        head("CIRCLE"); pt(10, 0); g(40, e.Radius); break;
                    case "LINE":
                        head("LINE"); pt(10, 0); pt(11, 3); break;
                    case "3DFACE":
                    case "SOLID":
                        head(e.Type); for (int k = 0; k < 4; k++) pt(10 + k, Math.Min(k, Math.Max(0, c.Length / 3 - 1)) * 3); break;
                    case "INSERT":
                        // One Scale is written to X, Y and Z (41, 42, 43), and Build reads back
                        // only 41. DXF lets an INSERT scale each axis on its own, so unequal
                        // scales read from a file come back equal.
                        head("INSERT"); if (e.Attributes.Count > 0) g(66, 1); g(2, e.BlockName); pt(10, 0); g(41, e.Scale); g(42, e.Scale); g(43, e.Scale); g(50, e.Rotation * 180 / Math.PI);
                        if (e.Attributes.Count > 0)
                        {
                            // Each ATTRIB is written at the insert's own point, with rotation and
                            // alignment left out. In DXF, every ATTRIB has its own insertion
                            // point, so a round trip moves all of an insert's attributes onto that
                            // one point.
                            foreach (var a in e.Attributes) { double ah = e.AttributeHeight(a.Key); g(0, "ATTRIB"); g(8, e.Layer); pt(10, 0); g(40, ah > 0 ? ah : 1.0); g(1, a.Value); g(2, a.Key); g(70, 0); }
                            g(0, "SEQEND"); g(8, e.Layer);
                        }
                        break;
                    case "IMAGE":
                        head("IMAGE"); pt(10, 0); g(1, e.ImagePath); g(41, e.Scale); g(42, e.Width); g(43, e.Height); g(50, e.Rotation * 180 / Math.PI); break;
                    case "ATTDEF":
                        foreach (var a in e.Attributes) { head("ATTDEF"); pt(10, 0); g(40, e.Height); g(1, a.Value); g(3, e.Text); g(2, a.Key); g(70, 0); }
                        break;
                    default:
                        head(e.Type); pt(10, 0); break;
                }
            }
        }

        // ---- DXF reading ----
        public static void ImportDxf(string path)
        {
            var lines = File.ReadAllLines(path);
            var pairs = new List<KeyValuePair<int, string>>();
            for (int i = 0; i + 1 < lines.Length; i += 2)
            {
                int code;
                if (!int.TryParse(lines[i].Trim(), out code)) throw new InvalidDataException("Not a DXF file: " + path);
                pairs.Add(new KeyValuePair<int, string>(code, lines[i + 1].Trim()));
            }
            string section = null, block = null;
            CadEntity poly = null, insert = null;
            var vals = new List<KeyValuePair<int, string>>();
            foreach (var p in pairs)
            {
                if (p.Key == 0)
                {
                    if (vals.Count > 0) Build(vals, ref poly, ref insert, section, ref block);
                    vals.Clear();
                    if (p.Value == "ENDSEC") section = null;
                    if (p.Value == "SECTION" || p.Value == "ENDSEC" || p.Value == "EOF" || p.Value == "TABLE" || p.Value == "ENDTAB") continue;
                    vals.Add(p);
                }
                else if (vals.Count > 0) vals.Add(p);
                else if (p.Key == 2 && section == null) section = p.Value;
            }
            if (vals.Count > 0) Build(vals, ref poly, ref insert, section, ref block);
            Record();
        }

        static double D(List<KeyValuePair<int, string>> v, int code, double def = 0)
        {
            foreach (var p in v) if (p.Key == code) return double.Parse(p.Value, CultureInfo.InvariantCulture);
            return def;
        }

        static string S(List<KeyValuePair<int, string>> v, int code, string def = null)
        {
            foreach (var p in v) if (p.Key == code) return p.Value;
            return def;
        }

        static double[] P(List<KeyValuePair<int, string>> v, int code) { return new[] { D(v, code), D(v, code + 10), D(v, code + 20) }; }

        static void Build(List<KeyValuePair<int, string>> v, ref CadEntity poly, ref CadEntity insert, string section, ref string block)
        {
            string type = v[0].Value;
            if (section == "TABLES")
            {
                if (type == "LAYER")
                {
                    var l = AddLayer(S(v, 2, "0"));
                    int col = (int)D(v, 62, 7), fl = (int)D(v, 70);
                    l.Color = Math.Abs(col); l.On = col >= 0; l.Frozen = (fl & 1) != 0; l.Locked = (fl & 4) != 0; l.Lineweight = (int)D(v, 370, -3); l.Rgb = (int)D(v, 420, -1);
                }
                return;
            }
            if (section == "BLOCKS" && type == "BLOCK") { block = S(v, 2, ""); Blocks[block] = new List<CadEntity>(); return; }
            if (type == "ENDBLK") { block = null; return; }
            if (section != "ENTITIES" && block == null) return;
            if (type == "VERTEX" && poly != null)
            {
                var q = P(v, 10);
                if (poly.Type == "LWPOLYLINE") q[2] = poly.Elevation;
                poly.Coords = poly.Coords.Concat(q).ToArray();
                return;
            }
            if (type == "ATTRIB" && insert != null) { insert.Attributes[S(v, 2, "")] = S(v, 1, ""); insert.AttributeHeights[S(v, 2, "")] = D(v, 40); return; }
            if (type == "SEQEND") { poly = null; insert = null; return; }
            var e = new CadEntity { Handle = (nextHandle++).ToString("X"), Type = type, Layer = S(v, 8, "0") };
            AddLayer(e.Layer);
            if (block != null) Blocks[block].Add(e); else Entities.Add(e);
            e.Color = (int)D(v, 62, 256); e.Rgb = (int)D(v, 420, -1); e.Lineweight = (int)D(v, 370, -1); e.Visible = D(v, 60) == 0;
            e.Rotation = D(v, 50) * Math.PI / 180; e.Height = D(v, 40);
            switch (type)
            {
                case "LINE": e.Coords = P(v, 10).Concat(P(v, 11)).ToArray(); break;
                case "LWPOLYLINE":
                    e.Elevation = D(v, 38); e.Closed = ((int)D(v, 70) & 1) != 0;
                    var xs = v.Where(p => p.Key == 10).Select(p => double.Parse(p.Value, CultureInfo.InvariantCulture)).ToList();
                    var ys = v.Where(p => p.Key == 20).Select(p => double.Parse(p.Value, CultureInfo.InvariantCulture)).ToList();
                    e.Coords = xs.Zip(ys, (x, y) => new[] { x, y, e.Elevation }).SelectMany(a => a).ToArray();
                    break;
                case "POLYLINE":
                    int f = (int)D(v, 70);
                    if ((f & (16 | 64)) != 0) { e.Type = "POLYLINE"; }
                    else { e.Type = (f & 8) != 0 ? "POLYLINE3D" : "LWPOLYLINE"; e.Elevation = D(v, 30); }
                    e.Closed = (f & 1) != 0; poly = e; break;
                case "TEXT":
                    int h = (int)D(v, 72), va = (int)D(v, 73);
                    e.Alignment = va == 0 ? h : 6 + (3 - va) * 3 + Math.Min(h, 2);
                    e.Coords = e.Alignment == 0 ? P(v, 10) : P(v, 11); e.Text = S(v, 1, ""); break;
                case "MTEXT":
                    e.Coords = P(v, 10); e.Width = D(v, 41); e.Alignment = (int)D(v, 71);
                    e.Text = string.Concat(v.Where(p => p.Key == 3).Select(p => p.Value)) + S(v, 1, ""); break;
                case "CIRCLE": e.Coords = P(v, 10); e.Radius = D(v, 40); break;
                case "3DFACE":
                case "SOLID": e.Coords = P(v, 10).Concat(P(v, 11)).Concat(P(v, 12)).Concat(P(v, 13)).ToArray(); break;
                case "INSERT":
                    e.Coords = P(v, 10); e.BlockName = S(v, 2, ""); e.Scale = D(v, 41, 1);
                    if (D(v, 66) == 1) insert = e; break;
                case "ATTDEF": e.Coords = P(v, 10); e.Attributes[S(v, 2, "")] = S(v, 1, ""); e.Text = S(v, 3, ""); break;
                case "IMAGE": e.Coords = P(v, 10); e.ImagePath = S(v, 1, ""); e.Scale = D(v, 41, 1); e.Width = D(v, 42); e.Height = D(v, 43); break;
                default: e.Coords = P(v, 10); break;
            }
        }
    }
}
