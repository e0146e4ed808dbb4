// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace elmeTo2020
{
    public partial class elmeTo2020x64
    {
        public partial class Class_CadCommands_elmeTo : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => cadApp;
            // Its own selectEntitiesToExportToKml fills these: the shared KML export reads them.
            protected override IntelliCAD.SelectionSet KmlSelection => tempSelectionSet;
            protected override System.Collections.Generic.List<mylayer> KmlLayers => layers;
        }
    }

    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class AppLicenseProvider : ProductLicenseProvider { }
}
