// The connector's missing half (gaps/connectors-cs.md 2.1-2.2): the members this part's own methods
// call, written as the IntelliCAD VB connectors (028_norreNor) write them, and the my* entity types
// as the VB connectors declare them.
using System;
using System.Collections.Generic;

namespace pelvodex2025
{
    public partial class pelvodex2025_x64
    {
        public partial class Class_CadCommands_Pelvodex
        {
            public void Prompt(string myPrompt)
            {
                intelli.ActiveDocument.Utility.Prompt(myPrompt);
                Update();
            }

            public void Update()
            {
                intelli.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport);
            }

            public double[] GetPoint(string myPromt)
            {
                IntelliCAD.Point point = intelli.ActiveDocument.Utility.GetPoint(null, myPromt);
                Prompt("\r\n");
                return new double[] { point.x, point.y, point.z };
            }

            public double[] GetCorner(double[] FirstPoint, string myPromt)
            {
                IntelliCAD.Point basePoint = new IntelliCAD.Point { x = FirstPoint[0], y = FirstPoint[1], z = FirstPoint[2] };
                IntelliCAD.Point point = intelli.ActiveDocument.Utility.GetCorner(basePoint, myPromt);
                Prompt("\r\n");
                return new double[] { point.x, point.y, point.z };
            }

            public double GetReal(string myPromt)
            {
                return intelli.ActiveDocument.Utility.GetReal(myPromt);
            }

            private static string doubleToString(double myNumber)
            {
                string space = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (space == ".") return myNumber.ToString();
                return myNumber.ToString().Replace(space, ".");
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
    }
}

namespace Dorteren2000_2025
{
    // The product's licence check (DECISIONS.md D3): a licence only while lorlefen is registered or in trial.
    public class DorterenLicenseProvider : System.ComponentModel.LicenseProvider
    {
        public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            if (LicenceState.IsActive()) return new ProductLicense(type.FullName);
            if (allowExceptions) throw new System.ComponentModel.LicenseException(type, instance);
            return null;
        }

        private sealed class ProductLicense : System.ComponentModel.License
        {
            private readonly string key;
            public ProductLicense(string key) { this.key = key; }
            public override string LicenseKey => key;
            public override void Dispose() { }
        }
    }
}
