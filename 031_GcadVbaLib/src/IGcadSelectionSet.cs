/*
 * Declares the COM interface of a selection set of entities. Callers fill it through Select or
 * SelectOnScreen, read its members with Item, Count or foreach, and then Highlight, Clear or
 * Delete it.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace GcadVbaLib
{
	/// <summary>
	/// DefaultMember together with DispId 0 on Item makes Item the default member, so late-bound
	/// callers can index the set directly.
	/// </summary>
	[DefaultMember("Item")]
	[ComImport]
	[Guid("E7DEA163-B4F1-4DDF-A408-2A3989603B09")]
	public interface IGcadSelectionSet : IEnumerable
	{
		[DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		GcadEntity Item([In][MarshalAs(UnmanagedType.Struct)] object Index);

		[DispId(1)]
		int Count { [DispId(1)] get; }

		/// <summary>
		/// DispId -4 is the standard enumerator id. The custom marshaler wraps the returned COM
		/// enumerator as a .NET IEnumerator, so foreach works.
		/// </summary>
		[DispId(-4)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();

		[DispId(2)]
		string Name { [DispId(2)][return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(3)]
		void Highlight([In] bool bFlag);

		[DispId(9)]
		void Clear();

		/// <summary>
		/// Points and filter arrays travel as VARIANT objects and may be omitted.
		/// </summary>
		[DispId(10)]
		void Select([In] GcSelect Mode, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Point1, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Point2, [Optional][In][MarshalAs(UnmanagedType.Struct)] object FilterType, [Optional][In][MarshalAs(UnmanagedType.Struct)] object FilterData);

		[DispId(13)]
		void SelectOnScreen([Optional][In][MarshalAs(UnmanagedType.Struct)] object FilterType, [Optional][In][MarshalAs(UnmanagedType.Struct)] object FilterData);

		[DispId(14)]
		void Delete();
	}
}
