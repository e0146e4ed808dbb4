// Replacement of the netDxf library (outside code no registry serves): the drawing entities the
// callers create or read. Types that the callers only sort by layer carry nothing but the layer.
using System.Collections.Generic;
using netDxf.Blocks;
using netDxf.Collections;
using netDxf.Tables;

namespace netDxf.Entities
{
    public abstract class EntityObject
    {
        public Layer Layer { get; set; } = new Layer("0");
    }

    /// <summary>Text justification: 3x3 grid (top, middle, bottom) by (left, center, right), then baseline, aligned, fit.</summary>
    public enum TextAlignment
    {
        TopLeft, TopCenter, TopRight,
        MiddleLeft, MiddleCenter, MiddleRight,
        BottomLeft, BottomCenter, BottomRight,
        BaselineLeft, BaselineCenter, BaselineRight,
        Aligned, Fit
    }

    public class Line : EntityObject
    {
        public Vector3 StartPoint { get; set; }
        public Vector3 EndPoint { get; set; }
    }

    public class Text : EntityObject
    {
        public string Value { get; set; } = "";
        public Vector3 Position { get; set; }
        public double Height { get; set; } = 1;
        /// <summary>Degrees, counter-clockwise from the X axis.</summary>
        public double Rotation { get; set; }
        public TextAlignment Alignment { get; set; } = TextAlignment.BaselineLeft;
    }

    public class MText : EntityObject
    {
        public string Value { get; set; } = "";
        public Vector3 Position { get; set; }
        public double Height { get; set; } = 1;
    }

    public class LwPolylineVertex
    {
        public Vector2 Position { get; set; }
    }

    public class LwPolyline : EntityObject
    {
        public List<LwPolylineVertex> Vertexes { get; } = new List<LwPolylineVertex>();
        public bool IsClosed { get; set; }
        public double Elevation { get; set; }
        public Lineweight Lineweight { get; set; } = Lineweight.ByLayer;
    }

    public class Point : EntityObject
    {
        public Vector3 Position { get; set; }
    }

    public class Circle : EntityObject
    {
        public Vector3 Center { get; set; }
        public double Radius { get; set; } = 1;
    }

    public class Face3d : EntityObject
    {
        public Vector3 FirstVertex { get; set; }
        public Vector3 SecondVertex { get; set; }
        public Vector3 ThirdVertex { get; set; }
        public Vector3 FourthVertex { get; set; }
    }

    public class PolyfaceMeshVertex
    {
        public Vector3 Position { get; set; }
    }

    /// <summary>One face: 1-based indexes into the mesh's vertexes; a negative index marks an invisible edge.</summary>
    public class PolyfaceMeshFace
    {
        public List<short> VertexIndexes { get; } = new List<short>();
    }

    public class PolyfaceMesh : EntityObject
    {
        public List<PolyfaceMeshVertex> Vertexes { get; } = new List<PolyfaceMeshVertex>();
        public List<PolyfaceMeshFace> Faces { get; } = new List<PolyfaceMeshFace>();
    }

    public class AttributeDefinition : EntityObject
    {
        public AttributeDefinition(string tag) { Tag = tag; }
        public string Tag { get; set; }
        public object Value { get; set; } = "";
        public double Height { get; set; } = 1;
        public Vector3 Position { get; set; }
    }

    public class Attribute : EntityObject
    {
        public string Tag { get; set; }
        public object Value { get; set; } = "";
        public double Height { get; set; } = 1;
        public Vector3 Position { get; set; }
    }

    public class Insert : EntityObject
    {
        /// <summary>One attribute per definition of the block, in the order they were added.</summary>
        public Insert(Block block)
        {
            Block = block;
            foreach (AttributeDefinition d in block.AttributeDefinitions)
                Attributes.Add(new Attribute { Tag = d.Tag, Value = d.Value, Height = d.Height, Layer = d.Layer, Position = d.Position });
        }

        public Block Block { get; }
        public Vector3 Position { get; set; }
        public AttributeCollection Attributes { get; } = new AttributeCollection();
    }

    // Entities that the callers only sort by their layer (read from a drawing, never written).
    public class Arc : EntityObject { }
    public class Dimension : EntityObject { }
    public class Ellipse : EntityObject { }
    public class Hatch : EntityObject { }
    public class Image : EntityObject { }
    public class Leader : EntityObject { }
    public class Mesh : EntityObject { }
    public class MLine : EntityObject { }
    public class Polyline : EntityObject { }
    public class Ray : EntityObject { }
    public class Solid : EntityObject { }
    public class Spline : EntityObject { }
    public class Underlay : EntityObject { }
    public class Wipeout : EntityObject { }
    public class XLine : EntityObject { }
}
