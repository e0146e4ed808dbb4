/*
 * Input-restriction options whose values are distinct bits, so they can be OR-ed together.
 */
using System.Runtime.InteropServices;
namespace IntelliCAD
{
	public enum UserInputType
	{
		vicNoNull = 1,
		vicNoZero = 2,
		vicNoNegative = 4,
		vicNoLimitsCheck = 8,
		vicNoZ = 16,
		vicNoRestrictions = 128
	}
}
