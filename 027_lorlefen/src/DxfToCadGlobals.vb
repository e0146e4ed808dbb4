''' <summary>Settings and helpers of the DXF drawing code that no other file holds.</summary>
Public Module DxfToCadGlobals

    ''' <summary>
    ''' Side label of the coordinate table: 1 the length, 2 "a - b length", 3 "(a - b length)".
    ''' </summary>
    Public GlobalVar_basikoAp As Integer = 1

    ''' <summary>A name part no earlier call gave, so each drawing's block gets a name of its own.</summary>
    Public Sub GET_KAEK(ByRef name As String)
        name = Guid.NewGuid().ToString("N")
    End Sub

End Module
