// Type library stand-in for the ZWCAD automation interfaces (namespace ZALDELIX, plus the two ZwCad names that
// 023 spells). Only the names the connectors use; the enums come from
// 029_ZALDELIX/src/ZcEnums.cs. The work is done in stubs/AcadStyle over CadCore's one drawing; the running
// CAD behind the ProgId "ZWCAD.Application" is stubs/CadHosts.
using System;
using System.Runtime.InteropServices;
using CadStandIn.AcadStyle;

namespace ZALDELIX
{
    public abstract class ZcadApplication : App
    {
        protected override Type Kind(string kind) => kind == "AcCmColor" ? typeof(ZwCad.ZcadZcCmColor) : base.Kind(kind);
    }

    public class ZcadDocument : Doc { }
    public class ZcadLayers : Layers { }
    public class ZcadLayer : Layer { }
    public class ZcadBlock : Block { }
    public class ZcadAttribute : AttDefObj { }
    public class ZcadSelectionSet : SelSet { }
    public class ZcadUtility : Util, IZcadUtility { }

    public interface IZcadUtility
    {
        object GetPoint(object Point = null, object Prompt = null);
        object GetCorner(object Point, object Prompt = null);
        double GetAngle(object Point = null, object Prompt = null);
        void GetEntity(out object Object, out object PickedPoint, object Prompt = null);
        void Prompt(string Message);
    }

    public class ZcadEntity : Ent { }
    public class ZcadLine : ZcadEntity { }
    public class ZcadLWPolyline : ZcadEntity { }
    public class Zcad3DPolyline : ZcadEntity { }
    public class Zcad3DFace : ZcadEntity { protected override string ClassName => "AcDb3dFace"; }
    public class ZcadPoint : ZcadEntity { }
    public class ZcadCircle : ZcadEntity { }
    public class ZcadText : ZcadEntity { }
    public class ZcadMText : ZcadEntity { }
    public class ZcadBlockReference : ZcadEntity { }
    public class ZcadRasterImage : ZcadEntity { }
    public class ZcadAttributeReference : AttRef { }

    public enum ZCAD_LWEIGHT { zcLnWtByLwDefault = -3, zcLnWtByLayer = -1, zcLnWt030 = 30 }
}

namespace ZwCad
{
    public class ZcadZcCmColor : CmColor { }
    public enum ZcRegenType { zcActiveViewport = 0, zcAllViewports = 1 }
}
