// The members that bricscad_2023.cs calls and that no other half declares, written as the
// family's VB connector (034_bricscad2025) writes them: the my* data types, Prompt, GetReal, myCadUpdate, myAppActivate.
using System.Diagnostics;
using Microsoft.VisualBasic;

namespace bricscad_2023 {
    public partial class bricscad_2023 {
        public partial class Class_CadCommands {

            public void Prompt(string myPrompt) {
                CadApplication.ActiveDocument.Utility.Prompt(myPrompt);
                myCadUpdate();
            }

            public double GetReal(string myPromt) {
                return CadApplication.ActiveDocument.Utility.GetReal(myPromt);
            }

            public void myCadUpdate() {
                CadApplication.Update();
            }

            public void myAppActivate() {
                Interaction.AppActivate(Process.GetProcessesByName("bricscad")[0].MainWindowTitle);
            }

            public class mylayer {
                public string LayerColor, LayerName, Layerlineweight;
                public bool LayerOn, layerFreeze, LayerLock;
            }

            public class mylwPoliline {
                public string LayerName, Color, lineweight;
                public double Elevation;
                public bool Closed;
                public double[] Coordinates;
            }

            public class myPoint {
                public double x, y, z;
                public string LayerName, Color;
            }

            public class myLine {
                public double x1, y1, z1, x2, y2, z2;
                public string LayerName, Color;
            }

            public class my3dPolyline {
                public string LayerName, Color, lineweight;
                public bool Closed;
                public double[] Coordinates;
            }

            public struct myText {
                public double x, y, z, Height;
                public string LayerName, Color, TextString;
            }

            public struct myMText {
                public double x, y, z, Height;
                public string LayerName, Color, TextString;
            }

            public class myCircle {
                public double x, y, z, Radius;
                public string LayerName, Color, lineweight;
            }

            public class my3dFace {
                public double x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4;
                public string LayerName, Color, lineweight;
            }
        }
    }
}
