// This connector's own part of its completed class. The shared part (Prompt, the my* entity types) is
// IntelliCadShared/ConnectorBase.cs, linked into the project; Update, GetPoint and GetCorner are in its first file.
using System;

namespace pelvodex2019
{
    public partial class pelvodex2019_x64
    {
        public partial class Class_CadCommands_Pelvodex : IntelliCadShared.ConnectorCore
        {
            protected override IntelliCAD.Application App => myCad;

            public void myCadUpdate()
            {
            }
        }
    }
}

namespace ClassLibrary1.Licensing
{
    // The product's licence check (DECISIONS.md D3): a licence only while lorlefen is registered or in trial.
    public class CadLicenseProvider : ProductLicenseProvider { }
}
