// This connector's own part of its completed class. The shared part (the members lorlefen calls that the
// connector's own files lack, the my* entity types) is IntelliCadShared/ConnectorBase.cs, linked into the project.
using System;

namespace wellaNix
{
    public partial class wellaNix
    {
        public partial class Class_CadCommands_elmeTo : IntelliCadShared.ConnectorBase
        {
            protected override IntelliCAD.Application App => pCAD;
        }
    }

    // The product's licence check: a licence only while lorlefen is registered or in trial.
    public class RuntimeLicenseProvider : ProductLicenseProvider { }
}
