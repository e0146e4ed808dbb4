/*
 * Declares a COM interface through which managed code asks the host application's utility object
 * for interactive input (a real number, an angle, points, a corner, a keyword, a string and a
 * picked entity) and shows a message. Each member is bound by its dispatch ID. Most prompts and
 * base points are optional VARIANT arguments that callers may leave out.
 */
namespace AutoCAD {
    /// <summary>
    /// ComImport with a fixed Guid and TypeIdentifier marks this as an embedded interop type. It is
    /// matched to other definitions by that Guid rather than by assembly, so the Guid must stay as
    /// it is.
    /// </summary>
    [System.Runtime.InteropServices.ComImport(),
    System.Runtime.InteropServices.Guid("1F0D1653-7F4E-4020-9F78-719E0A6520DE"),
    System.Runtime.InteropServices.TypeIdentifierAttribute()]
    public interface IAcadUtility {

        /// <summary>
        /// Bits goes over as a plain 32-bit integer, while KeyWordList is marshaled as a VARIANT
        /// and may be omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        void InitializeUserInput(
                    [System.Runtime.InteropServices.InAttribute()] int Bits, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object KeyWordList);

        /// <summary>
        /// The value comes back directly as a double. When Prompt is left out, C# fills the
        /// optional VARIANT with a missing-value marker.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        double GetReal([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);

        /// <summary>
        /// The BStr return attribute turns the COM string result into a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetKeyword([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);

        /// <summary>
        /// HasSpaces is an int rather than a bool, so callers pass a numeric flag. It comes before
        /// Prompt because optional parameters must follow required ones.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetString(
                    [System.Runtime.InteropServices.InAttribute()] int HasSpaces, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);

        /// <summary>
        /// Both arguments are optional VARIANTs, so the base point and the prompt can each be left
        /// out independently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        double GetAngle(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Point, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);


        /// <summary>
        /// Unlike GetPoint, Point is required here. The result arrives untyped as an object from a
        /// VARIANT, and the caller must cast it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetCorner(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Point, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);


        /// <summary>
        /// The point is returned as an untyped object from a VARIANT, so the caller converts it to
        /// the shape it expects.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetPoint(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Point, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);


        /// <summary>
        /// Results come back through out parameters instead of a return value: Object is marshaled
        /// as an IDispatch reference and PickedPoint as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743827)]
        void GetEntity(
                    [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] out object Object, 
                    [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] out object PickedPoint, 
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Prompt);


        /// <summary>
        /// Message is required and marshaled as a BSTR, unlike the optional VARIANT prompts taken
        /// by the other members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743828)]
        void Prompt(
                    [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Message);

    }
}
