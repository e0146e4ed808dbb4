// Replacement of the netDxf library (outside code no registry serves): the drawing document.
// Save writes an ASCII DXF (AutoCAD 2000 format, AC1015); Load reads ASCII DXF back
// (DxfReader.cs). Only the members the callers use.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using netDxf.Blocks;
using netDxf.Entities;
using netDxf.Header;
using netDxf.Tables;

namespace netDxf.Collections
{
    /// <summary>The drawing's layers; names are unique regardless of case, as in a CAD program.</summary>
    public sealed class Layers : IEnumerable<Layer>
    {
        readonly List<Layer> list = new List<Layer>();

        /// <summary>Adds the layer, or returns the one already there under that name.</summary>
        public Layer Add(Layer layer)
        {
            Layer existing = this[layer.Name];
            if (existing != null) return existing;
            list.Add(layer);
            return layer;
        }

        public Layer this[string name] => list.Find(l => string.Equals(l.Name, name, System.StringComparison.OrdinalIgnoreCase));
        public int Count => list.Count;
        public IEnumerator<Layer> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
}

namespace netDxf
{
    public sealed partial class DxfDocument
    {
        readonly List<EntityObject> entities = new List<EntityObject>();

        public DxfDocument() { Layers.Add(new Layer("0")); }

        /// <summary>The drawing's name: the file name without extension once loaded or saved.</summary>
        public string Name { get; set; } = "";
        public Collections.Layers Layers { get; } = new Collections.Layers();
        public List<Block> Blocks { get; } = new List<Block>();
        public Viewport Viewport { get; } = new Viewport();
        public HeaderVariables DrawingVariables { get; } = new HeaderVariables();

        public void AddEntity(EntityObject entity)
        {
            entities.Add(entity);
            Layers.Add(entity.Layer);
        }

        List<T> Of<T>() => entities.OfType<T>().ToList();

        public List<Arc> Arcs => Of<Arc>();
        public List<Circle> Circles => Of<Circle>();
        public List<Dimension> Dimensions => Of<Dimension>();
        public List<Ellipse> Ellipses => Of<Ellipse>();
        public List<Face3d> Faces3d => Of<Face3d>();
        public List<Hatch> Hatches => Of<Hatch>();
        public List<Image> Images => Of<Image>();
        public List<Insert> Inserts => Of<Insert>();
        public List<Leader> Leaders => Of<Leader>();
        public List<Line> Lines => Of<Line>();
        public List<LwPolyline> LwPolylines => Of<LwPolyline>();
        public List<Mesh> Meshes => Of<Mesh>();
        public List<MLine> MLines => Of<MLine>();
        public List<MText> MTexts => Of<MText>();
        public List<Point> Points => Of<Point>();
        public List<PolyfaceMesh> PolyfaceMeshes => Of<PolyfaceMesh>();
        public List<Polyline> Polylines => Of<Polyline>();
        public List<Ray> Rays => Of<Ray>();
        public List<Solid> Solids => Of<Solid>();
        public List<Spline> Splines => Of<Spline>();
        public List<Text> Texts => Of<Text>();
        public List<Underlay> Underlays => Of<Underlay>();
        public List<Wipeout> Wipeouts => Of<Wipeout>();
        public List<XLine> XLines => Of<XLine>();

        /// <summary>Writes the drawing as an ASCII DXF file, replacing any file at that path.</summary>
        public void Save(string file)
        {
            System.IO.File.WriteAllText(file, new DxfWriter(this, entities).Write(), System.Text.Encoding.ASCII);
            Name = System.IO.Path.GetFileNameWithoutExtension(file);
        }
    }
}
