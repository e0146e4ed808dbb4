/*
 * Declares the COM interface for prompting the user. Its Get methods return reals, strings,
 * keywords, angles, points, corners and entities, InitializeUserInput takes bit flags and a
 * keyword list, and Prompt shows a message.
 */
using System;
using System.Runtime.InteropServices;

namespace GcadVbaLib
{
	[ComImport]
	[Guid("CE85BBED-B6CD-446F-B3F6-052465802DB6")]
	public interface IGcadUtility
	{
		/// <summary>
		/// The COM object dispatches on these fixed DispIds, so they must stay as declared.
		/// </summary>
		[DispId(1610743813)]
		void InitializeUserInput([In] int Bits, [Optional][In][MarshalAs(UnmanagedType.Struct)] object KeyWordList);

		[DispId(1610743815)]
		double GetReal([Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		[DispId(1610743817)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetKeyword([Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		[DispId(1610743818)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetString([In] int HasSpaces, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		[DispId(1610743819)]
		double GetAngle([Optional][In][MarshalAs(UnmanagedType.Struct)] object Point, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		/// <summary>
		/// Points go in and out as VARIANT objects, so the caller unpacks the returned object
		/// itself.
		/// </summary>
		[DispId(1610743821)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object GetCorner([In][MarshalAs(UnmanagedType.Struct)] object Point, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		[DispId(1610743824)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object GetPoint([Optional][In][MarshalAs(UnmanagedType.Struct)] object Point, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		/// <summary>
		/// Two out parameters return the picked entity as an IDispatch and the picked point as a
		/// VARIANT.
		/// </summary>
		[DispId(1610743827)]
		void GetEntity([MarshalAs(UnmanagedType.IDispatch)] out object Object, [MarshalAs(UnmanagedType.Struct)] out object PickedPoint, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Prompt);

		[DispId(1610743828)]
		void Prompt([In][MarshalAs(UnmanagedType.BStr)] string Message);
	}
}
