' Declares a COM interop interface that prompts a user for numbers, keywords, text, angles, points
' and picked entities, returning doubles, BSTR strings or VARIANT-wrapped objects. Callers use it
' through a COM object cast to this interface, and it holds no state.
Imports System.Runtime.InteropServices
''' <summary>
''' TypeIdentifier with this Guid makes the declaration equivalent to the COM type, so each DispId
''' must match the COM definition or calls reach the wrong member.
''' </summary>
<ComImport(), TypeIdentifier(), Guid("2CE54BF2-0376-4AA5-BA88-1BFF47B1C70D")>
Public Interface IAcadUtility
    <DispId(1610743813)>
    Sub InitializeUserInput(<[In]> Bits As Integer, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> KeyWordList As Object)

    <DispId(1610743815)>
    Function GetReal(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As Double

    <DispId(1610743817)>
    Function GetKeyword(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743818)>
    Function GetString(<[In]> HasSpaces As Integer, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743819)>
    Function GetAngle(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> Point As Object, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As Double

    <DispId(1610743821)>
    Function GetCorner(<[In], MarshalAs(UnmanagedType.Struct)> Point As Object, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' The point comes back as a VARIANT inside an Object, which callers must cast themselves.
    ''' </summary>
    <DispId(1610743824)>
    Function GetPoint(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> Point As Object, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object) As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(1610743827)>
    Sub GetEntity(<Out(), MarshalAs(UnmanagedType.IDispatch)> ByRef [Object] As Object, <Out(), MarshalAs(UnmanagedType.Struct)> ByRef PickedPoint As Object, <[In], [Optional], MarshalAs(UnmanagedType.Struct)> Prompt As Object)

    <DispId(1610743828)>
    Sub Prompt(<[In], MarshalAs(UnmanagedType.BStr)> Message As String)
End Interface
