// Replacement of the netDxf library (outside code no registry serves): vectors, colours, layers,
// blocks, header variables and the attribute collection, with only the members the callers use.
using System.Collections.Generic;
using netDxf.Entities;
using netDxf.Tables;

namespace netDxf
{
    /// <summary>A 2-D point. A structure: the callers fill it without New.</summary>
    public struct Vector2
    {
        public double X;
        public double Y;
        public Vector2(double x, double y) { X = x; Y = y; }
        public override string ToString() => X + ", " + Y;
    }

    /// <summary>A 3-D point; v(0), v(1), v(2) are X, Y, Z.</summary>
    public struct Vector3
    {
        public double X;
        public double Y;
        public double Z;
        public Vector3(double x, double y, double z) { X = x; Y = y; Z = z; }

        public double this[int index]
        {
            get { return index == 0 ? X : index == 1 ? Y : index == 2 ? Z : throw new System.ArgumentOutOfRangeException(nameof(index)); }
            set
            {
                if (index == 0) X = value;
                else if (index == 1) Y = value;
                else if (index == 2) Z = value;
                else throw new System.ArgumentOutOfRangeException(nameof(index));
            }
        }

        public override string ToString() => X + ", " + Y + ", " + Z;
    }

    /// <summary>A colour by its AutoCAD Color Index (DXF group 62).</summary>
    public class AciColor
    {
        public short Index { get; }
        public AciColor(short index) { Index = index; }
        public static AciColor FromCadIndex(short index) => new AciColor(index);
        public static AciColor Red => new AciColor(1);
        public static AciColor Yellow => new AciColor(2);
        public static AciColor Green => new AciColor(3);
        public static AciColor Cyan => new AciColor(4);
        public static AciColor Blue => new AciColor(5);
        public static AciColor Magenta => new AciColor(6);
        public static AciColor Default => new AciColor(7);
        public override string ToString() => Index.ToString();
    }

    /// <summary>Line weights in hundredths of a millimetre (DXF group 370).</summary>
    public enum Lineweight : short
    {
        Default = -3, ByBlock = -2, ByLayer = -1,
        W0 = 0, W5 = 5, W9 = 9, W13 = 13, W15 = 15, W18 = 18, W20 = 20, W25 = 25, W30 = 30, W35 = 35, W40 = 40,
        W50 = 50, W53 = 53, W60 = 60, W70 = 70, W80 = 80, W90 = 90, W100 = 100, W106 = 106, W120 = 120,
        W140 = 140, W158 = 158, W200 = 200, W211 = 211
    }
}

namespace netDxf.Tables
{
    public class Layer
    {
        public Layer(string name) { Name = name; }
        public string Name { get; set; }
        public AciColor Color { get; set; } = AciColor.Default;
        public override string ToString() => Name;
    }

    /// <summary>The active view of the drawing: the *Active VPORT.</summary>
    public class Viewport
    {
        public Vector2 ViewCenter { get; set; }
        public double ViewHeight { get; set; } = 10;
    }
}

namespace netDxf.Header
{
    /// <summary>$PDMODE values: the shape (0-4) plus 32 for a circle and 64 for a square around it.</summary>
    public enum PointShape
    {
        Dot = 0, Empty = 1, Plus = 2, Cross = 3, Line = 4,
        CircleDot = 32, CircleEmpty = 33, CirclePlus = 34, CircleCross = 35, CircleLine = 36,
        SquareDot = 64, SquareEmpty = 65, SquarePlus = 66, SquareCross = 67, SquareLine = 68
    }

    public class HeaderVariables
    {
        public PointShape PdMode { get; set; } = PointShape.Dot;
        public double PdSize { get; set; }
    }
}

namespace netDxf.Blocks
{
    public class Block
    {
        public Block(string name) { Name = name; }
        public string Name { get; set; }
        public Vector3 Origin { get; set; }
        public Layer Layer { get; set; } = new Layer("0");
        public List<EntityObject> Entities { get; } = new List<EntityObject>();
        public List<AttributeDefinition> AttributeDefinitions { get; } = new List<AttributeDefinition>();
    }
}

namespace netDxf.Collections
{
    /// <summary>The attributes of an insert, in the order of its block's definitions.</summary>
    public class AttributeCollection : List<Attribute>
    {
    }
}
