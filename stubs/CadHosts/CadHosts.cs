// Stand-in for the running CAD programs (hosts, not in the repository): one class per ProgId that
// the ZWCAD, GstarCAD and nanoCAD connectors attach to. Each is its family's application object over CadCore's one
// drawing per process (stubs/AcadStyle); the connectors find it by ProgId (CadCore's ComRegistry), never by name.
using System.Runtime.InteropServices;

namespace CadStandIn.Hosts
{
    [ProgId("ZWCAD.Application")]
    public class Zwcad : ZALDELIX.ZcadApplication { }

    [ProgId("GstarCAD.Application")]
    public class GstarCad : GcadVbaLib.GcadApplication { }

    [ProgId("gcad.application")]
    public class Gcad : GcadInternalLib.GcadApplication { }

    [ProgId("nanoCAD.Application")]
    public class NanoCad : nanoCAD.Application { }
}
