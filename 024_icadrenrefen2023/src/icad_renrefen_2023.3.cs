// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace icad_renrefen_2023
{
    public partial class icad_renrefen_2023
    {
        public partial class Class_CadCommands_icad : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => _icadApp;

            internal static string eBCuut70I(double myNumber)
            {
                string space = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (space == ".") return myNumber.ToString();
                return myNumber.ToString().Replace(space, ".");
            }
        }
    }
}

namespace eHlo7tPSxnT0STqo5V
{
    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class ePD5qYvgRqdqhTNPDc : ProductLicenseProvider { }
}
