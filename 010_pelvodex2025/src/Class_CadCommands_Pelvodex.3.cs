// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace pelvodex2025
{
    public partial class pelvodex2025_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => intelli;

            private static string doubleToString(double myNumber)
            {
                string space = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (space == ".") return myNumber.ToString();
                return myNumber.ToString().Replace(space, ".");
            }
        }
    }
}

namespace Dorteren2000_2025
{
    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class DorterenLicenseProvider : ProductLicenseProvider { }
}
