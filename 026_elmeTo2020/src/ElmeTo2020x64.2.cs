// This connector's own part of its completed class. The shared part (Prompt, Update, GetPoint, GetCorner,
// GetReal, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace elmeTo2020
{
    public partial class elmeTo2020x64
    {
        public partial class Class_CadCommands_elmeTo : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => cadApp;
        }
    }

    // The product's licence check (DECISIONS.md D3): a licence only while lorlefen is registered or in trial.
    public class AppLicenseProvider : ProductLicenseProvider { }
}
