/*
 * Declares a COM interface through which managed code calls a host object's user-input methods:
 * setting up input, asking for reals, keywords, strings, angles, points, corners and entities, and
 * showing messages. Each method is bound to a fixed dispatch ID. Its arguments are marshaled as
 * VARIANTs, BSTRs or IDispatch pointers, so the declared types and attributes must match the
 * host's type library exactly. Nothing is stored here, and every call goes straight to the COM
 * object behind the interface.
 */
namespace GcadVbaLib
{
    /// <summary>
    /// ComImport with Guid and TypeIdentifier lets the runtime treat this interface as equivalent
    /// to any other ComImport interface with the same GUID, so the GUID must not change; instances
    /// come from casting a COM object, never from new.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImport]
    [global::System.Runtime.InteropServices.Guid("296EDE0D-A8D1-4E78-A1EE-8D2155FFA7B1")]
    [global::System.Runtime.InteropServices.TypeIdentifier]
    public interface IGcadUtility
    {
        /// <summary>
        /// Bits is passed as a 32-bit integer. KeyWordList goes as a VARIANT and is optional, so C#
        /// callers may omit it and a missing-value argument is sent instead.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743813)]
        void InitializeUserInput(
            [global::System.Runtime.InteropServices.In] int Bits,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object KeyWordList);

        /// <summary>
        /// The result comes back directly as a double, and Prompt is an optional VARIANT here, as
        /// in most methods below.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743815)]
        double GetReal(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// The return value is marshaled from a BSTR to a managed string.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743817)]
        [return: global::System.Runtime.InteropServices.MarshalAs(
            global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetKeyword(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// HasSpaces is a plain int rather than a bool, so callers pass zero or a nonzero value.
        /// Prompt stays optional even though it follows a required argument.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743818)]
        [return: global::System.Runtime.InteropServices.MarshalAs(
            global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetString([global::System.Runtime.InteropServices.In] int HasSpaces,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// Both Point and Prompt are optional VARIANTs, so GetAngle() with no arguments is legal
        /// from C#.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743819)]
        double GetAngle(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Point,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// Unlike in GetPoint, Point here has no Optional attribute, so callers must always supply
        /// it. The result is a VARIANT surfaced as object, which callers must cast.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743821)]
        [return: global::System.Runtime.InteropServices.MarshalAs(
            global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetCorner(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Point,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// Same shape as GetCorner, but here Point may be omitted.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743824)]
        [return: global::System.Runtime.InteropServices.MarshalAs(
            global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetPoint(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Point,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// Results come back through out parameters rather than a return value: Object as an
        /// IDispatch reference and PickedPoint as a VARIANT, both assigned by the callee.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743827)]
        void GetEntity(
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
                out object Object,
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                out object PickedPoint,
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.Struct)]
                object Prompt);

        /// <summary>
        /// Message is required and passed as a BSTR, and nothing is returned.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1610743828)]
        void Prompt(
            [global::System.Runtime.InteropServices.In]
            [global::System.Runtime.InteropServices.MarshalAs(
                global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                string Message);
    }
}
