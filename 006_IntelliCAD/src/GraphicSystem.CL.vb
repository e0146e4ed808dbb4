''' <summary>
''' Specifies how changes made to a GraphicSystem object affect the drawing area.
''' </summary>
<System.Runtime.InteropServices.TypeIdentifier("77e49e57-976b-11cf-8ccb-00a0245b09eb", "IntelliCAD.WhichViewport")>
Public Enum WhichViewport As Integer
    ''' <summary>
    ''' Changes to the GraphicSystem object affect only the active viewport.
    ''' </summary>
    vicActiveViewport = 0
    ''' <summary>
    ''' Changes to the GraphicSystem object affect the active viewport as well any unlinked model views.
    ''' </summary>
    vicAllViewports = 1
End Enum
''' <summary>
''' Determines how text is vertically aligned within the extents of the text.
''' </summary>
<System.Runtime.InteropServices.TypeIdentifier("77e49e57-976b-11cf-8ccb-00a0245b09eb", "IntelliCAD.VerticalAlignment")>
Public Enum VerticalAlignment As Integer
    ''' <summary>
    ''' These numbers must stay equal to the type library's values: TypeIdentifier makes this
    ''' enum stand for that COM type, so renumbering changes what the CAD program receives.
    ''' </summary>
    vicVerticalAlignmentBaseline = 0
    vicVerticalAlignmentBottom = 1
    vicVerticalAlignmentMiddle = 2
    vicVerticalAlignmentTop = 3

End Enum
