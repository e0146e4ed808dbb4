/*
 * Declares a COM interop interface for asking the host for user input (numbers, strings, keywords,
 * angles, points and a picked object) and for printing a message. Each call is dispatched by its
 * DispId, and the optional arguments travel as VARIANT structs.
 */
using System.Runtime.InteropServices;

namespace AutoCAD
{
	/// <summary>
	/// COM interface: the GUID, and the DispIds below, must match the host's type
	/// library, since calls are bound by those values rather than by member names.
	/// </summary>
	[ComImport()]
	[Guid("E089152B-8F17-4894-BE58-BD370EFC9182")]
	public interface IAcadUtility
	{
		
		/// <summary>
		/// KeyWordList is marshalled as a VARIANT, so any keyword list must be an object the
		/// marshaller can convert.
		/// </summary>
		[DispId(1610743813)]
		void InitializeUserInput([In()] int Bits, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object KeyWordList);

		[DispId(1610743815)]
		double GetReal([Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);

		
		[DispId(1610743817)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetKeyword([Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);
		/// <summary>
		/// HasSpaces is an int rather than a bool, so callers pass a numeric flag.
		/// </summary>
		[DispId(1610743818)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetString([In()] int HasSpaces, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);

		[DispId(1610743819)]
		double GetAngle([Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Point, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);

		
		/// <summary>
		/// Unlike GetPoint, Point has no Optional attribute here, so a base point must always be
		/// supplied.
		/// </summary>
		[DispId(1610743821)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object GetCorner([MarshalAs(UnmanagedType.Struct)] [In()] object Point, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);
		[DispId(1610743824)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object GetPoint([Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Point, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);
		/// <summary>
		/// Both results come back through out parameters: the picked object as an IDispatch
		/// reference and the pick point as a VARIANT.
		/// </summary>
		[DispId(1610743827)]
		void GetEntity([MarshalAs(UnmanagedType.IDispatch)] out object Object, [MarshalAs(UnmanagedType.Struct)] out object PickedPoint, [Optional()] [MarshalAs(UnmanagedType.Struct)] [In()] object Prompt);
		[DispId(1610743828)]
		void Prompt([MarshalAs(UnmanagedType.BStr)] [In()] string Message);
	}
}
