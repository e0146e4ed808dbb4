using System.Runtime.InteropServices;
namespace IntelliCAD
{
	/// <summary>
	/// Members take implicit values 0 through 3, matching the order listed.
	/// </summary>
	[TypeIdentifier("77e49e57-976b-11cf-8ccb-00a0245b09eb", "IntelliCAD.VerticalAlignment")]
	public enum VerticalAlignment
	{
		vicVerticalAlignmentBaseline,
		vicVerticalAlignmentBottom,
		vicVerticalAlignmentMiddle,
		vicVerticalAlignmentTop
	}
}
