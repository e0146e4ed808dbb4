// The members that bricscad_2023.cs calls and that no other half declares, written as the
// family's VB connector (034_bricscad2025) writes them: the my* data types, Prompt, GetReal, myCadUpdate, myAppActivate.
// As 034's, each data class validates the product's licence (LicenceState) once, before its first use.
using System.ComponentModel;
using System.Diagnostics;
using Microsoft.VisualBasic;

namespace bricscad_2023 {
    public partial class bricscad_2023 {
        public partial class Class_CadCommands {

            /// <summary>
            /// Writes the text on the command line, then calls myCadUpdate, which updates the whole
            /// CAD application.
            /// </summary>
            public void Prompt(string myPrompt) {
                CadApplication.ActiveDocument.Utility.Prompt(myPrompt);
                myCadUpdate();
            }

            /// <summary>
            /// Returns the number the user enters; nothing here catches a failing prompt, so any
            /// exception of the CAD call reaches the caller.
            /// </summary>
            public double GetReal(string myPromt) {
                return CadApplication.ActiveDocument.Utility.GetReal(myPromt);
            }

            public void myCadUpdate() {
                CadApplication.Update();
            }

            /// <summary>
            /// Activates the main window of the first process named "bricscad"; with none running,
            /// indexing [0] throws IndexOutOfRangeException, and with several, the one taken is the
            /// first in GetProcessesByName's order.
            /// </summary>
            public void myAppActivate() {
                Interaction.AppActivate(Process.GetProcessesByName("bricscad")[0].MainWindowTitle);
            }

            /// <summary>
            /// The static constructor runs once per type, before its first instance or static use,
            /// so LicenseManager.Validate asks ProductLicenseProvider for a licence at that moment;
            /// if none is granted it throws LicenseException, and every later use of the type then
            /// fails with TypeInitializationException.
            /// </summary>
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class mylayer {
                static mylayer() => LicenseManager.Validate(typeof(mylayer));
                /// <summary>
                /// Colour and lineweight are held as strings, not as numbers.
                /// </summary>
                public string LayerColor, LayerName, Layerlineweight;
                public bool LayerOn, layerFreeze, LayerLock;
            }

            /// <summary>
            /// The same once-per-type licence check guards mylwPoliline, myPoint, myLine,
            /// my3dPolyline, myCircle and my3dFace.
            /// </summary>
            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class mylwPoliline {
                static mylwPoliline() => LicenseManager.Validate(typeof(mylwPoliline));
                public string LayerName, Color, lineweight;
                public double Elevation;
                public bool Closed;
                public double[] Coordinates;
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class myPoint {
                static myPoint() => LicenseManager.Validate(typeof(myPoint));
                public double x, y, z;
                public string LayerName, Color;
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class myLine {
                static myLine() => LicenseManager.Validate(typeof(myLine));
                /// <summary>
                /// The start point is (x1, y1, z1) and the end point is (x2, y2, z2).
                /// </summary>
                public double x1, y1, z1, x2, y2, z2;
                public string LayerName, Color;
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class my3dPolyline {
                static my3dPolyline() => LicenseManager.Validate(typeof(my3dPolyline));
                public string LayerName, Color, lineweight;
                public bool Closed;
                public double[] Coordinates;
            }

            /// <summary>
            /// myText and myMText have neither the LicenseProvider attribute nor a static
            /// constructor, so using them triggers no validation; as structs, they are copied on
            /// assignment.
            /// </summary>
            public struct myText {
                public double x, y, z, Height;
                public string LayerName, Color, TextString;
            }

            public struct myMText {
                public double x, y, z, Height;
                public string LayerName, Color, TextString;
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class myCircle {
                static myCircle() => LicenseManager.Validate(typeof(myCircle));
                public double x, y, z, Radius;
                public string LayerName, Color, lineweight;
            }

            [LicenseProvider(typeof(ProductLicenseProvider))]
            public class my3dFace {
                static my3dFace() => LicenseManager.Validate(typeof(my3dFace));
                /// <summary>
                /// The four corners are stored as x, y, z triples, numbered 1 to 4.
                /// </summary>
                public double x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4;
                public string LayerName, Color, lineweight;
            }
        }
    }
}
