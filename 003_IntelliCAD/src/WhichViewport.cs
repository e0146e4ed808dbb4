using System.Runtime.InteropServices;
namespace IntelliCAD
{
	/// <summary>
	/// The TypeIdentifier attribute lets COM interop match this type by GUID and name; values are 0
	/// and 1.
	/// </summary>
	[TypeIdentifier("77e49e57-976b-11cf-8ccb-00a0245b09eb", "IntelliCAD.WhichViewport")]
	public enum WhichViewport
	{
		vicActiveViewport,
		vicAllViewports
	}
}
