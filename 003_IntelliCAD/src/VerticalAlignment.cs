/*
 * Four vertical text alignments, implicitly numbered 0 through 3 in declared order.
 */
using System.Runtime.InteropServices;
namespace IntelliCAD
{
	public enum VerticalAlignment
	{
		vicVerticalAlignmentBaseline,
		vicVerticalAlignmentBottom,
		vicVerticalAlignmentMiddle,
		vicVerticalAlignmentTop
	}
}
