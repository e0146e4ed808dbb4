// Replacement for EGIS.ShapeFileLib (not served): the members that Form_ImportShpFileDasikouxarti calls, reading
// the .shp/.dbf pair through NetTopologySuite.IO.Esri.Shapefile. Each record's parts are its rings (polygons:
// each polygon's shell, then its holes) or its lines; the attribute values come back as text in field order.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using NetTopologySuite.Geometries;
using Nts = NetTopologySuite.IO.Esri;

namespace EGIS.ShapeFileLib
{
    // Shape type codes of the ESRI shapefile format.
    public enum ShapeType
    {
        NullShape = 0, Point = 1, PolyLine = 3, Polygon = 5, MultiPoint = 8,
        PointZ = 11, PolyLineZ = 13, PolygonZ = 15, MultiPointZ = 18,
        PointM = 21, PolyLineM = 23, PolygonM = 25, MultiPointM = 28, MultiPatch = 31
    }

    public struct PointD
    {
        public PointD(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    public class ShapeFile
    {
        readonly List<PointD[][]> _parts = new List<PointD[][]>();
        readonly List<string[]> _attributes = new List<string[]>();

        public ShapeType ShapeType { get; private set; }
        public int RecordCount => _parts.Count;

        public void LoadFromFile(string shapeFilePath)
        {
            _parts.Clear();
            _attributes.Clear();
            using (var reader = Nts.Shapefile.OpenRead(shapeFilePath))
            {
                ShapeType = (ShapeType)(int)reader.ShapeType;
                while (reader.Read())
                {
                    _parts.Add(Parts(reader.Geometry).Select(c => c.Select(p => new PointD(p.X, p.Y)).ToArray()).ToArray());
                    _attributes.Add(reader.Fields.Select(f => Convert.ToString(f.Value, CultureInfo.InvariantCulture) ?? string.Empty).ToArray());
                }
            }
        }

        static IEnumerable<Coordinate[]> Parts(Geometry geometry)
        {
            if (geometry == null || geometry.IsEmpty) yield break;
            for (int i = 0; i < geometry.NumGeometries; i++)
            {
                var g = geometry.GetGeometryN(i);
                if (g is Polygon polygon)
                {
                    yield return polygon.Shell.Coordinates;
                    foreach (var hole in polygon.Holes) yield return hole.Coordinates;
                }
                else
                {
                    yield return g.Coordinates;
                }
            }
        }

        public string[] GetAttributeFieldValues(int recordIndex) => _attributes[recordIndex];

        public ReadOnlyCollection<PointD[]> GetShapeDataD(int recordIndex) => Array.AsReadOnly(_parts[recordIndex]);

        public ReadOnlyCollection<PointF[]> GetShapeData(int recordIndex) =>
            Array.AsReadOnly(_parts[recordIndex].Select(part => part.Select(p => new PointF((float)p.X, (float)p.Y)).ToArray()).ToArray());
    }
}
