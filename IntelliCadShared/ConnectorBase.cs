// The one shared copy of the IntelliCAD C# connectors' completed halves, compiled into each of the eight
// connector assemblies (009, 010, 011, 012, 020, 024, 026, 030) as a linked file. Each connector class
// derives from ConnectorBase (009, which has its own Update/GetPoint/GetCorner, from ConnectorCore) and
// overrides App with its own IntelliCAD.Application field.
namespace IntelliCadShared
{
    // Prompt and the my* entity types, as the IntelliCAD VB connectors (028_norreNor) write them.
    public abstract class ConnectorCore
    {

        protected abstract IntelliCAD.Application App { get; }

        public void Prompt(string myPrompt)
        {
            App.ActiveDocument.Utility.Prompt(myPrompt);
            App.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
        }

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

    // Update, GetPoint, GetCorner and GetReal on the connector's application.
    public abstract class ConnectorBase : ConnectorCore
    {
        public void Update()
        {
            App.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
        }

        public double[] GetPoint(string myPromt)
        {
            IntelliCAD.Point point = App.ActiveDocument.Utility.GetPoint(null, myPromt);
            Prompt("\r\n");
            return new double[] { point.x, point.y, point.z };
        }

        public double[] GetCorner(double[] FirstPoint, string myPromt)
        {
            IntelliCAD.Point basePoint = new IntelliCAD.Point { x = FirstPoint[0], y = FirstPoint[1], z = FirstPoint[2] };
            IntelliCAD.Point point = App.ActiveDocument.Utility.GetCorner(basePoint, myPromt);
            Prompt("\r\n");
            return new double[] { point.x, point.y, point.z };
        }

        public double GetReal(string myPromt)
        {
            return App.ActiveDocument.Utility.GetReal(myPromt);
        }
    }
}
