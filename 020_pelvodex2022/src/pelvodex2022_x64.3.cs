// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace pelvodex2022
{
    public partial class pelvodex2022_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => cad0;
            // Its own selectEntitiesToExportToKml fills these: the shared KML export reads them.
            protected override IntelliCAD.SelectionSet KmlSelection => ss;
            protected override System.Collections.Generic.List<mylayer> KmlLayers => all_layers;

            private static string eXjgPlmat(double myNumber)
            {
                string space = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (space == ".") return myNumber.ToString();
                return myNumber.ToString().Replace(space, ".");
            }
        }
    }

    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class EmbeddedLicenseProvider : ProductLicenseProvider { }
}

namespace eGQAAbNWP96EImt1BU
{
    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class ewbrZRpJKsnU5ce8dc : ProductLicenseProvider { }
}
