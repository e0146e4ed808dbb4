'******************************************************'
'Utility                                                  '
'ユーティリティオブジェクトは、各種便利機能を提供します。
<System.Runtime.InteropServices.ComImport()> _
<System.Runtime.InteropServices.TypeIdentifier()> _
<System.Runtime.InteropServices.Guid("9F8DEF7D-3BC0-475D-8FEF-CE8765B253A0")> _
Public Interface IAcadUtility

    'メソッド：
    'InitializeUserInput（ユーザー入力初期化）:ユーザー入力メソッドを制御します。
    <System.Runtime.InteropServices.DispId(1610743813)> _
    Sub InitializeUserInput(<System.Runtime.InteropServices.[In]()> ByVal Bits As Integer, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal KeyWordList As Object)

    'Get（ユーザー入力情報を取得するメソッド）
    <System.Runtime.InteropServices.DispId(1610743815)> _
    Function GetReal(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As Double
    ''' <summary>
    ''' Returns the keyword the user enters, with the BSTR converted to a .NET String. Prompt is
    ''' marshaled as a VARIANT and may be left out. The keywords it can accept are the ones passed
    ''' as KeyWordList to InitializeUserInput, so that call has to come first.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743817)> _
    Function GetKeyword(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' HasSpaces is an Integer rather than a Boolean, so callers pass a number. A nonzero value
    ''' lets the entered text contain spaces, while zero makes a space end the input. Only Prompt is
    ''' optional, and it travels as a VARIANT.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743818)> _
    Function GetString(<System.Runtime.InteropServices.[In]()> ByVal HasSpaces As Integer, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' Point and Prompt are both optional VARIANTs. When Point is given, the angle is measured from
    ''' it as a base, and the result comes back as a Double.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743819)> _
    Function GetAngle(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Point As Object, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As Double
    ''' <summary>
    ''' Unlike in GetPoint, Point has no Optional marker here, so a base point must always be
    ''' supplied. The opposite corner comes back as a VARIANT-marshaled Object that the caller has
    ''' to cast or unpack.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743821)> _
    Function GetCorner(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Point As Object, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object
    ''' <summary>
    ''' Both arguments may be omitted. When Point is passed, it acts as a base point for the pick.
    ''' The picked point is returned as a VARIANT-marshaled Object, marshaled the same way as
    ''' GetCorner's result.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743824)> _
    Function GetPoint(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Point As Object, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object
    ''' <summary>
    ''' Results come back through two Out parameters instead of a return value. [Object] is
    ''' bracketed because Object is a keyword, and it receives the picked item as an IDispatch
    ''' reference. PickedPoint receives the pick location as a VARIANT, and Prompt is the only
    ''' input.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743827)> _
    Sub GetEntity(<System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> ByRef [Object] As Object, <System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByRef PickedPoint As Object, <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Prompt As Object)

    '他（メッセージ出力）
    <System.Runtime.InteropServices.DispId(1610743828)> _
    Sub Prompt(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal Message As String)

End Interface
